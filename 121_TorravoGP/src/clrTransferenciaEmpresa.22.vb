' Copies an employee contract's history from the source company database to a new matricula and
' contract in the destination company database, one table after another. Each section drops a
' shared work table, copies the source rows into it, moves them to glfMatriculaNova and
' glfSqContratoDestino, and checks or remaps codes against the destination. It then logs a row
' count and, when OptAtualizar is set, replaces the destination rows with the work rows. Shared
' fields carry state between sections and helpers: glfNrProcedimento marks the current step,
' glfMsg carries message text, and glfIdTeveOcorrencia decides whether a section writes. Failures
' jump to labels that skip sections or end the method.
Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports SULibrary
Imports SUControls
Imports GP.Comum
Imports SUConstantes
Imports SUEventos

Partial Public Class clrTransferenciaEmpresa
    Inherits SUControlador

    ''' <summary>
    ''' Runs the second batch of table transfers in a fixed order: time bands, pension fund,
    ''' lotação, attendance, harmful agents, bank, functional indicators, legal acts and documents,
    ''' the four PPP tables, and then the funGravaTransfere chain. glfCdMatricula, glfSqContrato,
    ''' glfMatriculaNova, glfSqContratoDestino, glfNomeWork and the database handles are read here
    ''' but never assigned, so the caller must set them first. The method ends through TrataErro2,
    ''' which drops the work table, or through TrataErroGrava, which raises glfIdTeveOcorrencia and
    ''' glfAbandona.
    ''' </summary>
    Private Sub GravaTabelasParte2()

        ' Holds the source rows read from the company database first, whose original cdFaixa
        ' values drive the remap loop. After the work table has been rewritten, the same variable
        ' is reopened on the work table, and those are the rows counted and inserted into the
        ' destination.
        Dim lobjHistoricoFaixaTempoPagto As DAORecordset
        Dim lsSQL As String
        ' Each statement is preceded by a new value in glfNrProcedimento, a shared marker of how
        ' far the method got. Every section uses its own range of step numbers, starting here at
        ' 3000 for the time band history.
        glfNrProcedimento = 3000


        ' Cleared before the time band rows are checked, so an occurrence left over from an
        ' earlier transfer step cannot block this table.
        glfIdTeveOcorrencia = logFalse

        ' Every section sits behind this same test. With OptLegal checked, control passes through
        ' all of them without running SQL and reaches the funGravaTransfere chain at PulaPPP and
        ' the cleanup at TrataErro2.
        If OptLegal.Value = False Then
            ' glfNomeWork names one work table that every section reuses. SQL Server's SELECT INTO
            ' creates its target and fails if it already exists, so the table is dropped first.
            lsSQL = "DROP TABLE " & glfNomeWork

            ' The result is ignored, so a missing work table on the first run does not stop the
            ' transfer.
            Call supCreateRecordset(lsSQL, 128, glbDatabaseWork, glbDataBaseWorkODBC,
                TP_SQL, glbPlataforma)


            'Cria Work Historico Faixa Tempo Pagto
            glfNrProcedimento = 3001
            ' Reads the employee contract's rows directly from the source. The recordset both
            ' shows whether there is anything to copy and supplies the untouched original codes
            ' for the remap loop below. Key values are concatenated into the SQL text as bare
            ' numbers.
            lsSQL = "SELECT *" & vbNewLine _
                  & "            FROM HistoricoFaixaTempoPagto" & vbNewLine _
                  & "            WHERE cdMatricula = " & glfCdMatricula & vbNewLine _
                  & "            " & vbTab & "AND SqContrato = " & glfSqContrato

            ' A failed source read is fatal and leaves through TrataErroGrava, which marks the
            ' whole transfer as abandoned.
            If Not supCreateRecordset(lsSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                TP_POSTGRES, glbPlataforma, lobjHistoricoFaixaTempoPagto) Then GoTo TrataErroGrava


            ' With no rows there is nothing to transfer for this table, so the section ends with
            ' the work table already dropped.
            If lobjHistoricoFaixaTempoPagto.EOF Then

                lobjHistoricoFaixaTempoPagto.Close()
            Else
                glfNrProcedimento = 3002
                ' Shows which table is in progress on the notice panel.
                pnlAviso.Caption = "Histórico Faixa Tempo pagto"

                ' Repaints the panel at once so the caption is visible while the following
                ' statements run.
                pnlAviso.Refresh()
                ' Runs on the source company connection but names the work database explicitly
                ' (NomeDatabaseGPWork.DBO), so the copy lands in the work table that later
                ' statements reach through glbDatabaseWork. Its WHERE clause matches the probe
                ' query, so the work table and the probe recordset start with the same rows.
                lsSQL = "SELECT HistoricoFaixaTempoPagto.*" & vbNewLine _
                      & "            INTO " & NomeDatabaseGPWork & ".DBO." & glfNomeWork & vbNewLine _
                      & "            FROM HistoricoFaixaTempoPagto" & vbNewLine _
                      & "            WHERE CdMatricula = " & glfCdMatricula & vbNewLine _
                      & "            " & vbTab & "AND sqContrato = " & glfSqContrato

                If Not supCreateRecordset(lsSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                    TP_SQL, glbPlataforma) Then
                    ' The open source recordset is closed before the jump, because TrataErroGrava
                    ' only sets flags and closes nothing.
                    lobjHistoricoFaixaTempoPagto.Close()
                    GoTo TrataErroGrava
                End If

                glfNrProcedimento = 3003
                ' Has no WHERE clause because the work table holds only this contract's rows, so
                ' every row moves to the target. For example, rows for matricula 1500 contract 1
                ' become glfMatriculaNova 2300 contract glfSqContratoDestino 2. The remap UPDATEs
                ' below filter on code columns only.
                lsSQL = "UPDATE " & glfNomeWork & vbNewLine _
                      & "            SET CdMatricula = " & glfMatriculaNova & vbNewLine _
                      & "            " & vbTab & ",sqContrato = " & glfSqContratoDestino

                If Not supCreateRecordset(lsSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC,
                    TP_SQL, glbPlataforma) Then
                    lobjHistoricoFaixaTempoPagto.Close()
                    GoTo TrataErroGrava
                End If


                ' glfCdFilial is borrowed here to hold a time band code. It is cleared once before
                ' the loop, not per row, so a row whose cdFaixa is null or not positive is
                ' compared below against the value left by an earlier row.
                glfCdFilial = 0

                ' Walks the source recordset, not the work table. Each comparison therefore uses
                ' the row's original cdFaixa, even after earlier UPDATEs have changed the matching
                ' work rows.
                Do While Not lobjHistoricoFaixaTempoPagto.EOF

                    ' Null and non-positive band codes skip the lookup entirely and never raise an
                    ' occurrence.
                    If IsNull(lobjHistoricoFaixaTempoPagto("cdFaixa").Value) = False Then
                        If Val(lobjHistoricoFaixaTempoPagto("cdFaixa").Value) > logFalse Then

                            glfNrProcedimento = 3004
                            glfCdFilial = lobjHistoricoFaixaTempoPagto("cdFaixa").Value
                            ' VerificaTempoCorr turns the source band code into the code to use in
                            ' the destination. Its result can equal the original, in which case no
                            ' UPDATE is issued below.
                            glfCdFilial = VerificaTempoCorr(glfCdFilial)

                            ' ProcuraFaixaTempoDestino returns an empty string when the mapped
                            ' band is not registered in the destination. That result is replaced
                            ' by an explanatory message naming the code.
                            glfMsg = ProcuraFaixaTempoDestino(glfCdFilial)
                            If glfMsg = "" Then
                                glfMsg = "Faixa Tempo no Historico não Cadastrada: " & glfCdFilial
                                ' CarregaOcorrencia takes only the matricula and contract, so the
                                ' text it records travels in glfMsg, set on the line above.
                                Call CarregaOcorrencia(glfCdMatricula, glfSqContrato)
                            End If
                        End If
                    End If

                    ' Remapping stops once glfIdTeveOcorrencia is raised, because the section will
                    ' not write the work table after that. The loop itself keeps going, so every
                    ' missing band is still reported.
                    If Not glfIdTeveOcorrencia Then
                        ' Updates only when the mapped code is positive and differs from the
                        ' source code. For example, source cdFaixa 12 mapped to 40 gives UPDATE
                        ' work SET cdFaixa = 40 WHERE cdFaixa = 12, which changes every work row
                        ' holding 12 in one statement.
                        If glfCdFilial <> lobjHistoricoFaixaTempoPagto("cdFaixa").Value And glfCdFilial > 0 Then
                            glfNrProcedimento = 3005
                            lsSQL = "UPDATE " & glfNomeWork & vbNewLine _
                                  & "                        SET cdFaixa = " & glfCdFilial & vbNewLine _
                                  & "                        WHERE cdFaixa = " & lobjHistoricoFaixaTempoPagto("cdFaixa").Value
                            ' Any failed work-table update is fatal for the whole method, so the
                            ' source recordset is closed before jumping.
                            If Not supCreateRecordset(lsSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC,
                                TP_SQL, glbPlataforma) Then
                                lobjHistoricoFaixaTempoPagto.Close()
                                GoTo TrataErroGrava
                            End If
                        End If
                    End If

                    ' Advances the source recordset; the loop ends at EOF after the last source
                    ' row.
                    lobjHistoricoFaixaTempoPagto.MoveNext()
                Loop

                ' Any occurrence means this table is neither summarised nor written to the
                ' destination; only the recordset is closed. The work table is left for the next
                ' section's DROP.
                If glfIdTeveOcorrencia <> logFalse Then
                    lobjHistoricoFaixaTempoPagto.Close()
                Else
                    lobjHistoricoFaixaTempoPagto.Close()

                    glfNrProcedimento = 3006
                    ' Reopens the rewritten work table. From here on the recordset holds the
                    ' destination-ready rows rather than the source rows.
                    lsSQL = "SELECT * FROM " & glfNomeWork
                    If Not supCreateRecordset(lsSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC,
                        TP_POSTGRES, glbPlataforma, lobjHistoricoFaixaTempoPagto) Then GoTo TrataErroGrava

                    If Not lobjHistoricoFaixaTempoPagto.EOF Then
                        ' RecordCount gives the number of work rows, written into the summary text
                        ' that CarregaResumo records through glfMsg.
                        glfMsg = "Registros na tabela Histórico Faixa Tempo Pagamento: " & lobjHistoricoFaixaTempoPagto.RecordCount
                        Call CarregaResumo(glfCdMatricula, glfSqContrato, "0", "0")
                    End If

                    ' Without OptAtualizar the section stops after the summary. The run then
                    ' reports what would be moved without touching the destination database.
                    If OptAtualizar.Value Then
                        glfNrProcedimento = 3007
                        ' Removes the target contract's existing rows before inserting. A repeated
                        ' transfer therefore replaces the destination history instead of
                        ' duplicating it.
                        lsSQL = "DELETE" & vbNewLine _
                              & "                FROM HistoricoFaixaTempoPagto" & vbNewLine _
                              & "                WHERE CdMatricula = " & glfMatriculaNova & vbNewLine _
                              & "                " & vbTab & "AND sqContrato = " & glfSqContratoDestino

                        ' Runs against glfDatabaseEmpresaDestino, the destination company, and not
                        ' the source connection used for reading.
                        If Not supCreateRecordset(lsSQL, 0, glfDatabaseEmpresaDestino, glfDataBaseEmpresaDestinoODBC,
                            TP_SQL, glbPlataforma) Then GoTo TrataErroGrava
                        Do While Not lobjHistoricoFaixaTempoPagto.EOF
                            ' MontaInsert builds one INSERT statement from the current work row
                            ' for the named table. The first failed insert ends the method, and
                            ' the rows inserted before it stay in the destination.
                            lsSQL = MontaInsert(lobjHistoricoFaixaTempoPagto, "HistoricoFaixaTempoPagto")

                            glfNrProcedimento = 3008
                            If Not supCreateRecordset(lsSQL, 0, glfDatabaseEmpresaDestino, glfDataBaseEmpresaDestinoODBC,
                                TP_SQL, glbPlataforma) Then GoTo TrataErroGrava

                            lobjHistoricoFaixaTempoPagto.MoveNext()
                        Loop

                    End If

                    ' Closes the work recordset whether or not inserts ran.
                    lobjHistoricoFaixaTempoPagto.Close()
                End If
            End If
        End If


        ':::::::::::::::::
        'Histórico Fundo Previdência
        ':::::::::::::::::

        Dim lobjHistoricoFundoPrevidencia As DAORecordset

        ' Pension fund history follows the same drop, probe, copy, rewrite, check and write
        ' sequence, using glfCdFundo for the mapped code.
        glfNrProcedimento = 3009

        ' Skipped entirely when OptLegal is checked, like every other section.
        If OptLegal.Value = False Then
            lsSQL = "DROP TABLE " & glfNomeWork

            Call supCreateRecordset(lsSQL, 128, glbDatabaseWork, glbDataBaseWorkODBC,
                TP_SQL, glbPlataforma)
            'Cria Work Historico Fundo Previdencia
            glfNrProcedimento = 3010

            ' Reset after the drop here, so only occurrences from this table's checks can block
            ' its write.
            glfIdTeveOcorrencia = logFalse

            ' TOP 1 with ORDER BY DtInicio DESC makes the probe hold just the most recent fund
            ' row. The check and remap loop below therefore run once, on that row's
            ' cdFundoPrevidencia.
            lsSQL = "SELECT TOP 1 *" & vbNewLine
            lsSQL += "            FROM HistoricoFundoPrevidencia" & vbNewLine
            lsSQL += "            WHERE cdMatricula = " & glfCdMatricula & vbNewLine
            lsSQL += "            " & vbTab & "AND SqContrato = " & glfSqContrato & vbNewLine
            lsSQL += "            ORDER BY DtInicio DESC"
            ' A failed probe is fatal and goes to TrataErroGrava.
            If Not supCreateRecordset(lsSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                TP_POSTGRES, glbPlataforma, lobjHistoricoFundoPrevidencia) Then GoTo TrataErroGrava


            ' No fund history for this contract means the section ends here.
            If lobjHistoricoFundoPrevidencia.EOF Then
                lobjHistoricoFundoPrevidencia.Close()

            Else
                glfNrProcedimento = 3011
                pnlAviso.Caption = "Histórico Fundo Previdencia"

                pnlAviso.Refresh()
                ' Unlike the probe, this copy has no TOP, so every fund history row of the
                ' contract goes to the work table. Rows whose fund code differs from the latest
                ' row's code are copied unchanged.
                lsSQL = "SELECT HistoricoFundoPrevidencia.*" & vbNewLine _
                      & "            INTO " & NomeDatabaseGPWork & ".DBO." & glfNomeWork & vbNewLine _
                      & "            FROM HistoricoFundoPrevidencia" & vbNewLine _
                      & "            WHERE CdMatricula = " & glfCdMatricula & vbNewLine _
                      & "            " & vbTab & "AND sqContrato = " & glfSqContrato & vbNewLine _
                      & "            ORDER BY DtInicio DESC"

                If Not supCreateRecordset(lsSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                    TP_SQL, glbPlataforma) Then
                    lobjHistoricoFundoPrevidencia.Close()
                    GoTo TrataErroGrava
                End If


                glfNrProcedimento = 3011
                ' Moves all copied fund rows to the target matricula and contract.
                lsSQL = "UPDATE " & glfNomeWork & vbNewLine _
                      & "            SET CdMatricula = " & glfMatriculaNova & vbNewLine _
                      & "            " & vbTab & ",sqContrato = " & glfSqContratoDestino
                If Not supCreateRecordset(lsSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC,
                    TP_SQL, glbPlataforma) Then
                    lobjHistoricoFundoPrevidencia.Close()

                    GoTo TrataErroGrava
                End If

                Do While Not lobjHistoricoFundoPrevidencia.EOF

                    ' Converted with Val per row, so glfCdFundo is refreshed on every pass instead
                    ' of carrying over from a previous row.
                    glfCdFundo = Val(lobjHistoricoFundoPrevidencia("cdFundoPrevidencia").Value)
                    ' Only a positive fund code is translated and looked up in the destination.
                    If Val(lobjHistoricoFundoPrevidencia("cdFundoPrevidencia").Value) > logFalse Then

                        glfNrProcedimento = 3012
                        'testa se o codigo do fundoprevidencia esta com "CorrespondeChave"
                        glfCdFundo = VerificaFundoCorr(lobjHistoricoFundoPrevidencia("cdFundoPrevidencia").Value)
                        ' A mapped code that is not positive is neither looked up nor remapped.
                        If glfCdFundo > logFalse Then
                            ' ProcuraFundo receives the destination database handles explicitly
                            ' and returns an empty string when the fund is missing there.
                            glfMsg = ProcuraFundo(glfCdFundo, glfDatabaseEmpresaDestino, glfDataBaseEmpresaDestinoODBC)

                            If glfMsg = "" Then
                                glfMsg = "Fundo Previdência não Cadastrado: " & glfCdFundo
                                ' Records the missing fund against the source contract, with the
                                ' message text in glfMsg.
                                Call CarregaOcorrencia(glfCdMatricula, glfSqContrato)
                            End If
                        End If
                    End If

                    ' Remaps only while no occurrence has been raised for this table.
                    If Not glfIdTeveOcorrencia Then
                        ' For example, latest fund 8 mapped to 15 gives UPDATE work SET
                        ' cdFundoPrevidencia = 15 WHERE cdFundoPrevidencia = 8, which also catches
                        ' older copied rows that carry fund 8.
                        If glfCdFundo <> lobjHistoricoFundoPrevidencia("cdFundoPrevidencia").Value And glfCdFundo > logFalse Then
                            glfNrProcedimento = 3013
                            lsSQL = "UPDATE " & glfNomeWork & vbNewLine _
                                  & "                        SET cdFundoPrevidencia = " & glfCdFundo & vbNewLine _
                                  & "                        WHERE cdFundoPrevidencia = " & lobjHistoricoFundoPrevidencia("cdFundoPrevidencia").Value
                            If Not supCreateRecordset(lsSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC,
                                TP_SQL, glbPlataforma) Then
                                lobjHistoricoFundoPrevidencia.Close()

                                GoTo TrataErroGrava
                            End If
                        End If
                    End If

                    lobjHistoricoFundoPrevidencia.MoveNext()
                Loop

                ' An occurrence leaves the fund history out of the summary and the destination.
                If glfIdTeveOcorrencia <> logFalse Then

                    lobjHistoricoFundoPrevidencia.Close()
                Else

                    lobjHistoricoFundoPrevidencia.Close()

                    glfNrProcedimento = 3014
                    ' Reads back the full rewritten work table, which may hold more rows than the
                    ' single-row probe did.
                    lsSQL = "SELECT * FROM " & glfNomeWork
                    If Not supCreateRecordset(lsSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC,
                        TP_POSTGRES, glbPlataforma, lobjHistoricoFundoPrevidencia) Then GoTo TrataErroGrava

                    If Not lobjHistoricoFundoPrevidencia.EOF Then

                        ' The count reflects every copied fund row, not just the latest one.
                        glfMsg = "Registros na tabela Histórico Fundo Previdencia: " & lobjHistoricoFundoPrevidencia.RecordCount

                        Call CarregaResumo(glfCdMatricula, glfSqContrato, "0", "0")
                    End If

                    ' Writes only when the update option is chosen.
                    If OptAtualizar.Value Then
                        glfNrProcedimento = 3015
                        ' Clears the target's fund history so the inserts below replace it.
                        lsSQL = "DELETE" & vbNewLine _
                              & "                FROM HistoricoFundoPrevidencia" & vbNewLine _
                              & "                WHERE CdMatricula = " & glfMatriculaNova & vbNewLine _
                              & "                " & vbTab & "AND sqContrato = " & glfSqContratoDestino

                        If Not supCreateRecordset(lsSQL, 0, glfDatabaseEmpresaDestino, glfDataBaseEmpresaDestinoODBC,
                            TP_SQL, glbPlataforma) Then GoTo TrataErroGrava
                        Do While Not lobjHistoricoFundoPrevidencia.EOF

                            ' One INSERT per work row, and any failure is fatal.
                            lsSQL = MontaInsert(lobjHistoricoFundoPrevidencia, "HistoricoFundoPrevidencia")

                            glfNrProcedimento = 3016
                            If Not supCreateRecordset(lsSQL, 0, glfDatabaseEmpresaDestino, glfDataBaseEmpresaDestinoODBC,
                                TP_SQL, glbPlataforma) Then GoTo TrataErroGrava

                            lobjHistoricoFundoPrevidencia.MoveNext()
                        Loop
                    End If
                    ' Closes the work recordset at the end of the section.
                    lobjHistoricoFundoPrevidencia.Close()
                End If
            End If
        End If

        ':::::::::::::::::
        'Histórico Lotacao
        ':::::::::::::::::

        Dim lobjHistoricoLotacao As DAORecordset

        ' Lotação history remaps two codes per row, branch and local, and accepts on-screen
        ' fallback values before giving up.
        glfNrProcedimento = 3017
        If OptLegal.Value = False Then
            lsSQL = "DROP TABLE " & glfNomeWork

            Call supCreateRecordset(lsSQL, 128, glbDatabaseWork, glbDataBaseWorkODBC,
                TP_SQL, glbPlataforma)
            'Cria Work Historico Lotacao
            glfNrProcedimento = 3018
            ' Cleared so only this section's checks can stop its write.
            glfIdTeveOcorrencia = logFalse
            ' Rows whose TpTransferencia equals E are excluded here and in the copy below, so they
            ' are neither checked nor transferred. The literal is passed through supDuplicaAspas
            ' and wrapped in double quotes.
            lsSQL = "SELECT *" & vbNewLine _
                  & "            FROM HistoricoLotacao" & vbNewLine _
                  & "            WHERE cdMatricula = " & glfCdMatricula & vbNewLine _
                  & "            " & vbTab & "AND SqContrato = " & glfSqContrato & vbNewLine _
                  & "            " & vbTab & "AND TpTransferencia <> """ & supDuplicaAspas("E") & """"


            ' A failed probe is fatal.
            If Not supCreateRecordset(lsSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                TP_POSTGRES, glbPlataforma, lobjHistoricoLotacao) Then GoTo TrataErroGrava


            ' No eligible lotação rows means nothing is copied for this table.
            If lobjHistoricoLotacao.EOF Then
                lobjHistoricoLotacao.Close()
            Else
                glfNrProcedimento = 3019
                pnlAviso.Caption = "Histórico Lotação"

                pnlAviso.Refresh()
                ' Uses the same filter as the probe, including the TpTransferencia exclusion, so
                ' the work rows and the loop rows correspond.
                lsSQL = "SELECT HistoricoLotacao.*" & vbNewLine _
                      & "            INTO " & NomeDatabaseGPWork & ".DBO." & glfNomeWork & vbNewLine _
                      & "            FROM HistoricoLotacao" & vbNewLine _
                      & "            WHERE CdMatricula = " & glfCdMatricula & vbNewLine _
                      & "            " & vbTab & "AND sqContrato = " & glfSqContrato & vbNewLine _
                      & "            " & vbTab & "AND TpTransferencia <> """ & supDuplicaAspas("E") & """"

                If Not supCreateRecordset(lsSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                    TP_SQL, glbPlataforma) Then
                    lobjHistoricoLotacao.Close()
                    GoTo TrataErroGrava
                End If


                glfNrProcedimento = 3020
                ' Moves the lotação rows to the target matricula and contract.
                lsSQL = "UPDATE " & glfNomeWork & vbNewLine _
                      & "            SET CdMatricula = " & glfMatriculaNova & vbNewLine _
                      & "            " & vbTab & ",sqContrato = " & glfSqContratoDestino
                If Not supCreateRecordset(lsSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC,
                    TP_SQL, glbPlataforma) Then
                    lobjHistoricoLotacao.Close()

                    GoTo TrataErroGrava
                End If

                Do While Not lobjHistoricoLotacao.EOF

                    ' Reset per row, so a row with no branch code leaves glfCdFilial non-positive
                    ' and the branch is left out of this row's UPDATE.
                    glfCdFilial = logFalse
                    If IsNull(lobjHistoricoLotacao("CdFilialTransf").Value) = False Then
                        If Val(lobjHistoricoLotacao("CdFilialTransf").Value) > logFalse Then
                            glfNrProcedimento = 3021
                            glfCdFilial = Val(lobjHistoricoLotacao("CdFilialTransf").Value)

                            ' Translates the branch through VerificaFilialCorr before checking
                            ' that it exists with LeituraFilialDestino.
                            glfCdFilial = VerificaFilialCorr(glfCdFilial)
                            glfMsg = LeituraFilialDestino(glfCdFilial)
                            ' When the branch is missing in the destination, a positive code in
                            ' mskCdFilial is adopted and reported only as a warning, which does
                            ' not block the write. For example, missing branch 7 with mskCdFilial
                            ' 3 sets glfCdFilial to 3 with the message ending Adotado=3. Without a
                            ' fallback an occurrence is recorded.
                            If glfMsg = "" Then
                                If Val(mskCdFilial.Text) > 0 Then
                                    glfCdFilial = Val(mskCdFilial.Text)
                                    glfMsg = "Filial(Histórico Lotacao) não Cadastrado: " & lobjHistoricoLotacao("CdFilialTransf").Value & " Adotado=" & glfCdFilial
                                    Call CarregaAdvertencia(glfCdMatricula, glfSqContrato)
                                Else
                                    glfMsg = "Filial(Historico Lotacao) não Cadastrado: " & lobjHistoricoLotacao("CdFilialTransf").Value
                                    Call CarregaOcorrencia(glfCdMatricula, glfSqContrato)
                                End If
                            End If
                        End If
                    End If

                    ' The local code is handled the same way, with its own reset,
                    ' VerificaLocalCorr translation and mskCdLocal fallback.
                    glfCdLocal = logFalse
                    If IsNull(lobjHistoricoLotacao("cdLocalTransf").Value) = False Then
                        If Val(lobjHistoricoLotacao("cdLocalTransf").Value) > logFalse Then
                            glfNrProcedimento = 3022
                            glfCdLocal = Val(lobjHistoricoLotacao("cdLocalTransf").Value)
                            glfCdLocal = VerificaLocalCorr(glfCdLocal)

                            ' ProcuraLocalDestino returns an empty string when the local is not
                            ' registered in the destination.
                            glfMsg = ProcuraLocalDestino(glfCdLocal)
                            If glfMsg = "" Then
                                ' A positive mskCdLocal value replaces the missing local and
                                ' produces a warning instead of an occurrence.
                                If Val(mskCdLocal.Text) > 0 Then
                                    glfCdLocal = Val(mskCdLocal.Text)
                                    glfMsg = "Local(Histórico Lotacao) não Cadastrado: " & lobjHistoricoLotacao("cdLocalTransf").Value & " Adotado=" & glfCdLocal
                                    Call CarregaAdvertencia(glfCdMatricula, glfSqContrato)
                                Else
                                    glfMsg = "Local(Historico Lotacao) não Cadastrado: " & lobjHistoricoLotacao("cdLocalTransf").Value
                                    Call CarregaOcorrencia(glfCdMatricula, glfSqContrato)
                                End If
                            End If
                        End If
                    End If

                    ' Builds the UPDATE only while no occurrence has been raised for this table.
                    If Not glfIdTeveOcorrencia Then
                        glfNrProcedimento = 3023
                        ' Builds the UPDATE only if at least one code is positive, adding a comma
                        ' only when both are present. For example, local 5 and branch 2 give SET
                        ' CdLocalTransf = 5, CdFilialTransf = 2, while local 5 alone gives SET
                        ' CdLocalTransf = 5.
                        If glfCdLocal > logFalse Or glfCdFilial > logFalse Then
                            lsSQL = "UPDATE " & glfNomeWork & " SET "
                            If glfCdLocal > logFalse Then
                                lsSQL = lsSQL & "CdLocalTransf = " & glfCdLocal
                                If glfCdFilial > logFalse Then
                                    lsSQL = lsSQL & ", "
                                End If
                            End If
                            If glfCdFilial > logFalse Then
                                lsSQL = lsSQL & "CdFilialTransf = " & glfCdFilial & " "
                            End If
                            ' The WHERE clause uses both original values from the source row. Only
                            ' work rows with that exact branch and local pair are changed, and all
                            ' of them at once.
                            lsSQL = lsSQL & " WHERE CdFilialTransf = " & lobjHistoricoLotacao("CdFilialTransf").Value
                            lsSQL = lsSQL & " AND CdLocalTransf = " & lobjHistoricoLotacao("cdLocalTransf").Value

                            ' A failed update is fatal, so the source recordset is closed before
                            ' jumping.
                            If Not supCreateRecordset(lsSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC,
                                TP_SQL, glbPlataforma) Then
                                lobjHistoricoLotacao.Close()

                                GoTo TrataErroGrava
                            End If
                        End If
                    End If
                    lobjHistoricoLotacao.MoveNext()
                Loop

                ' Any occurrence from a missing branch or local without a fallback keeps lotação
                ' out of the destination.
                If glfIdTeveOcorrencia <> logFalse Then

                    lobjHistoricoLotacao.Close()
                Else

                    lobjHistoricoLotacao.Close()

                    glfNrProcedimento = 3024
                    ' Reopens the work table with the remapped branch and local codes.
                    lsSQL = "SELECT * FROM " & glfNomeWork
                    If Not supCreateRecordset(lsSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC,
                        TP_POSTGRES, glbPlataforma, lobjHistoricoLotacao) Then GoTo TrataErroGrava

                    If lobjHistoricoLotacao.EOF = False Then

                        ' Records the number of lotação rows ready for transfer.
                        glfMsg = "Registros na tabela Histórico Lotação: " & lobjHistoricoLotacao.RecordCount

                        Call CarregaResumo(glfCdMatricula, glfSqContrato, "0", "0")
                    End If

                    ' Writes to the destination only with the update option.
                    If OptAtualizar.Value Then
                        glfNrProcedimento = 3025
                        ' Clears the target's lotação history before inserting the remapped rows.
                        lsSQL = "DELETE" & vbNewLine _
                              & "                FROM HistoricoLotacao" & vbNewLine _
                              & "                WHERE CdMatricula = " & glfMatriculaNova & vbNewLine _
                              & "                " & vbTab & "AND sqContrato = " & glfSqContratoDestino

                        If Not supCreateRecordset(lsSQL, 0, glfDatabaseEmpresaDestino, glfDataBaseEmpresaDestinoODBC,
                            TP_SQL, glbPlataforma) Then GoTo TrataErroGrava
                        Do While Not lobjHistoricoLotacao.EOF
                            ' Builds each INSERT from the remapped work row.
                            lsSQL = MontaInsert(lobjHistoricoLotacao, "HistoricoLotacao")

                            glfNrProcedimento = 3026
                            If Not supCreateRecordset(lsSQL, 0, glfDatabaseEmpresaDestino, glfDataBaseEmpresaDestinoODBC,
                                TP_SQL, glbPlataforma) Then GoTo TrataErroGrava

                            lobjHistoricoLotacao.MoveNext()
                        Loop
                    End If
                    ' Closes the work recordset at the end of the section.
                    lobjHistoricoLotacao.Close()
                End If
            End If
        End If


        ':::::::::::::::::
        'Movimento Frequência
        ':::::::::::::::::

        Dim lobjHistoricoAgenteNocivo As DAORecordset

        ' Attendance records (MovimentoFrequencia) reuse the lobjHistoricoAgenteNocivo variable
        ' declared for this section. Absence codes are translated with glfCdVerba.
        glfNrProcedimento = 3027
        If OptLegal.Value = False Then
            lsSQL = "DROP TABLE " & glfNomeWork

            Call supCreateRecordset(lsSQL, 128, glbDatabaseWork, glbDataBaseWorkODBC,
                TP_SQL, glbPlataforma)
            'Cria Work Movimento Freq
            glfNrProcedimento = 3028
            ' Cleared so only missing absence codes from this table can block its write.
            glfIdTeveOcorrencia = logFalse
            ' No TOP here, so the check loop below visits every attendance row of the contract.
            lsSQL = "SELECT *" & vbNewLine _
                  & "            FROM MovimentoFrequencia" & vbNewLine _
                  & "            WHERE cdMatricula = " & glfCdMatricula & vbNewLine _
                  & "            " & vbTab & "AND SqContrato = " & glfSqContrato


            ' A failed probe is fatal.
            If Not supCreateRecordset(lsSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                TP_POSTGRES, glbPlataforma, lobjHistoricoAgenteNocivo) Then GoTo TrataErroGrava


            ' No attendance rows means the section ends here.
            If lobjHistoricoAgenteNocivo.EOF Then
                lobjHistoricoAgenteNocivo.Close()

            Else
                pnlAviso.Caption = "Movimento Frequencia"

                pnlAviso.Refresh()
                ' Copies all attendance rows into the work table through the work database name.
                lsSQL = "SELECT MovimentoFrequencia.*" & vbNewLine _
                      & "            INTO " & NomeDatabaseGPWork & ".DBO." & glfNomeWork & vbNewLine _
                      & "            FROM MovimentoFrequencia" & vbNewLine _
                      & "            WHERE CdMatricula = " & glfCdMatricula & vbNewLine _
                      & "            " & vbTab & "AND sqContrato = " & glfSqContrato

                If Not supCreateRecordset(lsSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                    TP_SQL, glbPlataforma) Then
                    lobjHistoricoAgenteNocivo.Close()
                    GoTo TrataErroGrava
                End If
                'faz a troca do cd matricula e sq contrato

                glfNrProcedimento = 3029
                ' Moves all attendance rows to the target matricula and contract.
                lsSQL = "UPDATE " & glfNomeWork & vbNewLine _
                      & "            SET CdMatricula = " & glfMatriculaNova & vbNewLine _
                      & "            " & vbTab & ",sqContrato = " & glfSqContratoDestino
                If Not supCreateRecordset(lsSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC,
                    TP_SQL, glbPlataforma) Then
                    lobjHistoricoAgenteNocivo.Close()

                    GoTo TrataErroGrava
                End If

                ' Loops over the source attendance rows, checking each absence code.
                Do While Not lobjHistoricoAgenteNocivo.EOF


                    ' glfCdVerba is not reset per row, so a row with a null or non-positive
                    ' CdAusencia is compared below with the previous row's mapped code.
                    If IsNull(lobjHistoricoAgenteNocivo("CdAusencia").Value) = False Then
                        If Val(lobjHistoricoAgenteNocivo("CdAusencia").Value) > logFalse Then
                            glfNrProcedimento = 3030
                            ' VerificaFaltaCorr gives the destination absence code. ProcuraFalta
                            ' checks it against the destination handles and returns an empty
                            ' string when it is missing.
                            glfCdVerba = VerificaFaltaCorr(lobjHistoricoAgenteNocivo("CdAusencia").Value)
                            glfMsg = ProcuraFalta(glfCdVerba, glfDatabaseEmpresaDestino, glfDataBaseEmpresaDestinoODBC)
                            If glfMsg = "" Then
                                glfMsg = "Falta (Movimento Freq.) não Cadastrado: " & glfCdVerba

                                ' Records the missing absence code as an occurrence, which stops
                                ' the attendance write.
                                Call CarregaOcorrencia(glfCdMatricula, glfSqContrato)
                            End If
                        End If
                    End If

                    If Not glfIdTeveOcorrencia Then
                        ' Remaps only when the translated absence code is positive and differs
                        ' from the source code.
                        If glfCdVerba <> lobjHistoricoAgenteNocivo("CdAusencia").Value And glfCdVerba > logFalse Then

                            glfNrProcedimento = 3031
                            ' For example, absence 4 mapped to 9 yields UPDATE work SET CdAusencia
                            ' = 9 WHERE CdAusencia = 4, changing every work row with 4.
                            lsSQL = "UPDATE " & glfNomeWork & " SET "
                            lsSQL = lsSQL & "CdAusencia = " & glfCdVerba & " "
                            lsSQL = lsSQL & " WHERE CdAusencia = " & lobjHistoricoAgenteNocivo("CdAusencia").Value

                            If Not supCreateRecordset(lsSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC,
                                TP_SQL, glbPlataforma) Then
                                lobjHistoricoAgenteNocivo.Close()
                                GoTo TrataErroGrava
                            End If
                        End If
                    End If
                    lobjHistoricoAgenteNocivo.MoveNext()
                Loop

                ' An occurrence keeps attendance out of both the summary and the destination.
                If glfIdTeveOcorrencia <> logFalse Then
                    lobjHistoricoAgenteNocivo.Close()
                Else
                    lobjHistoricoAgenteNocivo.Close()

                    glfNrProcedimento = 3032
                    ' Reads back the work table after the absence remapping.
                    lsSQL = "SELECT * FROM " & glfNomeWork
                    If Not supCreateRecordset(lsSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC,
                        TP_POSTGRES, glbPlataforma, lobjHistoricoAgenteNocivo) Then GoTo TrataErroGrava

                    If lobjHistoricoAgenteNocivo.EOF = False Then

                        ' The count covers every attendance row copied.
                        glfMsg = "Registros na tabela Movimento Frequência: " & lobjHistoricoAgenteNocivo.RecordCount

                        Call CarregaResumo(glfCdMatricula, glfSqContrato, "0", "0")
                    End If

                    ' Writes only with the update option.
                    If OptAtualizar.Value Then
                        glfNrProcedimento = 3033
                        ' Deletes the target's attendance rows so the inserts replace them.
                        lsSQL = "DELETE" & vbNewLine _
                              & "                FROM MovimentoFrequencia" & vbNewLine _
                              & "                WHERE CdMatricula = " & glfMatriculaNova & vbNewLine _
                              & "                " & vbTab & "AND sqContrato = " & glfSqContratoDestino

                        If Not supCreateRecordset(lsSQL, 0, glfDatabaseEmpresaDestino, glfDataBaseEmpresaDestinoODBC,
                            TP_SQL, glbPlataforma) Then GoTo TrataErroGrava
                        Do While Not lobjHistoricoAgenteNocivo.EOF
                            ' Inserts each remapped attendance row; the first failure ends the
                            ' method.
                            lsSQL = MontaInsert(lobjHistoricoAgenteNocivo, "MovimentoFrequencia")

                            glfNrProcedimento = 3034
                            If Not supCreateRecordset(lsSQL, 0, glfDatabaseEmpresaDestino, glfDataBaseEmpresaDestinoODBC,
                                TP_SQL, glbPlataforma) Then GoTo TrataErroGrava

                            lobjHistoricoAgenteNocivo.MoveNext()
                        Loop
                    End If
                    ' Closes the work recordset at the end of the section.
                    lobjHistoricoAgenteNocivo.Close()
                End If
            End If

        End If


        ':::::::::::::::::
        'Histórico Agente Nocivo
        ':::::::::::::::::

        glfNrProcedimento = 3035
        ' Harmful agent history is checked but not remapped: agent codes must already exist in the
        ' destination as they are.
        If OptLegal.Value = False Then
            lsSQL = "DROP TABLE " & glfNomeWork

            Call supCreateRecordset(lsSQL, 128, glbDatabaseWork, glbDataBaseWorkODBC,
                TP_SQL, glbPlataforma)
            'Cria Work Historico Agente Nocivo
            glfNrProcedimento = 3036
            ' Cleared so only a missing agent code in this table blocks its write.
            glfIdTeveOcorrencia = logFalse
            ' TOP 1 with ORDER BY DtHistorico DESC limits the check loop to the most recent row's
            ' agent code.
            lsSQL = "SELECT TOP 1 *" & vbNewLine _
                  & "            FROM HistoricoAgenteNocivo" & vbNewLine _
                  & "            WHERE cdMatricula = " & glfCdMatricula & vbNewLine _
                  & "            " & vbTab & "AND SqContrato = " & glfSqContrato & vbNewLine _
                  & "            ORDER BY DtHistorico DESC"


            ' A failed probe is fatal.
            If Not supCreateRecordset(lsSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                TP_POSTGRES, glbPlataforma, lobjHistoricoAgenteNocivo) Then GoTo TrataErroGrava


            ' No harmful agent history means the section ends here.
            If lobjHistoricoAgenteNocivo.EOF Then
                lobjHistoricoAgenteNocivo.Close()
            Else
                glfNrProcedimento = 3037
                pnlAviso.Caption = "Histórico Agente Nocivo"

                pnlAviso.Refresh()
                ' Copies every agent history row of the contract, not just the latest.
                lsSQL = "SELECT HistoricoAgenteNocivo.*" & vbNewLine _
                      & "            INTO " & NomeDatabaseGPWork & ".DBO." & glfNomeWork & vbNewLine _
                      & "            FROM HistoricoAgenteNocivo" & vbNewLine _
                      & "            WHERE CdMatricula = " & glfCdMatricula & vbNewLine _
                      & "            " & vbTab & "AND sqContrato = " & glfSqContrato & vbNewLine _
                      & "            ORDER BY DtHistorico DESC"

                If Not supCreateRecordset(lsSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                    TP_SQL, glbPlataforma) Then
                    lobjHistoricoAgenteNocivo.Close()
                    GoTo TrataErroGrava
                End If

                glfNrProcedimento = 3038
                ' Moves the agent rows to the target matricula and contract.
                lsSQL = "UPDATE " & glfNomeWork & vbNewLine _
                      & "            SET CdMatricula = " & glfMatriculaNova & vbNewLine _
                      & "            " & vbTab & ",sqContrato = " & glfSqContratoDestino
                If Not supCreateRecordset(lsSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC,
                    TP_SQL, glbPlataforma) Then
                    lobjHistoricoAgenteNocivo.Close()

                    GoTo TrataErroGrava
                End If

                ' Visits only the single probe row, checking its cdAgenteNocivo directly, with no
                ' translation and no UPDATE.
                Do While Not lobjHistoricoAgenteNocivo.EOF

                    If IsNull(lobjHistoricoAgenteNocivo("cdAgenteNocivo").Value) = False Then
                        If Val(lobjHistoricoAgenteNocivo("cdAgenteNocivo").Value) > logFalse Then
                            glfNrProcedimento = 3039
                            ' The raw source code goes to ProcuraAgenteNocivoDestino, and an empty
                            ' result means the agent is missing in the destination.
                            glfMsg = ProcuraAgenteNocivoDestino(lobjHistoricoAgenteNocivo("cdAgenteNocivo").Value)
                            If glfMsg = "" Then
                                glfMsg = "Agente Nocivo (Historico) não Cadastrado: " & lobjHistoricoAgenteNocivo("cdAgenteNocivo").Value
                                Call CarregaOcorrencia(glfCdMatricula, glfSqContrato)
                            End If
                        End If
                    End If


                    lobjHistoricoAgenteNocivo.MoveNext()
                Loop

                ' An occurrence keeps harmful agent history out of the destination.
                If glfIdTeveOcorrencia <> logFalse Then
                    lobjHistoricoAgenteNocivo.Close()
                Else
                    lobjHistoricoAgenteNocivo.Close()

                    glfNrProcedimento = 3040
                    ' Reads back the whole work table, which can hold more rows than the probe.
                    lsSQL = "SELECT * FROM " & glfNomeWork
                    If Not supCreateRecordset(lsSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC,
                        TP_POSTGRES, glbPlataforma, lobjHistoricoAgenteNocivo) Then GoTo TrataErroGrava

                    If lobjHistoricoAgenteNocivo.EOF = False Then

                        glfMsg = "Registros na tabela Histórico Agente Nocivo: " & lobjHistoricoAgenteNocivo.RecordCount

                        Call CarregaResumo(glfCdMatricula, glfSqContrato, "0", "0")
                    End If

                    ' The step marker is set before the option test, so it reads 3041 even when no
                    ' delete runs.
                    glfNrProcedimento = 3041
                    If OptAtualizar.Value Then

                        ' Deletes the target's agent history before inserting.
                        lsSQL = "DELETE" & vbNewLine _
                              & "                FROM HistoricoAgenteNocivo" & vbNewLine _
                              & "                WHERE CdMatricula = " & glfMatriculaNova & vbNewLine _
                              & "                " & vbTab & "AND sqContrato = " & glfSqContratoDestino

                        If Not supCreateRecordset(lsSQL, 0, glfDatabaseEmpresaDestino, glfDataBaseEmpresaDestinoODBC,
                            TP_SQL, glbPlataforma) Then GoTo TrataErroGrava
                        Do While Not lobjHistoricoAgenteNocivo.EOF


                            glfNrProcedimento = 3042
                            ' Builds one INSERT per work row.
                            lsSQL = MontaInsert(lobjHistoricoAgenteNocivo, "HistoricoAgenteNocivo")

                            glfNrProcedimento = 3043
                            If Not supCreateRecordset(lsSQL, 0, glfDatabaseEmpresaDestino, glfDataBaseEmpresaDestinoODBC,
                                TP_SQL, glbPlataforma) Then GoTo TrataErroGrava

                            lobjHistoricoAgenteNocivo.MoveNext()
                        Loop
                    End If
                    ' Closes the work recordset at the end of the section.
                    lobjHistoricoAgenteNocivo.Close()
                End If
            End If
        End If


        ':::::::::::::::::
        'Histórico Bancário
        ':::::::::::::::::

        Dim lobjHistoricoBancario As DAORecordset

        ' Bank history is only copied and moved to the new matricula and contract; no code is
        ' checked or remapped.
        glfNrProcedimento = 3044
        If OptLegal.Value = False Then


            lsSQL = "DROP TABLE " & glfNomeWork

            Call supCreateRecordset(lsSQL, 128, glbDatabaseWork, glbDataBaseWorkODBC,
                TP_SQL, glbPlataforma)
            'Cria Work Historico Bancário
            glfNrProcedimento = 3045
            ' Cleared before the probe; no loop in this section changes it before the test further
            ' down.
            glfIdTeveOcorrencia = logFalse
            ' TOP 1 here only tests whether any bank rows exist; the row itself is never read.
            lsSQL = "SELECT TOP 1 *" & vbNewLine _
                  & "            FROM HistoricoBancario" & vbNewLine _
                  & "            WHERE cdMatricula = " & glfCdMatricula & vbNewLine _
                  & "            " & vbTab & "AND SqContrato = " & glfSqContrato


            If Not supCreateRecordset(lsSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                TP_POSTGRES, glbPlataforma, lobjHistoricoBancario) Then GoTo TrataErroGrava


            ' No bank history means the section ends here.
            If lobjHistoricoBancario.EOF Then
                lobjHistoricoBancario.Close()
            Else
                glfNrProcedimento = 3046
                pnlAviso.Caption = "Histórico Bancario"

                pnlAviso.Refresh()
                ' Copies all bank history rows of the contract.
                lsSQL = "SELECT HistoricoBancario.*" & vbNewLine _
                      & "            INTO " & NomeDatabaseGPWork & ".DBO." & glfNomeWork & vbNewLine _
                      & "            FROM HistoricoBancario" & vbNewLine _
                      & "            WHERE CdMatricula = " & glfCdMatricula & vbNewLine _
                      & "            " & vbTab & "AND sqContrato = " & glfSqContrato
                If Not supCreateRecordset(lsSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                    TP_SQL, glbPlataforma) Then
                    lobjHistoricoBancario.Close()
                    GoTo TrataErroGrava
                End If

                glfNrProcedimento = 3047
                ' Moves the bank rows to the target matricula and contract.
                lsSQL = "UPDATE " & glfNomeWork & vbNewLine _
                      & "            SET CdMatricula = " & glfMatriculaNova & vbNewLine _
                      & "            " & vbTab & ",sqContrato = " & glfSqContratoDestino

                If Not supCreateRecordset(lsSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC,
                    TP_SQL, glbPlataforma) Then
                    lobjHistoricoBancario.Close()
                    GoTo TrataErroGrava
                End If

                ' With no check loop, this test sees whatever glfIdTeveOcorrencia holds after the
                ' statements above.
                If glfIdTeveOcorrencia <> logFalse Then
                    lobjHistoricoBancario.Close()
                Else

                    lobjHistoricoBancario.Close()

                    glfNrProcedimento = 3048
                    ' Reads back the rewritten bank rows for counting and insertion.
                    lsSQL = "SELECT * FROM " & glfNomeWork
                    If Not supCreateRecordset(lsSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC,
                        TP_POSTGRES, glbPlataforma, lobjHistoricoBancario) Then GoTo TrataErroGrava

                    If Not lobjHistoricoBancario.EOF Then
                        ' Records how many bank rows were copied.
                        glfMsg = "Registros na tabela Histórico Bancario: " & lobjHistoricoBancario.RecordCount

                        Call CarregaResumo(glfCdMatricula, glfSqContrato, "0", "0")
                    End If

                    If OptAtualizar.Value Then
                        glfNrProcedimento = 3049
                        ' Deletes the target's bank history before inserting.
                        lsSQL = "DELETE" & vbNewLine _
                              & "                FROM HistoricoBancario" & vbNewLine _
                              & "                WHERE CdMatricula = " & glfMatriculaNova & vbNewLine _
                              & "                " & vbTab & "AND sqContrato = " & glfSqContratoDestino

                        If Not supCreateRecordset(lsSQL, 0, glfDatabaseEmpresaDestino, glfDataBaseEmpresaDestinoODBC,
                            TP_SQL, glbPlataforma) Then GoTo TrataErroGrava
                        Do While Not lobjHistoricoBancario.EOF
                            ' Inserts each bank row; any failure ends the method.
                            lsSQL = MontaInsert(lobjHistoricoBancario, "HistoricoBancario")

                            glfNrProcedimento = 3050
                            If Not supCreateRecordset(lsSQL, 0, glfDatabaseEmpresaDestino, glfDataBaseEmpresaDestinoODBC,
                                TP_SQL, glbPlataforma) Then GoTo TrataErroGrava

                            lobjHistoricoBancario.MoveNext()
                        Loop
                    End If
                    ' Closes the work recordset at the end of the section.
                    lobjHistoricoBancario.Close()
                End If
            End If
        End If

        ':::::::::::::::::
        'Histórico Indicador Funcional
        ':::::::::::::::::

        Dim lobjHistoricoIndicadorFuncional As DAORecordset

        ' Functional indicator history is copied the same way as bank history, with no code
        ' checks.
        glfNrProcedimento = 3061
        If OptLegal.Value = False Then
            lsSQL = "DROP TABLE " & glfNomeWork

            Call supCreateRecordset(lsSQL, 128, glbDatabaseWork, glbDataBaseWorkODBC,
                TP_SQL, glbPlataforma)
            'Cria Work Historico Ind.Funcional
            glfNrProcedimento = 3062
            ' Cleared before the probe for this table.
            glfIdTeveOcorrencia = logFalse
            ' TOP 1 only tests for presence.
            lsSQL = "SELECT TOP 1 *" & vbNewLine _
                  & "            FROM HistoricoIndicadorFuncional" & vbNewLine _
                  & "            WHERE cdMatricula = " & glfCdMatricula & vbNewLine _
                  & "            " & vbTab & "AND SqContrato = " & glfSqContrato


            If Not supCreateRecordset(lsSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                TP_POSTGRES, glbPlataforma, lobjHistoricoIndicadorFuncional) Then GoTo TrataErroGrava


            ' No indicator rows means the section ends here.
            If lobjHistoricoIndicadorFuncional.EOF Then
                lobjHistoricoIndicadorFuncional.Close()

            Else
                glfNrProcedimento = 3063
                pnlAviso.Caption = "Histórico Indicador Funcional"

                pnlAviso.Refresh()
                ' Copies all indicator rows of the contract.
                lsSQL = "SELECT HistoricoIndicadorFuncional.*" & vbNewLine _
                      & "            INTO " & NomeDatabaseGPWork & ".DBO." & glfNomeWork & vbNewLine _
                      & "            FROM HistoricoIndicadorFuncional" & vbNewLine _
                      & "            WHERE CdMatricula = " & glfCdMatricula & vbNewLine _
                      & "            " & vbTab & "AND sqContrato = " & glfSqContrato

                If Not supCreateRecordset(lsSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                    TP_SQL, glbPlataforma) Then
                    lobjHistoricoIndicadorFuncional.Close()
                    GoTo TrataErroGrava
                End If

                glfNrProcedimento = 3064
                ' Moves the indicator rows to the target matricula and contract.
                lsSQL = "UPDATE " & glfNomeWork & vbNewLine _
                      & "            SET CdMatricula = " & glfMatriculaNova & vbNewLine _
                      & "            " & vbTab & ",sqContrato = " & glfSqContratoDestino

                If Not supCreateRecordset(lsSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC,
                    TP_SQL, glbPlataforma) Then
                    lobjHistoricoIndicadorFuncional.Close()

                    GoTo TrataErroGrava
                End If

                ' Tests the flag as it stands after the statements above; this section has no
                ' check loop.
                If glfIdTeveOcorrencia <> logFalse Then
                    lobjHistoricoIndicadorFuncional.Close()
                Else
                    lobjHistoricoIndicadorFuncional.Close()

                    glfNrProcedimento = 3065
                    ' Reads back the rewritten indicator rows.
                    lsSQL = "SELECT * FROM " & glfNomeWork
                    If Not supCreateRecordset(lsSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC,
                        TP_POSTGRES, glbPlataforma, lobjHistoricoIndicadorFuncional) Then GoTo TrataErroGrava

                    If lobjHistoricoIndicadorFuncional.EOF = False Then
                        ' Records how many indicator rows were copied.
                        glfMsg = "Registros na tabela Histórico Ind.Funcional: " & lobjHistoricoIndicadorFuncional.RecordCount

                        Call CarregaResumo(glfCdMatricula, glfSqContrato, "0", "0")
                    End If

                    If OptAtualizar.Value Then
                        glfNrProcedimento = 3066
                        ' Deletes the target's indicator history before inserting.
                        lsSQL = "DELETE" & vbNewLine _
                              & "                FROM HistoricoIndicadorFuncional" & vbNewLine _
                              & "                WHERE CdMatricula = " & glfMatriculaNova & vbNewLine _
                              & "                " & vbTab & "AND sqContrato = " & glfSqContratoDestino

                        If Not supCreateRecordset(lsSQL, 0, glfDatabaseEmpresaDestino, glfDataBaseEmpresaDestinoODBC,
                            TP_SQL, glbPlataforma) Then GoTo TrataErroGrava
                        Do While Not lobjHistoricoIndicadorFuncional.EOF

                            ' Inserts each indicator row; any failure ends the method.
                            lsSQL = MontaInsert(lobjHistoricoIndicadorFuncional, "HistoricoIndicadorFuncional")

                            glfNrProcedimento = 3067
                            If Not supCreateRecordset(lsSQL, 0, glfDatabaseEmpresaDestino, glfDataBaseEmpresaDestinoODBC,
                                TP_SQL, glbPlataforma) Then GoTo TrataErroGrava

                            lobjHistoricoIndicadorFuncional.MoveNext()
                        Loop
                    End If
                    ' Closes the work recordset at the end of the section.
                    lobjHistoricoIndicadorFuncional.Close()
                End If
            End If
        End If


        ':::::::::::::::::
        'Movimento Ato Legal
        ':::::::::::::::::
        Dim lobjMovimentoAtoLegal As DAORecordset

        ' From here on the sections share lobjMovimentoAtoLegal. Most failures jump to
        ' PulaPontoTab, which skips the rest of the legal act and legal document sections instead
        ' of ending the method.
        glfNrProcedimento = 3071
        If OptLegal.Value = False Then

            lsSQL = "DROP TABLE " & glfNomeWork

            Call supCreateRecordset(lsSQL, 128, glbDatabaseWork, glbDataBaseWorkODBC,
                TP_SQL, glbPlataforma)
            'Cria Work Movimento Ato Legal
            glfNrProcedimento = 3072
            ' Cleared before the legal act probe.
            glfIdTeveOcorrencia = logFalse
            ' TOP 1 only tests whether the contract has any legal act movements.
            lsSQL = "SELECT TOP 1 * FROM MovimentoAtoLegal WHERE cdMatricula =" & glfCdMatricula
            lsSQL = lsSQL & " AND SqContrato = " & glfSqContrato

            ' Passes 128 like the DROP calls. On failure it skips to PulaPontoTab instead of
            ' treating the error as fatal.
            If Not supCreateRecordset(lsSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                TP_POSTGRES, glbPlataforma, lobjMovimentoAtoLegal) Then GoTo PulaPontoTab

            ' Err is the Visual Basic error object; any positive error number skips this section
            ' and the next one without touching the recordset.
            If Err.Number > 0 Then
                GoTo PulaPontoTab
            Else
                ' No legal act rows also skips the legal document section, because documents are
                ' selected through these movements.
                If lobjMovimentoAtoLegal.EOF Then

                    lobjMovimentoAtoLegal.Close()
                    GoTo PulaPontoTab
                End If
                glfNrProcedimento = 3073
                pnlAviso.Caption = "Movimento Ato Legal"

                pnlAviso.Refresh()

                ' Copies all legal act movements of the contract into the work table; failure
                ' skips ahead rather than aborting.
                lsSQL = "SELECT MovimentoAtoLegal.* INTO " & NomeDatabaseGPWork & ".DBO." & glfNomeWork
                lsSQL = lsSQL & " FROM MovimentoAtoLegal WHERE CdMatricula =" & glfCdMatricula
                lsSQL = lsSQL & " and sqContrato = " & glfSqContrato
                If Not supCreateRecordset(lsSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TP_SQL, glbPlataforma) Then
                    lobjMovimentoAtoLegal.Close()
                    GoTo PulaPontoTab
                End If

                glfNrProcedimento = 3074
                ' Moves the movements to the target matricula and contract.
                lsSQL = "UPDATE " & glfNomeWork & " SET "
                lsSQL = lsSQL & "CdMatricula = " & glfMatriculaNova & ", "
                lsSQL = lsSQL & "sqContrato = " & glfSqContratoDestino
                If Not supCreateRecordset(lsSQL, 128, glbDatabaseWork, glbDataBaseWorkODBC,
                    TP_SQL, glbPlataforma) Then
                    lobjMovimentoAtoLegal.Close()
                    GoTo PulaPontoTab
                End If

                ' An occurrence skips both legal sections.
                If glfIdTeveOcorrencia <> logFalse Then
                    lobjMovimentoAtoLegal.Close()

                    GoTo PulaPontoTab
                End If
                lobjMovimentoAtoLegal.Close()

                glfNrProcedimento = 3075
                lsSQL = "SELECT * FROM " & glfNomeWork
                ' Unlike the steps above, a failed read of the work table here is fatal.
                If Not supCreateRecordset(lsSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC,
                    TP_POSTGRES, glbPlataforma, lobjMovimentoAtoLegal) Then GoTo TrataErroGrava

                If Not lobjMovimentoAtoLegal.EOF Then
                    glfMsg = "Registros na tabela Movto Ato Legal: " & lobjMovimentoAtoLegal.RecordCount

                    Call CarregaResumo(glfCdMatricula, glfSqContrato, "0", "0")
                End If

                If OptAtualizar.Value Then
                    glfNrProcedimento = 3076
                    ' Clears the target's legal act movements; failure here is fatal as well.
                    lsSQL = "DELETE FROM MovimentoAtoLegal"
                    lsSQL = lsSQL & " WHERE CdMatricula = " & glfMatriculaNova
                    lsSQL = lsSQL & " AND sqContrato = " & glfSqContratoDestino
                    If Not supCreateRecordset(lsSQL, 0, glfDatabaseEmpresaDestino, glfDataBaseEmpresaDestinoODBC,
                        TP_SQL, glbPlataforma) Then GoTo TrataErroGrava


                    Do While Not lobjMovimentoAtoLegal.EOF
                        lsSQL = MontaInsert(lobjMovimentoAtoLegal, "MovimentoAtoLegal")

                        glfNrProcedimento = 3077
                        ' A failed insert jumps to PulaPontoTab, leaving the remaining movements
                        ' and all legal documents untransferred.
                        If Not supCreateRecordset(lsSQL, 128, glfDatabaseEmpresaDestino, glfDataBaseEmpresaDestinoODBC,
                            TP_SQL, glbPlataforma) Then GoTo PulaPontoTab

                        lobjMovimentoAtoLegal.MoveNext()
                    Loop

                End If

                ' Closes the work recordset at the end of the section.
                lobjMovimentoAtoLegal.Close()
            End If
        End If


        ':::::::::::::::::
        'Documento Legal
        ':::::::::::::::::
        glfNrProcedimento = 3073
        ' Legal documents are copied without a matricula change, with the rows keyed by the
        ' document itself.
        If OptLegal.Value = False Then


            lsSQL = "DROP TABLE " & glfNomeWork

            Call supCreateRecordset(lsSQL, 128, glbDatabaseWork, glbDataBaseWorkODBC,
                TP_SQL, glbPlataforma)
            'Cria Work Documento Legal
            glfNrProcedimento = 3072
            ' Cleared before the legal document probe.
            glfIdTeveOcorrencia = logFalse
            ' Selects the DocumentoLegal rows referenced by this contract's MovimentoAtoLegal
            ' rows, matching number, year and document type. TOP 1 only tests whether any exist.
            lsSQL = "SELECT  TOP 1 *  FROM DocumentoLegal WHERE Exists"
            lsSQL = lsSQL & "(SELECT nrdocumentolegal FROM MovimentoAtoLegal As MA WHERE"
            lsSQL = lsSQL & "(cdMatricula =" & glfCdMatricula & " And SqContrato = " & glfSqContrato
            lsSQL = lsSQL & " And ma.nrdocumentolegal = DocumentoLegal.nrdocumentolegal"
            lsSQL = lsSQL & " And ma.DtAnoDocumentoLegal = DocumentoLegal.DtAnoDocumentoLegal"
            lsSQL = lsSQL & " And ma.cdtipodocumentoLegal = DocumentoLegal.cdtipodocumentoLegal))"


            ' A failure skips to PulaPontoTab, so the PPP sections still run.
            If Not supCreateRecordset(lsSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                TP_POSTGRES, glbPlataforma, lobjMovimentoAtoLegal) Then GoTo PulaPontoTab

            ' A pending error number skips the rest of this section.
            If Err.Number > 0 Then
                GoTo PulaPontoTab
            Else
                If lobjMovimentoAtoLegal.EOF Then
                    lobjMovimentoAtoLegal.Close()
                    GoTo PulaPontoTab
                End If
                glfNrProcedimento = 3073
                pnlAviso.Caption = "Documento Legal"

                pnlAviso.Refresh()

                ' Copies every referenced document with the same EXISTS filter. No UPDATE follows,
                ' so documents keep their own keys and values.
                lsSQL = "SELECT DocumentoLegal.* INTO " & NomeDatabaseGPWork & ".DBO." & glfNomeWork
                lsSQL = lsSQL & " FROM DocumentoLegal WHERE Exists"
                lsSQL = lsSQL & " (SELECT nrdocumentolegal FROM MovimentoAtoLegal As MA WHERE"
                lsSQL = lsSQL & " (cdMatricula =" & glfCdMatricula & " And SqContrato = " & glfSqContrato
                lsSQL = lsSQL & " And ma.nrdocumentolegal = DocumentoLegal.nrdocumentolegal"
                lsSQL = lsSQL & " And ma.DtAnoDocumentoLegal = DocumentoLegal.DtAnoDocumentoLegal"
                lsSQL = lsSQL & " And ma.cdtipodocumentoLegal = DocumentoLegal.cdtipodocumentoLegal))"

                If Not supCreateRecordset(lsSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                    TP_SQL, glbPlataforma) Then
                    lobjMovimentoAtoLegal.Close()
                    GoTo PulaPontoTab
                End If
                ' The probe recordset is closed here, right after the copy, because this section
                ' has no rewrite step.
                lobjMovimentoAtoLegal.Close()

                glfNrProcedimento = 3075
                lsSQL = "SELECT * FROM " & glfNomeWork
                ' Reading the work table here is non-fatal and falls through to PulaPontoTab on
                ' failure.
                If Not supCreateRecordset(lsSQL, 128, glbDatabaseWork, glbDataBaseWorkODBC,
                    TP_POSTGRES, glbPlataforma, lobjMovimentoAtoLegal) Then GoTo PulaPontoTab

                If Not lobjMovimentoAtoLegal.EOF Then
                    ' Records how many documents were copied.
                    glfMsg = "Registros na tabela Documento Legal: " & lobjMovimentoAtoLegal.RecordCount

                    Call CarregaResumo(glfCdMatricula, glfSqContrato, "0", "0")
                End If

                ' No destination rows are deleted first, so documents are inserted as they are.
                ' The first failed insert jumps to PulaPontoTab and the remaining documents are
                ' not tried.
                If OptAtualizar.Value Then
                    glfNrProcedimento = 3076

                    Do While Not lobjMovimentoAtoLegal.EOF
                        lsSQL = MontaInsert(lobjMovimentoAtoLegal, "DocumentoLegal")

                        glfNrProcedimento = 3077
                        If Not supCreateRecordset(lsSQL, 128, glfDatabaseEmpresaDestino, glfDataBaseEmpresaDestinoODBC,
                            TP_SQL, glbPlataforma) Then GoTo PulaPontoTab

                        lobjMovimentoAtoLegal.MoveNext()
                    Loop

                End If

                ' Closes the work recordset at the end of the section.
                lobjMovimentoAtoLegal.Close()
            End If
        End If

' Reached after the legal document section or by a jump from any non-fatal legal step. The PPP
' sections below run either way.
PulaPontoTab:

        ':::::::::::::::::
        '           Ppp Cat
        ':::::::::::::::::
        glfNrProcedimento = 3081
        ' The PPP CAT section follows the same sequence, but copy and rewrite failures only close
        ' the recordset and fall through to the next PPP section.
        If OptLegal.Value = False Then


            lsSQL = "DROP TABLE " & glfNomeWork

            Call supCreateRecordset(lsSQL, 128, glbDatabaseWork, glbDataBaseWorkODBC,
                TP_SQL, glbPlataforma)
            'Cria Work PPP Cat
            glfNrProcedimento = 3082
            ' Cleared before the PPP CAT probe.
            glfIdTeveOcorrencia = logFalse
            ' TOP 1 only tests whether the contract has PPP CAT rows.
            lsSQL = "SELECT TOP 1 * FROM PPPCat WHERE cdMatricula =" & glfCdMatricula
            lsSQL = lsSQL & " AND SqContrato = " & glfSqContrato

            ' A failed probe jumps to PulaPPP, skipping every remaining PPP section and going
            ' straight to the funGravaTransfere chain.
            If Not supCreateRecordset(lsSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                TP_POSTGRES, glbPlataforma, lobjMovimentoAtoLegal) Then
                GoTo PulaPPP
            End If

            ' A pending error number goes to TrataErro2, which drops the work table and ends the
            ' method without running the funGravaTransfere chain.
            If Err.Number > 0 Then
                GoTo TrataErro2
            Else
                If lobjMovimentoAtoLegal.EOF Then

                    lobjMovimentoAtoLegal.Close()
                Else
                    glfNrProcedimento = 3083
                    pnlAviso.Caption = "PPP CAT"

                    pnlAviso.Refresh()

                    ' Copies all PPP CAT rows; failure closes the probe and moves on to
                    ' PulaPPPCat.
                    lsSQL = "SELECT PPPCat.* INTO " & NomeDatabaseGPWork & ".DBO." & glfNomeWork
                    lsSQL = lsSQL & " FROM PPPCat WHERE CdMatricula =" & glfCdMatricula
                    lsSQL = lsSQL & " and sqContrato = " & glfSqContrato

                    If Not supCreateRecordset(lsSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                        TP_SQL, glbPlataforma) Then
                        lobjMovimentoAtoLegal.Close()
                    Else

                        glfNrProcedimento = 3084

                        ' Moves the copied rows to the target matricula and contract; failure also
                        ' just moves on.
                        lsSQL = "UPDATE " & glfNomeWork & " SET "
                        lsSQL = lsSQL & "CdMatricula = " & glfMatriculaNova & ", "
                        lsSQL = lsSQL & "sqContrato = " & glfSqContratoDestino
                        If Not supCreateRecordset(lsSQL, 128, glbDatabaseWork, glbDataBaseWorkODBC,
                            TP_SQL, glbPlataforma) Then
                            lobjMovimentoAtoLegal.Close()
                        Else

                            ' An occurrence leaves PPP CAT untransferred.
                            If glfIdTeveOcorrencia <> logFalse Then
                                lobjMovimentoAtoLegal.Close()


                            Else
                                lobjMovimentoAtoLegal.Close()

                                glfNrProcedimento = 3085
                                lsSQL = "SELECT * FROM " & glfNomeWork
                                ' A failed read of the work table is fatal.
                                If Not supCreateRecordset(lsSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC,
                                    TP_POSTGRES, glbPlataforma, lobjMovimentoAtoLegal) Then GoTo TrataErroGrava


                                If Not lobjMovimentoAtoLegal.EOF Then
                                    glfMsg = "Registros na tabela PPP CAT: " & lobjMovimentoAtoLegal.RecordCount

                                    Call CarregaResumo(glfCdMatricula, glfSqContrato, "0", "0")
                                End If

                                If OptAtualizar.Value Then
                                    glfNrProcedimento = 3086
                                    ' Clears the target's PPP CAT rows before inserting; failure
                                    ' is fatal.
                                    lsSQL = "DELETE FROM PPPCat"
                                    lsSQL = lsSQL & " WHERE CdMatricula = " & glfMatriculaNova
                                    lsSQL = lsSQL & " AND sqContrato = " & glfSqContratoDestino

                                    If Not supCreateRecordset(lsSQL, 0, glfDatabaseEmpresaDestino, glfDataBaseEmpresaDestinoODBC,
                                        TP_SQL, glbPlataforma) Then GoTo TrataErroGrava

                                    Do While Not lobjMovimentoAtoLegal.EOF
                                        lsSQL = MontaInsert(lobjMovimentoAtoLegal, "PPPCat")


                                        glfNrProcedimento = 3087
                                        ' A failed insert jumps to PulaPPPCat, the start of the
                                        ' next section, so the remaining PPP CAT rows are not
                                        ' tried.
                                        If Not supCreateRecordset(lsSQL, 128, glfDatabaseEmpresaDestino, glfDataBaseEmpresaDestinoODBC,
                                            TP_SQL, glbPlataforma) Then GoTo PulaPPPCat

                                        lobjMovimentoAtoLegal.MoveNext()
                                    Loop

                                End If
                                ' Closes the work recordset at the end of the section.
                                lobjMovimentoAtoLegal.Close()
                            End If
                        End If
                    End If
                End If
            End If
        End If

' Reached after PPP CAT or when one of its inserts fails.
PulaPPPCat:

        ':::::::::::::::::
        '           Ppp Controle
        ':::::::::::::::::
        glfNrProcedimento = 3091
        ' The PPP Controle section repeats the PPP CAT sequence and failure routing for the
        ' PPPControle table.
        If OptLegal.Value = False Then


            lsSQL = "DROP TABLE " & glfNomeWork

            Call supCreateRecordset(lsSQL, 128, glbDatabaseWork, glbDataBaseWorkODBC,
                TP_SQL, glbPlataforma)
            'Cria Work PPP Controle
            glfNrProcedimento = 3092
            ' Cleared before the PPP Controle probe.
            glfIdTeveOcorrencia = logFalse
            ' TOP 1 only tests for presence.
            lsSQL = "SELECT TOP 1 * FROM PPPControle WHERE cdMatricula =" & glfCdMatricula
            lsSQL = lsSQL & " AND SqContrato = " & glfSqContrato

            ' A failed probe skips all remaining PPP sections.
            If Not supCreateRecordset(lsSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                TP_POSTGRES, glbPlataforma, lobjMovimentoAtoLegal) Then
                GoTo PulaPPP
            End If

            ' A pending error number ends the method through TrataErro2.
            If Err.Number > 0 Then
                GoTo TrataErro2
            Else
                If lobjMovimentoAtoLegal.EOF Then

                    lobjMovimentoAtoLegal.Close()
                Else
                    glfNrProcedimento = 3093
                    pnlAviso.Caption = "PPP CAT"

                    pnlAviso.Refresh()

                    ' Copies all PPP Controle rows; failure moves on without aborting.
                    lsSQL = "SELECT PPPControle.* INTO " & NomeDatabaseGPWork & ".DBO." & glfNomeWork
                    lsSQL = lsSQL & " FROM PPPControle WHERE CdMatricula =" & glfCdMatricula
                    lsSQL = lsSQL & " and sqContrato = " & glfSqContrato

                    If Not supCreateRecordset(lsSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                        TP_SQL, glbPlataforma) Then
                        lobjMovimentoAtoLegal.Close()
                    Else

                        glfNrProcedimento = 3094

                        ' Moves the rows to the target matricula and contract.
                        lsSQL = "UPDATE " & glfNomeWork & " SET "
                        lsSQL = lsSQL & "CdMatricula = " & glfMatriculaNova & ", "
                        lsSQL = lsSQL & "sqContrato = " & glfSqContratoDestino
                        If Not supCreateRecordset(lsSQL, 128, glbDatabaseWork, glbDataBaseWorkODBC,
                            TP_SQL, glbPlataforma) Then
                            lobjMovimentoAtoLegal.Close()
                        Else

                            If glfIdTeveOcorrencia <> logFalse Then
                                lobjMovimentoAtoLegal.Close()

                            Else
                                lobjMovimentoAtoLegal.Close()

                                glfNrProcedimento = 3095
                                lsSQL = "SELECT * FROM " & glfNomeWork
                                ' Reading back the work table is fatal on failure.
                                If Not supCreateRecordset(lsSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC,
                                    TP_POSTGRES, glbPlataforma, lobjMovimentoAtoLegal) Then GoTo TrataErroGrava


                                If Not lobjMovimentoAtoLegal.EOF Then
                                    ' Records the PPP Controle row count.
                                    glfMsg = "Registros na tabela PPP Controle: " & lobjMovimentoAtoLegal.RecordCount

                                    Call CarregaResumo(glfCdMatricula, glfSqContrato, "0", "0")
                                End If

                                If OptAtualizar.Value Then
                                    glfNrProcedimento = 3096
                                    ' Clears the target's PPP Controle rows before inserting.
                                    lsSQL = "DELETE FROM PPPControle"
                                    lsSQL = lsSQL & " WHERE CdMatricula = " & glfMatriculaNova
                                    lsSQL = lsSQL & " AND sqContrato = " & glfSqContratoDestino

                                    If Not supCreateRecordset(lsSQL, 0, glfDatabaseEmpresaDestino, glfDataBaseEmpresaDestinoODBC,
                                        TP_SQL, glbPlataforma) Then GoTo TrataErroGrava

                                    Do While Not lobjMovimentoAtoLegal.EOF
                                        lsSQL = MontaInsert(lobjMovimentoAtoLegal, "PPPControle")

                                        glfNrProcedimento = 3097
                                        ' A failed insert jumps to PulaPPPControle, the next
                                        ' section.
                                        If Not supCreateRecordset(lsSQL, 128, glfDatabaseEmpresaDestino, glfDataBaseEmpresaDestinoODBC,
                                            TP_SQL, glbPlataforma) Then GoTo PulaPPPControle

                                        lobjMovimentoAtoLegal.MoveNext()
                                    Loop

                                End If
                                lobjMovimentoAtoLegal.Close()
                            End If
                        End If
                    End If
                End If
            End If
        End If

' Reached after PPP Controle or when one of its inserts fails.
PulaPPPControle:

        ':::::::::::::::::
        '           Ppp Emissao
        ':::::::::::::::::
        glfNrProcedimento = 3101
        ' The PPP Emissao section repeats the same sequence for the PPPEmissao table.
        If OptLegal.Value = False Then


            lsSQL = "DROP TABLE " & glfNomeWork

            Call supCreateRecordset(lsSQL, 128, glbDatabaseWork, glbDataBaseWorkODBC,
                TP_SQL, glbPlataforma)
            'Cria Work PPP Emissao
            glfNrProcedimento = 3102
            ' Cleared before the PPP Emissao probe.
            glfIdTeveOcorrencia = logFalse
            ' TOP 1 only tests for presence.
            lsSQL = "SELECT TOP 1 * FROM PPPEmissao WHERE cdMatricula =" & glfCdMatricula
            lsSQL = lsSQL & " AND SqContrato = " & glfSqContrato

            ' A failed probe skips the remaining PPP sections.
            If Not supCreateRecordset(lsSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                TP_POSTGRES, glbPlataforma, lobjMovimentoAtoLegal) Then
                GoTo PulaPPP
            End If


            ' A pending error number ends the method through TrataErro2.
            If Err.Number > 0 Then
                GoTo TrataErro2
            Else
                If lobjMovimentoAtoLegal.EOF Then

                    lobjMovimentoAtoLegal.Close()
                Else
                    glfNrProcedimento = 3103
                    pnlAviso.Caption = "PPP CAT"

                    pnlAviso.Refresh()

                    ' Copies all PPP Emissao rows; failure moves on.
                    lsSQL = "SELECT PPPEmissao.* INTO " & NomeDatabaseGPWork & ".DBO." & glfNomeWork
                    lsSQL = lsSQL & " FROM PPPEmissao WHERE CdMatricula =" & glfCdMatricula
                    lsSQL = lsSQL & " and sqContrato = " & glfSqContrato

                    If Not supCreateRecordset(lsSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                        TP_SQL, glbPlataforma) Then
                        lobjMovimentoAtoLegal.Close()
                    Else

                        glfNrProcedimento = 3104

                        ' Moves the rows to the target matricula and contract.
                        lsSQL = "UPDATE " & glfNomeWork & " SET "
                        lsSQL = lsSQL & "CdMatricula = " & glfMatriculaNova & ", "
                        lsSQL = lsSQL & "sqContrato = " & glfSqContratoDestino
                        If Not supCreateRecordset(lsSQL, 128, glbDatabaseWork, glbDataBaseWorkODBC,
                            TP_SQL, glbPlataforma) Then
                            lobjMovimentoAtoLegal.Close()
                        Else

                            If glfIdTeveOcorrencia <> logFalse Then
                                lobjMovimentoAtoLegal.Close()

                            Else
                                lobjMovimentoAtoLegal.Close()

                                glfNrProcedimento = 3105
                                lsSQL = "SELECT * FROM " & glfNomeWork
                                ' Reading back the work table is fatal on failure.
                                If Not supCreateRecordset(lsSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC,
                                    TP_POSTGRES, glbPlataforma, lobjMovimentoAtoLegal) Then GoTo TrataErroGrava

                                If Not lobjMovimentoAtoLegal.EOF Then
                                    ' Records the PPP Emissao row count.
                                    glfMsg = "Registros na tabela PPP Emissao: " & lobjMovimentoAtoLegal.RecordCount

                                    Call CarregaResumo(glfCdMatricula, glfSqContrato, "0", "0")
                                End If

                                If OptAtualizar.Value Then
                                    glfNrProcedimento = 3106
                                    ' Clears the target's PPP Emissao rows before inserting.
                                    lsSQL = "DELETE FROM PPPEmissao"
                                    lsSQL = lsSQL & " WHERE CdMatricula = " & glfMatriculaNova
                                    lsSQL = lsSQL & " AND sqContrato = " & glfSqContratoDestino

                                    If Not supCreateRecordset(lsSQL, 0, glfDatabaseEmpresaDestino, glfDataBaseEmpresaDestinoODBC,
                                        TP_SQL, glbPlataforma) Then GoTo TrataErroGrava

                                    Do While Not lobjMovimentoAtoLegal.EOF

                                        lsSQL = MontaInsert(lobjMovimentoAtoLegal, "PPPEmissao")

                                        glfNrProcedimento = 3107
                                        ' A failed insert jumps to PulaPPPEmissao, the next
                                        ' section.
                                        If Not supCreateRecordset(lsSQL, 128, glfDatabaseEmpresaDestino, glfDataBaseEmpresaDestinoODBC,
                                            TP_SQL, glbPlataforma) Then GoTo PulaPPPEmissao

                                        lobjMovimentoAtoLegal.MoveNext()
                                    Loop

                                End If
                                lobjMovimentoAtoLegal.Close()
                            End If
                        End If
                    End If
                End If
            End If
        End If

' Reached after PPP Emissao or when one of its inserts fails.
PulaPPPEmissao:

        ':::::::::::::::::
        '           Ppp EPI
        ':::::::::::::::::
        glfNrProcedimento = 3111
        ' Unlike the other PPP sections, copy, rewrite and insert failures here are fatal through
        ' TrataErroGrava, and those statements pass 0 rather than 128.
        If OptLegal.Value = False Then

            lsSQL = "DROP TABLE " & glfNomeWork

            Call supCreateRecordset(lsSQL, 128, glbDatabaseWork, glbDataBaseWorkODBC,
                TP_SQL, glbPlataforma)
            'Cria Work PPP EPI
            glfNrProcedimento = 3112
            ' Cleared before the PPP EPI probe.
            glfIdTeveOcorrencia = logFalse

            ' TOP 1 only tests whether the contract has PPP EPI rows.
            lsSQL = "SELECT TOP 1 * FROM PPPEPI WHERE cdMatricula =" & glfCdMatricula
            lsSQL = lsSQL & " AND SqContrato = " & glfSqContrato
            ' A failed probe still goes to PulaPPP, which here is simply the next step.
            If Not supCreateRecordset(lsSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                TP_POSTGRES, glbPlataforma, lobjMovimentoAtoLegal) Then GoTo PulaPPP

            ' A pending error number ends the method through TrataErro2.
            If Err.Number > 0 Then
                GoTo TrataErro2
            Else
                If lobjMovimentoAtoLegal.EOF Then

                    lobjMovimentoAtoLegal.Close()
                Else
                    glfNrProcedimento = 3113
                    pnlAviso.Caption = "PPP CAT"

                    pnlAviso.Refresh()

                    ' Copies all PPP EPI rows into the work table.
                    lsSQL = "SELECT PPPEPI.* INTO " & NomeDatabaseGPWork & ".DBO." & glfNomeWork
                    lsSQL = lsSQL & " FROM PPPEPI WHERE CdMatricula =" & glfCdMatricula
                    lsSQL = lsSQL & " and sqContrato = " & glfSqContrato

                    If Not supCreateRecordset(lsSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                        TP_SQL, glbPlataforma) Then
                        lobjMovimentoAtoLegal.Close()

                        GoTo TrataErroGrava
                    End If

                    glfNrProcedimento = 3114

                    ' Moves the rows to the target matricula and contract.
                    lsSQL = "UPDATE " & glfNomeWork & " SET "
                    lsSQL = lsSQL & "CdMatricula = " & glfMatriculaNova & ", "
                    lsSQL = lsSQL & "sqContrato = " & glfSqContratoDestino
                    If Not supCreateRecordset(lsSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC,
                        TP_SQL, glbPlataforma) Then
                        lobjMovimentoAtoLegal.Close()

                        GoTo TrataErroGrava
                    End If

                    ' An occurrence leaves PPP EPI untransferred.
                    If glfIdTeveOcorrencia <> logFalse Then
                        lobjMovimentoAtoLegal.Close()


                    Else
                        lobjMovimentoAtoLegal.Close()

                        glfNrProcedimento = 3115
                        ' Reads back the rewritten PPP EPI rows.
                        lsSQL = "SELECT * FROM " & glfNomeWork
                        If Not supCreateRecordset(lsSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC,
                            TP_POSTGRES, glbPlataforma, lobjMovimentoAtoLegal) Then GoTo TrataErroGrava

                        If Not lobjMovimentoAtoLegal.EOF Then
                            ' Records the PPP EPI row count through glfMsg.
                            glfMsg = "Registros na tabela PPP Emissao: " & lobjMovimentoAtoLegal.RecordCount

                            Call CarregaResumo(glfCdMatricula, glfSqContrato, "0", "0")
                        End If

                        If OptAtualizar.Value Then
                            glfNrProcedimento = 3116
                            ' Clears the target's PPP EPI rows before inserting.
                            lsSQL = "DELETE FROM PPPEPI"
                            lsSQL = lsSQL & " WHERE CdMatricula = " & glfMatriculaNova
                            lsSQL = lsSQL & " AND sqContrato = " & glfSqContratoDestino

                            If Not supCreateRecordset(lsSQL, 0, glfDatabaseEmpresaDestino, glfDataBaseEmpresaDestinoODBC,
                                TP_SQL, glbPlataforma) Then GoTo TrataErroGrava

                            Do While Not lobjMovimentoAtoLegal.EOF
                                ' Inserts each PPP EPI row; any failure ends the method.
                                lsSQL = MontaInsert(lobjMovimentoAtoLegal, "PPPEPI")

                                glfNrProcedimento = 3117

                                If Not supCreateRecordset(lsSQL, 0, glfDatabaseEmpresaDestino, glfDataBaseEmpresaDestinoODBC,
                                    TP_SQL, glbPlataforma) Then GoTo TrataErroGrava

                                lobjMovimentoAtoLegal.MoveNext()
                            Loop

                        End If
                        ' Closes the work recordset at the end of the section.
                        lobjMovimentoAtoLegal.Close()
                    End If
                End If

            End If
        End If

' Reached after the last PPP section, by a failed PPP probe, or directly when OptLegal is checked.
PulaPPP:

        ' AndAlso runs the transfers in order and stops at the first one that returns False. For
        ' example, if funGravaTransfere_HistoricoTempoServico fails, the contract, band, parcel
        ' and reversal transfers are not attempted.
        If funGravaTransfere_MovtoGeracaoBenef() AndAlso funGravaTransfere_HistoricoTempoServico() AndAlso
            funGravaTransfere_HistTempoServicoContr() AndAlso funGravaTransfere_HistoricoTSContrFaixa() AndAlso
            funGravaTransfere_HistoricoTSParcela() Then
            ' Runs only when all five earlier transfers returned True, and its own result is not
            ' checked.
            funGravaTransfere_HistoricoTSReversao()
        End If

' Cleanup point reached after the chain or by an Err jump from a PPP probe.
TrataErro2:

        glfNrProcedimento = 3999
        ' Drops the work table so no transferred rows are left in the work database, ignoring
        ' failure as the other DROP calls do.
        lsSQL = "DROP TABLE " & glfNomeWork
        Call supCreateRecordset(lsSQL, 128, glbDatabaseWork, glbDataBaseWorkODBC,
            TP_SQL, glbPlataforma)
        ' Clears the occurrence flag so a later step starts clean.
        glfIdTeveOcorrencia = logFalse

        ' Exit Sub keeps the normal path from falling into TrataErroGrava below.
        Exit Sub
' Reached by GoTo from any fatal step; the work table is left as it stands.
TrataErroGrava:

        ' Raises glfIdTeveOcorrencia and glfAbandona as the only signals of a fatal failure, since
        ' the method returns no value.
        glfIdTeveOcorrencia = logTrue
        glfAbandona = logTrue

    End Sub


End Class
