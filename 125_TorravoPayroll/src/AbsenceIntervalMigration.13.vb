' Builds the MotivoAfastamentoIntervalo table and fills it by turning each leave reason in
' MotivoAfastamentoAnterior into one or two day-range intervals. For each old reason, six
' hour-code and day-count values come from the InstalacaoCalendario row with stCalendario 6 and a
' matching cdSituacao. MotivoAfastamentoConversao decides whether the reason is split at a day
' count. Reads of old reasons and conversions use glbDatabase, while the calendar lookup, create,
' insert and delete statements use glbDataBaseEmpresa. Any failed statement is logged to locFile,
' sets glbRelatorioCancelado, calls supRollback and returns False; after all reasons are migrated,
' the stCalendario 6 calendar rows are deleted and CriaTabelaHistoricoAfastamentoIntervalo runs.
Imports SULibrary
Imports VBLibrary

Partial Module AbsenceIntervalMigration

    ''' <summary>
    ''' Returns True in two cases: AuditaBaseDados returns True for MotivoAfastamentoIntervalo, or
    ''' the whole migration succeeds, including the history table step. Every failure path leaves
    ''' the initial False. The error branches also set glbRelatorioCancelado, which the caller can
    ''' read.
    ''' </summary>
    Private Function CreateLeaveIntervalTable() As Object

        ' Holds, for the current old reason, the stCalendario 6 calendar row whose six values are
        ' copied into the new intervals. It is closed on each pass before the next pass reuses it.
        Dim rsInstalacaoCalendario As DAORecordset
        ' Holds the conversion row for the current reason. When a row is present, its nrDias
        ' becomes the split point between the first and second interval.
        Dim rsMotivoAfastamentoConversao As DAORecordset

        ' Preset to False so every early Exit Function below reports failure without assigning the
        ' result again.
        CreateLeaveIntervalTable = False

        ' The whole migration runs only when AuditaBaseDados returns False for
        ' MotivoAfastamentoIntervalo. When it returns True, nothing here is created, inserted or
        ' deleted, and the function goes straight to returning True.
        If Not AuditaBaseDados("GP", "MotivoAfastamentoIntervalo", " ", " ", 0) Then

            ' Every column is NOT NULL, so each INSERT below must supply a value for all of them.
            ' That is why the neutral interval uses 'N', '' and 0 instead of leaving columns out.
            glbSQL = "CREATE TABLE MotivoAfastamentoIntervalo ("
            glbSQL = glbSQL & "cdAfastamento SMALLINT NOT NULL,"
            glbSQL = glbSQL & "sqIntervalo SMALLINT NOT NULL,"
            glbSQL = glbSQL & "nrDiasDe SMALLINT NOT NULL,"
            glbSQL = glbSQL & "nrDiasAte SMALLINT NOT NULL,"
            glbSQL = glbSQL & "inPagaProporcionalV VARCHAR(1) NOT NULL,"
            glbSQL = glbSQL & "inPerdeVAleTransporte VARCHAR(1) NOT NULL,"
            glbSQL = glbSQL & "inPerdeTempoServico VARCHAR(1) NOT NULL,"
            glbSQL = glbSQL & "inPerdeFerias VARCHAR(1) NOT NULL,"
            glbSQL = glbSQL & "inPerde13Sal VARCHAR(1) NOT NULL,"
            glbSQL = glbSQL & "inPagaProporcional VARCHAR(1) NOT NULL,"
            glbSQL = glbSQL & "inPerdeAdiantamento VARCHAR(1) NOT NULL,"
            glbSQL = glbSQL & "inPerdeContribSindical VARCHAR(1) NOT NULL,"
            glbSQL = glbSQL & "cdFGTS VARCHAR(4) NOT NULL,"
            glbSQL = glbSQL & "inSuspendeFerias VARCHAR(1) NOT NULL,"
            glbSQL = glbSQL & "inGeraVacancia VARCHAR(1) NOT NULL,"
            glbSQL = glbSQL & "inDeduzHorasTrab VARCHAR(1) NOT NULL,"
            glbSQL = glbSQL & "cdRais SMALLINT NOT NULL,"
            glbSQL = glbSQL & "inAvaliacao VARCHAR(1) NOT NULL,"
            glbSQL = glbSQL & "inPerde14Sal SMALLINT NOT NULL,"
            glbSQL = glbSQL & "cdFGTSRetorno VARCHAR(4) NOT NULL,"
            glbSQL = glbSQL & "inInterrompeFerias VARCHAR(1) NOT NULL,"
            glbSQL = glbSQL & "cdVerbaHorasDia SMALLINT NOT NULL,"
            glbSQL = glbSQL & "cdVerbaHorasExced SMALLINT NOT NULL,"
            glbSQL = glbSQL & "cdVerbaHorasNot SMALLINT NOT NULL,"
            glbSQL = glbSQL & "cdVerbaHorasNotExced SMALLINT NOT NULL,"
            glbSQL = glbSQL & "inContaAte31 SMALLINT NOT NULL,"
            glbSQL = glbSQL & "inContaFevAte30 SMALLINT NOT NULL"
            glbSQL = glbSQL & ")"

            ' On failure, the statement and the current Err number and message are written to
            ' locFile. The run is then flagged as cancelled, the transaction is rolled back and
            ' the function returns False. Every later statement repeats this same pattern.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SUE_snpUpdate, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
                supRollback()
                Exit Function
            End If

            ' The key is cdAfastamento, sqIntervalo and nrDiasDe, so one reason can hold several
            ' intervals. The inserts below give each interval of a reason its own sequence number,
            ' 1 or 2, which keeps the key unique.
            glbSQL = "ALTER TABLE  MotivoAfastamentoIntervalo WITH NOCHECK ADD"
            glbSQL = glbSQL & " CONSTRAINT PK_MotivoAfastamentoIntervalo PRIMARY KEY CLUSTERED "
            glbSQL = glbSQL & "(cdAfastamento,sqIntervalo,nrDiasDe)"
            glbSQL = glbSQL & " ON [PRIMARY]"

            If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SUE_snpUpdate, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
                supRollback()
                Exit Function
            End If

            ' Old reasons are read from glbDatabase as a read-only snapshot. Each row drives one
            ' pass of the loop and yields one or two interval rows.
            glbSQL = "SELECT * FROM MotivoAfastamentoAnterior"

            ' snpWork is passed as the last argument and is read by the loop below, so this call
            ' is what fills it.
            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, SUE_snpSnapShotRO, glbPlataforma, snpWork) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
                supRollback()
                Exit Function
            End If

            Do While Not snpWork.EOF

                ' In VB.NET, locals declared inside a loop body without an initializer keep their
                ' value from the previous iteration. The explicit zeroing below stops a reason
                ' with no calendar row from inheriting the previous reason's codes.
                Dim cdVerbaHorasDia As Short
                Dim cdVerbaHorasExced As Short
                Dim cdVerbaHorasNot As Short
                Dim cdVerbaHorasNotExced As Short
                Dim inContaAte31 As Short
                Dim inContaFevAte30 As Short

                cdVerbaHorasDia = 0
                cdVerbaHorasExced = 0
                cdVerbaHorasNot = 0
                cdVerbaHorasNotExced = 0
                inContaAte31 = 0
                inContaFevAte30 = 0

                ' The calendar lookup goes to the company database, not glbDatabase. It matches
                ' cdSituacao against the old reason code, so reason code 3 produces WHERE
                ' stCalendario = 6 AND cdSituacao = 3.
                glbSQL = "SELECT * FROM InstalacaoCalendario"
                glbSQL = glbSQL & " WHERE stCalendario = 6"
                glbSQL = glbSQL & " AND cdSituacao = " & snpWork("cdAfastamento").Value

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SUE_snpSnapShotRO, glbPlataforma, rsInstalacaoCalendario) Then
                    VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                    VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                    glbRelatorioCancelado = True
                    supRollback()
                    Exit Function
                End If

                ' Only the first matching calendar row is read. With no match, all six values stay
                ' 0.
                If rsInstalacaoCalendario.EOF = False Then

                    cdVerbaHorasDia = rsInstalacaoCalendario("cdVerbaHorasDia").Value
                    cdVerbaHorasExced = rsInstalacaoCalendario("cdVerbaHorasExced").Value
                    cdVerbaHorasNot = rsInstalacaoCalendario("cdVerbaHorasNot").Value
                    cdVerbaHorasNotExced = rsInstalacaoCalendario("cdVerbaHorasNotExced").Value
                    inContaAte31 = rsInstalacaoCalendario("inContaAte31").Value
                    inContaFevAte30 = rsInstalacaoCalendario("inContaFevAte30").Value

                End If

                rsInstalacaoCalendario.Close()

                ' The conversion table is read from glbDatabase, the same source as the old
                ' reasons.
                glbSQL = "SELECT * FROM MotivoAfastamentoConversao"
                glbSQL = glbSQL & " WHERE cdAfastamento = " & snpWork("cdAfastamento").Value

                If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, SUE_snpSnapShotRO, glbPlataforma, rsMotivoAfastamentoConversao) Then
                    VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                    VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                    glbRelatorioCancelado = True
                    supRollback()
                    Exit Function
                End If

                ' With a conversion row, the reason is split at nrDias. A neutral first interval
                ' runs from day 1 to nrDias, then the old reason's settings apply from nrDias + 1
                ' to 9999. For example, nrDias 15 gives intervals 1 to 15 and 16 to 9999.
                If rsMotivoAfastamentoConversao.EOF = False Then

                    ' The first interval carries 'N' in every flag, empty FGTS codes and zero in
                    ' every numeric column. It ignores both the old reason's settings and the
                    ' calendar values read above.
                    glbSQL = "INSERT INTO MotivoAfastamentoIntervalo ("
                    glbSQL = glbSQL & "cdAfastamento,"
                    glbSQL = glbSQL & "sqIntervalo,"
                    glbSQL = glbSQL & "nrDiasDe,"
                    glbSQL = glbSQL & "nrDiasAte,"
                    glbSQL = glbSQL & "inPagaProporcionalV,"
                    glbSQL = glbSQL & "inPerdeVAleTransporte,"
                    glbSQL = glbSQL & "inPerdeTempoServico,"
                    glbSQL = glbSQL & "inPerdeFerias,"
                    glbSQL = glbSQL & "inPerde13Sal,"
                    glbSQL = glbSQL & "inPagaProporcional,"
                    glbSQL = glbSQL & "inPerdeAdiantamento,"
                    glbSQL = glbSQL & "inPerdeContribSindical,"
                    glbSQL = glbSQL & "cdFGTS,"
                    glbSQL = glbSQL & "inSuspendeFerias,"
                    glbSQL = glbSQL & "inGeraVacancia,"
                    glbSQL = glbSQL & "inDeduzHorasTrab,"
                    glbSQL = glbSQL & "cdRais,"
                    glbSQL = glbSQL & "inAvaliacao,"
                    glbSQL = glbSQL & "inPerde14Sal,"
                    glbSQL = glbSQL & "cdFGTSRetorno,"
                    glbSQL = glbSQL & "inInterrompeFerias,"
                    glbSQL = glbSQL & "cdVerbaHorasDia,"
                    glbSQL = glbSQL & "cdVerbaHorasExced,"
                    glbSQL = glbSQL & "cdVerbaHorasNot,"
                    glbSQL = glbSQL & "cdVerbaHorasNotExced,"
                    glbSQL = glbSQL & "inContaAte31,"
                    glbSQL = glbSQL & "inContaFevAte30"
                    glbSQL = glbSQL & ") VALUES ("
                    ' The reason code is copied unchanged, so each interval row keys back to the
                    ' old reason it came from.
                    glbSQL = glbSQL & snpWork("cdAfastamento").Value & ","
                    glbSQL = glbSQL & "1,"
                    glbSQL = glbSQL & "1,"
                    ' nrDias from the first conversion row is the last day of the neutral
                    ' interval.
                    glbSQL = glbSQL & rsMotivoAfastamentoConversao("nrDias").Value & ","
                    glbSQL = glbSQL & "'N',"
                    glbSQL = glbSQL & "'N',"
                    glbSQL = glbSQL & "'N',"
                    glbSQL = glbSQL & "'N',"
                    glbSQL = glbSQL & "'N',"
                    glbSQL = glbSQL & "'N',"
                    glbSQL = glbSQL & "'N',"
                    glbSQL = glbSQL & "'N',"
                    ' cdFGTS is NOT NULL, so it receives empty text here rather than being
                    ' omitted; cdFGTSRetorno below is handled the same way.
                    glbSQL = glbSQL & "'',"
                    glbSQL = glbSQL & "'N',"
                    glbSQL = glbSQL & "'N',"
                    glbSQL = glbSQL & "'N',"
                    glbSQL = glbSQL & "0,"
                    glbSQL = glbSQL & "'N',"
                    glbSQL = glbSQL & "0,"
                    glbSQL = glbSQL & "'',"
                    glbSQL = glbSQL & "'N',"
                    glbSQL = glbSQL & "0,"
                    glbSQL = glbSQL & "0,"
                    glbSQL = glbSQL & "0,"
                    glbSQL = glbSQL & "0,"
                    glbSQL = glbSQL & "0,"
                    glbSQL = glbSQL & "0"
                    glbSQL = glbSQL & ")"

                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SUE_snpUpdate, glbPlataforma) Then
                        VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                        VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                        glbRelatorioCancelado = True
                        supRollback()
                        Exit Function
                    End If

                    ' The second interval takes over the old reason's flags, FGTS codes, cdRais
                    ' and inPerde14Sal. It also takes the calendar hour codes and day-count values
                    ' read for this reason.
                    glbSQL = "INSERT INTO MotivoAfastamentoIntervalo ("
                    glbSQL = glbSQL & "cdAfastamento,"
                    glbSQL = glbSQL & "sqIntervalo,"
                    glbSQL = glbSQL & "nrDiasDe,"
                    glbSQL = glbSQL & "nrDiasAte,"
                    glbSQL = glbSQL & "inPagaProporcionalV,"
                    glbSQL = glbSQL & "inPerdeVAleTransporte,"
                    glbSQL = glbSQL & "inPerdeTempoServico,"
                    glbSQL = glbSQL & "inPerdeFerias,"
                    glbSQL = glbSQL & "inPerde13Sal,"
                    glbSQL = glbSQL & "inPagaProporcional,"
                    glbSQL = glbSQL & "inPerdeAdiantamento,"
                    glbSQL = glbSQL & "inPerdeContribSindical,"
                    glbSQL = glbSQL & "cdFGTS,"
                    glbSQL = glbSQL & "inSuspendeFerias,"
                    glbSQL = glbSQL & "inGeraVacancia,"
                    glbSQL = glbSQL & "inDeduzHorasTrab,"
                    glbSQL = glbSQL & "cdRais,"
                    glbSQL = glbSQL & "inAvaliacao,"
                    glbSQL = glbSQL & "inPerde14Sal,"
                    glbSQL = glbSQL & "cdFGTSRetorno,"
                    glbSQL = glbSQL & "inInterrompeFerias,"
                    glbSQL = glbSQL & "cdVerbaHorasDia,"
                    glbSQL = glbSQL & "cdVerbaHorasExced,"
                    glbSQL = glbSQL & "cdVerbaHorasNot,"
                    glbSQL = glbSQL & "cdVerbaHorasNotExced,"
                    glbSQL = glbSQL & "inContaAte31,"
                    glbSQL = glbSQL & "inContaFevAte30"
                    glbSQL = glbSQL & ") VALUES ("
                    glbSQL = glbSQL & snpWork("cdAfastamento").Value & ","
                    glbSQL = glbSQL & "2,"
                    ' Addition binds tighter than the & operator, so nrDias + 1 is computed before
                    ' it is appended. For example, nrDias 15 writes 16.
                    glbSQL = glbSQL & rsMotivoAfastamentoConversao("nrDias").Value + 1 & ","
                    ' 9999 is the upper day bound of the last interval, both here and in the
                    ' single-interval case.
                    glbSQL = glbSQL & "9999,"
                    ' Text fields from the old row are wrapped in double quotes, while cdRais and
                    ' inPerde14Sal below are appended bare as numbers.
                    glbSQL = glbSQL & """" & snpWork("inPagaProporcionalV").Value & ""","
                    glbSQL = glbSQL & """" & snpWork("inPerdeValeTransporte").Value & ""","
                    glbSQL = glbSQL & """" & snpWork("inPerdeTempoServico").Value & ""","
                    glbSQL = glbSQL & """" & snpWork("inPerdeFerias").Value & ""","
                    glbSQL = glbSQL & """" & snpWork("inPerde13Sal").Value & ""","
                    glbSQL = glbSQL & """" & snpWork("inPagaProporcional").Value & ""","
                    glbSQL = glbSQL & """" & snpWork("inPerdeAdiantamento").Value & ""","
                    glbSQL = glbSQL & """" & snpWork("inPerdeContribSindical").Value & ""","
                    glbSQL = glbSQL & """" & snpWork("cdFGTS").Value & ""","
                    glbSQL = glbSQL & """" & snpWork("inSuspendeFerias").Value & ""","
                    glbSQL = glbSQL & """" & snpWork("inGeraVacancia").Value & ""","
                    glbSQL = glbSQL & """" & snpWork("inDeduzHorasTrab").Value & ""","
                    glbSQL = glbSQL & snpWork("cdRais").Value & ","
                    glbSQL = glbSQL & """" & snpWork("inAvaliacao").Value & ""","
                    glbSQL = glbSQL & snpWork("inPerde14Sal").Value & ","
                    glbSQL = glbSQL & """" & snpWork("cdFGTSRetorno").Value & ""","
                    glbSQL = glbSQL & """" & snpWork("inInterrompeFerias").Value & ""","
                    ' These six values come from the locals, which hold 0 when no stCalendario 6
                    ' row matched this reason.
                    glbSQL = glbSQL & cdVerbaHorasDia & ","
                    glbSQL = glbSQL & cdVerbaHorasExced & ","
                    glbSQL = glbSQL & cdVerbaHorasNot & ","
                    glbSQL = glbSQL & cdVerbaHorasNotExced & ","
                    glbSQL = glbSQL & inContaAte31 & ","
                    glbSQL = glbSQL & inContaFevAte30
                    glbSQL = glbSQL & ")"

                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SUE_snpUpdate, glbPlataforma) Then
                        VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                        VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                        glbRelatorioCancelado = True
                        supRollback()
                        Exit Function
                    End If

                Else

                    ' Without a conversion row, the reason keeps a single interval: sequence 1,
                    ' days 1 to 9999. It gets the same old settings and calendar values the second
                    ' interval gets in the split case.
                    glbSQL = "INSERT INTO MotivoAfastamentoIntervalo ("
                    glbSQL = glbSQL & "cdAfastamento,"
                    glbSQL = glbSQL & "sqIntervalo,"
                    glbSQL = glbSQL & "nrDiasDe,"
                    glbSQL = glbSQL & "nrDiasAte,"
                    glbSQL = glbSQL & "inPagaProporcionalV,"
                    glbSQL = glbSQL & "inPerdeVAleTransporte,"
                    glbSQL = glbSQL & "inPerdeTempoServico,"
                    glbSQL = glbSQL & "inPerdeFerias,"
                    glbSQL = glbSQL & "inPerde13Sal,"
                    glbSQL = glbSQL & "inPagaProporcional,"
                    glbSQL = glbSQL & "inPerdeAdiantamento,"
                    glbSQL = glbSQL & "inPerdeContribSindical,"
                    glbSQL = glbSQL & "cdFGTS,"
                    glbSQL = glbSQL & "inSuspendeFerias,"
                    glbSQL = glbSQL & "inGeraVacancia,"
                    glbSQL = glbSQL & "inDeduzHorasTrab,"
                    glbSQL = glbSQL & "cdRais,"
                    glbSQL = glbSQL & "inAvaliacao,"
                    glbSQL = glbSQL & "inPerde14Sal,"
                    glbSQL = glbSQL & "cdFGTSRetorno,"
                    glbSQL = glbSQL & "inInterrompeFerias,"
                    glbSQL = glbSQL & "cdVerbaHorasDia,"
                    glbSQL = glbSQL & "cdVerbaHorasExced,"
                    glbSQL = glbSQL & "cdVerbaHorasNot,"
                    glbSQL = glbSQL & "cdVerbaHorasNotExced,"
                    glbSQL = glbSQL & "inContaAte31,"
                    glbSQL = glbSQL & "inContaFevAte30"
                    glbSQL = glbSQL & ") VALUES ("
                    glbSQL = glbSQL & snpWork("cdAfastamento").Value & ","
                    glbSQL = glbSQL & "1,"
                    glbSQL = glbSQL & "1,"
                    glbSQL = glbSQL & "9999,"
                    glbSQL = glbSQL & """" & snpWork("inPagaProporcionalV").Value & ""","
                    glbSQL = glbSQL & """" & snpWork("inPerdeValeTransporte").Value & ""","
                    glbSQL = glbSQL & """" & snpWork("inPerdeTempoServico").Value & ""","
                    glbSQL = glbSQL & """" & snpWork("inPerdeFerias").Value & ""","
                    glbSQL = glbSQL & """" & snpWork("inPerde13Sal").Value & ""","
                    glbSQL = glbSQL & """" & snpWork("inPagaProporcional").Value & ""","
                    glbSQL = glbSQL & """" & snpWork("inPerdeAdiantamento").Value & ""","
                    glbSQL = glbSQL & """" & snpWork("inPerdeContribSindical").Value & ""","
                    glbSQL = glbSQL & """" & snpWork("cdFGTS").Value & ""","
                    glbSQL = glbSQL & """" & snpWork("inSuspendeFerias").Value & ""","
                    glbSQL = glbSQL & """" & snpWork("inGeraVacancia").Value & ""","
                    glbSQL = glbSQL & """" & snpWork("inDeduzHorasTrab").Value & ""","
                    glbSQL = glbSQL & snpWork("cdRais").Value & ","
                    glbSQL = glbSQL & """" & snpWork("inAvaliacao").Value & ""","
                    glbSQL = glbSQL & snpWork("inPerde14Sal").Value & ","
                    glbSQL = glbSQL & """" & snpWork("cdFGTSRetorno").Value & ""","
                    glbSQL = glbSQL & """" & snpWork("inInterrompeFerias").Value & ""","
                    glbSQL = glbSQL & cdVerbaHorasDia & ","
                    glbSQL = glbSQL & cdVerbaHorasExced & ","
                    glbSQL = glbSQL & cdVerbaHorasNot & ","
                    glbSQL = glbSQL & cdVerbaHorasNotExced & ","
                    glbSQL = glbSQL & inContaAte31 & ","
                    glbSQL = glbSQL & inContaFevAte30
                    glbSQL = glbSQL & ")"

                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SUE_snpUpdate, glbPlataforma) Then
                        VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                        VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                        glbRelatorioCancelado = True
                        supRollback()
                        Exit Function
                    End If

                End If

                ' Closed before moving on, so the next pass can open it again for the next reason.
                rsMotivoAfastamentoConversao.Close()

                ' Advancing only after the inserts and the close means each old reason is
                ' processed once. Without this call the loop would never leave the first row.
                snpWork.MoveNext()

            Loop

            snpWork.Close()

            ' The stCalendario 6 calendar rows are removed only after the loop has copied their
            ' values into the intervals. Moving this delete before the loop would leave every
            ' calendar value at 0.
            glbSQL = "DELETE * FROM InstalacaoCalendario WHERE stCalendario = 6"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SUE_snpUpdate, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
                supRollback()
                Exit Function
            End If

            ' The history table is built only after the interval table is filled. A False result
            ' from it returns False here, and a cancellation flag set during that step also exits
            ' before True is assigned.
            If CriaTabelaHistoricoAfastamentoIntervalo() = False Then Exit Function
            If glbRelatorioCancelado = True Then Exit Function

        End If

        ' Reached only when AuditaBaseDados returned True at the start, or when every step above
        ' succeeded.
        CreateLeaveIntervalTable = True

    End Function

End Module
