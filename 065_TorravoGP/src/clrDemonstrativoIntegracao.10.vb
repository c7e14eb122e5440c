' Runs the pre-integration checks ("críticas") and prints what they find to a report. First it
' deletes rows of the Variavel table for the chosen integration type whose accounting location has
' no Lotacao row. Then, for a termination calculation over all employees, it lists employees
' missing the expected payroll record. If the user does not skip the remaining checks, it deletes
' Lotacao and Variavel rows that point at unregistered accounting locations, and it reports pay
' items of categories P, D or V that no process-type-5 formula references. Control then passes to
' FimCriticas or ProximaCriticaContabil, depending on the user's answers.
Imports SULibrary
Imports SUControls
Imports VBLibrary

Partial Public Class clrDemonstrativoIntegracao
    Inherits SUControlador


#Region "Verificacao de Criticas"
    ''' <summary>
    ''' Each block can jump to FimVerificacao on a failed query, which skips every later check and
    ''' the hand-off at the end.
    ''' </summary>
    Private Sub VerificaCriticas()
        Dim snpWork As DAORecordset
        ' locImpVerifica keeps what InicializaRelatorio returned. While it is zero, no report has
        ' been started, so each block starts the report at most once.
        Dim locImpVerifica As Short, locStatus As Short, LocCdLocalContabil As Short
        Dim snpWorkSelecao As DAORecordset, snpWork1 As DAORecordset
        ' Two-character buffer whose Value goes to InicializaRelatorio. The whole object is also
        ' passed on to ProximaCriticaContabil.
        Dim locRelatorio As New VB6FixedString(2)
        ' locUltLocalContabil, locMsg, locStatus and LocCdLocalContabil are not changed here; they
        ' are only passed through to ProximaCriticaContabil.
        Dim locUltLocalContabil As String = ""
        Dim locMsg As String = ""
        ' Holds the name of the table of selected employees. It stays empty until the user
        ' declines to skip the critiques.
        Dim locTabWork As String = ""
        Dim sqlVar As String = ""

        ' -1 (True) means nothing has been reported yet. Blocks below set it to 0 when they
        ' produce report output.
        LocIntOk = -1

        VB6Methods.DoEvents6()

        lblmsg.Caption = "Aguarde... Verificando Críticas Iniciais"
        If supAmbienteDesktop() Then
            CObj(lblmsg).ForeColor = System.Drawing.Color.Blue
        End If
        ' The second DoEvents lets the blue status text paint before the long-running queries
        ' start.
        VB6Methods.DoEvents6()

        'VALIDAR TODOS OS LOCAIS CONTABEIS 
        If LocCdOrganogramaContabil < 100 Then
            ' Only organogram codes below 100 are pruned. The table name is "Variavel" plus the
            ' numeric value of the integration type code, so code "3" gives Variavel3.
            sqlVar = " DELETE * FROM Variavel" & Val(mskcdtipointegracao.Text) & vbCrLf & _
                     "                         WHERE cdLocalContabil > 0"
            ' BuscaDescricao returns the type's inTotalFilial as text. "-1" is the stored True,
            ' and in that case deletion is limited to rows with cdFilial = 0.
            If BuscaDescricao("TipoIntegracao", mskcdtipointegracao.Text, "cdTipoIntegracao", "inTotalFilial", "") = "-1" Then
                sqlVar = sqlVar & " AND cdFilial = 0"
            End If
            sqlVar = sqlVar & " AND NOT EXISTS " & vbCrLf & _
                              "                                        (" & vbCrLf & _
                              "                                            SELECT * " & vbCrLf & _
                              "                                              FROM Lotacao" & vbCrLf & _
                              "                                             WHERE cdOrganograma           = " & LocCdOrganogramaContabil & vbCrLf & _
                              "                                               AND Lotacao.cdLocalContabil = Variavel" & Val(mskcdtipointegracao.Text) & ".cdLocalContabil" & vbCrLf & _
                              "                                        )"
            ' The delete runs as snpExec and its result is not checked, so a failure here does not
            ' stop the checks.
            supCreateRecordset(sqlVar, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpExec, glbPlataforma)
        End If

        ' Candidate employees are read only when all three hold: filter option "T", calculation
        ' type 9, and the provision box unticked.
        If dadosSelecaoFuncionario.inOpcaoFiltragem.Value = "T" And locTpCalculo = 9 And chkProvisao.Value = False Then 'Se nao for Provisao de Rescisao entrar na Critica Inicial
            sqlVar = "SELECT * FROM InstalacaoRescisao"
            ' A failed read jumps to the end, skipping the confirmation prompt and all later
            ' checks.
            If Not supCreateRecordset(sqlVar, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpRead, glbPlataforma, snpWork1) Then
                GoTo FimVerificacao
            End If
            ' Stays 0 when InstalacaoRescisao has no rows; otherwise only the first row's flag is
            ' used.
            Dim locNaoTransitaRescFolha As Short = 0
            If Not snpWork1.EOF Then
                locNaoTransitaRescFolha = snpWork1("inNaoTransitaRescFolha").Value
            End If
            snpWork1.Close()

            ' Selects employees with no termination record (tpcalculo 9, sqHabilitacao 1, verba
            ' 2100) in the period. The subquery's parenthesis closes only after cdVerba = 2100, so
            ' the date conditions appended next apply inside the NOT EXISTS.
            sqlVar = "SELECT Funcionario.cdMatricula, Funcionario.sqContrato, Funcionario.dtAdmissao, Funcionario.dtRescisao,Funcionario.dtTransfDestino " & vbCrLf & _
                     "                         FROM Funcionario" & vbCrLf & _
                     "                        WHERE NOT EXISTS " & vbCrLf & _
                     "                                         (" & vbCrLf & _
                     "                                            SELECT cdMatricula " & vbCrLf & _
                     "                                              FROM FichaFinanceira" & vbCrLf & _
                     "                                             WHERE (FichaFinanceira.cdMatricula = Funcionario.cdMatricula" & vbCrLf & _
                     "                                               AND FichaFinanceira.sqContrato   = Funcionario.sqContrato" & vbCrLf & _
                     "                                         )"
            If optDtCompetencia.Value = True Then
                ' When From and To fall in the same month, competence must equal that month's
                ' first day. For example, a start month 03/YYYY becomes #03/01/YYYY#.
                If VB6Methods.Format6(mskdtDe.FormattedText, "mm/yyyy", 0, 0) = VB6Methods.Format6(mskdtAte.FormattedText, "mm/yyyy", 0, 0) Then
                    sqlVar = sqlVar & " AND dtCompetencia =#" & VB6Methods.Format6("01/" & VB6Methods.Format6(mskdtDe.FormattedText, "mm/yyyy", 0, 0), "mm/dd/yyyy", 0, 0) & "#"
                Else
                    sqlVar = sqlVar & " AND (dtCompetencia BETWEEN #" & VB6Methods.Format6(mskdtDe.FormattedText, "mm/dd/yyyy", 0, 0) & "#" & vbCrLf & _
                    "                                 AND #" & VB6Methods.Format6(mskdtAte.FormattedText, "mm/dd/yyyy", 0, 0) & "#)"
                End If
            Else
                ' With the payment-date option, both typed dates are used as given, reformatted to
                ' mm/dd/yyyy for the # literals.
                sqlVar = sqlVar & " AND (dtPagamento BETWEEN #" & VB6Methods.Format6(mskdtDe.FormattedText, "mm/dd/yyyy", 0, 0) & "#" & vbCrLf & _
                "                             AND #" & VB6Methods.Format6(mskdtAte.FormattedText, "mm/dd/yyyy", 0, 0) & "#)"
            End If
            ' funSQLSelecao appends the user's employee filter on Funcionario after the subquery
            ' closes.
            sqlVar = sqlVar & " AND tpcalculo     = 9" & vbCrLf & _
                     "                         AND sqHabilitacao = 1" & vbCrLf & _
                     "                         AND cdVerba       = 2100)" & vbCrLf & _
                             "                        " & modSELECAO.funSQLSelecao("Funcionario", dadosSelecaoFuncionario)

            If Not supCreateRecordset(sqlVar, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpRead, glbPlataforma, snpWorkSelecao) Then
                GoTo FimVerificacao
            End If

            ' The report is started only when at least one candidate exists.
            If Not snpWorkSelecao.EOF Then
                If Not locImpVerifica Then
                    locImpVerifica = InicializaRelatorio(locRelatorio.Value)
                End If
            End If
            glbErro = 0
            Do While Not snpWorkSelecao.EOF
                locErro = 0
                ' LocIntOk drops to 0 as soon as any candidate is examined, so the report is
                ' finalized after the loop even if no line was printed.
                LocIntOk = 0
                ' Year-first "yyyy/mm" strings compare correctly as text. An employee admitted
                ' after the start month gets no line.
                If VB6Methods.Format6(snpWorkSelecao("dtAdmissao").Value, "yyyy/mm", 0, 0) <= (VB6Methods.Format6(mskdtDe.FormattedText, "yyyy/mm", 0, 0)) Then
                    If VB6Methods.IsDate6(snpWorkSelecao("dtRescisao").Value) Then
                        ' When a transfer-destination date exists and equals the termination date,
                        ' the employee is skipped without a line.
                        If snpWorkSelecao("dtTransfDestino").Value.ToString.Equals("") = False Then
                            If snpWorkSelecao("dtRescisao").Value = snpWorkSelecao("dtTransfDestino").Value Then
                                GoTo ProximoFuncionarioFolhaMensal
                            End If
                        End If
                        ' A termination in the start month passes only if
                        ' InstalacaoRescisao.inNaoTransitaRescFolha is non-zero and a monthly
                        ' payroll record exists.
                        If VB6Methods.Format6(snpWorkSelecao("dtRescisao").Value, "yyyy/mm", 0, 0) = (VB6Methods.Format6(mskdtDe.FormattedText, "yyyy/mm", 0, 0)) Then
                            If locNaoTransitaRescFolha <> 0 Then
                                ' Rebuilds the same period filter, but for monthly payroll
                                ' (tpcalculo 1) and this one matrícula/contrato.
                                sqlVar = " SELECT cdMatricula FROM FichaFinanceira" & vbCrLf & _
                                     "                                             WHERE (FichaFinanceira.cdMatricula = " & snpWorkSelecao("cdMatricula").Value & vbCrLf & _
                                     "                                               AND FichaFinanceira.sqContrato   = " & snpWorkSelecao("Sqcontrato").Value & ")"
                                If optDtCompetencia.Value = True Then
                                    If VB6Methods.Format6(mskdtDe.FormattedText, "mm/yyyy", 0, 0) = VB6Methods.Format6(mskdtAte.FormattedText, "mm/yyyy", 0, 0) Then
                                        sqlVar = sqlVar & " AND dtCompetencia =#" & VB6Methods.Format6("01/" & VB6Methods.Format6(mskdtDe.FormattedText, "mm/yyyy", 0, 0), "mm/dd/yyyy", 0, 0) & "#"
                                    Else
                                        sqlVar = sqlVar & " AND (dtCompetencia BETWEEN #" & VB6Methods.Format6(mskdtDe.FormattedText, "mm/dd/yyyy", 0, 0) & "#" & vbCrLf & _
                                        "                                                     AND #" & VB6Methods.Format6(mskdtAte.FormattedText, "mm/dd/yyyy", 0, 0) & "#)"
                                    End If
                                Else
                                    sqlVar = sqlVar & " AND (dtPagamento BETWEEN #" & VB6Methods.Format6(mskdtDe.FormattedText, "mm/dd/yyyy", 0, 0) & "#" & vbCrLf & _
                                    "                                                 AND #" & VB6Methods.Format6(mskdtAte.FormattedText, "mm/dd/yyyy", 0, 0) & "#)"
                                End If
                                sqlVar = sqlVar & "  AND tpcalculo     = 1" & vbCrLf & _
                                                  "                                              AND sqHabilitacao = 1" & vbCrLf & _
                                                  "                                              AND cdVerba       = 2100"
                                If Not supCreateRecordset(sqlVar, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpRead, glbPlataforma, snpWork1) Then
                                    ' A failed lookup marks the global error and leaves the loop
                                    ' at once, skipping the confirmation and all later checks.
                                    glbErro = True
                                    GoTo FimVerificacao
                                Else
                                    If snpWork1.EOF Then
                                        ' No monthly record was found for the terminated employee.
                                        locErro = True
                                    End If
                                End If
                            Else
                                ' The setup does not allow a same-month termination to skip
                                ' payroll, so the employee is flagged.
                                locErro = True
                            End If
                        Else
                            ' Termination falls in a month other than the start month.
                            locErro = True
                        End If
                    Else
                        ' No valid termination date, even though no termination record was found.
                        locErro = True
                    End If
                End If
                If locErro Then
                    glbErro = True
                    ' For example, matrícula 123 with contrato 2 prints "123/2 SEM Ficha de Folha
                    ' Mensal".
                    Dim buffer As String = snpWorkSelecao("cdMatricula").Value & "/" & snpWorkSelecao("Sqcontrato").Value & " SEM Ficha de Folha Mensal"
                    supImprimeLinha(buffer, "")
                End If
