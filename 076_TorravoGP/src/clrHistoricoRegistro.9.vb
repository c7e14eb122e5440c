' Builds and prints the employee history report. It selects employees that match the current
' selection filters and, for each one, prints an identifying header followed by the sections
' ticked on the tab checkboxes: personal and employee data, bank history, workload, dependents,
' personal and contractual events, union contributions, prior service time, functional indicators
' and service-time adjustments. When the selection month differs from the reference month, or the
' assignment or function filters are set, a temporary work table takes the place of Funcionario in
' the main query and is deleted at the end. SnpRelatorio drives the outer employee loop, while
' snpFicha and snpWork are reopened for each section's query. Cancellation, an empty selection and
' several query failures jump to Imprime_Fim, which closes the main recordset, deletes the work
' table and restores the cursor.
Imports VBLibrary.VB6Methods
Imports SUControls
Imports VBLibrary
Imports SULibrary
Imports GP.Dominio

Partial Public Class clrHistoricoRegistro
    Inherits SUControlador

    ''' <summary>
    ''' Runs the whole report in one pass: select employees, open the report, print every employee's
    ''' chosen sections, print the total and close the report.
    ''' </summary>
    Private Sub Imprime()

        Dim snpFicha             As DAORecordset
        Dim lcSubDescricao       As String
        Dim ddd                  As Short
        Dim intii                As Short
        Dim lcLinha              As String
        Dim inTotFuncionarios    As Short
        Dim dtCarga              As String
        Dim strSQL               As String
        ' Holds either the literal "Funcionario" or the generated work-table name; both the query
        ' rewrite and the final cleanup test it against "Funcionario".
        Dim wf4Tabela            As Object
        Dim dt1                  As String
        Dim dt2                  As String
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
        ' Lets the hourglass cursor be painted before the long-running queries start.
        DoEvents6()

        '------------------------
        'Criar tabela de trabalho
        '------------------------

        wf4Tabela = "Funcionario"
        ' Formatting both dates as "mm/yyyy" compares only month and year, so 15/03/2024 against
        ' 01/04/2024 gives "03/2024" <> "04/2024" and triggers the work table; the same day in the
        ' same month does not.
        If (Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy") <> Format6(glbDtRef, "mm/yyyy")) Or dadosSelecaoFuncionario.inCedencia Or dadosSelecaoFuncionario.inFuncao Then
            ' Names the work table from the timer value padded to six digits, so a Timer6 of 45296
            ' gives "Work045296".
            wf4Tabela = "Work" & Format6(Timer6(), "000000")
            subTabWorkFuncionarioCriacao(wf4Tabela, dadosSelecaoFuncionario)
        End If
        'Executar seleção

        strSQL = "SELECT Pessoa.*, funcionario.*, lotacao.cdLotacao, " & vbNewLine & _
                 "                          Pessoa.cdPessoa AS PessoaCdPessoa from Pessoa, Funcionario, Lotacao" & vbNewLine & _
                 "                    WHERE Pessoa.cdPessoa       = Funcionario.cdPessoa " & vbNewLine & _
                 "                      AND Lotacao.cdOrganograma = {0}" & vbNewLine & _
                 "                      AND Lotacao.cdLocal       = Funcionario.cdLocal" & vbNewLine & _
                 "                          {1}" & vbNewLine & _
                 "                 ORDER BY "

        ' {0} receives the organogram code and {1} receives the extra WHERE conditions that
        ' funSQLSelecao builds for the chosen table; the ORDER BY is left open and completed just
        ' below.
        strSQL = String.Format(strSQL, dadosSelecaoFuncionario.cdOrganograma, funSQLSelecao(wf4Tabela, dadosSelecaoFuncionario))

        ' With filtering option "O", employees are sorted by lotação first so each lotação's
        ' employees print together; a comma then leads into the name or matrícula key.
        If dadosSelecaoFuncionario.inOpcaoFiltragem.Value = "O" Then
            strSQL = strSQL & " Lotacao.cdLotacao, "
        End If

        ' "A" sorts by person name and "N" sorts by matrícula, after any lotação key.
        If dadosSelecaoFuncionario.inOrdemClass.Value = "A" Then
            strSQL = strSQL & " Pessoa.nmPessoa "
        ElseIf dadosSelecaoFuncionario.inOrdemClass.Value = "N" Then
            strSQL = strSQL & " Funcionario.cdMatricula "
        End If

        ' Rewrites the finished query so it reads the work table in place of Funcionario.
        If wf4Tabela <> "Funcionario" Then strSQL = subTabWorkFuncionarioSubstituicao(wf4Tabela, strSQL)
        If Not supCreateRecordset(strSQL, tpNenhum, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpSomenteLeitura, glbPlataforma, SnpRelatorio) Then Exit Sub
        ' An empty selection shows a message and goes straight to cleanup without opening the
        ' report.
        If SnpRelatorio.EOF Then
            supSMsgBox("Não foram selecionados registros.", vbExclamation)
            GoTo Imprime_Fim
        End If

        ' Opens report 63 with header tokens for the company name and the reference month, each
        ' wrapped in "<@" and "@>".
        If Not supInicializaRelatorio(63, "<@" & glbNomeEmpresa & "@>" & "<@" & Format6(glfDtRef, "mm/yyyy") & "@>") Then
            GoTo Imprime_Fim
        End If

        ' Counts the employees printed, for the closing total line.
        inTotFuncionarios = 0
        Do While Not (SnpRelatorio.EOF)
            ' The current matrícula and contract go into the shared globals before any section
            ' prints, because helpers such as MostraDadosPessoa and HistoricoBancarioImprime take
            ' no arguments.
            glbCdMatricula = SnpRelatorio("cdMatricula").Value
            glbSqContrato = SnpRelatorio("sqContrato").Value
            ' Checked once per employee, so a cancelled run stops before the next employee's block
            ' and still passes through cleanup.
            If glbRelatorioCancelado Then
                GoTo Imprime_Fim
            End If
            inTotFuncionarios = inTotFuncionarios + 1

            lcLinha = "Ficha nr.: " & SnpRelatorio("NrFichaRegistro").Value
            supImprimeLinha(lcLinha)
            lcLinha = "Nome: " & SnpRelatorio("NmPessoa").Value
            supImprimeLinha(lcLinha)
            ' The "@@@@@@-@" mask fills placeholders from the right, so 1234567 becomes "123456-7"
            ' and the contract follows after a slash.
            lcLinha = "Matr/Contr: " & Format6(SnpRelatorio("cdMatricula").Value, "@@@@@@-@") & "/" & SnpRelatorio("sqContrato").Value
            supImprimeLinha(lcLinha)
            supImprimeLinha(lcLinha)

            ' Personal and employee data blocks appear only when all tabs are selected, not
            ' through a separate checkbox.
            If chkGuiaTodos.Value Then
                MostraDadosPessoa()
                MostraDadosFuncionario()
                supImprimeLinha(lcLinha)
            End If

            If chkGuiaTodos.Value Or chkGuiaBancario.Value Then
                HistoricoBancarioImprime()
            End If

            '------------------------------------------------------------------
            ' Plano de Carga Horária -  Movimentação de Carga Horária
            '------------------------------------------------------------------

            If chkGuiaTodos.Value Or chkGuiaCargaHor.Value Then

                ' snpWork receives every schedule movement of the employee together with the
                ' schedule's daily hours; the loop below scans it once for each financial row.
                strSQL = _
                    " SELECT MovimentoEscala.*,nrHorasDia " & vbNewLine & _
                    "                             FROM MovimentoEscala,Escala" & vbNewLine & _
                    "                            WHERE cdMatricula              = {0}" & vbNewLine & _
                    "                              AND sqContrato               = {1}" & vbNewLine & _
                    "                              AND MovimentoEscala.cdEscala = Escala.cdEscala"

                strSQL = String.Format(strSQL, SnpRelatorio("cdMatricula").Value, SnpRelatorio("sqContrato").Value)
                If Not supCreateRecordset(strSQL, tpNenhum, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpSomenteLeitura, glbPlataforma, snpWork) Then
                    Exit Sub
                End If

                ' Financial rows for verba 2100 and tpCalculo 9, newest competence first, supply
                ' the monthly and full-time workload values.
                strSQL = _
                    " SELECT DtCompetencia, qtHorasMensal, qtHorasIntegral " & vbNewLine & _
                    "                             FROM Fichafinanceira " & vbNewLine & _
                    "                            WHERE cdMatricula = {0}" & vbNewLine & _
                    "                              AND sqContrato  = {1}" & vbNewLine & _
                    "                              AND cdVerba     = 2100 " & vbNewLine & _
                    "                              AND tpCalculo   = 9 " & vbNewLine & _
                    "                         ORDER BY DtCompetencia DESC"

                strSQL = String.Format(strSQL, SnpRelatorio("cdMatricula").Value, SnpRelatorio("sqContrato").Value)
                If Not supCreateRecordset(strSQL, tpNenhum, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpSomenteLeitura, glbPlataforma, snpFicha) Then
                    Exit Sub
                End If

                If Not snpFicha.EOF Then
                    lcLinha = ""
                    supImprimeLinha(lcLinha)
                    lcLinha = "Carga Horária"
                    supImprimeLinha(lcLinha)
                    lcLinha = "Competência " & Space(5) & "Jornada Mensal " & Space(5) & "Jornada Integral"
                    supImprimeLinha(lcLinha)

                    ' dtCarga keeps the previous run's monthly and full-time hours concatenated as
                    ' a change key, so 200 and 220 give "200220".
                    dtCarga = snpFicha("qtHorasMensal").Value & snpFicha("qtHorasIntegral").Value

                    Do While Not snpFicha.EOF

                        ' AbsolutePosition is zero-based, so position + 1 = RecordCount marks the
                        ' last row. A line prints when the key changes or the last row is reached.
                        If dtCarga <> CStr(snpFicha("qtHorasMensal").Value & snpFicha("qtHorasIntegral").Value) Or snpFicha.AbsolutePosition + 1 = snpFicha.RecordCount Then

                            ' On a change in the middle of the set, the cursor steps back to print
                            ' the row just before the change, which is the oldest month of the run
                            ' that ended. Rows 05 (200/220), 04 (200/220), 03 (180/220) and 02
                            ' (180/220) print "04/2023 200 220" on reaching 03, then "02/2023 180
                            ' 220" at the last row.
                            If snpFicha.AbsolutePosition > 0 And Not (snpFicha.AbsolutePosition + 1 = snpFicha.RecordCount) Then

                                snpFicha.MovePrevious()

                                ' Each column is padded to 20 characters. Abs6 keeps the space
                                ' count positive, so a 7-character date gets 13 spaces and text
                                ' longer than 20 gets a few spaces instead of a negative count.
                                lcLinha = Space(2) & Format6(snpFicha("DtCompetencia").Value, "mm/yyyy") & Space(Abs6(20 - Len6(Format6(snpFicha("DtCompetencia").Value, "mm/yyyy"))))
                                lcLinha = lcLinha & snpFicha("qtHorasMensal").Value & Space(Abs6(20 - Len6(snpFicha("qtHorasMensal").Value)))
                                lcLinha = lcLinha & snpFicha("qtHorasIntegral").Value
                                supImprimeLinha(lcLinha)

                                ' Returns to the row where the change was found, so the key reset
                                ' below takes the new run's values.
                                snpFicha.MoveNext()

                            Else

                                ' Reached for the last row, which includes a set of a single row
                                ' at position 0, and prints the current row itself.
                                lcLinha = Space(2) & Format6(snpFicha("DtCompetencia").Value, "mm/yyyy") & Space(Abs6(20 - Len6(Format6(snpFicha("DtCompetencia").Value, "mm/yyyy"))))
                                lcLinha = lcLinha & snpFicha("qtHorasMensal").Value & Space(Abs6(20 - Len6(snpFicha("qtHorasMensal").Value)))
                                lcLinha = lcLinha & snpFicha("qtHorasIntegral").Value
                                supImprimeLinha(lcLinha)

                            End If

                            ' Starts the next run with the hours of the current row.
                            dtCarga = snpFicha("qtHorasMensal").Value & snpFicha("qtHorasIntegral").Value

                        End If

                        ' Every financial row scans all schedule movements; MoveFirst after the
                        ' scan rewinds snpWork for the next financial row.
                        If Not snpWork.EOF Then
                            Do While Not snpWork.EOF

                                ' The "yyyy/mm/dd" format makes text comparison follow date order,
                                ' so the test picks movements whose period contains the competence
                                ' date.
                                If Format6(snpFicha("DtCompetencia").Value, "yyyy/mm/dd") >= Format6(snpWork("dtInicio").Value, "yyyy/mm/dd") And Format6(snpFicha("DtCompetencia").Value, "yyyy/mm/dd") <= Format6(snpWork("dtFim").Value, "yyyy/mm/dd") Then

                                    dt1 = snpWork("dtInicio").Value : dt2 = snpWork("dtFim").Value

                                    ' A movement that began before the competence date is clipped
                                    ' to start at that date.
                                    If Format6(snpWork("dtInicio").Value, "yyyy/mm/dd") < Format6(snpFicha("DtCompetencia").Value, "yyyy/mm/dd") Then
                                        dt1 = snpFicha("DtCompetencia").Value
                                    End If

                                    ' When the movement ends in a later month, its end is clipped
                                    ' to the last day of the competence month by adding one month
                                    ' and subtracting a day: 01/02/2024 gives 01/03/2024 and then
                                    ' 29/02/2024.
                                    If Format6(snpWork("dtFim").Value, "yyyy/mm") > Format6(snpFicha("DtCompetencia").Value, "yyyy/mm") Then
                                        dt2 = VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, snpFicha("DtCompetencia").Value))
                                    End If

                                    lcLinha = "Movto Escala"
                                    supImprimeLinha(lcLinha)
                                    lcLinha = Space(2) & Format6(dt1, "mm/yyyy") & Space(Abs6(20 - Len6(Format6(snpFicha("DtCompetencia").Value, "mm/yyyy"))))
                                    ' Hours are the inclusive day count times the daily hours:
                                    ' from 01/02/2024 to 29/02/2024 that is 28 + 1 = 29 days, and
                                    ' at 8 hours a day 232.
                                    lcLinha = lcLinha & (VB6VariantMethods.DateDiff6("d", dt1, dt2) + 1) * snpWork("nrHorasDia").Value & Space(Abs6(20 - Len6((VB6VariantMethods.DateDiff6("d", dt1, dt2) + 1) * snpWork("nrHorasDia").Value)))
                                    ' The third column is the daily hours times 30, so 8 gives
                                    ' 240, passed to funFormataValor with 2.
                                    lcLinha = lcLinha & funFormataValor(snpWork("nrHorasDia").Value * 30, 2)
                                    supImprimeLinha(lcLinha)

                                End If

                                snpWork.MoveNext()

                            Loop
                            snpWork.MoveFirst()
                        End If

                        snpFicha.MoveNext()

                    Loop

                End If

                ' Both recordsets are closed after the section, because the next employee reopens
                ' them through the same variables.
                snpWork.Close()
                snpFicha.Close()

            End If

            '------------------------------------------------------------------------------------
            ' Plano de Dependentes
            '------------------------------------------------------------------------------------

            If chkGuiaTodos.Value Or chkGuiaDependente.Value Then

                ' Dependents of the person are taken oldest first by birth date; names come from
                ' the dependent's own Pessoa row.
                strSQL = _
                    "SELECT Dependente.*, Pessoa.dtNascimento, Pessoa.nmFuncionario as nmDependente, " & vbNewLine & _
                    "                                  Pessoa.tpSexo as TpSexoDependente From Dependente, Pessoa " & vbNewLine & _
                    "                            WHERE Pessoa.cdPessoa     = Dependente.cdPessoaDependente " & vbNewLine & _
                    "                              AND Dependente.CdPessoa = {0}" & vbNewLine & _
                    "                         ORDER BY DtNascimento"

                ' Uses the PessoaCdPessoa alias from the main query, because Pessoa.* and
                ' funcionario.* both carry a cdPessoa column.
                strSQL = String.Format(strSQL, SnpRelatorio("PessoacdPessoa").Value)

                If Not supCreateRecordset(strSQL, tpNenhum, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpSomenteLeitura, glbPlataforma, snpFicha) Then
                    GoTo Imprime_Fim
                End If

                If Not snpFicha.EOF Then
                    lcLinha = "Dependentes"
                    supImprimeLinha(lcLinha)
                    lcLinha = "Nome" & Space(27) & "Data Nasc. Sexo Grau Dependencia     IR INSS "
                    supImprimeLinha(lcLinha)

                    Do While Not snpFicha.EOF

                        lcLinha = snpFicha("nmDependente").Value
                        ' Pads the name to 30 characters plus a separator, so the birth date
                        ' starts at a fixed column.
                        lcLinha = lcLinha & Space(Abs6(30 - Len6(snpFicha("nmDependente").Value))) & Space(1)
                        lcLinha = lcLinha & snpFicha("DtNascimento").Value & Space(3)

                        lcLinha = lcLinha & snpFicha("TpSexoDependente").Value & Space(2)
                        ' The relationship description is cut to 20 characters by Mid and padded
                        ' back to 20.
                        lcSubDescricao = Mid(ProcuraGrauDependencia(snpFicha("cdGrauDependencia").Value), 1, 20)
                        lcLinha = lcLinha & lcSubDescricao & Space(Abs6(20 - Len6(lcSubDescricao))) & Space(1)

                        'IR
                        lcLinha = lcLinha & DependenteIR(SnpRelatorio("cdMatricula").Value, SnpRelatorio("sqContrato").Value, snpFicha("CdDependente").Value, snpFicha("DtNascimento").Value) & Space(1)

                        'SF
                        lcLinha = lcLinha & DependenteSF(SnpRelatorio("cdMatricula").Value, SnpRelatorio("sqContrato").Value, snpFicha("CdDependente").Value, snpFicha("DtNascimento").Value)

                        ' The income-tax and SF columns come from DependenteIR and DependenteSF,
                        ' evaluated for the employee's contract, the dependent and the dependent's
                        ' birth date.
                        supImprimeLinha(lcLinha)
                        snpFicha.MoveNext()

                    Loop
                    snpFicha.Close()

                End If

            End If

            '------------------------
            'Eventos Pessoais
            '------------------------
            If chkGuiaTodos.Value Or chkGuiaEventos.Value Then

                ' Loads every event except glbcdEventoInstrucao. Sorting by nature, then event,
                ' occurrence and date keeps rows of the same event and occurrence next to each
                ' other, which the change detection below relies on.
                strSQL = _
                    "SELECT EventoFuncional.*, dsEvento, inNaturezaEvento , dsOcorrencia " & vbNewLine & _
                    "                             FROM EventoFuncional, Evento , EventoOcorrencia " & vbNewLine & _
                    "                            WHERE EventoFuncional.cdEvento     = Evento.cdEvento" & vbNewLine & _
                    "                              AND EventoFuncional.cdOcorrencia = EventoOcorrencia.cdOcorrencia" & vbNewLine & _
                    "                              AND Evento.cdEvento              = EventoOcorrencia.cdEvento" & vbNewLine & _
                    "                              AND EventoFuncional.cdMatricula  = {0}" & vbNewLine & _
                    "                              AND EventoFuncional.sqContrato   = {1}" & vbNewLine & _
                    "                              AND EventoFuncional.cdEvento    <> {2}" & vbNewLine & _
                    "                         ORDER BY Evento.inNaturezaEvento, EventoFuncional.cdEvento, EventoFuncional.cdOcorrencia, dtEventoOcorrencia"

                strSQL = String.Format(strSQL, SnpRelatorio("cdMatricula").Value, SnpRelatorio("sqContrato").Value, glbcdEventoInstrucao)
                If Not supCreateRecordset(strSQL, tpNenhum, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpSomenteLeitura, glbPlataforma, snpFicha) Then
                    GoTo Imprime_Fim
                End If

                If Not (snpFicha.EOF) Then

                    ' intii doubles as the "no header yet" marker (0) and the last printed event
                    ' code; ddd holds the last occurrence code.
                    intii = 0
                    Do While Not (snpFicha.EOF)
                        ' This first pass prints only nature "P" rows; the second pass rewinds and
                        ' prints only "C" rows.
                        If snpFicha("inNaturezaEvento").Value = "P" Then
                            If intii = 0 Then
                                lcLinha = " "
                                supImprimeLinha(lcLinha)
                                lcLinha = "Eventos Pessoais"
                                supImprimeLinha(lcLinha)
                                ' Each line starts as a 110-space canvas, and supMontaLinha places
                                ' values at fixed starting columns with a given width.
                                lcLinha = Space(110)
                                supMontaLinha(lcLinha, "Evento", 6, "E", 1)
                                supMontaLinha(lcLinha, "Ocorrência", 10, "E", 33)
                                supMontaLinha(lcLinha, "Data", 4, "E", 68)
                                supMontaLinha(lcLinha, "Nível", 5, "E", 76)
                                supImprimeLinha(lcLinha)
                            End If

                            lcLinha = Space(110)
                            ' The event description prints only on the event's first row, and ddd
                            ' resets to 0 so the first occurrence of every event prints its
                            ' description too. Event 10 with occurrences 1, 1, 2 shows the event
                            ' text once and occurrence text on the first and third rows.
                            If intii <> snpFicha("cdEvento").Value Then
                                supMontaLinha(lcLinha, snpFicha("dsEvento").Value, 30, "E", 1)
                                intii = snpFicha("cdEvento").Value
                                ddd = 0
                            End If
                            If ddd <> snpFicha("cdOcorrencia").Value Then
                                supMontaLinha(lcLinha, snpFicha("dsOcorrencia").Value, 30, "E", 33)
                                ddd = snpFicha("cdOcorrencia").Value
                            End If

                            supMontaLinha(lcLinha, Format6(snpFicha("dtEventoOcorrencia").Value, "dd/mm/yyyy"), 10, "E", 65)
                            ' The level text is looked up only for a positive cdNivel; otherwise
                            ' that column stays blank.
                            If snpFicha("cdNivel").Value > 0 Then supMontaLinha(lcLinha, ProcuraEventoNivel(snpFicha("cdEvento").Value, snpFicha("cdOcorrencia").Value, snpFicha("cdNivel").Value), 30, "E", 76)
                            supImprimeLinha(lcLinha)
                            ' The observation prints under the occurrence column: below 60
                            ' characters as one line, otherwise in 60-character chunks. A
                            ' 130-character note starts chunks at 1, 61 and 121, giving lines of
                            ' 60, 60 and 10 characters.
                            If Not (IsNull(snpFicha("DsObservacao").Value)) Then
                                lcLinha = Space(110)
                                If Len6(snpFicha("DsObservacao").Value) < 60 Then
                                    supMontaLinha(lcLinha, snpFicha("DsObservacao").Value, 60, "E", 33)
                                    supImprimeLinha(lcLinha)
                                Else
                                    Dim sS As Short
                                    For sS = 1 To Len6(snpFicha("DsObservacao").Value) Step 60
                                        supMontaLinha(lcLinha, Mid(snpFicha("DsObservacao").Value, sS, 60), 60, "E", 33)
                                        supImprimeLinha(lcLinha)
                                    Next
                                End If
                            End If
                        End If

                        snpFicha.MoveNext()
                    Loop
                    ' Rewinds for the contractual pass; intii goes back to 0 so that pass prints
                    ' its own header.
                    snpFicha.MoveFirst()
                    intii = 0
                    Do While Not (snpFicha.EOF)
                        If snpFicha("inNaturezaEvento").Value = "C" Then
                            If intii = 0 Then
                                lcLinha = " "
                                supImprimeLinha(lcLinha)
                                lcLinha = "Eventos Contratuais"
                                supImprimeLinha(lcLinha)
                                lcLinha = Space(110)
                                supMontaLinha(lcLinha, "Evento", 6, "E", 1)
                                supMontaLinha(lcLinha, "Ocorrência", 10, "E", 33)
                                supMontaLinha(lcLinha, "Data", 4, "E", 68)
                                supMontaLinha(lcLinha, "Nível", 5, "E", 76)
                                supImprimeLinha(lcLinha)
                            End If
                            lcLinha = Space(110)
                            If intii <> snpFicha("cdEvento").Value Then
                                supMontaLinha(lcLinha, snpFicha("dsEvento").Value, 30, "E", 1)
                                intii = snpFicha("cdEvento").Value
                                ddd = 0
                            End If
                            If ddd <> snpFicha("cdOcorrencia").Value Then
                                supMontaLinha(lcLinha, snpFicha("dsOcorrencia").Value, 30, "E", 33)
                                ddd = snpFicha("cdOcorrencia").Value
                            End If

                            supMontaLinha(lcLinha, Format6(snpFicha("dtEventoOcorrencia").Value, "dd/mm/yyyy"), 10, "E", 65)
                            If snpFicha("cdNivel").Value > 0 Then supMontaLinha(lcLinha, ProcuraEventoNivel(snpFicha("cdEvento").Value, snpFicha("cdOcorrencia").Value, snpFicha("cdNivel").Value), 30, "E", 76)
                            supImprimeLinha(lcLinha)
                            lcLinha = Space(110)
                            If Not (IsNull(snpFicha("DsObservacao").Value)) Then
                                If Len6(snpFicha("DsObservacao").Value) < 60 Then
                                    supMontaLinha(lcLinha, snpFicha("DsObservacao").Value, 60, "E", 33)
                                    supImprimeLinha(lcLinha)
                                Else
                                    Dim sS As Short
                                    sS = 1
                                    ' Same 60-character split as the personal pass, written as a
                                    ' Do loop advancing sS by 60.
                                    Do While sS <= Len6(snpFicha("DsObservacao").Value)
                                        supMontaLinha(lcLinha, Mid(snpFicha("DsObservacao").Value, sS, 60), 60, "E", 33)
                                        sS = sS + 60
                                        supImprimeLinha(lcLinha)
                                    Loop
                                End If
                            End If

                        End If
                        snpFicha.MoveNext()
                    Loop
                End If

                ' Closed whether or not the events query returned rows.
                snpFicha.Close()
            End If

            '---------------------
            ' Dados Sindicato
            '---------------------
            If chkGuiaTodos.Value Or chkGuiaSindicato.Value Then

                ' The union history for this employee goes into a per-employee temporary table
                ' whose name comes from the timer. SubGeraHistSindicatoSintetico fills it, and it
                ' is dropped once printed.
                glfTabelaWorkHis = "WorkHisC2" & Format6(Timer6(), "000000" + 200)

                If Not SubGeraHistSindicatoSintetico(SnpRelatorio("cdMatricula").Value, SnpRelatorio("sqContrato").Value, glfTabelaWorkHis) Then
                    Exit Sub
                End If

                ' Lists the temporary table's rows newest entry first.
                strSQL = _
                    " SELECT * " & vbNewLine & _
                    "                             FROM {0} " & vbNewLine & _
                    "                         ORDER BY dtEntrada DESC, dtSaida DESC"
                strSQL = String.Format(strSQL, glfTabelaWorkHis)

                If Not supCreateRecordset(strSQL, tpNenhum, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpSomenteLeitura, glbPlataforma, snpFicha) Then
                    GoTo Imprime_Fim
                End If

                If Not (snpFicha.EOF) Then
                    lcLinha = ""
                    supImprimeLinha(lcLinha)
                    lcLinha = "Sindicato"
                    supImprimeLinha(lcLinha)
                    lcLinha = "Ano Pagto " & Space(5) & "Valor Sindicato "
                    supImprimeLinha(lcLinha)
                    Do While Not (snpFicha.EOF)
                        lcLinha = Format6(snpFicha("dtEntrada").Value, "mm/yyyy") & Space(6)
                        ' The value is right-aligned in 10 characters: an 8-character result such
                        ' as 1,234.50 gets 2 leading spaces. The union code and its looked-up name
                        ' follow.
                        lcSubDescricao = Format6(snpFicha("Valor").Value, "###,###.00")
                        lcLinha = lcLinha & Space(Abs6(10 - Len6(lcSubDescricao))) & Format6(snpFicha("Valor").Value, "###,###.00") & Space(1)
                        lcLinha = lcLinha & snpFicha("cdSindicato").Value & "-" & ProcuraSindicato(snpFicha("cdSindicato").Value)
                        supImprimeLinha(lcLinha)
                        snpFicha.MoveNext()
                    Loop
                End If
                snpFicha.Close()
                ' Drops the temporary table through direct execution mode, which returns no
                ' recordset.
                strSQL = String.Format("DROP TABLE {0}", glfTabelaWorkHis)

                If Not supCreateRecordset(strSQL, tpExecDireta, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpExecutaDireta, glbPlataforma) Then
                    Exit Sub
                End If

            End If

            '------------------
            'Tempo Anterior
            '------------------
            If chkGuiaTodos.Value Or chkGuiaTempoAnterior.Value Then
                ' Prior service periods recorded for this contract are joined to the person's
                ' history on person and start date, newest first.
                strSQL = String.Format("SELECT HistoricoTempoServico.* FROM HistoricoTempoServico, HistoricoTempoServicoContr
                            WHERE HistoricoTempoServicoContr.cdMatricula = {0}
                              AND HistoricoTempoServicoContr.sqContrato  = {1}
                              AND HistoricoTempoServico.cdPessoa         = HistoricoTempoServicoContr.cdPessoa
                              AND HistoricoTempoServico.dtDe             = HistoricoTempoServicoContr.dtDe
                         ORDER BY HistoricoTempoServico.dtDe DESC", SnpRelatorio("cdMatricula").Value, SnpRelatorio("sqContrato").Value)
                If Not supCreateRecordset(strSQL, tpNenhum, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpSomenteLeitura, glbPlataforma, snpFicha) Then
                    GoTo Imprime_Fim
                End If

                If Not snpFicha.EOF Then
                    supImprimeLinha(lcLinha)
                    lcLinha = "Tempo Anterior"
                    supImprimeLinha(lcLinha)
                    ' Column headers use alignment "D" at columns 1, 12, 23, 34, 44 and 52,
                    ' matching the data rows below.
                    supMontaLinha(lcLinha, "De", 10, "D", 1)
                    supMontaLinha(lcLinha, "Até", 10, "D", 12)
                    supMontaLinha(lcLinha, "Matrícula", 10, "D", 23)
                    supMontaLinha(lcLinha, "Contrato", 9, "D", 34)
                    supMontaLinha(lcLinha, "Vínculo", 7, "D", 44)
                    supMontaLinha(lcLinha, "Descrição", 9, "D", 52)
                    supImprimeLinha(lcLinha)
                    Do While Not snpFicha.EOF
                        supMontaLinha(lcLinha, snpFicha("dtDe").Value, 10, "D", 1)
                        supMontaLinha(lcLinha, snpFicha("dtAte").Value, 10, "D", 12)
                        supMontaLinha(lcLinha, snpFicha("cdMatricula").Value, 10, "D", 23)
                        supMontaLinha(lcLinha, snpFicha("sqContrato").Value, 9, "D", 34)
                        supMontaLinha(lcLinha, snpFicha("cdVinculoEmpregaticio").Value, 7, "D", 44)
                        ' The employment-link description is looked up by code and placed in a
                        ' 30-wide "E" column after the code.
                        supMontaLinha(lcLinha, ProcuraVinculoEmpregaticio(snpFicha("cdVinculoEmpregaticio").Value), 30, "E", 52)
                        supImprimeLinha(lcLinha)
                        snpFicha.MoveNext()
                    Loop
                End If
                snpFicha.Close()
            End If

            '-------------------------
            'Indicador Funcional
            '-------------------------
            If chkGuiaTodos.Value Or chkIndicadorFuncional.Value Then
                ' Each indicator period is joined to its indicator and sequence descriptions,
                ' ordered by indicator and sequence with the latest start first.
                strSQL = String.Format("SELECT IndicadorFuncional.cdIndicador,IndicadorFuncional.dsIndicador,
                                  IndicadorFuncionalSequencia.nrSequencia,IndicadorFuncionalSequencia.dsSequencia,
                                  historicoIndicadorfuncional.dtInicio,historicoIndicadorfuncional.dtFim
                             FROM historicoIndicadorfuncional, IndicadorFuncional, IndicadorFuncionalSequencia
                            WHERE historicoIndicadorfuncional.cdIndicador = IndicadorFuncional.cdIndicador
                              AND historicoIndicadorfuncional.nrSequencia = IndicadorFuncionalSequencia.nrSequencia
                              AND IndicadorFuncional.cdIndicador          = IndicadorFuncionalSequencia.cdIndicador
                              AND historicoIndicadorfuncional.cdMatricula = {0}
                              AND historicoIndicadorfuncional.sqContrato  = {1}
                         ORDER BY historicoIndicadorfuncional.cdIndicador ASC,historicoIndicadorfuncional.nrSequencia ASC,
                                  historicoIndicadorfuncional.dtInicio DESC,historicoIndicadorfuncional.dtFim DESC", SnpRelatorio("cdMatricula").Value, SnpRelatorio("sqContrato").Value)
                If Not supCreateRecordset(strSQL, tpNenhum, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpSomenteLeitura, glbPlataforma, snpFicha) Then
                    GoTo Imprime_Fim
                End If

                If Not snpFicha.EOF Then
                    supImprimeLinha(lcLinha)
                    lcLinha = "Indicador Funcional"
                    supImprimeLinha(lcLinha)
                    supMontaLinha(lcLinha, "Indicador", 50, "E", 1)
                    supMontaLinha(lcLinha, "Sequência", 50, "E", 53)
                    supMontaLinha(lcLinha, "Data Início", 11, "E", 106)
                    supMontaLinha(lcLinha, "Data Fim", 10, "E", 120)
                    supImprimeLinha(lcLinha)
                    Do While Not snpFicha.EOF
                        ' "###0" prints the code with no thousands separator, so indicator 12
                        ' shows as "12-" followed by its description.
                        supMontaLinha(lcLinha, Format6(snpFicha("cdIndicador").Value, "###0") & "-" & snpFicha("dsIndicador").Value, 50, "E", 1)
                        supMontaLinha(lcLinha, Format6(snpFicha("nrSequencia").Value, "###0") & "-" & snpFicha("dsSequencia").Value, 50, "E", 53)
                        supMontaLinha(lcLinha, snpFicha("dtInicio").Value, 11, "E", 106)
                        ' Open-ended periods, whose dtFim is not a date, show an empty end column.
                        supMontaLinha(lcLinha, If(IsDate6(snpFicha("dtFim").Value), snpFicha("dtFim").Value, ""), 10, "E", 120)
                        supImprimeLinha(lcLinha)
                        snpFicha.MoveNext()
                    Loop
                End If
                snpFicha.Close()
            End If
            '-------------------------
            'Tempo de Serviço
            '-------------------------
            If chkGuiaTodos.Value Or chkTempoServico.Value Then

                ' Service-time adjustment rows come in order of movement type, then start date, so
                ' each type forms one contiguous group.
                strSQL = String.Format("SELECT *, VinculoEmpregaticio.dsVinculoEmpregaticio AS DS_VINCULO_EMPREGATICIO 
                             FROM HISTORICO_TEMPO_SERVICO_REVERSAO, VinculoEmpregaticio 
                            WHERE CD_MATRICULA = {0}
                              AND SQ_CONTRATO  = {1}
                              AND VinculoEmpregaticio.cdVinculoEmpregaticio = HISTORICO_TEMPO_SERVICO_REVERSAO.CD_VINCULO_EMPREGATICIO
                         ORDER BY CD_TIPO_MOVIMENTO, DT_DE", SnpRelatorio("cdMatricula").Value, SnpRelatorio("sqContrato").Value)
                If Not supCreateRecordset(strSQL, tpNenhum, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpSomenteLeitura, glbPlataforma, snpFicha) Then
                    GoTo Imprime_Fim
                End If
                If Not snpFicha.EOF Then
                    supImprimeLinha(lcLinha)
                    lcLinha = "Tempo de Serviço"
                    supImprimeLinha(lcLinha)
                    Dim rtjj As Short
                    Dim sajj As Boolean
                    ' rtjj starts at 0, so the first row always opens a group; sajj marks that a
                    ' group heading is still to be printed.
                    rtjj = 0
                    sajj = False
                    Do While Not snpFicha.EOF
                        If snpFicha("CD_TIPO_MOVIMENTO").Value <> rtjj Then
                            rtjj = snpFicha("CD_TIPO_MOVIMENTO").Value
                            sajj = True
                        End If
                        If sajj Then
                            lcLinha = ""
                            supImprimeLinha(lcLinha)
                            ' Type 1 and type 2 have their own headings; any other type gets the
                            ' third heading.
                            If snpFicha("CD_TIPO_MOVIMENTO").Value = 1 Then
                                lcLinha = "   Reversão de Licença Prêmio"
                                supImprimeLinha(lcLinha)
                            ElseIf snpFicha("CD_TIPO_MOVIMENTO").Value = 2 Then
                                lcLinha = "   Redução por transf. para Empresa/Órgão"
                                supImprimeLinha(lcLinha)
                            Else
                                lcLinha = "   Adicional de transf. de Empresa/Órgão"
                                supImprimeLinha(lcLinha)
                            End If
                            lcLinha = "        De          Até          Matrícula Contrato  Vínculo Descrição"
                            supImprimeLinha(lcLinha)
                            sajj = False
                        End If

                        ' Matrícula and contract come from the employee row in SnpRelatorio and
                        ' not from the adjustment row. They are right-aligned by Space(8 -
                        ' length), so a 7-digit matrícula gets 1 space before "123456-7".
                        lcLinha = "        " & Format6(snpFicha("DT_DE").Value, "DD/MM/YYYY") & "  " & Format6(snpFicha("DT_ATE").Value, "DD/MM/YYYY") & _
                                  "   " & Space(8 - Len6(SnpRelatorio("cdMatricula").Value)) & Format6(SnpRelatorio("cdMatricula").Value, "@@@@@@-@") & " " & _
                                  Space(8 - Len6(SnpRelatorio("sqContrato").Value)) & SnpRelatorio("sqContrato").Value & "  " & Space(7 - Len6(snpFicha("CD_VINCULO_EMPREGATICIO").Value)) & _
                                  snpFicha("CD_VINCULO_EMPREGATICIO").Value & " " & snpFicha("DS_VINCULO_EMPREGATICIO").Value
                        supImprimeLinha(lcLinha)
                        snpFicha.MoveNext()
                    Loop
                End If
                snpFicha.Close()
            End If

            ' With all tabs selected, a form-feed character starts each employee on a new page;
            ' otherwise a 132-dash rule separates employees.
            If chkGuiaTodos.Value Then
                lcLinha = VB6VariantMethods.Chr6(12)
                supImprimeLinha(lcLinha)
            Else
                lcLinha = String6(132, "-")
                supImprimeLinha(lcLinha)
            End If

            SnpRelatorio.MoveNext()

        Loop
        ' Prints only after the loop runs to the end; a cancelled or failed run skips the total.
        lcLinha = Space(35) & "Total de Funcionários Listados: " & inTotFuncionarios
        supImprimeLinha(lcLinha)
        supFinalizaRelatorio()

        ' The export panel is hidden only when the report finishes normally.
        panExporta.Visible = False

Imprime_Fim:
        ' Common exit for a finished run, an empty selection, cancellation and the section queries
        ' that jump here.
        SnpRelatorio.Close()

        'Apagar Tabela de Trabalho
        If wf4Tabela <> "Funcionario" Then subTabWorkFuncionarioDelecao(wf4Tabela)

        ' Restores the cursor set to hourglass at the start.
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault


    End Sub

End Class
