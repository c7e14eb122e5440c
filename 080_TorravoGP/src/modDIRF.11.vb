' Copies one year's RAIS and DIRF setup tables into another year, once for each company database
' in that year's grouping table, or only for the current company when that table has no rows. For
' each company it points glbDatabaseEmpresaODBC at that company's ODBC database and opens a
' transaction. It then deletes the target year's rows, re-inserts the source year's rows with
' dtAnoBase replaced, adds fixed rows for particular years, and commits. glbDatabaseEmpresaODBC is
' put back to the caller's database after each company. Every query goes through glbSQL, and
' queries given no recordset argument leave their result in glbSnapShot. Progress and SQL text are
' written to a log opened as file number 1, and glbRelatorioCancelado leads to a rollback.
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary.modSUPRINT
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6FileMethods
Imports VBLibrary.VB6VariantMethods

Partial Module modDIRF

    ''' <summary>
    ''' Pano is the year being created and pAnoCopia is the year copied from, and both must be
    ''' non-zero. The RAIS part runs unless pDIRF is True and pRAIS is False, and the DIRF part runs
    ''' only when pDIRF is True. For example, (False, False) runs the RAIS part and then jumps
    ''' straight to the closing message. Pano should differ from pAnoCopia, because each company's
    ''' target-year rows are deleted before the source rows are read.
    ''' </summary>
    Public Sub AtualizaRotinasAnterior(pDIRF As Boolean, _
                                       pRAIS As Boolean, _
                                       Pano As Short, _
                                       pAnoCopia As Short)

        ' Holds the caller's company connection so that glbDatabaseEmpresaODBC can be restored
        ' after each grouped company and on every exit label.
        Dim dbEmpresaAtual As DAODatabase
        ' Connection to the grouped company currently being processed, opened fresh on each pass
        ' of both loops.
        Dim RAgrupadoDatabase As DAODatabase
        Dim db As DAODatabase
        ' List of grouped companies read from the caller's database. It is reused first for the
        ' RAIS list and then for the DIRF list.
        Dim rcEmpresaAgrupada As DAORecordset
        ' Zero before the first pass of each loop; the loop reads this as "process glbCdEmpresa
        ' first, without reading the list".
        Dim cdEmpresa As Short

        Dim rsRaisTopico As DAORecordset

        ' Formatting type used in every FormatacaoDirf and FormatacaoArquivoDirf query of the DIRF
        ' part.
        Dim cdTipoFormatacao As Short
        ' Reused for several codes in turn: a format code, an etiqueta report code, and the value
        ' inserted into InstalacaoDirf.cdFormato.
        Dim cdFormato As Short
        ' First holds the source year's format code, then the next free report code passed to the
        ' report-copy helpers.
        Dim cdAux As Short

        Dim sAreq As String

        ' True when the grouping list has rows and the loop must walk it. False means a single
        ' pass for the current company only.
        Dim bAtualiza As Boolean

        sAreq = ""
        ' Clears any cancellation left from an earlier run, so the checks below react only to a
        ' cancel made during this call.
        glbRelatorioCancelado = False

        If Pano = 0 Then
            supSMsgBox("Informe o ano base.", 48)
            Exit Sub
        End If

        If pAnoCopia = 0 Then
            supSMsgBox("Informe o ano.", 48)
            Exit Sub
        End If

        ' The empty Then branch makes the RAIS block run in every case except a DIRF-only request.
        If pDIRF And Not pRAIS Then
        Else


            InstanciaProgressoCria("Aguarde...", 0, True, "Verificando Procedimentos RAIS-Ano Base " & Pano & ".", "", "", "", False)

            ' Builds the log path in the current directory. For example, with current directory
            ' C:\GP and Pano 2015 it gives C:\GP\gpro2015.txt; the trailing-backslash test avoids
            ' a doubled separator.
            sAreq = CurDir6("") & If(Right(CurDir6(""), 1) = "\", "", "\") & "gpro" & Pano & ".txt"
            ' From here on, runtime errors do not stop the method. Execution continues on the next
            ' line, and Err.Number is tested at chosen points to skip a company.
            On Error Resume Next
            Err.Number = 0

            ' Opening for input only tests whether the log exists. If it opens without error it is
            ' reopened for Append so earlier runs are kept; otherwise Output creates it.
            FileOpen6(1, Trim(sAreq), OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)
            If Err.Number = 0 Then
                FileClose6(1)
                FileOpen6(1, Trim(sAreq), OpenMode.Append, OpenAccess.Default, OpenShare.Default, -1)
            Else
                FileOpen6(1, Trim(sAreq), OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)
            End If

            ' Writes a header with the base year and the current date and time, so several runs
            ' can share one log.
            FilePrintLine6(1, "                         Resumo(15) Procedimentos RAIS-Ano Base " & Pano & " em ", SPC(0), Format6(Now(), "dd/mm/yyyy") & " ", SPC(0), Format6(Now(), "hh:mm"))
            FilePrintLine6(1, " ")
            FilePrintLine6(1, " ")

            Dim aux As String = ""

            ' Saves the caller's connection before the loop replaces glbDatabaseEmpresaODBC with
            ' each grouped company's database.
            dbEmpresaAtual = glbDatabaseEmpresaODBC

            cdEmpresa = 0
            ' Reads the RAIS grouping rows of the source year from the caller's database, ordered
            ' by company code, to drive the loop below.
            glbSQL = "Select distinct * from EmpresaAgrupadaRAIS where dtAnoBase = " & pAnoCopia & " order by cdEmpresa  "

            ' If the list cannot be read, control goes to ProcessoCancelado, which rolls back and
            ' restores the connection without showing the completion message.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma, rcEmpresaAgrupada) Then
                GoTo ProcessoCancelado
            End If

            ' With no grouping rows, the loop runs once for glbCdEmpresa and bAtualiza makes it
            ' stop after that pass.
            If rcEmpresaAgrupada.EOF Then
                cdEmpresa = glbCdEmpresa
                bAtualiza = False
            Else
                bAtualiza = True
            End If

            ' The first pass handles glbCdEmpresa; later passes take the list's current row.
            ' Example: list 5, 7 and glbCdEmpresa 3. Pass one uses 3 and does not move the list.
            ' Pass two reads 5 and moves to 7. Pass three reads 7 and moves to EOF, which ends the
            ' loop.
            Do

                If bAtualiza Then
                    If cdEmpresa = 0 Then
                        cdEmpresa = glbCdEmpresa
                    Else
                        cdEmpresa = rcEmpresaAgrupada("cdEmpresa").Value
                    End If
                End If


                On Error Resume Next

                If Err.Number <> 0 Then
                    GoTo ProximaRais
                End If

                ' Changes into the company's folder, named by the code padded to four digits
                ' (company 5 gives ...\0005). A missing folder sets Err, and the company is
                ' skipped.
                ChDir(glbPathDatabase & If(Right(glbPathDatabase, 1) = "\", "", "\") & Format6(cdEmpresa, "0000"))

                If Err.Number <> 0 Then
                    GoTo ProximaRais
                End If

                ' Gets the database name for this company, used both in the existence check and in
                ' the connection string.
                glbItemSelect = TraduzBancoDadosINI(cdEmpresa, "")

                'Se o banco não existir, passo para a próxima empresa
                glbSQL = "Select * from master.dbo.sysdatabases where upper(name) = '" & Replace(UCase(CStr(glbItemSelect)), "'", "''") & "'"

                ' Runs against the server-level connection glbDatabase rather than a company
                ' database. The name is upper-cased and its single quotes doubled before it goes
                ' into the literal. A query failure leaves the method at once.
                If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, dbOpenSnapshot, glbPlataforma) Then
                    Exit Sub
                End If

                ' No row means the database does not exist on the server, so the snapshot is
                ' closed and this company is skipped.
                If glbSnapShot.EOF Then
                    glbSnapShot.Close()
                    db.Close()
                    GoTo ProximaRais
                End If

                glbSnapShot.Close()

                DBEngine6.CreateWorkspace("", "", "", DAOEnums.WorkspaceTypeEnum.dbUseODBC)

                ' Opens the company's own database over ODBC. If it cannot be opened the method
                ' returns at once, without running the closing code.
                If supAbreBancoDadosODBC(RetornaConnStringParaBancoDados(CStr(glbItemSelect)), _
                                "ODBC", RAgrupadoDatabase) = False Then

                    Exit Sub

                End If

                'LIMPO O TIMEOUT PARA QUE AS QUERIES DURAM O TEMPO NECESSÁRIO SEM
                'FECHAR SEM SOLTAR O BANCO NO SQL
                RAgrupadoDatabase.QueryTimeout = 0
                ' From here on, every supCreateRecordset call that passes glbDatabaseEmpresaODBC
                ' writes to this company's database, until ProximaRais restores the caller's
                ' connection.
                glbDatabaseEmpresaODBC = RAgrupadoDatabase

                If Err.Number <> 0 Then
                    GoTo ProximaRais
                End If

                ' Everything from here to supCommitTrans belongs to one transaction per company,
                ' so ProcessoCancelado can undo a half-copied year with supRollback.
                supBeginTrans()

                ' Removes existing target-year rows first, so running the copy again for the same
                ' Pano replaces the data instead of adding duplicates.
                glbSQL = "delete from InstalacaoRais where dtAnoBase = " & Pano
                supCreateRecordset(glbSQL, &H80, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma)

                ' No recordset argument is passed, so the source row lands in glbSnapShot, which
                ' the insert below reads.
                glbSQL = "Select * from InstalacaoRais where dtAnoBAse = " & pAnoCopia
                supCreateRecordset(glbSQL, &H80, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma)

                If glbRelatorioCancelado = True Then
                    GoTo ProcessoCancelado
                End If

                ' Only the first source row is copied. If the source year has no InstalacaoRais
                ' row, the target year gets none either.
                If glbSnapShot.EOF = False Then

                    ' Numeric fields are joined into the SQL text without quotes, so a Null source
                    ' value leaves an empty slot between the commas.
                    aux = "INSERT INTO InstalacaoRais ("
                    aux = aux & "dtAnoBase, "
                    aux = aux & "cdEmpresaApresenta, "
                    aux = aux & "DtMesDataBase, "
                    aux = aux & "inTipoPonto, "
                    aux = aux & "nrProprietarios, "
                    aux = aux & "inParticipaPat, "
                    aux = aux & "inTipoInscricaoCGC, "
                    aux = aux & "dtGeracao, "
                    aux = aux & "dtRetificacao, "
                    aux = aux & "inRecibo, "
                    aux = aux & "cdIndice, "
                    aux = aux & "inGeracaoOK, "
                    aux = aux & "inControle, "
                    aux = aux & "nrCNPJCentralizadora,"
                    aux = aux & "nrCGCAssociativa, "
                    aux = aux & "vlAssociativa, "
                    aux = aux & "nrCGCSindical, "
                    aux = aux & "vlSindical, "
                    aux = aux & "nrCGCAssistencial, "
                    aux = aux & "vlAssistencial, "
                    aux = aux & "nrCGCConfederativa, "
                    aux = aux & "vlConfederativa, "
                    aux = aux & "cdSindicatoAssociativa1, "
                    aux = aux & "cdSindicatoAssociativa2, "
                    aux = aux & "cdSindicatoSindical, "
                    aux = aux & "cdSindicatoAssistencial, "
                    aux = aux & "cdSindicatoConfederativa)"

                    aux = aux & "VALUES ("
                    aux = aux & Pano
                    aux = aux & ", " & glbSnapShot("cdEmpresaApresenta").Value
                    aux = aux & ", " & glbSnapShot("DtMesDataBase").Value
                    aux = aux & ", " & glbSnapShot("inTipoPonto").Value
                    aux = aux & ", " & glbSnapShot("nrProprietarios").Value
                    aux = aux & ", " & glbSnapShot("inParticipaPat").Value
                    aux = aux & ",0 " 'tp inscrição CGC inexistente
                    aux = aux & ",null " 'dtGeracao inexistente
                    aux = aux & ",null " 'dtRetificação inexistente
                    ' Text values are wrapped in double quotes after supDuplicaAspas processes
                    ' their embedded quotes.
                    aux = aux & ", """ & supDuplicaAspas(glbSnapShot("inRecibo").Value) & """"

                    aux = aux & ", " & glbSnapShot("CdIndice").Value
                    ' inGeracaoOK gets a single blank, and the next value sets inControle to 0
                    ' until the update near the end of this pass sets it to 100.
                    aux = aux & ", """ & supDuplicaAspas(" ") & """"

                    aux = aux & ",0 "
                    ' Each of the nine CNPJ/CGC and amount fields goes through
                    ' supConverteNumeroFormatoAmericano when IsNumeric6 accepts it. Anything
                    ' IsNumeric6 rejects is written as 0.
                    If IsNumeric6(glbSnapShot("nrCNPJCentralizadora").Value) Then
                        aux = aux & ", " & supConverteNumeroFormatoAmericano(glbSnapShot("nrCNPJCentralizadora").Value)
                    Else
                        aux = aux & ", 0"
                    End If
                    If IsNumeric6(glbSnapShot("nrCGCAssociativa").Value) Then
                        aux = aux & ", " & supConverteNumeroFormatoAmericano(glbSnapShot("nrCGCAssociativa").Value)
                    Else
                        aux = aux & ", 0"
                    End If
                    If IsNumeric6(glbSnapShot("vlAssociativa").Value) Then
                        aux = aux & ", " & supConverteNumeroFormatoAmericano(glbSnapShot("vlAssociativa").Value)
                    Else
                        aux = aux & ", 0"
                    End If
                    If IsNumeric6(glbSnapShot("nrCGCSindical").Value) Then
                        aux = aux & ", " & supConverteNumeroFormatoAmericano(glbSnapShot("nrCGCSindical").Value)
                    Else
                        aux = aux & ", 0"
                    End If
                    If IsNumeric6(glbSnapShot("vlSindical").Value) Then
                        aux = aux & ", " & supConverteNumeroFormatoAmericano(glbSnapShot("vlSindical").Value)
                    Else
                        aux = aux & ", 0"
                    End If
                    If IsNumeric6(glbSnapShot("nrCGCAssistencial").Value) Then
                        aux = aux & ", " & supConverteNumeroFormatoAmericano(glbSnapShot("nrCGCAssistencial").Value)
                    Else
                        aux = aux & ", 0"
                    End If
                    If IsNumeric6(glbSnapShot("vlAssistencial").Value) Then
                        aux = aux & ", " & supConverteNumeroFormatoAmericano(glbSnapShot("vlAssistencial").Value)
                    Else
                        aux = aux & ", 0"
                    End If
                    If IsNumeric6(glbSnapShot("nrCGCConfederativa").Value) Then
                        aux = aux & ", " & supConverteNumeroFormatoAmericano(glbSnapShot("nrCGCConfederativa").Value)
                    Else
                        aux = aux & ", 0"
                    End If
                    If IsNumeric6(glbSnapShot("vlConfederativa").Value) Then
                        aux = aux & ", " & supConverteNumeroFormatoAmericano(glbSnapShot("vlConfederativa").Value)
                    Else
                        aux = aux & ", 0"
                    End If
                    ' The five union codes are reset to 0 rather than copied from the source year.
                    aux = aux & ", " & 0
                    aux = aux & ", " & 0
                    aux = aux & ", " & 0
                    aux = aux & ", " & 0
                    aux = aux & ", " & 0
                    aux = aux & ")"
                    supCreateRecordset(aux, &H80, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma)

                End If
                ' Runs whether or not a row was found, so glbSnapShot is free for the next query.
                glbSnapShot.Close()


                ' Writes the last SQL statement into the log for tracing.
                FilePrintLine6(1, "56-                            - " & glbSQL)
                FilePrintLine6(1, "4-Atualiza Rais ")
                ' These three helpers run after the installation row is written and before the
                ' topic tables are rebuilt. At that point the transaction is open and
                ' glbDatabaseEmpresaODBC points at the grouped company.
                AtualizaTabelaRais()

                FilePrintLine6(1, "13-Atualiza RaisAgrupada ")
                AtualizaTabelaRaisAgrupada()

                FilePrintLine6(1, "23-Atualiza RaisAcerto ")
                CriaTabelaRaisAcerto()

                FilePrintLine6(1, "26-Atualiza geracao Rais ")

                If glbRelatorioCancelado = True Then
                    GoTo ProcessoCancelado
                End If

                ' Clears the target year from the four tables copied below. Deleting before
                ' reading is why Pano and pAnoCopia must differ.
                glbSQL = "delete from RaisTopico where dtAnoBase = " & Pano
                supCreateRecordset(glbSQL, &H80, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma)

                FilePrintLine6(1, "65-deleta topico RaisVerbaTopico ")
                glbSQL = "delete from RaisVerbaTopico where dtAnoBase = " & Pano
                supCreateRecordset(glbSQL, &H80, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma)

                FilePrintLine6(1, "65-deleta Subtopico Rais ")
                glbSQL = "delete from RaisPercentual where dtAnoBase = " & Pano
                supCreateRecordset(glbSQL, &H80, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma)

                glbSQL = "delete from EmpresaAgrupadaRais where dtAnoBase = " & Pano
                supCreateRecordset(glbSQL, &H80, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma)

                FilePrintLine6(1, "65-deleta EmpresaAgrupada Rais ")

                FilePrintLine6(1, "26-Copia Tabelas ano  " & CStr(pAnoCopia))
                glbSQL = "Select * from RaisTopico Where dtAnoBase = " & pAnoCopia
                ' rsRaisTopico is reused in turn for each of the four source tables copied below,
                ' and is closed after each loop.
                supCreateRecordset(glbSQL, &H80, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma, rsRaisTopico)

                Do While Not rsRaisTopico.EOF

                    ' DoEvents6 lets the interface process input, so a cancel can set
                    ' glbRelatorioCancelado during the copy. Exit Do leaves the rest uncopied, and
                    ' a later check rolls back.
                    DoEvents6()

                    If glbRelatorioCancelado = True Then
                        Exit Do
                    End If

                    glbSQL = "insert into RaisTopico "
                    glbSQL = glbSQL & " (dtAnoBase,cdTopico,dsTopico)"
                    glbSQL = glbSQL & " values ("
                    glbSQL = glbSQL & Pano & ","
                    glbSQL = glbSQL & rsRaisTopico("cdTopico").Value & ","
                    ' Topic 17 always gets the fixed description written here, whatever the source
                    ' year holds.
                    If rsRaisTopico("cdTopico").Value = 17 Then
                        glbSQL = glbSQL & """Horas Extras Trabalhadas"")"
                    Else
                        ' Prefixing with an empty string turns a Null description into empty text,
                        ' and embedded double quotes are doubled to fit the double-quoted literal.
                        glbSQL = glbSQL & """" & Replace("" & rsRaisTopico("DsTopico").Value, """", """""") & """)"
                    End If
                    supCreateRecordset(glbSQL, &H80, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma)

                    rsRaisTopico.MoveNext()
                Loop
                rsRaisTopico.Close()

                glbSQL = "Select * from RaisVerbaTopico Where dtAnoBase = " & pAnoCopia
                supCreateRecordset(glbSQL, &H80, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma, rsRaisTopico)

                Do While Not rsRaisTopico.EOF

                    DoEvents6()

                    If glbRelatorioCancelado = True Then
                        Exit Do
                    End If

                    ' The row with topic 17 and verba 2200 is left out of the copy. MoveNext must
                    ' come before Continue Do, or the loop would read the same row forever.
                    If rsRaisTopico("cdTopico").Value = 17 And rsRaisTopico("cdVerba").Value = 2200 Then
                        rsRaisTopico.MoveNext()
                        Continue Do
                    End If
                    glbSQL = "insert into RaisVerbaTopico "
                    glbSQL = glbSQL & " (dtAnoBase,cdTopico,cdSubTopico,nrMes,cdVerba,inOperacao)"
                    glbSQL = glbSQL & " values ("
                    glbSQL = glbSQL & Pano & ","
                    glbSQL = glbSQL & rsRaisTopico("cdTopico").Value & ","
                    glbSQL = glbSQL & rsRaisTopico("cdSubTopico").Value & ","
                    glbSQL = glbSQL & rsRaisTopico("nrMes").Value & ","
                    glbSQL = glbSQL & rsRaisTopico("cdVerba").Value & ","
                    glbSQL = glbSQL & """" & Replace("" & rsRaisTopico("inOperacao").Value, """", """""") & """)"
                    supCreateRecordset(glbSQL, &H80, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma)

                    rsRaisTopico.MoveNext()
                Loop
                rsRaisTopico.Close()

                If glbRelatorioCancelado = True Then
                    GoTo ProcessoCancelado
                End If

                ' Unlike the two loops above, this loop and the next do not call DoEvents6 or test
                ' for cancellation. The percentage values are joined into the SQL as stored.
                glbSQL = "Select * from RaisPercentual Where dtAnoBase = " & pAnoCopia
                supCreateRecordset(glbSQL, &H80, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma, rsRaisTopico)
                Do While Not rsRaisTopico.EOF

                    glbSQL = "INSERT INTO RaisPercentual ("
                    glbSQL = glbSQL & "dtAnoBase, "
                    glbSQL = glbSQL & "CdFilial, "
                    glbSQL = glbSQL & "PcServicoProprio, "
                    glbSQL = glbSQL & "PcAdmistracaoCozinha, "
                    glbSQL = glbSQL & "PcRefeicaoConvenio, "
                    glbSQL = glbSQL & "PcRefeicaoTransportada, "
                    glbSQL = glbSQL & "PcCestaAlimento, "
                    glbSQL = glbSQL & "PcAlimentacaoConvenio) "
                    glbSQL = glbSQL & "VALUES ("
                    glbSQL = glbSQL & Pano & ","
                    glbSQL = glbSQL & rsRaisTopico("cdFilial").Value & ","
                    glbSQL = glbSQL & rsRaisTopico("PcServicoProprio").Value & ","
                    glbSQL = glbSQL & rsRaisTopico("PcAdmistracaoCozinha").Value & ","
                    glbSQL = glbSQL & rsRaisTopico("PcRefeicaoConvenio").Value & ","
                    glbSQL = glbSQL & rsRaisTopico("PcRefeicaoTransportada").Value & ","
                    glbSQL = glbSQL & rsRaisTopico("PcCestaAlimento").Value & ","
                    glbSQL = glbSQL & rsRaisTopico("PcAlimentacaoConvenio").Value & ")"
                    supCreateRecordset(glbSQL, &H80, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma)

                    rsRaisTopico.MoveNext()
                Loop
                rsRaisTopico.Close()

                ' Copies the RAIS grouping rows into the target year in this company's database,
                ' so the next run for Pano can find its own list.
                glbSQL = "Select * from EmpresaAgrupadaRais Where dtAnoBase = " & pAnoCopia
                supCreateRecordset(glbSQL, &H80, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma, rsRaisTopico)
                Do While Not rsRaisTopico.EOF

                    glbSQL = "INSERT INTO EmpresaAgrupadaRais ("
                    glbSQL = glbSQL & "dtAnoBase, "
                    glbSQL = glbSQL & "CdEmpresa, "
                    glbSQL = glbSQL & "NrInscricao) "
                    glbSQL = glbSQL & "VALUES ("
                    glbSQL = glbSQL & Pano & ","
                    glbSQL = glbSQL & rsRaisTopico("cdEmpresa").Value & ","
                    glbSQL = glbSQL & rsRaisTopico("nrInscricao").Value & ")"
                    supCreateRecordset(glbSQL, &H80, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma)

                    rsRaisTopico.MoveNext()
                Loop
                rsRaisTopico.Close()


                ' InControle is set to 100 only when no cancel happened.
                If glbRelatorioCancelado = False Then
                    glbSQL = "Update InstalacaoRais set InControle = 100 where dtAnoBAse = " & Pano
                    supCreateRecordset(glbSQL, &H80, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma)
                End If

                ' Runs inside the open transaction, so its changes are committed or rolled back
                ' together with the copied rows.
                subCompletaEstruturaBD_RAIS()

                ' After the commit, an error still pending in Err skips closing this company's
                ' connection and goes straight to the restore.
                supCommitTrans()

                If Err.Number <> 0 Then
                    GoTo ProximaRais
                End If

                RAgrupadoDatabase.Close()

' Restoring the caller's connection here matters because the list recordset and the next database
' lookup must not run against the company just processed.
ProximaRais:
                glbDatabaseEmpresaODBC = dbEmpresaAtual

                If Not bAtualiza Then
                    Exit Do
                End If

                ' The list advances only when the pass just handled a list row. The first pass
                ' uses glbCdEmpresa and leaves the cursor on the first row for pass two.
                If cdEmpresa <> glbCdEmpresa Then
                    rcEmpresaAgrupada.MoveNext()
                End If
            Loop Until rcEmpresaAgrupada.EOF

            rcEmpresaAgrupada.Close()

            glbDatabaseEmpresaODBC = dbEmpresaAtual

            ' The DIRF part writes to the same file number 1, which stays open after this block.
            FilePrintLine6(1, "99- Controle                    - " & glbSQL)

            ' The progress window is removed before the cancel check, so a cancelled RAIS part
            ' does not leave it on screen.
            InstanciaProgressoDestroi()

            If glbRelatorioCancelado = True Then
                GoTo ProcessoCancelado
            End If
        End If

        ' Without DIRF, control goes straight to the completion message.
        If Not pDIRF Then
            GoTo Fechando
        End If

        cdTipoFormatacao = 3
        ' Resets cancellation so a cancel from the RAIS part cannot stop the DIRF part, which has
        ' its own progress window.
        glbRelatorioCancelado = False

        InstanciaProgressoCria("Aguarde...", 0, False, "Verificando Procedimentos DIRF.", "", "", "", False)

        ' The log is opened here only when the RAIS part did not run, because otherwise file 1 is
        ' still open from it. No ChDir has happened yet in that case, so the path is built from
        ' the caller's current directory.
        If Not pRAIS Then

            sAreq = CurDir6("") & If(Right(CurDir6(""), 1) = "\", "", "\") & "gpro" & Pano & ".txt"
            On Error Resume Next
            Err.Number = 0

            FileOpen6(1, Trim(sAreq), OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)
            If Err.Number = 0 Then
                FileClose6(1)
                FileOpen6(1, Trim(sAreq), OpenMode.Append, OpenAccess.Default, OpenShare.Default, -1)
            Else
                FileOpen6(1, Trim(sAreq), OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)
            End If

        End If

        FilePrintLine6(1, " ")
        FilePrintLine6(1, " ")
        FilePrintLine6(1, " ")
        FilePrintLine6(1, " ")
        FilePrintLine6(1, "                         Resumo(15) Procedimentos DIRF " & Pano, SPC(0), " em ", SPC(0), Format6(Now(), "dd/mm/yyyy") & " ", SPC(0), Format6(Now(), "hh:mm"))
        FilePrintLine6(1, " ")
        FilePrintLine6(1, " ")

        dbEmpresaAtual = glbDatabaseEmpresaODBC

        cdEmpresa = 0
        ' Only rows with inEmpresaAGrupadora = 0 drive the loop, ordered by cdEmpresaAgrupada. The
        ' copy further down still takes every grouping row of the source year.
        glbSQL = "Select Distinct * from EmpresaAgrupadaDirf where dtAnoBase = " & pAnoCopia & " AND inEmpresaAGrupadora = 0 order by cdEmpresaAgrupada  "
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma, rcEmpresaAgrupada) Then
            GoTo ProcessoCancelado
        End If

        If rcEmpresaAgrupada.EOF Then
            cdEmpresa = glbCdEmpresa
            bAtualiza = False
        Else
            bAtualiza = True
        End If

        ' Uses the same walk as the RAIS loop: glbCdEmpresa first, then the list rows. A company
        ' code of 0 skips the pass.
        Do

            If bAtualiza Then
                If cdEmpresa = 0 Then
                    cdEmpresa = glbCdEmpresa
                Else
                    cdEmpresa = rcEmpresaAgrupada("cdempresaAgrupada").Value
                End If

                If cdEmpresa = 0 Then
                    GoTo ProximaDirf
                End If
            End If

            ' Errors are ignored again for this pass. A missing folder or an error pending after
            ' the transaction opens sends control to ProximaDirf.
            On Error Resume Next

            If Err.Number <> 0 Then
                GoTo ProximaDirf
            End If

            ChDir(glbPathDatabase & If(Right(glbPathDatabase, 1) = "\", "", "\") & Format6(cdEmpresa, "0000"))

            If Err.Number <> 0 Then
                GoTo ProximaDirf
            End If

            glbItemSelect = TraduzBancoDadosINI(cdEmpresa, "")

            'Se o banco não existir, passo para a próxima empresa
            glbSQL = "Select * from master.dbo.sysdatabases where upper(name) = '" & Replace(UCase(CStr(glbItemSelect)), "'", "''") & "'"

            ' Same existence check as in the RAIS loop: the database name is looked up on the
            ' server, and the company is skipped when it is absent.
            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, dbOpenSnapshot, glbPlataforma) Then
                Exit Sub
            End If

            If glbSnapShot.EOF Then
                glbSnapShot.Close()
                db.Close()
                GoTo ProximaDirf
            End If

            glbSnapShot.Close()

            DBEngine6.CreateWorkspace("", "", "", DAOEnums.WorkspaceTypeEnum.dbUseODBC)

            If supAbreBancoDadosODBC(RetornaConnStringParaBancoDados(CStr(glbItemSelect)), _
                            "ODBC", RAgrupadoDatabase) = False Then

                Exit Sub

            End If

            RAgrupadoDatabase.QueryTimeout = 0
            ' After this assignment the deletes, copies and inserts below write to the grouped
            ' company's database.
            glbDatabaseEmpresaODBC = RAgrupadoDatabase

            ' Starts this company's transaction, which is committed near the end of the pass or
            ' rolled back at ProcessoCancelado.
            supBeginTrans()

            If Err.Number <> 0 Then
                GoTo ProximaDirf
            End If

            FilePrintLine6(1, "66-deleta topico dirf ")

            ' Removes the target year from the five DIRF tables that are rebuilt from the source
            ' year below.
            glbSQL = "delete from DirfColuna where dtAnoBase = " & Pano
            supCreateRecordset(glbSQL, &H80, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma)

            glbSQL = "delete from DirfColunaTopico where dtAnoBase = " & Pano
            supCreateRecordset(glbSQL, &H80, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma)

            glbSQL = "delete from DirfTopico where dtAnoBase = " & Pano
            supCreateRecordset(glbSQL, &H80, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma)

            glbSQL = "delete from DirfVerbaTopico where dtAnoBase = " & Pano
            supCreateRecordset(glbSQL, &H80, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma)

            glbSQL = "DELETE FROM EmpresaAgrupadaDirf WHERE dtAnoBase = " & Pano
            supCreateRecordset(glbSQL, &H80, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma)

            If glbRelatorioCancelado = True Then
                GoTo ProcessoCancelado
            End If

            cdTipoFormatacao = 3

            '********************************************************************************
            'CÓDIGO PARA APAGAR FORMATAÇÃO DIRF ATUAL
            '********************************************************************************
            glbSQL = "Select * from FormatacaoDirf"
            glbSQL = glbSQL & " where cdTipoFormatacao = " & cdTipoFormatacao
            glbSQL = glbSQL & " and dsFormatacao = 'Dirf " & Pano & "'"
            ' The target year's format is found by its description. For Pano 2015 it looks for
            ' 'Dirf 2015'; only the first match's header and field lines are deleted.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma) Then
                Exit Sub
            End If

            If glbSnapShot.EOF = False Then

                ' Any value kept in cdFormato here or by the etiqueta lookup is only provisional.
                ' InstalacaoDirf.cdFormato is overwritten after the new format is created.
                cdFormato = glbSnapShot("cdFormatacao").Value

                glbSQL = "delete from FormatacaoDirf where cdFormatacao = " & cdFormato & " and cdTipoFormatacao = " & cdTipoFormatacao
                supCreateRecordset(glbSQL, &H80, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma)

                glbSQL = "delete from FormatacaoArquivoDirf where cdFormatacao = " & cdFormato & " and cdTipoFormatacao = " & cdTipoFormatacao
                supCreateRecordset(glbSQL, &H80, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma)

            End If
            glbSnapShot.Close()

            '********************************************************************************
            'CÓDIGO PARA APAGAR ETIQUETA DIRF ATUAL
            '********************************************************************************
            glbSQL = "Select * FROM ParametroRelatorio where cdTipoRelatorio = 2 and nmRelatorio = 'Etiqueta DIRF" & Pano & "'"
            ' The report name has no space before the year (Pano 2015 gives 'Etiqueta DIRF2015').
            ' Only the first matching type-2 report and its field positions are deleted.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma) Then
                Exit Sub
            End If

            If glbSnapShot.EOF = False Then

                cdFormato = glbSnapShot("cdRelatorio").Value

                glbSQL = "delete from ParametroRelatorio where cdTipoRelatorio = 2  and cdRelatorio = " & cdFormato
                supCreateRecordset(glbSQL, &H80, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma)

                glbSQL = "delete from PosicaoCampoRelatorio where cdTipoRelatorio = 2  and cdRelatorio = " & cdFormato
                supCreateRecordset(glbSQL, &H80, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma)
            End If
            glbSnapShot.Close()

            FilePrintLine6(1, "27-Atualiza geracao DIRF ")

            ' Copies only the first InstalacaoDirf row of the source year. nrCPF goes through
            ' supConverteNumeroFormatoAmericano and the other values are used as stored.
            glbSQL = "Select * from InstalacaoDirf where dtAnoBase = " & pAnoCopia
            supCreateRecordset(glbSQL, &H80, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma)

            If glbSnapShot.EOF = False Then

                glbSQL = "INSERT INTO InstalacaoDirf ("
                glbSQL = glbSQL & "DtAnoBase, "
                glbSQL = glbSQL & "NrCPF, "
                glbSQL = glbSQL & "cdEtiqueta, "
                glbSQL = glbSQL & "cdFormato, "
                glbSQL = glbSQL & "TpNaturezadeclarante) VALUES ("
                glbSQL = glbSQL & Pano & ", "
                glbSQL = glbSQL & supConverteNumeroFormatoAmericano(glbSnapShot("nrCPF").Value) & ", "
                glbSQL = glbSQL & glbSnapShot("cdEtiqueta").Value & ", "
                ' cdFormato is whatever the two lookups above last set: the etiqueta code if one
                ' was found, else the old format code, else the value from an earlier pass.
                glbSQL = glbSQL & cdFormato & ", "
                glbSQL = glbSQL & glbSnapShot("TpNaturezaDeclarante").Value & ")"
                supCreateRecordset(glbSQL, &H80, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma)

                FilePrintLine6(1, "77-                            - " & glbSQL)
            End If
            glbSnapShot.Close()

            If glbRelatorioCancelado = True Then
                GoTo ProcessoCancelado
            End If

            ' Copies all grouping rows of the source year, including the grouping company rows
            ' that the driving list leaves out.
            glbSQL = "Select * from EmpresaAgrupadaDirf where dtAnoBase = " & pAnoCopia
            supCreateRecordset(glbSQL, &H80, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma)
            Do While Not glbSnapShot.EOF

                glbSQL = "INSERT INTO EmpresaAgrupadaDirf ("
                glbSQL = glbSQL & "DtAnoBase, "
                glbSQL = glbSQL & "CdEmpresaAgrupada, "
                glbSQL = glbSQL & "InEmpresaAgrupadora) VALUES ("
                glbSQL = glbSQL & Pano & ", "
                glbSQL = glbSQL & glbSnapShot("cdempresaAgrupada").Value & ", "
                glbSQL = glbSQL & glbSnapShot("InEmpresaAgrupadora").Value & ")"
                supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma)

                glbSnapShot.MoveNext()
            Loop
            glbSnapShot.Close()

            glbSQL = "SELECT * FROM DirfColuna WHERE dtAnoBase = " & pAnoCopia
            supCreateRecordset(glbSQL, &H80, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma)
            Do While Not glbSnapShot.EOF
                glbSQL = "INSERT INTO DirfColuna ("
                glbSQL = glbSQL & "DtAnoBase, "
                glbSQL = glbSQL & "cdTipoValor, "
                glbSQL = glbSQL & "nrColuna, "
                glbSQL = glbSQL & "dsColuna, "
                glbSQL = glbSQL & "cdCampo) VALUES ("
                glbSQL = glbSQL & Pano & ", "
                glbSQL = glbSQL & glbSnapShot("cdTipoValor").Value & ", "
                glbSQL = glbSQL & glbSnapShot("nrColuna").Value & ", "
                ' Column descriptions use double-quoted literals with embedded double quotes
                ' doubled, and Null becomes empty text.
                glbSQL = glbSQL & """" & Replace("" & glbSnapShot("dsColuna").Value, """", """""") & """, "
                glbSQL = glbSQL & glbSnapShot("cdCampo").Value & ")"
                supCreateRecordset(glbSQL, &H0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma)

                glbSnapShot.MoveNext()
            Loop
            glbSnapShot.Close()

            ' For Pano 2010, two extra columns (8 and 9, value type 2) are added after the copied
            ' ones, each with its own field code.
            If Pano = 2010 Then

                glbSQL = "INSERT INTO DirfColuna( " & _
                    "dtAnoBase, " & _
                    "cdTipoValor, " & _
                    "nrColuna, " & _
                    "dsColuna, " & _
                    "cdCampo) "
                glbSQL = glbSQL & " VALUES(" & Pano & " ,2,8,'Pensão, ref. moléstia grave',313)"
                supCreateRecordset(glbSQL, &H0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma)

                glbSql1 = "INSERT INTO DirfColuna( " & _
                        "dtAnoBase, " & _
                        "cdTipoValor, " & _
                        "nrColuna, " & _
                        "dsColuna, " & _
                        "cdCampo) "
                glbSql2 = " VALUES(" & Pano & " ,2,9,'Parc.Isenta Prov.(65 Anos/+)',314)"
                supCreateRecordset(glbSql1 & glbSql2, &H80, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma)

            End If

            glbSQL = "SELECT * FROM DirfColunaTopico WHERE dtAnoBase = " & pAnoCopia
            supCreateRecordset(glbSQL, &H80, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma)
            Do While Not glbSnapShot.EOF
                glbSQL = "INSERT INTO DirfColunaTopico ("
                glbSQL = glbSQL & "DtAnoBase, "
                glbSQL = glbSQL & "cdTipoValor, "
                glbSQL = glbSQL & "nrColuna, "
                glbSQL = glbSQL & "cdTopico, "
                glbSQL = glbSQL & "cdSubTopico) VALUES ("
                glbSQL = glbSQL & Pano & ", "
                glbSQL = glbSQL & glbSnapShot("cdTipoValor").Value & ", "
                glbSQL = glbSQL & glbSnapShot("nrColuna").Value & ", "
                ' For Pano 2011, topic 6 links are moved to topic 7, in step with the DirfTopico
                ' copy below, which frees topic 6 for the rows inserted afterwards.
                If glbSnapShot("cdTopico").Value = 6 And Pano = 2011 Then
                    glbSQL = glbSQL & "7, "
                Else
                    glbSQL = glbSQL & glbSnapShot("cdTopico").Value & ", "
                End If
                glbSQL = glbSQL & glbSnapShot("cdSubTopico").Value & ")"
                supCreateRecordset(glbSQL, &H0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma)

                glbSnapShot.MoveNext()
            Loop
            glbSnapShot.Close()

            ' For 2010, new column 8 is linked to topic 4 subtopic 3 and column 9 to topic 4
            ' subtopic 1, matching the two columns added above.
            If Pano = 2010 Then

                glbSQL = "INSERT INTO DirfColunaTopico( " & _
                    "dtAnoBase, " & _
                    "cdTipoValor, " & _
                    "nrColuna, " & _
                    "cdTopico, " & _
                    "cdSubTopico) "
                glbSQL = glbSQL & " VALUES(" & Pano & " ,2,8,4,3)"
                supCreateRecordset(glbSQL, &H80, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma)

                glbSql1 = "INSERT INTO DirfColunaTopico( " & _
                        "dtAnoBase, " & _
                        "cdTipoValor, " & _
                        "nrColuna, " & _
                        "cdTopico, " & _
                        "cdSubTopico) "
                glbSql2 = " VALUES(" & Pano & " ,2,9,4,1)"
                supCreateRecordset(glbSql1 & glbSql2, _
                                        &H80, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma)

            End If

            glbSQL = "SELECT * FROM DirfTopico WHERE dtAnoBase = " & pAnoCopia
            supCreateRecordset(glbSQL, &H80, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma)
            Do While Not glbSnapShot.EOF

                glbSQL = "INSERT INTO DirfTopico ("
                glbSQL = glbSQL & "DtAnoBase, "
                glbSQL = glbSQL & "cdTopico, "
                glbSQL = glbSQL & "cdSubTopico, "
                glbSQL = glbSQL & "dsTopico, "
                glbSQL = glbSQL & "naTopico, "
                glbSQL = glbSQL & "inImpressao, "
                glbSQL = glbSQL & "inIRRF"

                ' cdTipoRegistro and cdOperadora are read from the source only when the source
                ' year is 2010 or later. For earlier years both columns are left out of the
                ' insert.
                If pAnoCopia >= 2010 Then
                    glbSQL = glbSQL & ", cdTipoRegistro"
                    glbSQL = glbSQL & ", cdOperadora"
                End If

                glbSQL = glbSQL & ") VALUES ("
                glbSQL = glbSQL & Pano & ", "

                'solução para qdo for 6/0 gravar 7/0 RRA 
                If glbSnapShot("cdTopico").Value = 6 And Pano = 2011 Then
                    glbSQL = glbSQL & "7, "
                Else
                    glbSQL = glbSQL & glbSnapShot("cdTopico").Value & ", "
                End If

                glbSQL = glbSQL & glbSnapShot("cdSubTopico").Value & ", "
                glbSQL = glbSQL & """" & Replace("" & glbSnapShot("DsTopico").Value, """", """""") & """, "
                glbSQL = glbSQL & """" & Replace("" & glbSnapShot("naTopico").Value, """", """""") & """, "
                glbSQL = glbSQL & """" & Replace("" & glbSnapShot("inImpressao").Value, """", """""") & """, "
                ' Every text column uses a double-quoted literal with embedded double quotes
                ' doubled; the closing parenthesis is added in the branch below.
                glbSQL = glbSQL & """" & Replace("" & glbSnapShot("inIRRF").Value, """", """""") & """"

                If pAnoCopia >= 2010 Then
                    glbSQL = glbSQL & ", """ & Replace("" & glbSnapShot("cdTipoRegistro").Value, """", """""") & """"
                    glbSQL = glbSQL & ", """ & Replace("" & glbSnapShot("cdOperadora").Value, """", """""") & """"
                    glbSQL = glbSQL & ")"
                Else
                    glbSQL = glbSQL & ")"
                End If

                supCreateRecordset(glbSQL, &H0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma)

                glbSnapShot.MoveNext()
            Loop
            glbSnapShot.Close()

            'Inserindo RRA manualmente no início de 2011
            If Pano = 2011 Then
                ' Inserts eight fixed rows for topic 6, subtopics 0 to 7, into the slot freed by
                ' moving copied topic 6 to 7. Any failed insert ends the method at once.
                glbSQL = "INSERT INTO DirfTopico ("
                glbSQL = glbSQL & "DtAnoBase, "
                glbSQL = glbSQL & "cdTopico, "
                glbSQL = glbSQL & "cdSubTopico, "
                glbSQL = glbSQL & "dsTopico, "
                glbSQL = glbSQL & "naTopico, "
                glbSQL = glbSQL & "inImpressao, "
                glbSQL = glbSQL & "inIRRF"
                glbSQL = glbSQL & ", cdTipoRegistro"
                glbSQL = glbSQL & ", cdOperadora"
                glbSQL = glbSQL & ") VALUES ("
                glbSQL = glbSQL & Pano & ", "
                glbSQL = glbSQL & "6, 0, "
                glbSQL = glbSQL & """Rendimentos Recebidos Acumuladamente - Art. 12-A da Lei nº 7.713, de 1988 (sujeitos à tributação exclusiva)"", "
                glbSQL = glbSQL & """RRA"", "
                glbSQL = glbSQL & """S"", "
                glbSQL = glbSQL & """S"""
                glbSQL = glbSQL & ", ""RRA"""
                glbSQL = glbSQL & ", 0"
                glbSQL = glbSQL & ")"
                If Not supCreateRecordset(glbSQL, &H0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then
                    Exit Sub
                End If

                glbSQL = "INSERT INTO DirfTopico ("
                glbSQL = glbSQL & "DtAnoBase, "
                glbSQL = glbSQL & "cdTopico, "
                glbSQL = glbSQL & "cdSubTopico, "
                glbSQL = glbSQL & "dsTopico, "
                glbSQL = glbSQL & "naTopico, "
                glbSQL = glbSQL & "inImpressao, "
                glbSQL = glbSQL & "inIRRF"
                glbSQL = glbSQL & ", cdTipoRegistro"
                glbSQL = glbSQL & ", cdOperadora"
                glbSQL = glbSQL & ") VALUES ("
                glbSQL = glbSQL & Pano & ", "
                glbSQL = glbSQL & "6, 1, "
                glbSQL = glbSQL & """Total dos rendimentos tributáveis (inclusive férias e décimo terceiro salário)"", "
                glbSQL = glbSQL & """RRA-Rend. Tribut."", "
                glbSQL = glbSQL & """S"", "
                glbSQL = glbSQL & """S"""
                glbSQL = glbSQL & ", ""RRARTRT"""
                glbSQL = glbSQL & ", 0"
                glbSQL = glbSQL & ")"
                If Not supCreateRecordset(glbSQL, &H0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then
                    Exit Sub
                End If

                glbSQL = "INSERT INTO DirfTopico ("
                glbSQL = glbSQL & "DtAnoBase, "
                glbSQL = glbSQL & "cdTopico, "
                glbSQL = glbSQL & "cdSubTopico, "
                glbSQL = glbSQL & "dsTopico, "
                glbSQL = glbSQL & "naTopico, "
                glbSQL = glbSQL & "inImpressao, "
                glbSQL = glbSQL & "inIRRF"
                glbSQL = glbSQL & ", cdTipoRegistro"
                glbSQL = glbSQL & ", cdOperadora"
                glbSQL = glbSQL & ") VALUES ("
                glbSQL = glbSQL & Pano & ", "
                glbSQL = glbSQL & "6, 2, "
                glbSQL = glbSQL & """Exclusão: Despesas com a ação judicial"", "
                glbSQL = glbSQL & """RRA-Exclusão-DJ"", "
                glbSQL = glbSQL & """S"", "
                glbSQL = glbSQL & """S"""
                glbSQL = glbSQL & ", ""RRADAJUD"""
                glbSQL = glbSQL & ", 0"
                glbSQL = glbSQL & ")"
                If Not supCreateRecordset(glbSQL, &H0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then
                    Exit Sub
                End If

                glbSQL = "INSERT INTO DirfTopico ("
                glbSQL = glbSQL & "DtAnoBase, "
                glbSQL = glbSQL & "cdTopico, "
                glbSQL = glbSQL & "cdSubTopico, "
                glbSQL = glbSQL & "dsTopico, "
                glbSQL = glbSQL & "naTopico, "
                glbSQL = glbSQL & "inImpressao, "
                glbSQL = glbSQL & "inIRRF"
                glbSQL = glbSQL & ", cdTipoRegistro"
                glbSQL = glbSQL & ", cdOperadora"
                glbSQL = glbSQL & ") VALUES ("
                glbSQL = glbSQL & Pano & ", "
                glbSQL = glbSQL & "6, 3, "
                glbSQL = glbSQL & """Dedução: Contribuição previdenciária oficial"", "
                glbSQL = glbSQL & """RRA-Dedução-PO"", "
                glbSQL = glbSQL & """S"", "
                glbSQL = glbSQL & """S"""
                glbSQL = glbSQL & ", ""RRARTPO"""
                glbSQL = glbSQL & ", 0"
                glbSQL = glbSQL & ")"
                If Not supCreateRecordset(glbSQL, &H0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then
                    Exit Sub
                End If

                glbSQL = "INSERT INTO DirfTopico ("
                glbSQL = glbSQL & "DtAnoBase, "
                glbSQL = glbSQL & "cdTopico, "
                glbSQL = glbSQL & "cdSubTopico, "
                glbSQL = glbSQL & "dsTopico, "
                glbSQL = glbSQL & "naTopico, "
                glbSQL = glbSQL & "inImpressao, "
                glbSQL = glbSQL & "inIRRF"
                glbSQL = glbSQL & ", cdTipoRegistro"
                glbSQL = glbSQL & ", cdOperadora"
                glbSQL = glbSQL & ") VALUES ("
                glbSQL = glbSQL & Pano & ", "
                glbSQL = glbSQL & "6, 4, "
                glbSQL = glbSQL & """Dedução: Pensão alimentícia"", "
                glbSQL = glbSQL & """RRA-Dedução-PA"", "
                glbSQL = glbSQL & """S"", "
                glbSQL = glbSQL & """S"""
                glbSQL = glbSQL & ", ""RRARTPA"""
                glbSQL = glbSQL & ", 0"
                glbSQL = glbSQL & ")"
                If Not supCreateRecordset(glbSQL, &H0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then
                    Exit Sub
                End If

                glbSQL = "INSERT INTO DirfTopico ("
                glbSQL = glbSQL & "DtAnoBase, "
                glbSQL = glbSQL & "cdTopico, "
                glbSQL = glbSQL & "cdSubTopico, "
                glbSQL = glbSQL & "dsTopico, "
                glbSQL = glbSQL & "naTopico, "
                glbSQL = glbSQL & "inImpressao, "
                glbSQL = glbSQL & "inIRRF"
                glbSQL = glbSQL & ", cdTipoRegistro"
                glbSQL = glbSQL & ", cdOperadora"
                glbSQL = glbSQL & ") VALUES ("
                glbSQL = glbSQL & Pano & ", "
                glbSQL = glbSQL & "6, 5, "
                glbSQL = glbSQL & """Imposto sobre a renda retido na fonte"", "
                glbSQL = glbSQL & """RRA IRRF"", "
                glbSQL = glbSQL & """S"", "
                glbSQL = glbSQL & """S"""
                glbSQL = glbSQL & ", ""RRARTIRF"""
                glbSQL = glbSQL & ", 0"
                glbSQL = glbSQL & ")"
                If Not supCreateRecordset(glbSQL, &H0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then
                    Exit Sub
                End If

                glbSQL = "INSERT INTO DirfTopico ("
                glbSQL = glbSQL & "DtAnoBase, "
                glbSQL = glbSQL & "cdTopico, "
                glbSQL = glbSQL & "cdSubTopico, "
                glbSQL = glbSQL & "dsTopico, "
                glbSQL = glbSQL & "naTopico, "
                glbSQL = glbSQL & "inImpressao, "
                glbSQL = glbSQL & "inIRRF"
                glbSQL = glbSQL & ", cdTipoRegistro"
                glbSQL = glbSQL & ", cdOperadora"
                glbSQL = glbSQL & ") VALUES ("
                glbSQL = glbSQL & Pano & ", "
                glbSQL = glbSQL & "6, 6, "
                glbSQL = glbSQL & """Rendimentos isentos de pensão, proventos de apos. ou reforma por moléstia grave ou apos. ou reforma por acid. de serviço"", "
                glbSQL = glbSQL & """RRA-Rend. isentos"", "
                glbSQL = glbSQL & """S"", "
                glbSQL = glbSQL & """S"""
                glbSQL = glbSQL & ", ""RRARIMOG"""
                glbSQL = glbSQL & ", 0"
                glbSQL = glbSQL & ")"
                If Not supCreateRecordset(glbSQL, &H0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then
                    Exit Sub
                End If

                glbSQL = "INSERT INTO DirfTopico ("
                glbSQL = glbSQL & "DtAnoBase, "
                glbSQL = glbSQL & "cdTopico, "
                glbSQL = glbSQL & "cdSubTopico, "
                glbSQL = glbSQL & "dsTopico, "
                glbSQL = glbSQL & "naTopico, "
                glbSQL = glbSQL & "inImpressao, "
                glbSQL = glbSQL & "inIRRF"
                glbSQL = glbSQL & ", cdTipoRegistro"
                glbSQL = glbSQL & ", cdOperadora"
                glbSQL = glbSQL & ") VALUES ("
                glbSQL = glbSQL & Pano & ", "
                glbSQL = glbSQL & "6, 7, "
                glbSQL = glbSQL & """Quantidade de meses"", "
                glbSQL = glbSQL & """RRA-Qt. de meses"", "
                glbSQL = glbSQL & """S"", "
                glbSQL = glbSQL & """S"""
                glbSQL = glbSQL & ", ""RRAQTMES"""
                glbSQL = glbSQL & ", 0"
                glbSQL = glbSQL & ")"
                If Not supCreateRecordset(glbSQL, &H0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then
                    Exit Sub
                End If
            End If

            '*************** Voluntario Copa 2014
            If Pano = 2012 Then
                'Incluindo Voluntário da Copa

                glbSQL = "Update DirfTopico set cdSubTopico = (cdSubTopico + 2) where dtAnoBAse = " & Pano
                ' Moves topic 4 subtopics from 9 upward by two (9 becomes 11, 10 becomes 12)
                ' before inserting the two new rows at 9 and 10. Doing the shift after the inserts
                ' would move the new rows too.
                glbSQL = glbSQL & " AND cdTopico = 4 AND cdSubTopico >= 9 "
                supCreateRecordset(glbSQL, &H80, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma)

                glbSQL = "INSERT INTO DirfTopico ("
                glbSQL = glbSQL & "DtAnoBase, "
                glbSQL = glbSQL & "cdTopico, "
                glbSQL = glbSQL & "cdSubTopico, "
                glbSQL = glbSQL & "dsTopico, "
                glbSQL = glbSQL & "naTopico, "
                glbSQL = glbSQL & "inImpressao, "
                glbSQL = glbSQL & "inIRRF"
                glbSQL = glbSQL & ", cdTipoRegistro"
                glbSQL = glbSQL & ", cdOperadora"
                glbSQL = glbSQL & ") VALUES ("
                glbSQL = glbSQL & Pano & ", "
                glbSQL = glbSQL & "4, 9, "
                glbSQL = glbSQL & """Benefícios Indiretos e Reembolso de Despesa - Voluntário da Copa"", "
                glbSQL = glbSQL & """Voluntário da Copa"", "
                glbSQL = glbSQL & """S"", "
                glbSQL = glbSQL & """S"""
                glbSQL = glbSQL & ", ""RIVC"""
                glbSQL = glbSQL & ", 0"
                glbSQL = glbSQL & ")"

                If Not supCreateRecordset(glbSQL, &H0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then
                    Exit Sub
                End If

                glbSQL = "INSERT INTO DirfTopico ("
                glbSQL = glbSQL & "DtAnoBase, "
                glbSQL = glbSQL & "cdTopico, "
                glbSQL = glbSQL & "cdSubTopico, "
                glbSQL = glbSQL & "dsTopico, "
                glbSQL = glbSQL & "naTopico, "
                glbSQL = glbSQL & "inImpressao, "
                glbSQL = glbSQL & "inIRRF"
                glbSQL = glbSQL & ", cdTipoRegistro"
                glbSQL = glbSQL & ", cdOperadora"
                glbSQL = glbSQL & ") VALUES ("
                glbSQL = glbSQL & Pano & ", "
                glbSQL = glbSQL & "4, 10, "
                glbSQL = glbSQL & """Bolsa de Estudo Recebida por Médico-Residente"", "
                glbSQL = glbSQL & """Bolsa Médico Resid."", "
                glbSQL = glbSQL & """S"", "
                glbSQL = glbSQL & """S"""
                glbSQL = glbSQL & ", ""RIBMR"""
                glbSQL = glbSQL & ", 0"
                glbSQL = glbSQL & ")"

                If Not supCreateRecordset(glbSQL, &H0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then
                    Exit Sub
                End If
            End If


            If Pano = 2014 Then
                ' For 2014, the copied subtopic 11 of topic 4 is deleted and inserted again with a
                ' fixed description and record type.
                glbSQL = "DELETE DirfTopico WHERE dtAnoBase = 2014 and cdTopico = 4 and cdSubTopico = 11"

                If Not supCreateRecordset(glbSQL, &H0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then
                    Exit Sub
                End If

                glbSQL = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF,cdTipoRegistro,cdOperadora) "
                glbSQL = glbSQL & " VALUES(" & Pano & ",4,11,'Rendimentos Isentos Complementação de aposentadoria de previdência complementar correspondente às contribuiçõe','Aposentadoria de Pre','S','S','RICAP',0)"

                If Not supCreateRecordset(glbSQL, &H0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then
                    Exit Sub
                End If
            End If


            glbSQL = "SELECT * FROM DirfVerbaTopico WHERE dtAnoBase = " & pAnoCopia
            supCreateRecordset(glbSQL, &H80, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma)
            ' cdTopico is copied unchanged here, without the 2011 move from 6 to 7 applied to
            ' DirfTopico and DirfColunaTopico.
            Do While Not glbSnapShot.EOF
                glbSQL = "INSERT INTO DirfVerbaTopico ("
                glbSQL = glbSQL & "DtAnoBase, "
                glbSQL = glbSQL & "inOperacao, "
                glbSQL = glbSQL & "nrMes, "
                glbSQL = glbSQL & "cdTopico, "
                glbSQL = glbSQL & "cdSubTopico, "
                glbSQL = glbSQL & "cdVerba) VALUES ("
                glbSQL = glbSQL & Pano & ", "
                glbSQL = glbSQL & """" & Replace("" & glbSnapShot("inOperacao").Value, """", """""") & """, "
                glbSQL = glbSQL & glbSnapShot("nrMes").Value & ", "
                glbSQL = glbSQL & glbSnapShot("cdTopico").Value & ", "
                glbSQL = glbSQL & glbSnapShot("cdSubTopico").Value & ", "
                glbSQL = glbSQL & glbSnapShot("cdVerba").Value & ")"
                supCreateRecordset(glbSQL, &H0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma)

                glbSnapShot.MoveNext()
            Loop
            glbSnapShot.Close()

            If Pano = 2012 Then

                ' Applies the same plus-two shift as DirfTopico, so verba links copied from the
                ' source year follow their renumbered subtopics.
                glbSQL = "Update DirfVerbaTopico set cdSubTopico = (cdSubTopico + 2) where dtAnoBAse = " & Pano
                glbSQL = glbSQL & " AND cdTopico = 4 AND cdSubTopico >= 9 "
                supCreateRecordset(glbSQL, &H80, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma)

            End If

            '************* FORMATAÇÃO DIRF 
            glbFormatoDestinoDirf = 0
            ' Type 3 here is the same formatting type held in cdTipoFormatacao.
            glbTipoFormatacaoDirf = 3

            glbSQL = "Select * from FormatacaoDirf"
            glbSQL = glbSQL & " where cdTipoFormatacao = " & glbTipoFormatacaoDirf
            glbSQL = glbSQL & " order by cdFormatacao DESC"
            ' The new format code is the highest existing type-3 code plus one, or 1 when there is
            ' none. For example, if the highest is 4, the new one is 5.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma) Then
                Exit Sub
            End If
            If glbSnapShot.EOF Then
                glbFormatoDestinoDirf = 1
            Else
                glbFormatoDestinoDirf = glbSnapShot("cdFormatacao").Value + 1
            End If
            glbSnapShot.Close()

            ' Creates the new format header named 'Dirf <Pano>' with fixed size and record counts.
            ' Its field lines are copied from the source year's format next.
            glbSql1 = "INSERT INTO FormatacaoDirf(cdFormatacao,cdTipoFormatacao,dsFormatacao,nrTamanhoRegistro,dsArquivo,nrRegistrosHeader,nrRegistrosDetalhe,nrRegistrosTrailer) "
            glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,'Dirf " & Pano & "',730,'Dirf',1,1,1)"
            supCreateRecordset(glbSql1 & glbSql2, _
                    &H0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma)

            glbSQL = "Select * from FormatacaoDirf"
            glbSQL = glbSQL & " where cdTipoFormatacao = " & cdTipoFormatacao
            glbSQL = glbSQL & " and dsFormatacao = 'Dirf " & pAnoCopia & "'"
            ' If the source year has no format named 'Dirf <pAnoCopia>', or that format has no
            ' field lines, the new header is kept without lines.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma) Then
                Exit Sub
            End If
            If glbSnapShot.EOF Then
                glbSnapShot.Close()
            Else
                cdAux = glbSnapShot("cdFormatacao").Value
                glbSnapShot.Close()

                glbSQL = "Select * from FormatacaoArquivoDirf"
                glbSQL = glbSQL & " where cdTipoFormatacao = " & cdTipoFormatacao
                glbSQL = glbSQL & " and cdFormatacao = " & cdAux
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma) Then
                    Exit Sub
                End If
                If glbSnapShot.EOF Then
                    glbSnapShot.Close()
                    GoTo End_Dirfera
                End If
                Do While Not glbSnapShot.EOF
                    glbSql1 = "INSERT INTO FormatacaoArquivoDirf( "
                    glbSql1 = glbSql1 & "cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro, "
                    glbSql1 = glbSql1 & "nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo, "
                    glbSql1 = glbSql1 & "nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,vlConteudo) "
                    ' Each field line keeps its source values except cdFormatacao, which becomes
                    ' the newly created code.
                    glbSql2 = " VALUES(" & glbFormatoDestinoDirf
                    glbSql2 = glbSql2 & "," & glbSnapShot("cdTipoFormatacao").Value
                    glbSql2 = glbSql2 & "," & glbSnapShot("cdTipoRegistro").Value
                    glbSql2 = glbSql2 & "," & glbSnapShot("nrSequenciaTipoRegistro").Value
                    glbSql2 = glbSql2 & "," & glbSnapShot("nrSequencia").Value
                    glbSql2 = glbSql2 & "," & glbSnapShot("cdCampo").Value
                    ' Text fields here use single quotes with embedded single quotes doubled.
                    ' Numeric fields, including vlConteudo, are joined in unquoted.
                    glbSql2 = glbSql2 & ",'" & Replace("" & glbSnapShot("dsCampo").Value, "'", "''") & "'"
                    glbSql2 = glbSql2 & ",'" & Replace("" & glbSnapShot("dsMascaraCampo").Value, "'", "''") & "'"
                    glbSql2 = glbSql2 & "," & glbSnapShot("nrTamanhoCampo").Value
                    glbSql2 = glbSql2 & "," & glbSnapShot("nrLinha").Value
                    glbSql2 = glbSql2 & "," & glbSnapShot("nrColuna").Value
                    glbSql2 = glbSql2 & "," & glbSnapShot("nrDecimaisCampo").Value
                    glbSql2 = glbSql2 & ",'" & Replace("" & glbSnapShot("tpCampo").Value, "'", "''") & "'"
                    glbSql2 = glbSql2 & "," & glbSnapShot("nrRepeticoes").Value
                    glbSql2 = glbSql2 & "," & glbSnapShot("nrCampoAcumulador").Value
                    glbSql2 = glbSql2 & "," & glbSnapShot("vlConteudo").Value
                    glbSql2 = glbSql2 & ")"
                    If Not supCreateRecordset(glbSql1 & glbSql2, _
                            &H0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then
                        Exit Sub
                    End If

                    glbSnapShot.MoveNext()
                Loop
                glbSnapShot.Close()

            End If

End_Dirfera:

            ' 999 stays as the report code only if the query below fails. Otherwise the code is
            ' the highest type-2 report code plus one, or 1 when none exist.
            cdAux = 999

            glbSQL = "Select * FROM ParametroRelatorio where cdTipoRelatorio = 2 order by cdRelatorio DESC"
            If supCreateRecordset(glbSQL, &H80, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma) Then
                If glbSnapShot.EOF Then
                    cdAux = 1
                Else
                    cdAux = glbSnapShot("cdRelatorio").Value + 1
                End If
                glbSnapShot.Close()
            End If

            ' Both helpers receive the target year and the report code just worked out. They run
            ' inside this company's open transaction.
            subInsertParametroRelatorioAnterior(Pano, cdAux)

            subInsertPosicaoCampoRelatorioAnterior(Pano, _
                                                   cdAux)

            glbSQL = "Select * from FormatacaoDirf"
            glbSQL = glbSQL & " where cdTipoFormatacao = " & cdTipoFormatacao
            glbSQL = glbSQL & " and dsFormatacao = 'Dirf " & Pano & "'"
            ' Looks up the format created above by its description and writes its code into
            ' InstalacaoDirf, replacing the provisional value inserted earlier.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma) Then
                Exit Sub
            End If

            If glbSnapShot.EOF = False Then

                cdFormato = glbSnapShot("cdFormatacao").Value
                glbSnapShot.Close()

                glbSQL = "Update InstalacaoDirf set cdFormato = " & cdFormato & " where dtAnoBAse = " & Pano
                supCreateRecordset(glbSQL, &H80, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma)

            End If

            glbSQL = "Select * FROM ParametroRelatorio where cdTipoRelatorio = 2 and nmRelatorio = 'Etiqueta DIRF" & Pano & "'"
            ' If a report named 'Etiqueta DIRF<Pano>' exists, its code is written to cdEtiqueta;
            ' otherwise cdEtiqueta keeps the value copied from the source year.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma) Then
                Exit Sub
            End If

            If glbSnapShot.EOF = False Then

                cdFormato = glbSnapShot("cdRelatorio").Value
                glbSnapShot.Close()

                glbSQL = "Update InstalacaoDirf set cdEtiqueta = " & cdFormato & " where dtAnoBAse = " & Pano
                supCreateRecordset(glbSQL, &H80, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma)

            End If
            glbSnapShot.Close()

            ' As in the RAIS part, InControle is set to 100 only when no cancel happened.
            If glbRelatorioCancelado = False Then
                glbSQL = "Update InstalacaoDirf set InControle = 100 where dtAnoBAse = " & Pano
                supCreateRecordset(glbSQL, &H80, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma)
            End If

            ' For 2016, two subtopics under topic 7 are added after the copy, still inside the
            ' transaction committed just below.
            If Pano = 2016 Then

                '2016
                glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF,cdTipoRegistro,cdOperadora) "
                glbSql2 = " VALUES(" & Pano & ",7,2,'Reembolso do Titular do Plano de saúde - coletivo empresarial','Reembolso Tit','S','S','RTPSE',0)"
                supCreateRecordset(glbSql1 & glbSql2, &H80, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma)

                glbSql1 = "INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF,cdTipoRegistro,cdOperadora) "
                glbSql2 = " VALUES(" & Pano & ",7,3,'Reembolso do Dependente do Plano de saúde - coletivo empresarial','Reembolso Dep','S','S','RDTPSE',0)"
                supCreateRecordset(glbSql1 & glbSql2, &H80, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma)

            End If

            ' Commits this company's DIRF changes. An error still pending in Err afterwards sends
            ' control past the connection closes.
            supCommitTrans()

            If Err.Number <> 0 Then
                GoTo ProximaDirf
            End If

            db.Close()
            RAgrupadoDatabase.Close()

' Restores the caller's connection before the next list row is read. The list advances only after
' a pass that used a list row.
ProximaDirf:
            glbDatabaseEmpresaODBC = dbEmpresaAtual

            If Not bAtualiza Then
                Exit Do
            End If

            If cdEmpresa <> glbCdEmpresa Then
                rcEmpresaAgrupada.MoveNext()
            End If
        Loop Until rcEmpresaAgrupada.EOF

        rcEmpresaAgrupada.Close()

        ' Closes the log shared by both parts.
        FileClose6(1)

        On Error Resume Next

' Reached after the DIRF loop, or directly when DIRF was not requested. Shows the completion
' message and restores the connection.
Fechando:

        DoEvents6()

        InstanciaProgressoDestroi()

        supSMsgBox("Processo concluído!", MB_ICONINFORMATION)
        glbDatabaseEmpresaODBC = dbEmpresaAtual
        Exit Sub

' Rolls back the open company transaction and restores the caller's connection, ending the method
' without the completion message.
ProcessoCancelado:

        On Error Resume Next
        supRollback()
        glbDatabaseEmpresaODBC = dbEmpresaAtual

    End Sub

End Module