ProximoFuncionarioFolhaMensal:
                snpWorkSelecao.MoveNext()
            Loop

            ' Not on a Short flag: Not 0 is -1 (finalize), and Not -1 is 0 (skip).
            If Not LocIntOk Then
                supFinalizaRelatorio(Nothing)
            End If

            snpWorkSelecao.Close()
            ' Resets to "nothing reported" so the later verba check decides the flag again.
            LocIntOk = -1

        End If

        ' Answering Yes jumps to FimCriticas with locTabWork still empty. This skips the location
        ' cleanup and the verba check.
        If supFMsgBox("Ignorar as Críticas Iniciais? Este processo pode levar alguns minutos.", vbYesNo Or vbQuestion, 0) = vbYes Then
            FimCriticas(locTabWork, snpWork1)
            Exit Sub
        End If

        'Selecao de Funcionarios
        locTabWork = "Funcionario"
        ' A separate work table is built only when the selection's end month differs from the
        ' reference month, or when the cedência or função filters are on. Otherwise Funcionario is
        ' queried directly.
        If VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0) <> VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0) Or dadosSelecaoFuncionario.inCedencia Or dadosSelecaoFuncionario.inFuncao Then
            ' The name carries the timer value rounded and padded to six digits, so a timer of
            ' 4523.0 gives WorkTabela004523.
            locTabWork = "WorkTabela" & VB6Methods.Format6(VB6Methods.Timer6(), "000000", 0, 0)
            subTabWorkFuncionarioCriacao(locTabWork, dadosSelecaoFuncionario, False, False, False)
        End If

        ' A 132-space line buffer that supMontaLinha fills before each printed line.
        locLinha = VB6Methods.String6(132, " ")

        '' ****** validar se o Local Contábil está na Lotação e se Existe Variável Contábil

        sqlVar = "SELECT * " & vbCrLf & _
                 "                     FROM Lotacao " & vbCrLf & _
                 "                    WHERE cdlocalContabil > 0" & vbCrLf & _
                 "                      AND cdOrganograma   = " & LocCdOrganogramaContabil & vbCrLf & _
                 "                      AND cdLocalContabil NOT IN (SELECT cdlocalContabil FROM localContabil)" & vbCrLf & _
                 "                      AND cdLocalContabil IN     (SELECT cdLocalContabil FROM variavel" & Val(mskcdtipointegracao.Text)
        ' Targets Lotacao rows whose location is absent from localContabil but still appears in
        ' the Variavel table. With LocInTotalFilial set, only Variavel rows with cdFilial = 0
        ' count.
        If LocInTotalFilial Then
            sqlVar = sqlVar & " WHERE cdFilial = 0"
        End If
        sqlVar = sqlVar & ")"

        '' ****** caso estrutura (parâmetro mais do conversor) ou local contábil inválidos, excluí-los da lotação

        If Not supCreateRecordset(sqlVar, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpRead, glbPlataforma, snpWork) Then
            ' A failed read here leaves the method directly, which has the same effect as jumping
            ' to FimVerificacao.
            Exit Sub
        End If

        Do While Not snpWork.EOF
            ' cdLotacao is quoted as text, with embedded single quotes doubled.
            sqlVar = " DELETE * " & vbCrLf & _
                     "                          FROM Lotacao" & vbCrLf & _
                     "                         WHERE cdOrganograma = " & snpWork("cdOrganograma").Value & vbCrLf & _
                     "                           AND cdLotacao     = '" & Convert.ToString(snpWork("cdLotacao").Value).Replace("'", "''") & "'"

            If Not supCreateRecordset(sqlVar, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpExec, glbPlataforma) Then
                GoTo FimVerificacao
            End If

            ' If one location appears in several lotações, the later deletes for it simply find no
            ' rows.
            sqlVar = " DELETE * " & vbCrLf & _
                     "                          FROM Variavel" & Val(mskcdtipointegracao.Text) & vbCrLf & _
                     "                         WHERE cdLocalContabil = " & snpWork("cdLocalContabil").Value

            If Not supCreateRecordset(sqlVar, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpExec, glbPlataforma) Then
                GoTo FimVerificacao
            End If

            snpWork.MoveNext()
        Loop

        snpWork.Close()

        '' ****** valida se existe alguma verba de movimentação mensal associada a alguma(s)
        '' ****** verbas de contabilização. Essa situação não é correto


        sqlVar = "SELECT * " & vbCrLf & _
                 "                     FROM Verba" & vbCrLf & _
                 "                    WHERE (tpCategoria = 'P' OR tpCategoria = 'D' OR tpCategoria = 'V')" & vbCrLf & _
                 "                      AND cdVerba NOT IN" & vbCrLf & _
                 "                          ( " & vbCrLf & _
                 "                            SELECT cdVerba" & vbCrLf & _
                 "                              FROM VerbaTipoProcesso " & vbCrLf & _
                 "                             WHERE cdTipoProcesso = 5" & vbCrLf & _
                 "                          )"

        ' Not True is False, which equals 0, so this branch runs when the verba query succeeds. A
        ' failure falls through to the end without reaching ProximaCriticaContabil.
        If (Not supCreateRecordset(sqlVar, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpRead, glbPlataforma, snpWork)) = 0 Then

            Dim sVerbas As String = ""

            ' Builds sVerbas as a comma-terminated list of unreferenced verba codes, such as
            ' "10,25,".
            Do While Not snpWork.EOF


                glbParametro = False
                ' A verba counts as participating when its code is cdConteudo in BaseFormula for
                ' the formula of any process-type-5 verba.
                sqlVar = "SELECT * FROM Verba, BaseFormula" & vbCrLf & _
                         "                        WHERE cdVerba IN" & vbCrLf & _
                         "                              (" & vbCrLf & _
                         "                                SELECT cdVerba " & vbCrLf & _
                         "                                  FROM VerbaTipoProcesso " & vbCrLf & _
                         "                                 WHERE cdTipoProcesso = 5" & vbCrLf & _
                         "                              )" & vbCrLf & _
                         "                          AND BaseFormula.cdFormula = Verba.cdFormula" & vbCrLf & _
                         "                          AND cdConteudo            = " & snpWork("cdVerba").Value

                ' This lookup uses the recordset in modComum, not the local snpWork1.
                If Not supCreateRecordset(sqlVar, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpRead, glbPlataforma, modComum.snpWork1) Then
                    GoTo FimVerificacao
                End If

                If Not modComum.snpWork1.EOF Then
                    glbParametro = True
                End If

                modComum.snpWork1.Close()

                ' glbParametro was cleared for each verba, so it is True only if this verba's
                ' lookup found a row.
                If Not CBool(glbParametro) Then
                    sVerbas &= snpWork("cdVerba").Value & ","
                End If

                snpWork.MoveNext()
            Loop

            snpWork.Close()

            ' The report block runs only if at least one verba lacked a reference.
            If sVerbas <> "" Then

                If Not locImpVerifica Then
                    locImpVerifica = InicializaRelatorio(locRelatorio.Value)
                End If

                supMontaLinha(locLinha, "Verba(s) não Participa da Integração Contábil ", 80, _
                "E", 1)
                supImprimeLinha(locLinha, "")
                ' Drops the trailing comma ("10,25," becomes "10,25") and prints the list wrapped
                ' at 80 columns. The wrapper's return value is stored in glbParametro.
                glbParametro = CInt(supWordWrapString(Mid(sVerbas, 1, VB6Methods.Len6(sVerbas) - 1), 80, 1, True))

                supImprimeLinha(locLinha, "")
                ' Marks that findings were reported.
                LocIntOk = 0
                If supFMsgBox("Ignorar a leitura da Ficha Financeira" & vbCr & _
                  "(Verbas que não participam da Integração Contábil). Este processo pode levar alguns minutos.", vbYesNo Or vbQuestion, 0) = vbYes Then
                    ' Answering Yes skips the Ficha Financeira lookup and goes straight to the
                    ' next accounting critique.
                    ProximaCriticaContabil(snpWork, locRelatorio, locImpVerifica, locStatus, locUltLocalContabil, LocCdLocalContabil, locMsg, locTabWork, _
                                           sqlVar, snpWork1)
                    Exit Sub
                End If

                ' Joins the selected employees (Funcionario or the work table) to their Ficha
                ' Financeira rows, applying the same selection filter.
                sqlVar = "SELECT cdVerba " & vbCrLf & _
                         "                         FROM " & locTabWork & ",FichaFinanceira" & vbCrLf & _
                         "                        WHERE " & locTabWork & ".cdMatricula > 0" & vbCrLf & _
                         "                        " & _
                         modSELECAO.funSQLSelecao(locTabWork, dadosSelecaoFuncionario) & vbCrLf & _
                         "                          AND (FichaFinanceira.cdMatricula = " & locTabWork & ".cdMatricula" & vbCrLf & _
                         "                          AND FichaFinanceira.sqContrato   = " & locTabWork & ".sqContrato)"

                If optDtCompetencia.Value = True Then
                    If VB6Methods.Format6(mskdtDe.FormattedText, "mm/yyyy", 0, 0) = VB6Methods.Format6(mskdtAte.FormattedText, "mm/yyyy", 0, 0) Then
                        sqlVar = sqlVar & " AND dtCompetencia =#" & VB6Methods.Format6("01/" & VB6Methods.Format6(mskdtDe.FormattedText, "mm/yyyy", 0, 0), "mm/dd/yyyy", 0, 0) & "#"
                    Else
                        sqlVar = sqlVar & " AND (dtCompetencia BETWEEN #" & VB6Methods.Format6(mskdtDe.FormattedText, "mm/dd/yyyy", 0, 0) & "#" & vbCrLf & _
                        "                                 AND #" & VB6Methods.Format6(mskdtAte.FormattedText, "mm/dd/yyyy", 0, 0) & "#)"
                    End If
                Else
                    sqlVar = sqlVar & " AND (dtPagamento BETWEEN #" & VB6Methods.Format6(mskdtDe.FormattedText, "mm/dd/yyyy", 0, 0) & "#" & vbCrLf & _
                    "                             AND #" & VB6Methods.Format6(mskdtAte.FormattedText, "mm/dd/yyyy", 0, 0) & "#)"
                End If

                ' Limits rows to the current calculation type, the sqHabilitacao from the combo,
                ' the listed verbas and inRetificacao 'B'. GROUP BY makes each verba print once.
                sqlVar = sqlVar & " AND tpCalculo                     = " & locTpCalculo & vbCrLf & _
                          "                         AND sqHabilitacao                 = " & Val(cboSqCalculo.Text) & vbCrLf & _
                          "                         AND cdVerba                       IN (" & Mid(sVerbas, 1, VB6Methods.Len6(sVerbas) - 1) & ")" & vbCrLf & _
                          "                         AND FichaFinanceira.inRetificacao = 'B' GROUP BY cdVerba"

                If Not supCreateRecordset(sqlVar, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpRead, glbPlataforma, snpWork1) Then
                    GoTo FimVerificacao
                Else

                    ' An empty result means none of the unreferenced verbas was paid in the
                    ' period.
                    If snpWork1.EOF Then
                        supMontaLinha(locLinha, "**** Nenhuma destas Verbas estão na Ficha Financeira", 80, _
                        "E", 1)
                        supImprimeLinha(locLinha, "")
                    Else
                        supMontaLinha(locLinha, "**** Existem Verbas na Ficha Financeira", 80, _
                        "E", 1)
                        supImprimeLinha(locLinha, "")
                        ' Prints each unreferenced verba that does appear in the payroll records.
                        Do While Not snpWork1.EOF
                            supMontaLinha(locLinha, snpWork1("cdVerba").Value, 80, _
                            "E", 1)
                            supImprimeLinha(locLinha, "")
                            snpWork1.MoveNext()
                        Loop

                        snpWork1.Close()
                    End If
                End If
            End If

            ' Reached whether or not unreferenced verbas were found. It continues with the
            ' remaining accounting critiques.
            ProximaCriticaContabil(snpWork, locRelatorio, locImpVerifica, locStatus, locUltLocalContabil, LocCdLocalContabil, locMsg, locTabWork, _
                                   sqlVar, snpWork1)

            Exit Sub
        End If
' Target for failed queries. Reaching it ends the method without calling FimCriticas or
' ProximaCriticaContabil.
FimVerificacao:

    End Sub

#End Region

End Class
