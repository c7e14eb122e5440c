' Builds and prints the disbursement-schedule report from the button bar's print event. The
' handler first validates the month, funding-source and organ/unit/UG fields, and returns early on
' the first failure. It then loads several lists of accounting accounts and logs the query. It
' assembles one SQL string whose shape depends on the optOpcao report option, the optListar
' grouping option and several check boxes, runs it against the movement database, and hands the
' open snpRelatorio recordset to ImprimeRelatorio. locSelect and locTabela carry state between the
' query-building stages, so the order of those stages matters.
Option Explicit On

Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB
Imports VisualBasic6_Support.Screen6
Imports VBLibrary.VB6Methods
Imports GARMETIX.FINANCEIRA.DOMINIO.VariaveisGlobais
Imports GARMETIX.FINANCEIRA.DOMINIO

Partial Public Class frmCronogramaDesembolsoXLS
    Inherits SUControls.SUForm

#Region "Botoes"

    ''' <summary>
    ''' Handles the print button. It validates the inputs, computes account lists, logs the query,
    ''' builds the SQL in stages and prints the result. Nothing runs unless the final-month field is
    ''' filled. Every failed validation focuses the offending field and exits before any query is
    ''' built.
    ''' </summary>
    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime

        ' Accumulates the whole SQL text. Later stages either append to it or, for some options,
        ' replace it with a fresh SELECT.
        Dim locSelect As String
        ' Holds the leading organ/unit/department column fragment of a SELECT. It is built once
        ' for the Despesa half and can be reused for the view half.
        Dim locTabela As String

        ' Starts empty so that the ElseIf test before the view half can tell whether the Despesa
        ' block ran and left zero-column text behind.
        locTabela = ""

        ' Without a final month the handler does nothing at all, and no message is shown.
        If supCampoPreenchido(mskdtMesFinal) Then

            ' Option 0 forces the final month to 1. The "<= final month" filters, the log text and
            ' the date range all then use month 1.
            If optOpcao(0).Value Then
                mskdtMesFinal.Text = "1"
            End If

            ' A funding source is mandatory. The frame and field are enabled before focus returns,
            ' so the user can type into them.
            If mskcdFonteRecurso.Text = "" Then
                supSMsgBox("Informe o código da fonte de recurso!", vbExclamation + vbOKOnly)
                fraFonte.Enabled = True
                mskcdFonteRecurso.Enabled = True
                supVoltaCampo(mskcdFonteRecurso)
                Exit Sub
            End If

            ' Resets the line counter before a new report is produced.
            locTotalLinhas = 0

            ' Only options 3, 4 and 5 filter by a month range, so only they need the start not to
            ' exceed the end. For example, start 5 and end 3 is rejected, while start 3 and end 5
            ' passes. The check is skipped if either field is blank.
            If optOpcao(3).Value = True Or optOpcao(4).Value = True Or optOpcao(5).Value = True Then
                If Trim(mskdtMesInicial.Text) <> "" And Trim(mskdtMesFinal.Text) <> "" Then
                    ' Val turns the masked text into numbers, so "03" and "3" compare as equal
                    ' months.
                    If Val(mskdtMesFinal.Text) < Val(mskdtMesInicial.Text) Then
                        supSMsgBox("Mês inválido!", vbOKOnly + vbExclamation)
                        supVoltaCampo(mskdtMesFinal)
                        Exit Sub
                    End If
                End If
            End If

            ' Organ/unit/UG validation applies only when glbidUtilizaCronograma is neither
            ' enuNaoUsaCronograma nor enuUsaCronograma, that is, in the organ-based schedule
            ' modes.
            If glbidUtilizaCronograma <> enuidUtilizaCronograma.enuNaoUsaCronograma And glbidUtilizaCronograma <> enuidUtilizaCronograma.enuUsaCronograma Then
                If supCampoPreenchido(mskCdOrgao) = True Then
                    ' In the organ-unit modes a missing unit ends the handler silently, with no
                    ' message.
                    If (glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidade Or glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidadeDepartamento) And supCampoPreenchido(mskCdUnidade) = False Then
                        Exit Sub
                    End If
                    ' A blank UG is filled from glbCdUgCriacao before it is validated and before
                    ' the account lists below read mskcdUG.
                    If mskcdUG.Text = "" Then
                        mskcdUG.Text = glbCdUgCriacao
                    End If
                    ' The UG lookup runs only when the organ is not 99 and the UG is not 9999.
                    ' Either of those values skips the check.
                    If Val(mskCdOrgao.Text) <> 99 And Val(mskcdUG.Text) <> 9999 Then
                        locExisteUG.Value = funVerificaUG(Me.mskCdOrgao.Text, Me.mskCdUnidade.Text, Me.mskcdUG.Text)
                        ' A blank result from funVerificaUG counts as "not found" for the
                        ' organ/unit/UG combination.
                        If Trim(locExisteUG.Value) = "" Then
                            supSMsgBox("Dados incorretos para a unidade gestora informada!", vbExclamation + vbOKOnly)
                            supVoltaCampo(mskcdUG)
                            Exit Sub
                        End If
                    End If
                End If
            End If

            'Disponivel
            locCronogramaDesembolsoDisponivel = fugRetornaContaContabilVariosGrupos(Array6(enuCodigoGruposAssuntoPlano.ValoresDisponiveis), CDate6("31/12/" & CStr(glbExercicio)), CStr(Val(mskcdUG.Text)))
            ' Every account list is fetched as of 31/12 of glbExercicio, and all but the
            ' initial-allocation list are limited to Val(mskcdUG). These lists are later spliced
            ' into IN (...) clauses. The glbUsaAudesp flag picks the group for the unavailable
            ' list. When it is off, that list uses the same SaldoReserva group as the reserved
            ' list.
            If Not glbUsaAudesp Then
                'Indisponivel
                locCronogramaDesembolsoIndisponivel = fugRetornaContaContabilVariosGrupos(Array6(enuCodigoGruposAssuntoPlano.SaldoReserva), CDate6("31/12/" & CStr(glbExercicio)), CStr(Val(mskcdUG.Text)))
            Else
                'Indisponivel
                locCronogramaDesembolsoIndisponivel = fugRetornaContaContabilVariosGrupos(Array6(enuCodigoGruposAssuntoPlano.ValoresIndisponiveis), CDate6("31/12/" & CStr(glbExercicio)), CStr(Val(mskcdUG.Text)))
            End If
            'Inicial
            locCronogramaDesembolsoFixacaoInicial = fugRetornaContaContabilGrupo(enuCodigoGruposAssuntoPlano.DotacaoInicial, CDate6("31/12/" & CStr(glbExercicio)))
            'Adicional
            locCronogramaDesembolsoAlteracaoAdicional = fugRetornaContaContabilVariosGrupos(Array6(enuCodigoGruposAssuntoPlano.CreditoSuplementar), CDate6("31/12/" & CStr(glbExercicio)), CStr(Val(mskcdUG.Text)))
            'Suplementacao
            locCronogramaDesembolsoReducaoOrcamentaria = fugRetornaContaContabilVariosGrupos(Array6(enuCodigoGruposAssuntoPlano.ReducaoOrcamentaria), CDate6("31/12/" & CStr(glbExercicio)), CStr(Val(mskcdUG.Text)))
            'Empenhado
            locCronogramaDesembolsoEmpenhado = fugRetornaContaContabilVariosGrupos(Array6(enuCodigoGruposAssuntoPlano.SaldoEmpenho), CDate6("31/12/" & CStr(glbExercicio)), CStr(Val(mskcdUG.Text)))
            'Reservado
            locCronogramaDesembolsoReservado = fugRetornaContaContabilVariosGrupos(Array6(enuCodigoGruposAssuntoPlano.SaldoReserva), CDate6("31/12/" & CStr(glbExercicio)), CStr(Val(mskcdUG.Text)))

            ' glbFuncao and glbServico feed the query log. For a final month of "03", glbServico
            ' becomes "Relatório: mês 3".
            glbFuncao = Me.Caption
            glbServico = "Relatório: mês " & CStr(Val(mskdtMesFinal.Text))

            ' The report is built and run only when funIncluiLogConsulta returns True. If logging
            ' fails, nothing else happens.
            If funIncluiLogConsulta(glbDtMovimento, glbFuncao, glbServico, "G") = True Then
                VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
                ' Report configuration is loaded for loccdRelatorio. The OR ODBC database is used
                ' when SISTEMA_ENTRADA is "ORcetil", and the CP database otherwise.
                ConfiguracaoRelatorio.PreecheConfiguracaoRelatorio(CStr(loccdRelatorio), IIf(SISTEMA_ENTRADA = "ORcetil", glbDataBaseORODBC, glbDataBaseCPODBC))

                ' The mask is removed from the application code here, before any
                ' Val(mskcdAplicacao.Text) comparison below. Those tests therefore read the bare
                ' code. Blank or zero values are left untouched.
                If Not String.IsNullOrWhiteSpace(mskcdAplicacao.Text) Then
                    If Not Val(mskcdAplicacao.Text) = 0 Then
                        mskcdAplicacao.Text = supTiraMascara(mskcdAplicacao.Text, locContador)
                    End If
                End If


                ' This Despesa/SaldoDespesa block runs only when none of optOpcao(2) to
                ' optOpcao(6) is set. For options 0 and 1 its text later becomes the first half of
                ' a UNION with the schedule view.
                If optOpcao(2).Value = False Then
                    If optOpcao(3).Value = False Then
                        If optOpcao(4).Value = False Then
                            If Not optOpcao(5).Value = True Then
                                If Not optOpcao(6).Value = True Then
                                    locTabela = " "

                                    ' With institutional classification on, the organ column is
                                    ' real. The unit and department columns follow the schedule
                                    ' mode, so that both UNION halves produce the same column
                                    ' list.
                                    If chkClassifInstitucional.Value = 1 Then
                                        locTabela = " Despesa.cdOrgao, "
                                        If glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidade Or glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidadeDepartamento Then
                                            locTabela = locTabela & " Despesa.cdUnidade, "
                                        Else
                                            ' A literal 0 keeps the cdUnidade position and name
                                            ' present when the schedule mode has no units.
                                            locTabela = locTabela & " 0 As cdUnidade, "
                                        End If
                                        If glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidadeDepartamento Then
                                            ' A department code of 0 yields a constant 0 column
                                            ' instead of the real department.
                                            If Not Val(mskcdDepartamento.Text) = 0 Then
                                                locTabela = locTabela & " Despesa.cdDepartamento, "
                                            Else
                                                locTabela = locTabela & " 0 As cdDepartamento, "
                                            End If
                                        End If
                                    Else
                                        ' With classification off, all three institutional columns
                                        ' are constant zeros. locTabela keeps this text, and the
                                        ' view half reuses it.
                                        locTabela = " 0 AS cdOrgao, "
                                        locTabela = locTabela & " 0 As cdUnidade, "
                                        locTabela = locTabela & " 0 As cdDepartamento, "
                                    End If

                                    ' Starts a fresh SELECT, which discards anything held in
                                    ' locSelect.
                                    locSelect = "SELECT " & locTabela
                                    If optListar(0).Value Then
                                        ' Each optListar choice selects a different set of key
                                        ' columns. The same choice must be mirrored in the GROUP
                                        ' BY and ORDER BY built further down.
                                        locSelect = locSelect & " Despesa.cdCategoriaNivel1 AS cdNivel1, Despesa.cdCategoriaNivel2 AS cdGrupo,"
                                    ElseIf optListar(1).Value Then
                                        locSelect = locSelect & " Despesa.cdFonteRecurso, Despesa.cdAplicacao, Despesa.cdCategoriaNivel2 AS cdGrupo,"
                                    ElseIf optListar(2).Value Then
                                        locSelect = locSelect & " Despesa.cdFonteRecurso, Despesa.cdAplicacao,"
                                    ElseIf optListar(3).Value Then
                                        locSelect = locSelect & " Despesa.cdFonteRecurso, "
                                    End If

                                    ' Every row from this half carries the constant 14 in
                                    ' dtMesCronograma, instead of a month taken from the data.
                                    locSelect = locSelect & " 14 AS dtMesCronograma, "

                                    ' The cdUG column appears when grouping by UG is checked or
                                    ' when listing option 4 is chosen. The GROUP BY below uses the
                                    ' same condition.
                                    If chkPorUG.Value = 1 Or optListar(4).Value Then
                                        locSelect = locSelect & " Despesa.cdUnidadeGestora AS cdUG, "
                                    End If

                                    ' Option 0 sums only the originally budgeted value. Otherwise
                                    ' the sum is the budget plus supplements, special and
                                    ' extraordinary credits, minus reductions. For example, 1000 +
                                    ' 200 + 0 + 0 − 50 gives 1150.
                                    If optOpcao(0).Value Then
                                        locSelect = locSelect & " SUM(vlOrcado) AS vlFixado "
                                    Else
                                        locSelect = locSelect & " Sum(vlOrcado + VlSuplementado + VlCreditoEspecial + VlCreditoExtraord - vlReducao) as vlFixado"
                                    End If

                                    ' Despesa and SaldoDespesa are joined through the WHERE
                                    ' conditions below, not through a JOIN clause.
                                    locSelect = locSelect & " FROM Despesa, SaldoDespesa"
                                    ' The PPA application table is added to FROM only when a
                                    ' specific application code is requested. Its database name is
                                    ' glbPrefixoPPA followed by "ppa.dbo".
                                    If Not Val(mskcdAplicacao.Text) = locTodosCodigosAplicacao Then
                                        locSelect = locSelect & ", " & glbPrefixoPPA & "ppa.dbo.ppacodigoaplicacao PPACdAplicacacao"
                                    End If

                                    ' Both the expense id and the UG must match, so balances are
                                    ' tied to the expense of the same unit.
                                    locSelect = locSelect & " WHERE Despesa.cdDespesa = SaldoDespesa.cdDespesa "
                                    locSelect = locSelect & " AND Despesa.cdUnidadeGestora = SaldoDespesa.cdUnidadeGestora"
                                    ' The filter is cumulative from the start of the year up to
                                    ' and including the final month.
                                    locSelect = locSelect & " AND dtMesMovimento <= " & Val(mskdtMesFinal.Text)

                                    ' A consolidated UG group adds no UG filter, so every unit is
                                    ' included.
                                    If Not (clsGrupoUnidadeGestora.Consolidado) Then
                                        locSelect = locSelect & " AND Despesa.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
                                    End If

                                    ' Entering the value held in locTodasFonteRecurso means "all
                                    ' sources" and adds no filter.
                                    If Not Val(mskcdFonteRecurso.Text) = locTodasFonteRecurso Then
                                        locSelect = locSelect & " AND Despesa.cdFonteRecurso = " & Val(mskcdFonteRecurso.Text)
                                    End If

                                    ' The user's application code is matched against the PPA
                                    ' table's cdAplicacao. Despesa is then linked to that row
                                    ' through idcodigoaplicacao.
                                    If Not (Val(mskcdAplicacao.Text) = locTodosCodigosAplicacao) Then
                                        locSelect = locSelect & " AND Despesa.cdAplicacao = PPACdAplicacacao.idcodigoaplicacao"
                                        locSelect = locSelect & " AND PPACdAplicacacao.cdAplicacao = " & Val(mskcdAplicacao.Text)
                                    End If

                                    ' List index 0 means no filter. Index 8 maps to group 9, and
                                    ' every other index is used as the group code itself: index 3
                                    ' filters group 3, and index 8 filters group 9.
                                    If Not cboGrupoDespesa.ListIndex = 0 Then
                                        locSelect = locSelect & " AND Despesa.cdCategoriaNivel2 = " & IIf(cboGrupoDespesa.ListIndex <> 8, cboGrupoDespesa.ListIndex, 9)
                                    End If

                                    ' Organ, unit and department filters are applied only with
                                    ' classification on. A code of 99 or 0 in a field adds no
                                    ' filter for that level.
                                    If chkClassifInstitucional.Value = 1 Then
                                        If Not (Val(mskCdOrgao.Text) = 99) And Not (Val(mskCdOrgao.Text) = 0) Then
                                            locSelect = locSelect & " AND Despesa.cdOrgao = " & Val(mskCdOrgao.Text)
                                        End If

                                        If Not (Val(mskCdUnidade.Text) = 99) And Not (Val(mskCdUnidade.Text) = 0) Then
                                            locSelect = locSelect & " AND Despesa.cdUnidade = " & Val(mskCdUnidade.Text)
                                        End If

                                        If glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidadeDepartamento Then
                                            If Not (Val(mskcdDepartamento.Text) = 99) And Not (Val(mskcdDepartamento.Text) = 0) Then
                                                locSelect = locSelect & " AND Despesa.cdDepartamento = " & Val(mskcdDepartamento.Text)
                                            End If
                                        End If

                                    End If

                                    ' The GROUP BY columns follow the same optListar branch chosen
                                    ' in the SELECT list, so every non-aggregated key is grouped.
                                    ' Option 4 groups by UG.
                                    locSelect = locSelect & " GROUP BY "
                                    If optListar(0).Value Then
                                        locSelect = locSelect & " Despesa.cdCategoriaNivel1, Despesa.cdCategoriaNivel2"
                                    ElseIf optListar(1).Value Then
                                        locSelect = locSelect & " Despesa.cdFonteRecurso, Despesa.cdAplicacao, Despesa.cdCategoriaNivel2"
                                    ElseIf optListar(2).Value Then
                                        locSelect = locSelect & " Despesa.cdFonteRecurso, Despesa.cdAplicacao"
                                    ElseIf optListar(3).Value Then
                                        locSelect = locSelect & " Despesa.cdFonteRecurso"
                                    ElseIf optListar(4).Value Then
                                        locSelect = locSelect & " Despesa.cdUnidadeGestora"
                                    End If

                                    ' Unit and department are added to the grouping only when
                                    ' their field is nonzero.
                                    If chkClassifInstitucional.Value = 1 Then
                                        locSelect = locSelect & ", Despesa.cdOrgao "
                                        If glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidade Or glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidadeDepartamento Then
                                            If Not Val(mskCdUnidade.Text) = 0 Then
                                                locSelect = locSelect & ", Despesa.cdUnidade "
                                            End If
                                        End If

                                        If glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidadeDepartamento Then
                                            If Not Val(mskcdDepartamento.Text) = 0 Then
                                                locSelect = locSelect & ", cdDepartamento "
                                            End If
                                        End If

                                    End If

                                    ' The UG grouping matches the cdUG column added under the same
                                    ' condition.
                                    If chkPorUG.Value = 1 Or optListar(4).Value Then
                                        locSelect = locSelect & ", Despesa.cdUnidadeGestora"
                                    End If

                                    ' The HAVING expression repeats the SUM chosen for vlFixado,
                                    ' which drops groups whose total is exactly zero.
                                    If optOpcao(0).Value Then
                                        locSelect = locSelect & " HAVING SUM(vlOrcado) <> 0"
                                    Else
                                        locSelect = locSelect & " HAVING Sum(vlOrcado + VlSuplementado + VlCreditoEspecial + VlCreditoExtraord - vlReducao) <> 0"
                                    End If

                                End If
                            End If
                        End If
                    End If
                End If

                ' This rebuilds the institutional columns with the schedule view's names when
                ' classification is on. The rule matches the Despesa half, so a UNION lines up
                ' column for column.
                If chkClassifInstitucional.Value = 1 Then
                    locTabela = " DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdOrgao, "
                    If glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidade Or glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidadeDepartamento Then
                        locTabela = locTabela & " DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdUnidade, "
                    Else
                        locTabela = locTabela & " 0 As cdUnidade, "
                    End If
                    If glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidadeDepartamento Then
                        If Not Val(mskcdDepartamento.Text) = 0 Then
                            locTabela = locTabela & " DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdDepartamento, "
                        Else
                            locTabela = locTabela & " 0 As cdDepartamento, "
                        End If
                    End If
                ElseIf locTabela = "" Then
                    ' This branch is reached only when the Despesa block did not run (options 2 to
                    ' 6) and classification is off. Otherwise locTabela already holds the zero
                    ' columns.
                    locTabela = " 0 AS cdOrgao, "
                    locTabela = locTabela & " 0 As cdUnidade, "
                    locTabela = locTabela & " 0 As cdDepartamento, "
                End If

                ' Options 2 to 6 query the view alone. Any other option appends the view query to
                ' the Despesa text with UNION, which also collapses identical rows from the two
                ' halves.
                If optOpcao(2).Value Or optOpcao(3).Value Or optOpcao(4).Value Or optOpcao(5).Value Or optOpcao(6).Value Then
                    locSelect = "SELECT " & locTabela
                Else
                    locSelect = locSelect & " UNION SELECT " & locTabela
                End If

                If optListar(0).Value Then
                    ' Expense groups 1, 2 and 3 roll up to level 3, and groups 4, 5 and 6 roll up
                    ' to level 4. Any other group is its own level, so group 9 yields level 9.
                    locSelect = locSelect & " IIF(DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdGrupoDespesa IN(1,2,3),3, IIF(DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdGrupoDespesa IN(4,5,6),4,DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdGrupoDespesa)) AS cdNivel1, "
                    locSelect = locSelect & " DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdGrupoDespesa AS cdGrupo,"
                ElseIf optListar(1).Value Then
                    locSelect = locSelect & " DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdFonteRecurso, DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdAplicacao, DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdGrupoDespesa AS cdGrupo,"
                ElseIf optListar(2).Value Then
                    locSelect = locSelect & " DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdFonteRecurso, DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdAplicacao,"
                ElseIf optListar(3).Value Then
                    locSelect = locSelect & " DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdFonteRecurso, "
                End If

                ' Here dtMesCronograma comes from the view. The Despesa half supplies the constant
                ' 14 in the same position.
                locSelect = locSelect & " DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.dtMesCronograma, "

                If chkPorUG.Value = 1 Or optListar(4).Value Then
                    locSelect = locSelect & " DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdUnidadeGestora AS cdUG, "
                End If

                ' Option 1 totals debits minus credits. For example, debit 500 and credit 120 give
                ' 380. Every other option sums the stored balance.
                If optOpcao(1).Value Then
                    locSelect = locSelect & " SUM(vlDebito - vlCredito) AS vlFixado "
                Else
                    locSelect = locSelect & " SUM(vlSaldo) AS vlFixado "
                End If
                ' Deb and Cred are added only for options 2 and 3. Those options never use the
                ' UNION, so the halves never differ in column count.
                If optOpcao(2).Value Or optOpcao(3).Value Then
                    locSelect = locSelect & ", SUM(vlDebito) AS Deb, SUM(vlCredito) AS Cred"
                End If

                ' All columns and filters in this half refer to
                ' DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.
                locSelect = locSelect & " FROM DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO "

                If Not Val(mskcdAplicacao.Text) = locTodosCodigosAplicacao Then
                    locSelect = locSelect & ", " & glbPrefixoPPA & "ppa.dbo.ppacodigoaplicacao PPACdAplicacacao"
                End If

                ' The always-true condition lets every later filter begin with AND, whichever
                ' filters end up present.
                locSelect = locSelect & " WHERE  1 = 1"

                ' Each option restricts the view to one of the account lists computed earlier.
                ' Option 1 accepts an account found in any of the initial, additional or reduction
                ' lists.
                If optOpcao(0).Value Then
                    locSelect = locSelect & " AND DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdContaContabil IN (" & locCronogramaDesembolsoFixacaoInicial & ")"
                ElseIf optOpcao(1).Value Then
                    ' The three IN tests are wrapped in one pair of parentheses, so the OR does
                    ' not escape the surrounding AND chain.
                    locSelect = locSelect & " AND (DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdContaContabil IN (" & locCronogramaDesembolsoFixacaoInicial & ")"
                    locSelect = locSelect & " OR DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdContaContabil IN (" & locCronogramaDesembolsoAlteracaoAdicional & ")"
                    locSelect = locSelect & " OR DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdContaContabil IN (" & locCronogramaDesembolsoReducaoOrcamentaria & "))"
                ElseIf optOpcao(2).Value Then
                    locSelect = locSelect & " AND DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdContaContabil IN (" & locCronogramaDesembolsoDisponivel & ")"
                ElseIf optOpcao(3).Value Then
                    locSelect = locSelect & " AND DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdContaContabil IN (" & locCronogramaDesembolsoIndisponivel & ")"
                    ' Option 3 keeps only the unavailable-list accounts that have movement types
                    ' 413 or 414.
                    locSelect = locSelect & " AND DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdTipoMovimentoCronograma IN (413,414)"
                ElseIf optOpcao(4).Value Then
                    locSelect = locSelect & " AND DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdContaContabil IN (" & locCronogramaDesembolsoReservado & ")"
                    ' Option 4 uses the reserved list and excludes exactly the movement types that
                    ' option 3 includes.
                    locSelect = locSelect & " AND DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdTipoMovimentoCronograma NOT IN (413,414)"
                ElseIf optOpcao(5).Value Then
                    locSelect = locSelect & " AND DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdContaContabil IN (" & locCronogramaDesembolsoEmpenhado & ")"
                ElseIf optOpcao(6).Value Then
                    locSelect = locSelect & " AND DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdContaContabil IN (" & locCronogramaDesembolsoReservado & ")"
                    ' Option 6 also uses the reserved list, but only for movement types 740 and
                    ' 741.
                    locSelect = locSelect & " AND DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdTipoMovimentoCronograma IN (740,741)"
                End If

                ' Options 3 to 5 cover the inclusive month range checked at the start: months 2 to
                ' 4 include 2, 3 and 4. All other options accumulate up to the final month.
                If optOpcao(3).Value Or optOpcao(4).Value Or optOpcao(5).Value Then
                    locSelect = locSelect & " AND dtMesMovimento BETWEEN " & Val(mskdtMesInicial.Text) & " AND " & Val(mskdtMesFinal.Text)
                Else
                    locSelect = locSelect & " AND dtMesMovimento <= " & Val(mskdtMesFinal.Text)
                End If

                ' These filters repeat the Despesa half's rules on view columns, so both halves of
                ' a UNION select the same scope.
                If Not (clsGrupoUnidadeGestora.Consolidado) Then
                    locSelect = locSelect & " AND DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
                End If

                If Not (Val(mskcdFonteRecurso.Text) = locTodasFonteRecurso) Then
                    locSelect = locSelect & " AND DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdFonteRecurso = " & Val(mskcdFonteRecurso.Text)
                End If

                If Not (Val(mskcdAplicacao.Text) = locTodosCodigosAplicacao) Then
                    locSelect = locSelect & " AND DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdAplicacao = PPACdAplicacacao.idcodigoaplicacao"
                    locSelect = locSelect & " AND PPACdAplicacacao.cdAplicacao = " & Val(mskcdAplicacao.Text)
                End If

                ' The expense-group mapping is the same as above: index 8 becomes group 9.
                If Not (cboGrupoDespesa.ListIndex = 0) Then
                    locSelect = locSelect & " AND DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdGrupoDespesa = " & IIf(cboGrupoDespesa.ListIndex <> 8, cboGrupoDespesa.ListIndex, 9)
                End If

                If chkClassifInstitucional.Value = 1 Then
                    If Not (Val(mskCdOrgao.Text) = 99) And Not (Val(mskCdOrgao.Text) = 0) Then
                        locSelect = locSelect & " AND DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdOrgao = " & Val(mskCdOrgao.Text)
                    End If

                    If Not (Val(mskCdUnidade.Text) = 99) And Not (Val(mskCdUnidade.Text) = 0) Then
                        locSelect = locSelect & " AND DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdUnidade = " & Val(mskCdUnidade.Text)
                    End If

                    If glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidadeDepartamento Then
                        If Not (Val(mskcdDepartamento.Text) = 99) And Not (Val(mskcdDepartamento.Text) = 0) Then
                            locSelect = locSelect & " AND DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdDepartamento = " & Val(mskcdDepartamento.Text)
                        End If
                    End If

                End If

                ' Grouping starts with the schedule month, so each key combination yields one row
                ' per month.
                locSelect = locSelect & " GROUP BY DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.dtMesCronograma, "
                If optListar(0).Value Then
                    locSelect = locSelect & " IIF(DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdGrupoDespesa IN(1,2,3),3, IIF(DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdGrupoDespesa IN(4,5,6),4,DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdGrupoDespesa)), "
                    locSelect = locSelect & " DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdGrupoDespesa"
                ElseIf optListar(1).Value Then
                    locSelect = locSelect & " DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdFonteRecurso, DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdAplicacao, DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdGrupoDespesa"
                ElseIf optListar(2).Value Then
                    locSelect = locSelect & " DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdFonteRecurso, DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdAplicacao"
                ElseIf optListar(3).Value Then
                    locSelect = locSelect & " DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdFonteRecurso "
                ElseIf optListar(4).Value Then
                    locSelect = locSelect & " DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdUnidadeGestora "
                End If

                If chkClassifInstitucional.Value = 1 Then
                    locSelect = locSelect & ", DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdOrgao "
                    If glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidade Or glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidadeDepartamento Then
                        If Not Val(mskCdUnidade.Text) = 0 Then
                            ' The unit and department columns are unqualified here, unlike the
                            ' organ column.
                            locSelect = locSelect & ", cdUnidade "
                        End If
                    End If

                    If glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidadeDepartamento Then
                        If Not Val(mskcdDepartamento.Text) = 0 Then
                            locSelect = locSelect & ", cdDepartamento "
                        End If
                    End If
                End If

                If chkPorUG.Value = 1 Or optListar(4).Value Then
                    locSelect = locSelect & ", DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdUnidadeGestora"
                End If

                ' The HAVING mirrors the vlFixado expression chosen for option 1 or for the
                ' others, and drops zero totals.
                If optOpcao(1).Value Then
                    locSelect = locSelect & " HAVING SUM(vlDebito - vlCredito) <> 0 "
                Else
                    locSelect = locSelect & " HAVING SUM(vlSaldo) <> 0 "
                End If

                ' For a UNION, the ORDER BY applies to the combined result. The sort keys are
                ' therefore the output aliases, or the view's columns when the view stands alone.
                locSelect = locSelect & " ORDER BY "
                ' Only the check box adds cdUG to the ordering. Listing option 4 alone selects and
                ' groups by UG but does not sort by it.
                If chkPorUG.Value = 1 Then
                    locSelect = locSelect & " cdUG, "
                End If

                If chkClassifInstitucional.Value = 1 Then
                    locSelect = locSelect & " cdOrgao, "
                    If glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidade Or glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidadeDepartamento Then
                        If Not Val(mskCdUnidade.Text) = 0 Then
                            locSelect = locSelect & " cdUnidade, "
                        End If
                    End If

                    If glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidadeDepartamento Then
                        If Not Val(mskcdDepartamento.Text) = 0 Then
                            locSelect = locSelect & " cdDepartamento, "
                        End If
                    End If
                End If
                If optListar(0).Value Then
                    locSelect = locSelect & " cdNivel1, cdGrupo,"
                ElseIf optListar(1).Value Then
                    ' Options 0 and 1 form a UNION and sort by bare aliases. The standalone view
                    ' options qualify the columns with the view name.
                    If optOpcao(0).Value Or optOpcao(1).Value Then
                        locSelect = locSelect & " cdFonteRecurso, cdAplicacao, cdGrupo,"
                    Else
                        locSelect = locSelect & " DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdFonteRecurso, DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdAplicacao, cdGrupo,"
                    End If
                ElseIf optListar(2).Value Then
                    If optOpcao(0).Value Or optOpcao(1).Value Then
                        locSelect = locSelect & " cdFonteRecurso, cdAplicacao,"
                    Else
                        locSelect = locSelect & " DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdFonteRecurso, DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdAplicacao,"
                    End If
                ElseIf optListar(3).Value Then
                    If optOpcao(0).Value Or optOpcao(1).Value Then
                        locSelect = locSelect & " cdFonteRecurso, "
                    Else
                        locSelect = locSelect & " DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdFonteRecurso, "
                    End If
                End If

                ' Each earlier sort fragment ends with a comma, and the schedule month closes the
                ' list as the last key.
                locSelect = locSelect & " dtMesCronograma"


                'Linha abaixo, considera as informações abaixo do 13º mês.
                If optOpcao(7).Value Then

                    ' Option 7 builds an entirely new query over QuerySaldoDespesa with
                    ' unqualified columns. It replaces everything assembled above.
                    locTabela = " "

                    If chkClassifInstitucional.Value = 1 Then
                        locTabela = " cdOrgao, "
                        If glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidade Or glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidadeDepartamento Then
                            locTabela = locTabela & " cdUnidade, "
                        Else
                            locTabela = locTabela & " 0 As cdUnidade, "
                        End If
                        If glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidadeDepartamento Then
                            If Not Val(mskcdDepartamento.Text) = 0 Then
                                locTabela = locTabela & " cdDepartamento, "
                            Else
                                locTabela = locTabela & " 0 As cdDepartamento, "
                            End If
                        End If
                    Else
                        locTabela = " 0 AS cdOrgao, "
                        locTabela = locTabela & " 0 As cdUnidade, "
                        locTabela = locTabela & " 0 As cdDepartamento, "
                    End If

                    ' The first part of option 7 yields one total row per key, with the constant
                    ' 14 as its month.
                    locSelect = "SELECT " & locTabela
                    If optListar(0).Value Then
                        locSelect = locSelect & " cdCategoriaNivel1 AS cdNivel1, cdCategoriaNivel2 AS cdGrupo,"
                    ElseIf optListar(1).Value Then
                        locSelect = locSelect & " cdFonteRecurso, cdAplicacao, cdCategoriaNivel2 AS cdGrupo,"
                    ElseIf optListar(2).Value Then
                        locSelect = locSelect & " cdFonteRecurso, cdAplicacao,"
                    ElseIf optListar(3).Value Then
                        locSelect = locSelect & " cdFonteRecurso, "
                    End If

                    locSelect = locSelect & " 14 AS dtMesCronograma, "

                    If chkPorUG.Value = 1 Or optListar(4).Value Then
                        locSelect = locSelect & " cdUnidadeGestora AS cdUG, "
                    End If
                    ' The value is the budgeted amount net of budget reversals, both here and in
                    ' the per-month part below.
                    locSelect = locSelect & " SUM(vlOrcado - vlEstornoOrcado) AS vlFixado "

                    locSelect = locSelect & " FROM QuerySaldoDespesa"

                    ' Finds the last valid day of the final month in the year of glbDtMovimento.
                    ' The count starts at 31 and steps down until IsDate6 accepts the
                    ' day/month/year text.
                    locUltimoDia = 31
                    ' For month 4, day 31 fails and 30 is accepted. For month 2 in a non-leap
                    ' year, 31, 30 and 29 fail and 28 is accepted. If even 28 fails, as with month
                    ' 13, the loop exits at 27.
                    Do While Not IsDate6(Format6(locUltimoDia, "00") & "/" & Format6(Val(mskdtMesFinal.Text), "00") & "/" & CStr(Year(glbDtMovimento)))
                        locUltimoDia = locUltimoDia - 1
                        If locUltimoDia < 28 Then Exit Do
                    Loop

                    ' The range runs from the first day of the initial month to the computed last
                    ' day of the final month. Both ends are written as MM/DD/YYYY inside #
                    ' delimiters. Initial 3 and final 4 give 03/01 to 04/30 of that year.
                    locSelect = locSelect & " WHERE dtMovimento BETWEEN #" & Format6(mskdtMesInicial.Text & "/01/" & CStr(Year(glbDtMovimento)), "MM/DD/YYYY") & "# AND #" & Format6((mskdtMesFinal.Text & "/" & CStr(locUltimoDia) & "/" & CStr(Year(glbDtMovimento))), "MM/DD/YYYY") & "#"

                    ' In this part the UG restriction follows the consolidated flag, as in the
                    ' other queries.
                    If Not clsGrupoUnidadeGestora.Consolidado Then
                        locSelect = locSelect & " AND cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
                    End If
                    If Not (Val(mskcdFonteRecurso.Text) = locTodasFonteRecurso) Then
                        locSelect = locSelect & " AND cdFonteRecurso = " & Val(mskcdFonteRecurso.Text)
                    End If

                    ' Option 7 compares cdAplicacao directly with the entered code, without the
                    ' PPA translation table used in the other queries.
                    If Not (Val(mskcdAplicacao.Text) = locTodosCodigosAplicacao) Then
                        locSelect = locSelect & " AND cdAplicacao = " & Val(mskcdAplicacao.Text)
                    End If

                    If Not (cboGrupoDespesa.ListIndex = 0) Then
                        locSelect = locSelect & " AND cdCategoriaNivel2 = " & IIf(cboGrupoDespesa.ListIndex <> 8, cboGrupoDespesa.ListIndex, 9)
                    End If

                    If chkClassifInstitucional.Value = 1 Then
                        If Not (Val(mskCdOrgao.Text) = 99) And Not (Val(mskCdOrgao.Text) = 0) Then
                            locSelect = locSelect & " AND cdOrgao = " & Val(mskCdOrgao.Text)
                        End If

                        If Not (Val(mskCdUnidade.Text) = 99) And Not (Val(mskCdUnidade.Text) = 0) Then
                            locSelect = locSelect & " AND cdUnidade = " & Val(mskCdUnidade.Text)
                        End If

                        If glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidadeDepartamento Then
                            If Not (Val(mskcdDepartamento.Text) = 99) And Not (Val(mskcdDepartamento.Text) = 0) Then
                                locSelect = locSelect & " AND cdDepartamento = " & Val(mskcdDepartamento.Text)
                            End If
                        End If

                    End If

                    locSelect = locSelect & " GROUP BY "
                    If optListar(0).Value Then
                        locSelect = locSelect & " cdCategoriaNivel1, cdCategoriaNivel2"
                    ElseIf optListar(1).Value Then
                        locSelect = locSelect & " cdFonteRecurso, cdAplicacao, cdCategoriaNivel2"
                    ElseIf optListar(2).Value Then
                        locSelect = locSelect & " cdFonteRecurso, cdAplicacao"
                    ElseIf optListar(3).Value Then
                        locSelect = locSelect & " cdFonteRecurso"
                    ElseIf optListar(4).Value Then
                        locSelect = locSelect & " cdUnidadeGestora"
                    End If

                    If chkClassifInstitucional.Value = 1 Then
                        locSelect = locSelect & ", cdOrgao "
                        If glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidade Or glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidadeDepartamento Then
                            If Not Val(mskCdUnidade.Text) = 0 Then
                                locSelect = locSelect & ", cdUnidade "
                            End If
                        End If

                        If glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidadeDepartamento Then
                            If Not Val(mskcdDepartamento.Text) = 0 Then
                                locSelect = locSelect & ", cdDepartamento "
                            End If
                        End If

                    End If

                    If chkPorUG.Value = 1 Or optListar(4).Value Then
                        locSelect = locSelect & ", cdUnidadeGestora"
                    End If

                    locSelect = locSelect & " HAVING SUM(vlOrcado - vlEstornoOrcado) <> 0"

                    ' UNION ALL keeps every row from both parts, so a total row and a per-month
                    ' row are never merged even if their values coincide.
                    locSelect = locSelect & " UNION ALL SELECT " & locTabela
                    If optListar(0).Value Then
                        locSelect = locSelect & " IIF(cdCategoriaNivel2 IN(1,2,3),3, IIF(cdCategoriaNivel2 IN(4,5,6),4,cdCategoriaNivel2)) AS cdNivel1, "
                        locSelect = locSelect & " cdCategoriaNivel2 AS cdGrupo,"
                    ElseIf optListar(1).Value Then
                        locSelect = locSelect & " cdFonteRecurso, cdAplicacao, cdCategoriaNivel2 AS cdGrupo,"
                    ElseIf optListar(2).Value Then
                        locSelect = locSelect & " cdFonteRecurso, cdAplicacao,"
                    ElseIf optListar(3).Value Then
                        locSelect = locSelect & " cdFonteRecurso, "
                    End If

                    ' The month number comes from each movement's own date, unlike the constant 14
                    ' in the first part.
                    locSelect = locSelect & " Month(dtMovimento) As dtMesCronograma, "

                    If chkPorUG.Value = 1 Or optListar(4).Value Then
                        locSelect = locSelect & " cdUnidadeGestora AS cdUG, "
                    End If
                    locSelect = locSelect & " SUM(vlOrcado - vlEstornoOrcado) AS vlFixado "

                    locSelect = locSelect & " FROM QuerySaldoDespesa "

                    ' This part uses the same date range as the first part, including the last day
                    ' computed by the loop.
                    locSelect = locSelect & " WHERE dtMovimento BETWEEN #" & Format6(mskdtMesInicial.Text & "/01/" & CStr(Year(glbDtMovimento)), "MM/DD/YYYY") & "# AND #" & Format6((mskdtMesFinal.Text & "/" & CStr(locUltimoDia) & "/" & CStr(Year(glbDtMovimento))), "MM/DD/YYYY") & "#"

                    ' This part restricts to the UG group unconditionally, even when the group is
                    ' consolidated.
                    locSelect = locSelect & " AND cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora

                    If Not (Val(mskcdFonteRecurso.Text) = locTodasFonteRecurso) Then
                        locSelect = locSelect & " AND cdFonteRecurso = " & Val(mskcdFonteRecurso.Text)
                    End If

                    If Not (Val(mskcdAplicacao.Text) = locTodosCodigosAplicacao) Then
                        locSelect = locSelect & " AND cdAplicacao = " & Val(mskcdAplicacao.Text)
                    End If

                    If Not (cboGrupoDespesa.ListIndex = 0) Then
                        locSelect = locSelect & " AND cdCategoriaNivel2 = " & IIf(cboGrupoDespesa.ListIndex <> 8, cboGrupoDespesa.ListIndex, 9)
                    End If

                    If chkClassifInstitucional.Value = 1 Then
                        If Not (Val(mskCdOrgao.Text) = 99) And Not (Val(mskCdOrgao.Text) = 0) Then
                            locSelect = locSelect & " AND cdOrgao = " & Val(mskCdOrgao.Text)
                        End If

                        If Not (Val(mskCdUnidade.Text) = 99) And Not (Val(mskCdUnidade.Text) = 0) Then
                            locSelect = locSelect & " AND cdUnidade = " & Val(mskCdUnidade.Text)
                        End If

                        If glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidadeDepartamento Then
                            If Not (Val(mskcdDepartamento.Text) = 99) And Not (Val(mskcdDepartamento.Text) = 0) Then
                                locSelect = locSelect & " AND cdDepartamento = " & Val(mskcdDepartamento.Text)
                            End If
                        End If

                    End If

                    ' Grouping is by the full movement date, so each distinct date yields its own
                    ' row. Several rows can therefore share the same month number.
                    locSelect = locSelect & " GROUP BY dtMovimento, "
                    If optListar(0).Value Then
                        locSelect = locSelect & " IIF(cdCategoriaNivel2 IN(1,2,3),3, IIF(cdCategoriaNivel2 IN(4,5,6),4,cdCategoriaNivel2)), "
                        locSelect = locSelect & " cdCategoriaNivel2"
                    ElseIf optListar(1).Value Then
                        locSelect = locSelect & " cdFonteRecurso, cdAplicacao, cdCategoriaNivel2"
                    ElseIf optListar(2).Value Then
                        locSelect = locSelect & " cdFonteRecurso, cdAplicacao"
                    ElseIf optListar(3).Value Then
                        locSelect = locSelect & " cdFonteRecurso "
                    ElseIf optListar(4).Value Then
                        locSelect = locSelect & " cdUnidadeGestora "
                    End If

                    If chkClassifInstitucional.Value = 1 Then
                        locSelect = locSelect & ", cdOrgao "
                        If glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidade Or glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidadeDepartamento Then
                            If Not Val(mskCdUnidade.Text) = 0 Then
                                locSelect = locSelect & ", cdUnidade "
                            End If
                        End If

                        If glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidadeDepartamento Then
                            If Not Val(mskcdDepartamento.Text) = 0 Then
                                locSelect = locSelect & ", cdDepartamento "
                            End If
                        End If

                    End If

                    If chkPorUG.Value = 1 Or optListar(4).Value Then
                        locSelect = locSelect & ", cdUnidadeGestora"
                    End If

                    ' Zero net totals are dropped in this part as well.
                    locSelect = locSelect & " HAVING SUM(vlOrcado - vlEstornoOrcado) <> 0"

                    ' The ORDER BY uses output aliases because it sorts the combined UNION ALL
                    ' result.
                    locSelect = locSelect & " ORDER BY "
                    If chkPorUG.Value = 1 Then
                        locSelect = locSelect & " cdUG, "
                    End If
                    If chkClassifInstitucional.Value = 1 Then
                        locSelect = locSelect & " cdOrgao, "
                        If glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidade Or glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidadeDepartamento Then
                            If Not Val(mskCdUnidade.Text) = 0 Then
                                locSelect = locSelect & " cdUnidade, "
                            End If
                        End If
                        If glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidadeDepartamento Then
                            If Not Val(mskcdDepartamento.Text) = 0 Then
                                locSelect = locSelect & " cdDepartamento, "
                            End If
                        End If
                    End If
                    If optListar(0).Value Then
                        locSelect = locSelect & " cdNivel1, cdGrupo,"
                    ElseIf optListar(1).Value Then
                        If optOpcao(0).Value Or optOpcao(1).Value Then
                            locSelect = locSelect & " cdFonteRecurso, cdAplicacao, cdGrupo,"
                        Else
                            locSelect = locSelect & " cdFonteRecurso, cdAplicacao, cdGrupo,"
                        End If
                    ElseIf optListar(2).Value Then
                        locSelect = locSelect & " cdFonteRecurso, cdAplicacao,"
                    ElseIf optListar(3).Value Then
                        locSelect = locSelect & " cdFonteRecurso, "
                    End If

                    ' The schedule month is again the last sort key, after any UG, institutional
                    ' and listing keys.
                    locSelect = locSelect & " dtMesCronograma"

                End If

                ' Whichever query was built runs against the movement database into the form-level
                ' snpRelatorio recordset. Everything below happens only when the query succeeds.
                If supConsultaSQL(locSelect, 0, glbDatabaseMvtoODBC, snpRelatorio) Then
                    ' An empty result shows a message and prints nothing. Otherwise
                    ' ImprimeRelatorio is called while snpRelatorio is still open, and the
                    ' recordset is closed only after it returns.
                    If snpRelatorio.EOF Then
                        supSMsgBox("Não possui registros a serem impressos.", vbOKOnly + vbInformation)
                        snpRelatorio.Close()
                    Else
                        ImprimeRelatorio()
                        snpRelatorio.Close()
                    End If
                    ' The hourglass set before building the query is restored only after a query
                    ' that ran successfully.
                    VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
                    ' The form is cleared after every executed query, whether or not any rows were
                    ' printed.
                    supLimpaForm(Me)
                End If

            End If
        End If

    End Sub

#End Region

End Class
