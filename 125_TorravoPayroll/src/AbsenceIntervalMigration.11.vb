' Splits each recorded absence into day-numbered intervals in a new HistoricoAfastamentoIntervalo
' table, and does so only when AuditaBaseDados returns False for that table. It creates the table
' and its key, loads the per-motive day rules from MotivoAfastamentoConversao into an array, then
' walks every HistoricoAfastamento row by employee, contract and start date. A motive with a
' positive day limit gets up to two interval rows, and its start date may move back to use up the
' allowance left after earlier absences in the preceding 60 days; other motives get one open-ended
' interval. Every statement goes through supCreateRecordset and shares glbSQL, glbSnapShot and
' snpWork. A failed statement is logged to locFile, marks the report cancelled, rolls back and
' ends the run, while data conflicts are only written to LocFileCriticas.
Imports SULibrary
Imports VBLibrary

Partial Module AbsenceIntervalMigration

    ''' <summary>
    ''' Returns True in two cases: when AuditaBaseDados returns True, in which case nothing is done,
    ''' and when the conversion reaches its end. Any failed statement exits early and leaves the
    ''' initial False in place.
    ''' </summary>
    Private Function CriaTabelaHistoricoAfastamentoIntervalo() As Boolean

        Dim snpAfastamento As DAORecordset
        ' These two dates first hold the 60-day look-back window, then the shifted start date and
        ' the day before the original start, and they are reused in both later queries.
        Dim dtFinalAfastamento As Object
        Dim dtInicioAfastamento As Object
        ' Holds the conversion rules. Slot 0 is never filled, so it keeps default values and acts
        ' as the "no rule found" entry.
        Dim tAfastamento() As TypAfastamento
        Dim nCont As Double
        ' First holds the days already used by earlier matching intervals, then holds the
        ' allowance that is still left.
        Dim nValorDiasAfast As Double
        ' Index of the matching rule in tAfastamento. It stays 0 when the motive has no rule.
        Dim nPos As Double

        ' Set when an overlapping absence has exactly the shifted start date. It stops the
        ' start-date update for the current row.
        Dim inContinua As Boolean

        ' Set first so that every early Exit Function below reports failure.
        CriaTabelaHistoricoAfastamentoIntervalo = False
        ' The whole conversion runs only when this audit call returns False. Otherwise the
        ' function skips straight to returning True.
        If Not AuditaBaseDados("GP", "HistoricoAfastamentoIntervalo", " ", " ", 0) Then

            'Criar a tabela HistoricoAfastamentoIntervalo
            glbSQL = "CREATE TABLE HistoricoAfastamentoIntervalo ("
            ' dtFimIntervalo is the only nullable column, so absences with no end date can still
            ' get interval rows.
            glbSQL &= "cdMatricula INT NOT NULL,"
            glbSQL &= "sqContrato SMALLINT NOT NULL,"
            glbSQL &= "dtInicioAfastamento DATETIME NOT NULL,"
            glbSQL &= "cdAfastamento SMALLINT NOT NULL,"
            glbSQL &= "sqIntervalo SMALLINT NOT NULL,"
            glbSQL &= "nrDiasDe SMALLINT NOT NULL,"
            glbSQL &= "nrDiasAte SMALLINT NOT NULL,"
            glbSQL &= "dtInicioIntervalo DATETIME NOT NULL,"
            glbSQL &= "dtFimIntervalo DATETIME"
            glbSQL &= ")"
            ' Each failure block has the same shape: it writes the statement and the current Err
            ' details to locFile, sets glbRelatorioCancelado, calls supRollback and exits with
            ' False.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                      TipoRecordset.tpSnapShot, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
                supRollback()
                Exit Function
            End If

            'Criar Chave Primária
            glbSQL = "ALTER TABLE  HistoricoAfastamentoIntervalo WITH NOCHECK ADD"
            glbSQL &= " CONSTRAINT PK_HistoricoAfastamentoIntervalo PRIMARY KEY CLUSTERED "
            ' sqIntervalo and nrDiasDe are part of the key, so the first and second intervals of
            ' one absence can share the same employee, contract, start date and motive.
            glbSQL &= "(cdMatricula,sqContrato,dtInicioAfastamento,cdAfastamento,sqIntervalo,nrDiasDe)"
            glbSQL &= " ON [PRIMARY]"
            If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                      TipoRecordset.tpSnapShot, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
                supRollback()
                Exit Function
            End If

            ' Starts with only slot 0. Rules are appended from index 1, which matches the 1-based
            ' search loop below.
            ReDim tAfastamento(0)

            ' Rules are read through glbDatabase/glbDataBaseODBC, while the absence data uses the
            ' company database connection.
            glbSQL = "SELECT * FROM MotivoAfastamentoConversao"
            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC,
                                      TipoRecordset.tpForwardOnly, glbPlataforma, snpAfastamento) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
                supRollback()
                Exit Function
            End If

            Do Until snpAfastamento.EOF

                ' Grows the array by one slot for each rule row, keeping earlier entries. The new
                ' last slot is then filled from the current row.
                ReDim Preserve tAfastamento(VB6ArrayMethods.UBound6(tAfastamento, 1) + 1)
                ' cdAfastamento is the motive code that rows are matched on. nrDias is the day
                ' limit, and cdAfastamento15Dias is a linked motive that the overlap pass handles
                ' on its own.
                tAfastamento(VB6ArrayMethods.UBound6(tAfastamento, 1)).cdAfastamento = snpAfastamento("cdAfastamento").Value
                tAfastamento(VB6ArrayMethods.UBound6(tAfastamento, 1)).nrDias = snpAfastamento("nrDias").Value
                tAfastamento(VB6ArrayMethods.UBound6(tAfastamento, 1)).cdAfastamento15Dias = snpAfastamento("cdAfastamento15Dias").Value

                snpAfastamento.MoveNext()
            Loop
            snpAfastamento.Close()

            ' Selecionar todas as ocorrências de AFAST para converter em reincidência.
            glbSQL = "SELECT HistoricoAfastamento.cdMatricula, HistoricoAfastamento.sqcontrato, HistoricoAfastamento.dtInicioAfastamento,HistoricoAfastamento.cdMotivoAfastamento,"
            glbSQL &= "HistoricoAfastamento.dtFimAfastamento,HistoricoAfastamento.cdCID"
            glbSQL &= " FROM HistoricoAfastamento"
            ' The ordering matters because the recurrence query only counts interval-1 rows that
            ' already exist. Within each employee and contract, earlier absences are processed,
            ' and their intervals written, before later ones.
            glbSQL &= " ORDER BY cdMatricula,sqContrato,dtInicioAfastamento,cdMotivoAfastamento,cdCID"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                      TipoRecordset.tpForwardOnly,
                                      glbPlataforma, snpWork) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
                supRollback()
                Exit Function
            End If
            Do While Not snpWork.EOF
                ' Reset for every row so that a motive missing from the rules falls back to slot
                ' 0. Its default nrDias fails the test below, which sends the row to the
                ' single-interval branch.
                nPos = 0
                ' Linear search that stops at the first rule whose code matches this row's motive.
                For nCont = 1 To VB6ArrayMethods.UBound6(tAfastamento, 1)
                    If tAfastamento(nCont).cdAfastamento = snpWork("cdMotivoAfastamento").Value Then
                        nPos = nCont
                        Exit For
                    End If
                Next
                ' Only motives with a positive day limit are split and checked for recurrence.
                If tAfastamento(nPos).nrDias > 0 Then
                    nValorDiasAfast = 0

                    ' The look-back window runs from 60 days before the absence start up to the
                    ' start itself. For example, a start on day 100 gives a window from day 40 to
                    ' day 100.
                    dtInicioAfastamento = VB6VariantMethods.DateAdd6("d", -60, snpWork("dtInicioAfastamento").Value)
                    dtFinalAfastamento = snpWork("dtInicioAfastamento").Value
                    glbSQL = "SELECT * FROM HistoricoAfastamento,HistoricoAfastamentoIntervalo"
                    glbSQL &= " WHERE HistoricoAfastamento.cdMatricula = HistoricoAfastamentoIntervalo.cdMatricula"
                    glbSQL &= " AND HistoricoAfastamento.sqContrato = HistoricoAfastamentoIntervalo.sqContrato"
                    glbSQL &= " AND HistoricoAfastamento.cdMotivoAfastamento = HistoricoAfastamentoIntervalo.cdAfastamento"
                    glbSQL &= " AND HistoricoAfastamentoIntervalo.sqIntervalo = 1"
                    ' Earlier absences only count when they share the employee, contract and
                    ' motive, have interval-1 rows, and also share the CID below.
                    glbSQL &= " AND HistoricoAfastamento.cdMatricula = " & snpWork("cdMatricula").Value
                    glbSQL &= " AND HistoricoAfastamento.sqContrato = " & snpWork("Sqcontrato").Value
                    glbSQL &= " AND HistoricoAfastamento.cdMotivoAfastamento = " & snpWork("cdMotivoAfastamento").Value
                    ' The CID is compared as a double-quoted literal, and any embedded double
                    ' quotes are doubled so the value stays one literal.
                    glbSQL &= " AND HistoricoAfastamento.cdCID = " & Chr(34) & Replace("" & snpWork("cdCID").Value, Chr(34), Chr(34) & Chr(34)) & Chr(34)
                    ' Leaves out rows with the same start date as the current absence, so the
                    ' current absence does not count against itself.
                    glbSQL &= " AND HistoricoAfastamento.dtInicioAfastamento <> #" & VB6Methods.Format6(snpWork("dtInicioAfastamento").Value, "mm/dd/yyyy", 0, 0) & "#"

                    ' An earlier absence counts if it starts in the window, ends in the window, is
                    ' open-ended and started by the window end, or ends after the window and
                    ' started by its end.
                    glbSQL &= " AND ((HistoricoAfastamento.DtInicioAfastamento Between #" & VB6Methods.Format6(dtInicioAfastamento, "mm/dd/yyyy", 0, 0) & "# And #" & VB6Methods.Format6(dtFinalAfastamento, "mm/dd/yyyy", 0, 0) & "#)"
                    glbSQL &= " OR (HistoricoAfastamento.DtFimAfastamento Between #" & VB6Methods.Format6(dtInicioAfastamento, "mm/dd/yyyy", 0, 0) & "# And #" & VB6Methods.Format6(dtFinalAfastamento, "mm/dd/yyyy", 0, 0) & "#)"
                    glbSQL &= " OR (HistoricoAfastamento.DtFimAfastamento = null"
                    glbSQL &= " AND HistoricoAfastamento.DtInicioAfastamento <= #" & VB6Methods.Format6(dtFinalAfastamento, "mm/dd/yyyy", 0, 0) & "#)"
                    glbSQL &= " OR (HistoricoAfastamento.DtFimAfastamento >  #" & VB6Methods.Format6(dtFinalAfastamento, "mm/dd/yyyy", 0, 0) & "#"
                    glbSQL &= " AND HistoricoAfastamento.DtInicioAfastamento <= #" & VB6Methods.Format6(dtFinalAfastamento, "mm/dd/yyyy", 0, 0) & "#))"

                    ' No recordset argument is passed here. The results are read from glbSnapShot
                    ' right after the call, as in the other lookup query below.
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpForwardOnly,
                                              glbPlataforma) Then
                        VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                        VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                        glbRelatorioCancelado = True
                        supRollback()
                        Exit Function
                    End If
                    Do Until glbSnapShot.EOF
                        ' Adds the inclusive day count of each matching interval. For example, an
                        ' interval from day 10 to day 14 gives DateDiff 4 plus 1, which is 5 days.
                        nValorDiasAfast += VB6VariantMethods.DateDiff6("d", glbSnapShot("dtInicioIntervalo").Value,
                                                                       glbSnapShot("dtFimIntervalo").Value,
                                                                       FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1
                        glbSnapShot.MoveNext()
                    Loop
                    glbSnapShot.Close()

                    ' The result is how much of the limit is still free. With nrDias 15, 10 used
                    ' days leave 5, 20 used days leave 0 and no used days leave 15.
                    If nValorDiasAfast > tAfastamento(nPos).nrDias Then
                        nValorDiasAfast = 0
                    Else
                        nValorDiasAfast = tAfastamento(nPos).nrDias - nValorDiasAfast
                    End If
                    ' The row is only logged as converted to a recurrence when earlier days were
                    ' counted. Exactly then the remaining allowance differs from the full limit.
                    If tAfastamento(nPos).nrDias <> nValorDiasAfast Then
                        VB6FileMethods.FilePrintLine6(LocFileCriticas, "Mat./Cont. " & VB6Methods.Format6(snpWork("cdMatricula").Value, "00000-0", 0, 0) & "/" & VB6Methods.Format6(snpWork("Sqcontrato").Value, "00", 0, 0) & " - O afastamento data de início em " & VB6Methods.Format6(snpWork("dtInicioAfastamento").Value, "dd/mm/yyyy", 0, 0) & ", foi convertido como afastamento de reincidência.")
                        VB6FileMethods.FilePrintLine6(LocFileCriticas, VB6Methods.String6(132, "-"))
                    End If
                    ' Moves the start back by the remaining allowance and ends that part the day
                    ' before the original start. With a start on day 100 and 5 days left, the
                    ' first part covers days 95 to 99. With 0 days left, the start stays at day
                    ' 100 and the end becomes day 99.
                    dtInicioAfastamento = VB6VariantMethods.DateAdd6("d", -nValorDiasAfast, snpWork("dtInicioAfastamento").Value)
                    dtFinalAfastamento = VB6VariantMethods.DateAdd6("d", -1, snpWork("dtInicioAfastamento").Value)
                    ' The first interval is only written when some allowance is left.
                    If nValorDiasAfast > 0 Then
                        glbSQL = "INSERT INTO HistoricoAfastamentoIntervalo ("
                        glbSQL &= "cdMatricula,"
                        glbSQL &= "sqContrato,"
                        glbSQL &= "dtInicioAfastamento,"
                        glbSQL &= "cdAfastamento,"
                        glbSQL &= "sqIntervalo,"
                        glbSQL &= "nrDiasDe,"
                        glbSQL &= "nrDiasAte,"
                        glbSQL &= "dtInicioIntervalo,"
                        glbSQL &= "dtFimIntervalo"
                        glbSQL &= ") VALUES ("
                        glbSQL &= snpWork("cdMatricula").Value
                        glbSQL &= "," & snpWork("Sqcontrato").Value
                        ' Both interval rows are keyed by the shifted start date. The same date is
                        ' written back to HistoricoAfastamento after the overlap checks, so the
                        ' two tables stay joined.
                        glbSQL &= ",#" & VB6Methods.Format6(dtInicioAfastamento, "mm/dd/yyyy", 0, 0) & "#"
                        glbSQL &= "," & snpWork("cdMotivoAfastamento").Value
                        glbSQL &= "," & 1
                        glbSQL &= "," & 1
                        ' The first interval's day range is 1 to the rule's full nrDias, even when
                        ' only part of it is left.
                        glbSQL &= "," & CStr(tAfastamento(nPos).nrDias)
                        glbSQL &= ",#" & VB6Methods.Format6(dtInicioAfastamento, "mm/dd/yyyy", 0, 0) & "#"
                        glbSQL &= "," & If(VB6Methods.IsDate6(dtFinalAfastamento), "#" & VB6Methods.Format6(dtFinalAfastamento, "mm/dd/yyyy", 0, 0) & "#", "Null")
                        glbSQL &= ")"
                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                                  TipoRecordset.tpSnapShot, glbPlataforma) Then
                            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                            glbRelatorioCancelado = True
                            supRollback()
                            Exit Function
                        End If
                    End If
                    ' The second interval is always written. It covers day numbers from nrDias + 1
                    ' up to 9999 and keeps the absence's original start and end dates.
                    glbSQL = "INSERT INTO HistoricoAfastamentoIntervalo ("
                    glbSQL &= "cdMatricula,"
                    glbSQL &= "sqContrato,"
                    glbSQL &= "dtInicioAfastamento,"
                    glbSQL &= "cdAfastamento,"
                    glbSQL &= "sqIntervalo,"
                    glbSQL &= "nrDiasDe,"
                    glbSQL &= "nrDiasAte,"
                    glbSQL &= "dtInicioIntervalo,"
                    glbSQL &= "dtFimIntervalo"
                    glbSQL &= ") VALUES ("
                    glbSQL &= snpWork("cdMatricula").Value
                    glbSQL &= "," & snpWork("Sqcontrato").Value
                    glbSQL &= ",#" & VB6Methods.Format6(dtInicioAfastamento, "mm/dd/yyyy", 0, 0) & "#"
                    glbSQL &= "," & snpWork("cdMotivoAfastamento").Value
                    glbSQL &= "," & 2
                    ' For example, a 15-day limit makes this interval start at day number 16.
                    glbSQL &= "," & Val(tAfastamento(nPos).nrDias + 1)
                    glbSQL &= "," & 9999
                    glbSQL &= ",#" & VB6Methods.Format6(snpWork("dtInicioAfastamento").Value, "mm/dd/yyyy", 0, 0) & "#"
                    ' A missing or non-date end date is written as Null, so the interval stays
                    ' open.
                    glbSQL &= "," & If(
                        VB6Methods.IsDate6(snpWork("dtFimAfastamento").Value),
                        "#" & VB6Methods.Format6(snpWork("dtFimAfastamento").Value, "mm/dd/yyyy", 0, 0) & "#", "Null")
                    glbSQL &= ")"
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                              TipoRecordset.tpSnapShot, glbPlataforma) Then
                        VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                        VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                        glbRelatorioCancelado = True
                        supRollback()
                        Exit Function
                    End If
                    ' Cleared for each row so that a duplicate found for one absence does not
                    ' block the update of the next one.
                    inContinua = False

                    ' Looks for absences of the same employee and contract, with any motive, that
                    ' overlap the shifted window from the new start to the day before the original
                    ' start. The current absence starts after that window, so the Between tests
                    ' leave it out.
                    glbSQL = "SELECT * FROM HistoricoAfastamento"
                    glbSQL &= " WHERE cdMatricula = " & snpWork("cdMatricula").Value
                    glbSQL &= " AND sqContrato = " & snpWork("Sqcontrato").Value
                    glbSQL &= " and ((HistoricoAfastamento.DtInicioAfastamento "
                    glbSQL &= "       Between #" & VB6Methods.Format6(dtInicioAfastamento, "mm/dd/yyyy", 0, 0) & "# "
                    glbSQL &= "       and #" & VB6Methods.Format6(dtFinalAfastamento, "mm/dd/yyyy", 0, 0) & "#) "
                    glbSQL &= " or (HistoricoAfastamento.DtFimAfastamento "
                    glbSQL &= "     Between #" & VB6Methods.Format6(dtInicioAfastamento, "mm/dd/yyyy", 0, 0) & "# "
                    glbSQL &= "     and #" & VB6Methods.Format6(dtFinalAfastamento, "mm/dd/yyyy", 0, 0) & "#) "
                    glbSQL &= " or (HistoricoAfastamento.DtFimAfastamento is null "
                    glbSQL &= " and HistoricoAfastamento.DtInicioAfastamento <= #" & VB6Methods.Format6(dtFinalAfastamento, "mm/dd/yyyy", 0, 0) & "#) "
                    glbSQL &= " or (HistoricoAfastamento.DtFimAfastamento >  #" & VB6Methods.Format6(dtInicioAfastamento, "mm/dd/yyyy", 0, 0) & "#"
                    glbSQL &= " and HistoricoAfastamento.DtInicioAfastamento <= #" & VB6Methods.Format6(dtFinalAfastamento, "mm/dd/yyyy", 0, 0) & "#))"

                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                              TipoRecordset.tpForwardOnly, glbPlataforma) Then
                        VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                        VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                        glbRelatorioCancelado = True
                        supRollback()
                        Exit Function
                    End If

                    Do Until glbSnapShot.EOF

                        ' Rules with a linked motive handle that motive differently from every
                        ' other overlapping absence.
                        If tAfastamento(nPos).cdAfastamento15Dias > 0 Then
                            If tAfastamento(nPos).cdAfastamento15Dias = glbSnapShot("cdMotivoAfastamento").Value _
                                Then
                                ' When the overlap has the linked motive, the absence with that
                                ' motive that starts on the shifted start date is removed, and so
                                ' are its intervals. The match uses the shifted date, not the date
                                ' of the overlapping row itself.
                                glbSQL = "DELETE * FROM HistoricoAfastamento"
                                glbSQL &= " WHERE cdMatricula = " & snpWork("cdMatricula").Value
                                glbSQL &= " AND sqContrato = " & snpWork("Sqcontrato").Value
                                glbSQL &= " AND dtInicioAfastamento = #" & VB6Methods.Format6(dtInicioAfastamento, "mm/dd/yyyy", 0, 0) & "#"
                                glbSQL &= " AND cdMotivoAfastamento = " & CStr(tAfastamento(nPos).cdAfastamento15Dias)
                                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                                          TipoRecordset.tpSnapShot, glbPlataforma) Then
                                    VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                                    VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                                    glbRelatorioCancelado = True
                                    supRollback()
                                    Exit Function
                                End If
                                glbSQL = "DELETE * FROM HistoricoAfastamentoIntervalo"
                                glbSQL &= " WHERE cdMatricula = " & snpWork("cdMatricula").Value
                                glbSQL &= " AND sqContrato = " & snpWork("Sqcontrato").Value
                                glbSQL &= " AND dtInicioAfastamento = #" & VB6Methods.Format6(dtInicioAfastamento, "mm/dd/yyyy", 0, 0) & "#"
                                glbSQL &= " AND cdAfastamento = " & CStr(tAfastamento(nPos).cdAfastamento15Dias)
                                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                                          TipoRecordset.tpSnapShot, glbPlataforma) Then
                                    VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                                    VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                                    glbRelatorioCancelado = True
                                    supRollback()
                                    Exit Function
                                End If
                            Else
                                ' Any other overlapping absence that starts exactly on the shifted
                                ' date would collide with the start-date update, so it is reported
                                ' as a duplicate instead.
                                If VB6Methods.CDate6(dtInicioAfastamento) = VB6Methods.CDate6(glbSnapShot("dtInicioAfastamento").Value) _
                                    Then
                                    VB6FileMethods.FilePrintLine6(LocFileCriticas, "Mat./Cont. " & VB6Methods.Format6(snpWork("cdMatricula").Value, "00000-0", 0, 0) & "/" & VB6Methods.Format6(snpWork("Sqcontrato").Value, "00", 0, 0) & " - ERRO - Não pode existir afastamento com mesma data de inicio.")
                                    ' The motive description is kept in glbItemSelect and padded
                                    ' with spaces to 30 characters so the two report lines line
                                    ' up.
                                    glbItemSelect = BuscaDescricao("MotivoAfastamento",
                                                                   glbSnapShot("cdMotivoAfastamento").Value,
                                                                   "cdAfastamento", "dsAfastamento", "")
                                    VB6FileMethods.FilePrintLine6(LocFileCriticas,
                                        VB6Methods.Format6(glbSnapShot("cdMotivoAfastamento").Value, "#0", 0, 0) & "-" & glbItemSelect &
                                        VB6Methods.String6(30 - VB6Methods.Len6(glbItemSelect), " ") & " - Data inicio: " &
                                        VB6Methods.Format6(glbSnapShot("dtInicioAfastamento").Value, "dd/mm/yyyy", 0, 0))
                                    glbItemSelect = BuscaDescricao("MotivoAfastamento",
                                                                   snpWork("cdMotivoAfastamento").Value,
                                                                   "cdAfastamento", "dsAfastamento", "")
                                    ' Prints the arithmetic behind the collision: the original
                                    ' start minus the day limit gives the start of the conflicting
                                    ' absence.
                                    VB6FileMethods.FilePrintLine6(LocFileCriticas,
                                        VB6Methods.Format6(snpWork("cdMotivoAfastamento").Value, "#0", 0, 0) & "-" & glbItemSelect &
                                        VB6Methods.String6(30 - VB6Methods.Len6(glbItemSelect), " ") & " - Data inicio: " &
                                        VB6Methods.Format6(snpWork("dtInicioAfastamento").Value, "dd/mm/yyyy", 0, 0) & " menos " &
                                        VB6Methods.Format6(tAfastamento(nPos).nrDias, "#0", 0, 0) & " Dias = " &
                                        VB6Methods.Format6(glbSnapShot("dtInicioAfastamento").Value, "dd/mm/yyyy", 0, 0))
                                    VB6FileMethods.FilePrintLine6(LocFileCriticas, VB6Methods.String6(132, "-"))
                                    ' The duplicate is recorded in the module-level
                                    ' locExisteChaveDuplicada flag. inContinua then stops this
                                    ' absence's start-date update below.
                                    locExisteChaveDuplicada = True
                                    inContinua = True
                                Else
                                    ' A partial overlap is only reported, and the conversion of
                                    ' the current absence continues.
                                    VB6FileMethods.FilePrintLine6(LocFileCriticas, "Mat./Cont. " & VB6Methods.Format6(snpWork("cdMatricula").Value, "00000-0", 0, 0) & "/" & VB6Methods.Format6(snpWork("Sqcontrato").Value, "00", 0, 0) & " - O afastamento com data de início em " & VB6Methods.Format6(glbSnapShot("dtInicioAfastamento").Value, "dd/mm/yyyy", 0, 0) & ", ocupa o mesmo período do afastamento iniciado em " & VB6Methods.Format6(snpWork("dtInicioAfastamento").Value, "dd/mm/yyyy", 0, 0) & ".")
                                    VB6FileMethods.FilePrintLine6(LocFileCriticas, VB6Methods.String6(132, "-"))
                                End If
                            End If
                        Else
                            ' Without a linked motive, the same start check also needs a non-zero
                            ' allowance, because with 0 days left the shifted start is just the
                            ' original start.
                            If VB6Methods.CDate6(dtInicioAfastamento) = VB6Methods.CDate6(glbSnapShot("dtInicioAfastamento").Value) And
                               nValorDiasAfast <> 0 Then
                                VB6FileMethods.FilePrintLine6(LocFileCriticas, "Mat./Cont. " & VB6Methods.Format6(snpWork("cdMatricula").Value, "00000-0", 0, 0) & "/" & VB6Methods.Format6(snpWork("Sqcontrato").Value, "00", 0, 0) & " - ERRO - Não pode existir afastamento com mesma data de inicio.")
                                glbItemSelect = BuscaDescricao("MotivoAfastamento",
                                                               glbSnapShot("cdMotivoAfastamento").Value,
                                                               "cdAfastamento", "dsAfastamento", "")
                                VB6FileMethods.FilePrintLine6(LocFileCriticas,
                                    VB6Methods.Format6(glbSnapShot("cdMotivoAfastamento").Value, "#0", 0, 0) & "-" & glbItemSelect &
                                    VB6Methods.String6(30 - VB6Methods.Len6(glbItemSelect), " ") & " - Data inicio: " &
                                    VB6Methods.Format6(glbSnapShot("dtInicioAfastamento").Value, "dd/mm/yyyy", 0, 0))
                                glbItemSelect = BuscaDescricao("MotivoAfastamento",
                                                               snpWork("cdMotivoAfastamento").Value,
                                                               "cdAfastamento", "dsAfastamento", "")
                                VB6FileMethods.FilePrintLine6(LocFileCriticas,
                                    VB6Methods.Format6(snpWork("cdMotivoAfastamento").Value, "#0", 0, 0) & "-" & glbItemSelect &
                                    VB6Methods.String6(30 - VB6Methods.Len6(glbItemSelect), " ") & " - Data inicio: " &
                                    VB6Methods.Format6(snpWork("dtInicioAfastamento").Value, "dd/mm/yyyy", 0, 0) & " menos " &
                                    VB6Methods.Format6(tAfastamento(nPos).nrDias, "#0", 0, 0) & " Dias = " &
                                    VB6Methods.Format6(glbSnapShot("dtInicioAfastamento").Value, "dd/mm/yyyy", 0, 0))
                                VB6FileMethods.FilePrintLine6(LocFileCriticas, VB6Methods.String6(132, "-"))
                                locExisteChaveDuplicada = True
                                inContinua = True
                            Else
                                VB6FileMethods.FilePrintLine6(LocFileCriticas, "Mat./Cont. " & VB6Methods.Format6(snpWork("cdMatricula").Value, "00000-0", 0, 0) & "/" & VB6Methods.Format6(snpWork("Sqcontrato").Value, "00", 0, 0) & " - O afastamento com data de início em " & VB6Methods.Format6(glbSnapShot("dtInicioAfastamento").Value, "dd/mm/yyyy", 0, 0) & ", ocupa o mesmo período do afastamento iniciado em " & VB6Methods.Format6(snpWork("dtInicioAfastamento").Value, "dd/mm/yyyy", 0, 0) & ".")
                                VB6FileMethods.FilePrintLine6(LocFileCriticas, VB6Methods.String6(132, "-"))
                            End If
                        End If
                        glbSnapShot.MoveNext()
                    Loop
                    glbSnapShot.Close()
                    ' Moves the absence's start date back to the shifted date written into its
                    ' interval rows. The WHERE clause matches on employee, contract and original
                    ' start only.
                    If Not inContinua Then
                        glbSQL = "UPDATE HistoricoAfastamento SET "
                        glbSQL &= "dtInicioAfastamento = #" & VB6Methods.Format6(dtInicioAfastamento, "mm/dd/yyyy", 0, 0) & "#"
                        glbSQL &= " WHERE cdMatricula = " & snpWork("cdMatricula").Value
                        glbSQL &= " AND sqContrato = " & snpWork("Sqcontrato").Value
                        glbSQL &= " AND dtInicioAfastamento = #" & VB6Methods.Format6(snpWork("dtInicioAfastamento").Value, "mm/dd/yyyy", 0, 0) & "#"
                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                                  TipoRecordset.tpSnapShot, glbPlataforma) Then
                            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                            glbRelatorioCancelado = True
                            supRollback()
                            Exit Function
                        End If
                    Else
                        ' When a duplicate start is found, inConversao is cleared on every rule
                        ' row in the rules database.
                        glbSQL = "UPDATE MotivoAfastamentoConversao set inConversao = 0"
                        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC,
                                                  TipoRecordset.tpSnapShot, glbPlataforma) Then
                            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                            glbRelatorioCancelado = True
                            supRollback()
                            Exit Function
                        End If
                    End If
                Else
                    ' Absences with no rule or a non-positive limit get one interval covering day
                    ' numbers 1 to 9999, with their original dates left unchanged.
                    glbSQL = "INSERT INTO HistoricoAfastamentoIntervalo ("
                    glbSQL &= "cdMatricula,"
                    glbSQL &= "sqContrato,"
                    glbSQL &= "dtInicioAfastamento,"
                    glbSQL &= "cdAfastamento,"
                    glbSQL &= "sqIntervalo,"
                    glbSQL &= "nrDiasDe,"
                    glbSQL &= "nrDiasAte,"
                    glbSQL &= "dtInicioIntervalo,"
                    glbSQL &= "dtFimIntervalo"
                    glbSQL &= ") VALUES ("
                    glbSQL &= snpWork("cdMatricula").Value
                    glbSQL &= "," & snpWork("Sqcontrato").Value
                    ' The original start date is used both as the key and as the interval start,
                    ' so HistoricoAfastamento does not need an update here.
                    glbSQL &= ",#" & VB6Methods.Format6(snpWork("dtInicioAfastamento").Value, "mm/dd/yyyy", 0, 0) & "#"
                    glbSQL &= "," & snpWork("cdMotivoAfastamento").Value
                    glbSQL &= "," & 1 'sqInterval
                    glbSQL &= "," & 1 'nrDiasDe
                    glbSQL &= "," & 9999
                    glbSQL &= ",#" & VB6Methods.Format6(snpWork("dtInicioAfastamento").Value, "mm/dd/yyyy", 0, 0) & "#"
                    glbSQL &= "," & If(
                        VB6Methods.IsDate6(snpWork("dtFimAfastamento").Value),
                        "#" & VB6Methods.Format6(snpWork("dtFimAfastamento").Value, "mm/dd/yyyy", 0, 0) & "#", "Null")
                    glbSQL &= ")"
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                              TipoRecordset.tpSnapShot, glbPlataforma) Then
                        VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                        VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                        glbRelatorioCancelado = True
                        supRollback()
                        Exit Function
                    End If
                End If
                ' The next absence is only read after all statements for the current one have run,
                ' so later rows can see the interval rows written for earlier ones.
                snpWork.MoveNext()
            Loop
            snpWork.Close()

            ' After every absence is processed, inConversao is set to -1 on every rule row.
            glbSQL = "UPDATE MotivoAfastamentoConversao set inConversao = -1"
            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC,
                                      TipoRecordset.tpSnapShot, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
                supRollback()
                Exit Function
            End If
        End If

        ' Reached both after a full conversion and when the audit check skipped it.
        CriaTabelaHistoricoAfastamentoIntervalo = True

    End Function

End Module
