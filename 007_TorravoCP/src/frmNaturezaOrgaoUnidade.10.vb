' Builds and prints a budget expense report by expense nature from the options chosen on the form,
' using one handler that runs when the button bar's Imprime event is raised. It first validates
' the month range, the órgão, unidade and departamento fields and the unidade gestora, then writes
' a consultation log entry and appends a report subtitle to locExercicio. For the listing chosen
' in optListar(2), it loads three recordsets: the category hierarchy (snpCategoria), the detail
' values (snpValores) and the level-1/level-2 summary (snpResumo). It then checks that every
' Despesa has a matching nature and calls ImprimeConsolidado or ImprimeAnexo2. The other listings
' go straight to ImprimeDespesa, and every completed run ends by clearing the form.
Imports VB = Microsoft.VisualBasic
Imports GARMETIX.Financeira.CP.Negocio
Imports GARMETIX.Financeira.CP.Aplicacao.Fachada
Imports GARMETIX.Financeira.Dominio
Imports SUControls.Extension

Partial Public Class frmNaturezaOrgaoUnidade
    Inherits SUControls.SUForm

    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime

        Try

            ' Used only in the optListar(2) path, to find Despesa rows whose nature has no match
            ' in DATAVIEW_NATUREZA_DESPESA.
            Dim snpTotal As DAORecordset
            ' Collects the codes of those Despesa rows as a comma-separated list for the warning
            ' message.
            Dim locCampoTotalGeral As String

            ' Month fields are validated only when the Orçamento option (index 0) is not selected,
            ' because every other option filters or accumulates by month. Val turns an empty field
            ' into 0, so supCampoPreenchido has to reject blanks first.
            If optOpcaoRelatorio(0).Value = False Then
                If supCampoPreenchido(mskDtMesInicial) = False Then
                    Exit Sub
                End If
                If supCampoPreenchido(mskDtMesFinal) = False Then
                    Exit Sub
                End If
                ' An initial month greater than the final month is reported as an invalid initial
                ' month, and focus returns to mskDtMesInicial.
                If Val(mskDtMesInicial.Text) > Val(mskDtMesFinal.Text) Then
                    supSMsgBox("M1629 - Mês Inicial Inválido!", VBRUN.VbMsgBoxStyle.vbExclamation + VBRUN.VbMsgBoxStyle.vbOKOnly)
                    supVoltaCampo(mskDtMesInicial)
                    Exit Sub
                End If
                ' The final month must be in 1..12. For example, "13" fails here, while "05"
                ' passes on to the closing check below.
                If Val(mskDtMesFinal.Text) < 1 Or Val(mskDtMesFinal.Text) > 12 Then
                    supSMsgBox("M1627 - Mês Final Inválido!", VBRUN.VbMsgBoxStyle.vbExclamation + VBRUN.VbMsgBoxStyle.vbOKOnly)
                    supVoltaCampo(mskDtMesFinal)
                    Exit Sub
                End If
                If Val(mskDtMesFinal.Text) < Val(mskDtMesInicial.Text) Then
                    supSMsgBox("M1628 - Mês Final menor que Mês Inicial!", VBRUN.VbMsgBoxStyle.vbExclamation + VBRUN.VbMsgBoxStyle.vbOKOnly)
                    supVoltaCampo(mskDtMesFinal)
                    Exit Sub
                End If

                ' The closing check receives the UG and the final month as Short values. It runs
                ' before the blank-UG default is applied further down, so it sees whatever is
                ' typed in mskcdUG at this point.
                Dim cdUG As Short = Val(mskcdUG.Text)
                Dim mes As Short = Val(mskDtMesFinal.Text)
                Dim relatorioSubMensal As Boolean = False
                Dim mensagemErro As String = ""

                ' If fugEncerramentoMensalPodeEmitirRelatorio returns False, the report is not
                ' produced. The error text and the sub-monthly flag are passed by reference but
                ' are not read again here.
                If fugEncerramentoMensalPodeEmitirRelatorio(cdUG, mes, relatorioSubMensal, mensagemErro, False, False) = False Then
                    Exit Sub
                End If

            End If

            ' ****************************************************************
            ' * Carrega período extenso para impressão
            ' ****************************************************************
            PeriodoPorExtenso()

            ' *************************************
            ' * Valida Órgão e Unidade informados
            ' *************************************
            If optListar(0).Value = True OrElse optListar(1).Value = True OrElse optListar(3).Value = True Then
                ' The listings at indexes 0, 1 and 3 need an órgão code. Listing 2 skips this
                ' check entirely.
                If supCampoPreenchido(mskCdOrgao) = False Then
                    Exit Sub
                End If
            End If
            If optListar(0).Value = True OrElse optListar(3).Value = True Then
                ' Órgão "99" with a blank unidade is accepted as it stands. Any other combination
                ' requires mskCdUnidade to be filled.
                If mskCdOrgao.Text = "99" And mskCdUnidade.Text = "" Then
                Else
                    If supCampoPreenchido(mskCdUnidade) = False Then
                        Exit Sub
                    End If
                End If
                ' The departamento is required only when departments are enabled and listing 0 is
                ' selected.
                If glbUsaDepartamento Then
                    If optListar(0).Value = True Then
                        If supCampoPreenchido(mskcdDepartamento) = False Then
                            Exit Sub
                        End If
                    End If
                End If
            End If

            ' A blank UG falls back to glbCdUgCriacao, so the UG verification and the ">= 9000"
            ' filters below always work with a value.
            If mskcdUG.Text = "" Then
                mskcdUG.Text = glbCdUgCriacao
            End If

            ' The UG–unit match is checked only for a real unit number, which means greater than 0
            ' and not the all-nines code for the mask size. Example: with glbTamMascaraUnidade =
            ' 2, unit 12 is checked but 99 is skipped. With any other mask size, 999 is skipped
            ' instead. Órgão 99 and UG 9999 also bypass the check.
            If Val(mskCdUnidade.Text) > 0 And Val(mskCdUnidade.Text) <> If(glbTamMascaraUnidade = 2, 99, 999) Then
                If Not Val(mskCdOrgao.Text) = 99 And Not Val(mskcdUG.Text) = 9999 Then
                    locExisteUG.Value = funVerificaUG(mskCdOrgao.Text, Val(mskCdUnidade.Text), mskcdUG.Text)
                    ' funVerificaUG returns an empty value when órgão, unidade and UG don't belong
                    ' together, and that blocks the report.
                    If Trim(locExisteUG.Value) = "" Then
                        supSMsgBox("M1215 - Dados incorretos para a unidade gestora informada!", VBRUN.VbMsgBoxStyle.vbExclamation + VBRUN.VbMsgBoxStyle.vbOKOnly)
                        supVoltaCampo(mskcdUG)
                        Exit Sub
                    End If
                End If
            End If

            ' The caption and a description of the service are the values written to the
            ' consultation log.
            glbFuncao = Me.Caption

            If optOpcaoRelatorio(0).Value = True Then
                glbServico = "Relatório: Opção Orçamento"
            ElseIf optOpcaoRelatorio(1).Value = True Then
                glbServico = "Relatório: Opção Orçamento Atualizado"
            Else
                ' The month range is described in the log text. For example, months "03" and "05"
                ' give "Relatório: mês 03 a 05", while equal months give "Relatório: mês 03 " with
                ' a trailing space.
                glbServico = "Relatório: mês " & mskDtMesInicial.Text & If(mskDtMesFinal.Text <> mskDtMesInicial.Text, " a " & mskDtMesFinal.Text, " ")
            End If

            ' The report goes no further unless the log entry is written.
            If Not funIncluiLogConsulta(glbDtMovimento, glbFuncao, glbServico, "G") Then
                Exit Sub
            End If

            ' A subtitle chosen by report option and listing is appended to the trimmed
            ' locExercicio. Options 0–2 use the Anexo 2 title, 3 uses paid expense, 4 uses
            ' available balance and 5 uses settled expense. A "Consolidado por Órgão" suffix is
            ' added for listing 1, or, for option 4, for every listing except 0 and 3.
            If optOpcaoRelatorio(0).Value = True Or optOpcaoRelatorio(1).Value = True Or optOpcaoRelatorio(2).Value = True Then
                If optListar(1).Value = True Then
                    locExercicio = VB.Trim(locExercicio) & " - Anexo 2, da Lei 4.320/64 - Consolidado por Órgão"
                Else
                    locExercicio = VB.Trim(locExercicio) & " - Anexo 2, da Lei 4.320/64 "
                End If
            ElseIf optOpcaoRelatorio(3).Value = True Then
                If optListar(1).Value = True Then
                    locExercicio = VB.Trim(locExercicio) & " - Despesa Paga - Consolidado por Órgão"
                Else
                    locExercicio = VB.Trim(locExercicio) & " - Despesa Paga "
                End If
            ElseIf optOpcaoRelatorio(4).Value = True Then
                If optListar(0).Value = True Or optListar(3).Value = True Then
                    locExercicio = VB.Trim(locExercicio) & " - Saldo Disponível "
                Else
                    locExercicio = VB.Trim(locExercicio) & " - Saldo Disponível - Consolidado por Órgão "
                End If
            Else
                If optListar(1).Value = True Then
                    locExercicio = VB.Trim(locExercicio) & " - Despesa Liquidada - Consolidado por Órgão"
                Else
                    locExercicio = VB.Trim(locExercicio) & " - Despesa Liquidada "
                End If
            End If

            ' The report configuration is read through a different ODBC connection when
            ' SISTEMA_ENTRADA is "IAcetil".
            If SISTEMA_ENTRADA = "IAcetil" Then
                ConfiguracaoRelatorio.PreecheConfiguracaoRelatorio(loccdRelatorio, glbDataBaseCPODBC)
            Else
                ConfiguracaoRelatorio.PreecheConfiguracaoRelatorio(loccdRelatorio, glbDataBaseODBC)
            End If

            ' State shared with the print routines is reset and the Imprime button is disabled
            ' before the slow queries start.
            snpDespesaCorrecao = Nothing
            glfVerificaImpressao = False
            sbbButtonBar.ButtonEnabled("Imprime") = False
            VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            ' Listing 2 only. This loads the nature hierarchy, split into levels 1–7, for first
            ' level 3 or 4, for 7.7.99, and for 9.9, limited to natures up to level 7 and ordered
            ' by code. If the query fails, the handler stops.
            If optListar(2).Value AndAlso supConsultaSQL("SELECT dbo.funretornanivel(cdNaturezaDespesa,1) cdCategoriaNivel1" & _
                        "    , dbo.funretornanivel(cdNaturezaDespesa,2) cdCategoriaNivel2" & _
                        "    , dbo.funretornanivel(cdNaturezaDespesa,3) cdCategoriaNivel3" & _
                        "    , dbo.funretornanivel(cdNaturezaDespesa,4) cdCategoriaNivel4" & _
                        "    , dbo.funretornanivel(cdNaturezaDespesa,5) cdCategoriaNivel5" & _
                        "    , dbo.funretornanivel(cdNaturezaDespesa,6) cdCategoriaNivel6" & _
                        "    , dbo.funretornanivel(cdNaturezaDespesa,7) cdCategoriaNivel7" & _
                        "    , CategoriaEconomica.dsNaturezaDespesa AS dsCategoria" & _
                        "  FROM DATAVIEW_NATUREZA_DESPESA CategoriaEconomica" & _
                        " WHERE (" & _
                        "         dbo.funretornanivel(cdNaturezaDespesa,1) = 3" & _
                        "      OR dbo.funretornanivel(cdNaturezaDespesa,1) = 4" & _
                        "      OR (" & _
                        "            dbo.funretornanivel(cdNaturezaDespesa,1) = 7" & _
                        "        AND dbo.funretornanivel(cdNaturezaDespesa,2) = 7" & _
                        "        AND dbo.funretornanivel(cdNaturezaDespesa,3) = 99" & _
                        "         )" & _
                        "      OR (" & _
                        "            dbo.funretornanivel(cdNaturezaDespesa,1) = 9" & _
                        "        AND dbo.funretornanivel(cdNaturezaDespesa,2) = 9" & _
                        "         )" & _
                        "       )" & _
                        "   AND CategoriaEconomica.nrNivelDespesa<=7" & _
                        " ORDER BY cdNaturezaDespesa", 512, glbDatabaseMvtoODBC, snpCategoria) = False Then
                Exit Sub
            End If

            Dim sCampoSQL As String = ""
            Dim sCampoDsSQL As String = ""

            ' From here until snpResumo is opened, only listing 2 builds recordsets. snpValores
            ' gets the detail rows and snpResumo gets the totals per level-1/level-2 category.
            If optListar(2).Value Then
                ' Montar os SQL que converge os valores para o ANEXO 2 - Naturezas do Executivo
                If optOpcaoRelatorio(0).Value = True OrElse _
                   optOpcaoRelatorio(1).Value = True Then

                    ' For options 0 and 1, the grouping depth follows mskcdNivel. For example,
                    ' level 5 selects, groups and orders by cdCategoriaNivel1 through
                    ' cdCategoriaNivel5. Level 7 also includes cdCategoriaNivel8. Any level other
                    ' than 3–7 leaves only levels 1 and 2.
                    glbSQL = "SELECT DISTINCT cdCategoriaNivel1, cdCategoriaNivel2, "
                    If Val(mskcdNivel.Text) = 7 Then
                        glbSQL = glbSQL & " cdCategoriaNivel3, cdCategoriaNivel4, cdCategoriaNivel5, cdCategoriaNivel6, cdCategoriaNivel7, cdCategoriaNivel8, "
                    ElseIf Val(mskcdNivel.Text) = 6 Then
                        glbSQL = glbSQL & " cdCategoriaNivel3, cdCategoriaNivel4, cdCategoriaNivel5, cdCategoriaNivel6, "
                    ElseIf Val(mskcdNivel.Text) = 5 Then
                        glbSQL = glbSQL & " cdCategoriaNivel3, cdCategoriaNivel4, cdCategoriaNivel5, "
                    ElseIf Val(mskcdNivel.Text) = 4 Then
                        glbSQL = glbSQL & " cdCategoriaNivel3, cdCategoriaNivel4, "
                    ElseIf Val(mskcdNivel.Text) = 3 Then
                        glbSQL = glbSQL & " cdCategoriaNivel3, "
                    End If

                    If optOpcaoRelatorio(0).Value = True Then
                        glbSQL = glbSQL & " SUM(VlOrcado) as ValorOrcado "
                    ElseIf optOpcaoRelatorio(1).Value = True Then
                        ' The updated budget is the original amount plus supplementary, special
                        ' and extraordinary credits, minus reductions, all net of reversals. For
                        ' example, 1000 + 200 + 0 + 50 − 100 = 1150.
                        glbSQL = glbSQL & " SUM(VlOrcado + vlCreditoSuplementarMenosEstorno + vlCreditoEspecialMenosEstorno + vlCreditoExtraordinarioMenosEstorno - vlReducaoOrcamentariaMenosEstorno) as ValorOrcado "
                    End If

                    glbSQL = glbSQL & " FROM DATAVIEW_Saldo_Despesa SaldoDespesa, Despesa "
                    glbSQL = glbSQL & " WHERE Despesa.cdDespesa = SaldoDespesa.cdDespesa "

                    If optOpcaoRelatorio(1).Value = True Then
                        ' The updated budget counts only movements up to the final month. The
                        ' plain budget (option 0) ignores months.
                        glbSQL = glbSQL & " AND Month(dtMovimento) <= " & Val(mskDtMesFinal.Text)
                    End If

                    glbSQL = glbSQL & " AND SaldoDespesa.cdUnidadeGestora = Despesa.cdUnidadeGestora "
                    ' When the group of units is not consolidated, the rows are restricted to the
                    ' group's UG list.
                    If clsGrupoUnidadeGestora.Consolidado = False Then
                        glbSQL = glbSQL & " AND Despesa.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
                    End If

                    ' For UG codes of 9000 or more with chkIntra unchecked, rows whose third level
                    ' is 91 are left out. The same rule repeats in each query below.
                    If Val(mskcdUG.Text) >= 9000 And chkIntra.Value = 0 Then
                        glbSQL = glbSQL & " AND Despesa.cdCategoriaNivel3 <> 91"
                    End If

                    glbSQL = glbSQL & " GROUP BY cdCategoriaNivel1, cdCategoriaNivel2 "
                    If Val(mskcdNivel.Text) = 7 Then
                        glbSQL = glbSQL & ",cdCategoriaNivel3, cdCategoriaNivel4, cdCategoriaNivel5, cdCategoriaNivel6, cdCategoriaNivel7, cdCategoriaNivel8 "
                    ElseIf Val(mskcdNivel.Text) = 6 Then
                        glbSQL = glbSQL & ", cdCategoriaNivel3, cdCategoriaNivel4, cdCategoriaNivel5, cdCategoriaNivel6 "
                    ElseIf Val(mskcdNivel.Text) = 5 Then
                        glbSQL = glbSQL & ", cdCategoriaNivel3, cdCategoriaNivel4, cdCategoriaNivel5 "
                    ElseIf Val(mskcdNivel.Text) = 4 Then
                        glbSQL = glbSQL & ", cdCategoriaNivel3, cdCategoriaNivel4 "
                    ElseIf Val(mskcdNivel.Text) = 3 Then
                        glbSQL = glbSQL & ", cdCategoriaNivel3 "
                    End If

                    glbSQL = glbSQL & " ORDER BY cdCategoriaNivel1, cdCategoriaNivel2 "
                    If Val(mskcdNivel.Text) = 7 Then
                        glbSQL = glbSQL & ", cdCategoriaNivel3, cdCategoriaNivel4, cdCategoriaNivel5, cdCategoriaNivel6, cdCategoriaNivel7, cdCategoriaNivel8 "
                    ElseIf Val(mskcdNivel.Text) = 6 Then
                        glbSQL = glbSQL & ", cdCategoriaNivel3, cdCategoriaNivel4, cdCategoriaNivel5, cdCategoriaNivel6 "
                    ElseIf Val(mskcdNivel.Text) = 5 Then
                        glbSQL = glbSQL & ", cdCategoriaNivel3, cdCategoriaNivel4, cdCategoriaNivel5 "
                    ElseIf Val(mskcdNivel.Text) = 4 Then
                        glbSQL = glbSQL & ", cdCategoriaNivel3, cdCategoriaNivel4 "
                    ElseIf Val(mskcdNivel.Text) = 3 Then
                        glbSQL = glbSQL & ", cdCategoriaNivel3 "
                    End If
                End If

                If optListar(2).Value Then
                    ' Options 2, 3 and 5 share one query shape, and only the summed column
                    ' changes. sCampoSQL is the source column and sCampoDsSQL is its alias. For
                    ' example, option 3 selects VlPagoMenosEstorno AS ValorPago and then sums
                    ' ValorPago.
                    If optOpcaoRelatorio(2).Value OrElse optOpcaoRelatorio(3).Value OrElse optOpcaoRelatorio(5).Value Then
                        If optOpcaoRelatorio(2).Value Then
                            sCampoSQL = "VlEmpenhadoLiquido"
                            sCampoDsSQL = "ValorEmpenhado "
                        ElseIf optOpcaoRelatorio(3).Value Then
                            sCampoSQL = "VlPagoMenosEstorno"
                            sCampoDsSQL = "ValorPago"
                        Else
                            sCampoSQL = "VlLiquidadoMenosEstorno"
                            sCampoDsSQL = "ValorLiquidado "
                        End If

                        glbSQL = "SELECT nat.cdNaturezaDespesa, "
                        glbSQL = glbSQL & "       nat.dsNaturezaDespesa,"
                        glbSQL = glbSQL & "       COALESCE(Sum(" & sCampoDsSQL & "), 0) AS Soma "
                        glbSQL = glbSQL & "FROM DATAVIEW_NATUREZA_DESPESA nat  "
                        ' Each nature is joined to its descendants through the hierarchy table,
                        ' using idNaturezaDespesaPai, so the movements of lower natures are summed
                        ' into every ancestor shown.
                        glbSQL = glbSQL & " INNER JOIN " & glbPrefixoPPA & "ppa.dbo.PPAHierarquiaNaturezaDespesa hie ON (nat.idNaturezaDespesa = hie.idNaturezaDespesaPai)  "
                        glbSQL = glbSQL & " LEFT JOIN (	  "
                        glbSQL = glbSQL & "	    SELECT 				                                                    "
                        glbSQL = glbSQL & "	    	idNaturezaDespesa,				                                    "
                        glbSQL = glbSQL & "	    	" & sCampoSQL & " AS " & sCampoDsSQL
                        glbSQL = glbSQL & "	    FROM                                                                    "
                        glbSQL = glbSQL & "	    	DATAVIEW_SALDO_DESPESA_Despesa_Secundaria saldo_despesa				"
                        glbSQL = glbSQL & "	    WHERE                                                                   "
                        ' Movements are filtered to the initial..final month range inside the
                        ' derived table, so the range applies before the left join.
                        glbSQL = glbSQL & "	    	MONTH (dtmovimento) >= " & Val(mskDtMesInicial.Text)
                        glbSQL = glbSQL & "	    	AND MONTH (dtmovimento) <= " & Val(mskDtMesFinal.Text)
                        If clsGrupoUnidadeGestora.Consolidado = False Then
                            glbSQL = glbSQL & " AND saldo_despesa.cdunidadegestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
                        End If
                        If Val(mskcdUG.Text) >= 9000 AndAlso chkIntra.Value = 0 Then
                            glbSQL = glbSQL & " AND dbo.funRetornaNivel(saldo_despesa.cdNaturezaDespesa,3) <> 91"
                        End If
                        glbSQL = glbSQL & " ) saldo ON (saldo.idNaturezaDespesa = hie.idNaturezaDespesa)  "
                        ' Natures whose first level is 7 or 9 are excluded, and only levels up to
                        ' mskcdNivel are kept.
                        glbSQL = glbSQL & " INNER JOIN " & glbPrefixoPPA & "ppa.dbo.PPANaturezaDespesaNivel i ON i.idnaturezaDespesanivel = nat.idnaturezaDespesanivel WHERE dbo.funRetornaNivel(nat.cdNaturezaDespesa, 1) NOT IN (7,9) "
                        glbSQL = glbSQL & "  And i.nrNivel <= " & Val(mskcdNivel.Text)
                        glbSQL = glbSQL & "GROUP BY nat.cdNaturezaDespesa, "
                        glbSQL = glbSQL & "         nat.dsNaturezaDespesa, "
                        glbSQL = glbSQL & "         nat.idNaturezaDespesa, "
                        glbSQL = glbSQL & "         i.nrNivel              "
                        ' Natures whose total is zero are dropped, so a nature with no movement in
                        ' the period does not appear.
                        glbSQL = glbSQL & "HAVING Sum(" & sCampoDsSQL & ") <> 0 "
                        glbSQL = glbSQL & "ORDER BY nat.cdNaturezaDespesa  "

                    End If

                End If

                ' Option 4 takes its detail query entirely from FunMontarSQLSaldos and replaces
                ' anything built above.
                If optOpcaoRelatorio(4).Value Then
                    glbSQL = FunMontarSQLSaldos()
                End If

                ' The detail rows are opened into snpValores. If opening fails, the handler stops.
                If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, adOpenDynamic, glbPlataforma, snpValores) Then
                    Exit Sub
                End If

                ' The summary queries total the values per cdCategoriaNivel1/cdCategoriaNivel2,
                ' keeping only first level above 2, and each uses the same measure as its option's
                ' detail query.
                If optOpcaoRelatorio(0).Value = True Or _
                   optOpcaoRelatorio(1).Value = True Then
                    glbSQL = "SELECT cdCategoriaNivel1 AS CategoriaNivel1, cdCategoriaNivel2 AS CategoriaNivel2, "
                    If optOpcaoRelatorio(0).Value = True Then
                        glbSQL = glbSQL & " SUM(vlOrcado) AS ValorOrcado "
                    ElseIf optOpcaoRelatorio(1).Value = True Then
                        glbSQL = glbSQL & " SUM(vlOrcado + vlCreditoSuplementarMenosEstorno + vlCreditoEspecialMenosEstorno + vlCreditoExtraordinarioMenosEstorno - vlReducaoOrcamentariaMenosEstorno) AS ValorOrcado "
                    End If
                    glbSQL = glbSQL & "  FROM DATAVIEW_Saldo_Despesa SaldoDespesa, Despesa "
                    glbSQL = glbSQL & " WHERE SaldoDespesa.cdDespesa = Despesa.cdDespesa"
                    glbSQL = glbSQL & "   And cdCategoriaNivel1 > 2"
                    glbSQL = glbSQL & "   And SaldoDespesa.cdUnidadeGestora = Despesa.cdUnidadeGestora"
                    If optOpcaoRelatorio(1).Value = True Then
                        glbSQL = glbSQL & " And Month(dtMovimento) <= " & Val(mskDtMesFinal.Text)
                    End If
                    If clsGrupoUnidadeGestora.Consolidado = False Then
                        glbSQL = glbSQL & " And Despesa.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
                    End If
                    If Val(mskcdUG.Text) >= 9000 And chkIntra.Value = 0 Then
                        glbSQL = glbSQL & " And Despesa.cdCategoriaNivel3 <> 91"
                    End If
                    glbSQL = glbSQL & " GROUP BY cdCategoriaNivel1, cdCategoriaNivel2"
                    glbSQL = glbSQL & " ORDER BY cdCategoriaNivel1, cdCategoriaNivel2"
                End If

                If optOpcaoRelatorio(2).Value Then
                    glbSQL = "SELECT cdCategoriaNivel1 AS CategoriaNivel1, cdCategoriaNivel2 AS CategoriaNivel2, "
                    glbSQL = glbSQL & " SUM(vlEmpenhado-vlAnulado) AS ValorEmpenhado "
                    glbSQL = glbSQL & " FROM SaldoDespesa, Despesa "
                    glbSQL = glbSQL & " WHERE SaldoDespesa.cdDespesa = Despesa.cdDespesa"
                    glbSQL = glbSQL & "   And cdCategoriaNivel1 > 2"
                    ' Option 2 reads the SaldoDespesa table and filters on dtMesMovimento, while
                    ' the other options use Month(dtMovimento) from DATAVIEW_Saldo_Despesa.
                    glbSQL = glbSQL & "   And dtMesMovimento BETWEEN " & Val(mskDtMesInicial.Text) & " And " & Val(mskDtMesFinal.Text)
                    glbSQL = glbSQL & "   And SaldoDespesa.cdUnidadeGestora = Despesa.cdUnidadeGestora"
                    If clsGrupoUnidadeGestora.Consolidado = False Then
                        glbSQL = glbSQL & " And Despesa.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
                    End If
                    If Val(mskcdUG.Text) >= 9000 And chkIntra.Value = 0 Then
                        glbSQL = glbSQL & " And Despesa.cdCategoriaNivel3 <> 91"
                    End If
                    glbSQL = glbSQL & " GROUP BY cdCategoriaNivel1, cdCategoriaNivel2"
                    glbSQL = glbSQL & " ORDER BY cdCategoriaNivel1, cdCategoriaNivel2"
                End If

                If optOpcaoRelatorio(3).Value Then
                    glbSQL = "SELECT cdCategoriaNivel1 AS CategoriaNivel1, cdCategoriaNivel2 AS CategoriaNivel2, "
                    glbSQL = glbSQL & " SUM(vlPagoMenosEstorno) AS ValorPago "
                    glbSQL = glbSQL & "  FROM DATAVIEW_Saldo_Despesa SaldoDespesa, Despesa "
                    glbSQL = glbSQL & " WHERE SaldoDespesa.cdDespesa = Despesa.cdDespesa"
                    glbSQL = glbSQL & "   And cdCategoriaNivel1 > 2"
                    glbSQL = glbSQL & "   And Month(dtMovimento) BETWEEN " & Val(mskDtMesInicial.Text) & " And " & Val(mskDtMesFinal.Text)
                    glbSQL = glbSQL & "   And SaldoDespesa.cdUnidadeGestora = Despesa.cdUnidadeGestora"
                    If clsGrupoUnidadeGestora.Consolidado = False Then
                        glbSQL = glbSQL & " And Despesa.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
                    End If
                    If Val(mskcdUG.Text) >= 9000 And chkIntra.Value = 0 Then
                        glbSQL = glbSQL & " And Despesa.cdCategoriaNivel3 <> 91"
                    End If
                    glbSQL = glbSQL & " GROUP BY cdCategoriaNivel1, cdCategoriaNivel2"
                    glbSQL = glbSQL & " ORDER BY cdCategoriaNivel1, cdCategoriaNivel2"
                End If

                ' The available balance is the updated budget minus net commitments, up to the
                ' final month. For example, 1000 + 200 + 0 + 0 − 50 − 300 = 850.
                If optOpcaoRelatorio(4).Value Then
                    glbSQL = "SELECT cdCategoriaNivel1 AS CategoriaNivel1, cdCategoriaNivel2 AS CategoriaNivel2, "
                    glbSQL = glbSQL & " SUM(vlOrcado) + "
                    glbSQL = glbSQL & " SUM(vlCreditoSuplementarMenosEstorno) + "
                    glbSQL = glbSQL & " SUM(vlCreditoEspecialMenosEstorno) + "
                    glbSQL = glbSQL & " SUM(vlCreditoExtraordinarioMenosEstorno) - "
                    glbSQL = glbSQL & " SUM(vlReducaoOrcamentariaMenosEstorno) - "
                    glbSQL = glbSQL & " SUM(VlEmpenhadoLiquido) AS SaldoDespesa "
                    glbSQL = glbSQL & "  FROM DATAVIEW_Saldo_Despesa SaldoDespesa, Despesa "
                    glbSQL = glbSQL & " WHERE SaldoDespesa.cdDespesa = Despesa.cdDespesa"
                    glbSQL = glbSQL & "   And cdCategoriaNivel1 > 2"
                    glbSQL = glbSQL & "   And Month(dtMovimento) <= " & Val(mskDtMesFinal.Text)
                    glbSQL = glbSQL & "   And SaldoDespesa.cdUnidadeGestora = Despesa.cdUnidadeGestora"
                    If clsGrupoUnidadeGestora.Consolidado = False Then
                        glbSQL = glbSQL & " And Despesa.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
                    End If

                    ' For options 4 and 5, the category-91 exclusion also depends on the year of
                    ' glbDtMovimento.
                    If Year(glbDtMovimento) >= 2007 And Val(mskcdUG.Text) >= 9000 And chkIntra.Value = 0 Then
                        glbSQL = glbSQL & " And Despesa.cdCategoriaNivel3 <> 91"
                    End If
                    glbSQL = glbSQL & " GROUP BY cdCategoriaNivel1, cdCategoriaNivel2"
                    glbSQL = glbSQL & " ORDER BY cdCategoriaNivel1, cdCategoriaNivel2"
                End If

                If optOpcaoRelatorio(5).Value Then
                    glbSQL = "SELECT cdCategoriaNivel1 AS CategoriaNivel1, cdCategoriaNivel2 AS CategoriaNivel2, "
                    glbSQL = glbSQL & " SUM(vlLiquidadoMenosEstorno) AS ValorLiquidado "
                    glbSQL = glbSQL & "  FROM DATAVIEW_Saldo_Despesa SaldoDespesa, Despesa "
                    glbSQL = glbSQL & " WHERE SaldoDespesa.cdDespesa = Despesa.cdDespesa"
                    glbSQL = glbSQL & "   And cdCategoriaNivel1 > 2"
                    glbSQL = glbSQL & "   And Month(dtMovimento) BETWEEN " & Val(mskDtMesInicial.Text) & " And " & Val(mskDtMesFinal.Text)
                    glbSQL = glbSQL & "   And SaldoDespesa.cdUnidadeGestora = Despesa.cdUnidadeGestora"
                    If clsGrupoUnidadeGestora.Consolidado = False Then
                        glbSQL = glbSQL & " And Despesa.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
                    End If

                    If Year(glbDtMovimento) >= 2007 And Val(mskcdUG.Text) >= 9000 And chkIntra.Value = 0 Then
                        glbSQL = glbSQL & " And Despesa.cdCategoriaNivel3 <> 91"
                    End If
                    glbSQL = glbSQL & " GROUP BY cdCategoriaNivel1, cdCategoriaNivel2"
                    glbSQL = glbSQL & " ORDER BY cdCategoriaNivel1, cdCategoriaNivel2"
                End If

                ' The summary rows are opened into snpResumo. If opening fails, the handler stops.
                If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, adOpenDynamic, glbPlataforma, snpResumo) Then
                    Exit Sub
                End If

            End If

            locCampoTotalGeral = ""

            ' Listings 0, 1 and 3 open none of the recordsets above and go straight to
            ' ImprimeDespesa.
            If optListar(0).Value = True Or optListar(1).Value = True Or optListar(3).Value = True Then
                ImprimeDespesa()
            ElseIf optListar(2).Value = True Then
                ' With no detail rows, the user is warned, all three recordsets are closed and the
                ' form is cleared before leaving.
                If snpValores.EOF Then
                    supSMsgBox("M1950 - Não possui registros a serem impressos!", VBRUN.VbMsgBoxStyle.vbExclamation + VBRUN.VbMsgBoxStyle.vbOKOnly)
                    snpCategoria.Close()
                    snpValores.Close()
                    snpResumo.Close()
                    supLimpaForm(Me)
                    Exit Sub
                End If

                ' This finds every Despesa whose nature id has no row in
                ' DATAVIEW_NATUREZA_DESPESA, through the left join plus the IS NULL filter.
                glbSQL = "SELECT cdDespesa"
                glbSQL = glbSQL & " FROM Despesa LEFT JOIN DATAVIEW_NATUREZA_DESPESA"
                glbSQL = glbSQL & " ON Despesa.idNaturezaDespesa = DATAVIEW_NATUREZA_DESPESA.idNaturezaDespesa"
                glbSQL = glbSQL & " WHERE DATAVIEW_NATUREZA_DESPESA.idNaturezaDespesa Is NULL"
                glbSQL = glbSQL & " ORDER BY cdDespesa"

                If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, adOpenDynamic, glbPlataforma, snpTotal) Then
                    Exit Sub
                End If

                ' Any such Despesa blocks the report. Its codes are joined as "101, 205" and
                ' shown, then every open recordset is closed and the form is cleared.
                If snpTotal.EOF = False Then
                    While snpTotal.EOF = False
                        If Trim(locCampoTotalGeral) <> "" Then
                            locCampoTotalGeral = locCampoTotalGeral & ", "
                        End If
                        locCampoTotalGeral = locCampoTotalGeral & snpTotal("cdDespesa").Value
                        snpTotal.MoveNext()
                    End While
                    supSMsgBox("As seguintes despesas estão sem a Natureza da Despesa cadastrada ou as Naturezas estão desativadas." & vbCrLf & "Despesas: " & locCampoTotalGeral, VBRUN.VbMsgBoxStyle.vbExclamation + VBRUN.VbMsgBoxStyle.vbOKOnly)
                    snpTotal.Close()
                    snpCategoria.Close()
                    snpValores.Close()
                    snpResumo.Close()
                    supLimpaForm(Me)
                    Exit Sub
                Else
                    snpTotal.Close()
                End If

                ' Options 2, 3 and 5 print through ImprimeConsolidado, and options 0, 1 and 4
                ' print through ImprimeAnexo2. Both read the recordsets that are still open here.
                If optOpcaoRelatorio(2).Value OrElse optOpcaoRelatorio(3).Value OrElse optOpcaoRelatorio(5).Value Then
                    ImprimeConsolidado()
                Else
                    ImprimeAnexo2()
                End If

                ' The recordsets are closed only after printing, because the print routines read
                ' them. The hourglass set earlier is then restored.
                snpCategoria.Close()
                snpValores.Close()
                snpResumo.Close()
                VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

            End If

            ' Every run that reaches this point clears the form, whichever listing was printed.
            supLimpaForm(Me)

        Catch objException As Exception
            ' Any exception raised while validating, querying or printing is passed to
            ' sugTrataMensagensSistema instead of propagating.
            sugTrataMensagensSistema(objException)
        End Try

    End Sub

End Class
