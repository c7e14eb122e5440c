' Writes the two resource-origin total rows of the PPA/LDO summary spreadsheet, builds the report
' filter, and drives the chain of grouping combo boxes. State is shared through form fields:
' glfLinhaXLS is the current spreadsheet row, locRelatorioContainer supplies the column sums, and
' objFiltro is built by SubCriaFiltros. The total rows read
' objFiltro.CamposUtilizadosNoFiltro.Count to place their borders, so SubCriaFiltros must have run
' first or that read fails on Nothing. Grouping state lives in locAgrupamento, locIndice and
' locColunas. The locSelecionou* flags decide whether the origin-of-resources and action-detail
' checkboxes are available.
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.CP.Aplicacao
Imports GARMETIX.Financeira.Dominio.Core
Imports GARMETIX.Financeira.Utils
Imports SULibrary

Partial Public Class frmProgResumidoPPA
    Inherits SUControls.SUForm

    ''' <summary>
    ''' Emits an own-resources total row from the Ano1P..Ano4P sums, then a linked-resources total
    ''' row from the Ano1V..Ano4V sums, each framed and followed by a line skip.
    ''' </summary>
    Private Sub subImprimeTotalOrigemRecursos()
        supXLSImprimeCelula("TOTAL DOS RECURSOS PRÓPRIOS", glfLinhaXLS, 1, , 8, XL_ESTILO.XL_NEGRITO, , , , , 0)
        ' Per-year layout applies when the LDO print option is checked or no module id is set;
        ' otherwise the row collapses to a single summed column.
        If locCheckouImprimeLDO = True OrElse glbIdModulo = "" Then 'Se abriu e minimizou o PPA e não escolheu LDO.
            ' The label's merge width follows which of the four plan years equals the reference
            ' year; for example, a reference year equal to glfdtAno3 merges columns 1 to 6. If the
            ' reference year matches none of them, the label is left unmerged.
            If glbIdModulo = "PLLDO" AndAlso locCheckouImprimeLDO Then
                Select Case mskDtReferencia.Text
                    Case glfdtAno1
                        supXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 4)
                    Case glfdtAno2
                        supXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 5)
                    Case glfdtAno3
                        supXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 6)
                    Case glfdtAno4
                        supXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 7)
                End Select

            Else
                ' With an empty module id the label spans columns 1 to 4; otherwise it spans
                ' columns 1 to 5.
                supXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, If(glbIdModulo = "", 4, 5))
            End If
        Else
            ' Collapsed layout: the label spans columns 1 to 7, and column 8 receives the combined
            ' total below.
            supXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 7)
        End If

        ' Columns 5 to 8 receive one own-resources sum per plan year, and column 4 is blanked.
        If locCheckouImprimeLDO = True OrElse glbIdModulo = "" Then 'Se abriu e minimizou o PPA e não escolheu LDO.
            supXLSImprimeCelula("", glfLinhaXLS, 4, "D", 8)
            supXLSImprimeCelula(locRelatorioContainer.SumWhere("Ano1P"), glfLinhaXLS, 5, "D", 8)
            supXLSImprimeCelula(locRelatorioContainer.SumWhere("Ano2P"), glfLinhaXLS, 6, "D", 8)
            supXLSImprimeCelula(locRelatorioContainer.SumWhere("Ano3P"), glfLinhaXLS, 7, "D", 8)
            supXLSImprimeCelula(locRelatorioContainer.SumWhere("Ano4P"), glfLinhaXLS, 8, "D", 8)
        Else
            supXLSImprimeCelula("", glfLinhaXLS, 4, "D", 8)
            ' Column 8 gets the four-year sum; for example, yearly sums of 100, 200, 300 and 400
            ' give 1000.
            supXLSImprimeCelula(locRelatorioContainer.SumWhere("Ano1P") + locRelatorioContainer.SumWhere("Ano2P") + locRelatorioContainer.SumWhere("Ano3P") + locRelatorioContainer.SumWhere("Ano4P"), glfLinhaXLS, 8, "D", 8)
        End If

        ' Whatever the layout, column locColunaFinal always receives the four-year own-resources
        ' total.
        supXLSImprimeCelula(locRelatorioContainer.SumWhere("Ano1P") + locRelatorioContainer.SumWhere("Ano2P") + locRelatorioContainer.SumWhere("Ano3P") + locRelatorioContainer.SumWhere("Ano4P"), glfLinhaXLS, locColunaFinal, "D", 8)

        ' Draws a solid outline around the total row alone, with no inner lines.
        supXLSPoeBordas(glfLinhaXLS, 1, glfLinhaXLS, locColunaFinal, XL_BORDAEXTERNA.XL_BORDA_CONTINUO, 2, 0, XL_BORDAINTERNA.XL_BORDA_NENHUMA, 2, 0)

        ' The block frame starts at row 3 when no filter fields are used, otherwise at the field
        ' count plus 5 (two fields give row 7). It frames everything from there down to the row
        ' above the current one, with dotted inner lines.
        supXLSPoeBordas(If(objFiltro.CamposUtilizadosNoFiltro.Count = 0, 3, 2 + objFiltro.CamposUtilizadosNoFiltro.Count + 3), 1, glfLinhaXLS - 1, locColunaFinal, XL_BORDAEXTERNA.XL_BORDA_CONTINUO, 2, 0, XL_BORDAINTERNA.XL_BORDA_PONTILHADA, 2, 0)

        ' Moves past the own-resources row before the linked-resources row is written.
        supXLSPulaLinha(1, glfLinhaXLS)

        ' The linked-resources row repeats the same merge, value and border logic, using the
        ' V-suffixed sums.
        supXLSImprimeCelula("TOTAL DOS RECURSOS VINCULADOS", glfLinhaXLS, 1, , 8, XL_ESTILO.XL_NEGRITO, , , , , 0)

        If locCheckouImprimeLDO = True OrElse glbIdModulo = "" Then 'Se abriu e minimizou o PPA e não escolheu LDO.
            If glbIdModulo = "PLLDO" AndAlso locCheckouImprimeLDO Then
                Select Case mskDtReferencia.Text
                    Case glfdtAno1
                        supXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 4)
                    Case glfdtAno2
                        supXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 5)
                    Case glfdtAno3
                        supXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 6)
                    Case glfdtAno4
                        supXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 7)
                End Select

            Else
                supXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, If(glbIdModulo = "", 4, 5))
            End If
        Else
            supXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 7)
        End If
        ' Same split as above: per-year V sums in columns 5 to 8, or the combined V sum in column
        ' 8 only.
        If locCheckouImprimeLDO = True OrElse glbIdModulo = "" Then 'Se abriu e minimizou o PPA e não escolheu LDO.
            supXLSImprimeCelula("", glfLinhaXLS, 4, "D", 8)
            supXLSImprimeCelula(locRelatorioContainer.SumWhere("Ano1V"), glfLinhaXLS, 5, "D", 8)
            supXLSImprimeCelula(locRelatorioContainer.SumWhere("Ano2V"), glfLinhaXLS, 6, "D", 8)
            supXLSImprimeCelula(locRelatorioContainer.SumWhere("Ano3V"), glfLinhaXLS, 7, "D", 8)
            supXLSImprimeCelula(locRelatorioContainer.SumWhere("Ano4V"), glfLinhaXLS, 8, "D", 8)
        Else
            supXLSImprimeCelula("", glfLinhaXLS, 4, "D", 8)
            supXLSImprimeCelula(locRelatorioContainer.SumWhere("Ano1V") + locRelatorioContainer.SumWhere("Ano2V") + locRelatorioContainer.SumWhere("Ano3V") + locRelatorioContainer.SumWhere("Ano4V"), glfLinhaXLS, 8, "D", 8)
        End If

        ' Column locColunaFinal again gets the four-year total, here for the linked resources.
        supXLSImprimeCelula(locRelatorioContainer.SumWhere("Ano1V") + locRelatorioContainer.SumWhere("Ano2V") + locRelatorioContainer.SumWhere("Ano3V") + locRelatorioContainer.SumWhere("Ano4V"), glfLinhaXLS, locColunaFinal, "D", 8)

        supXLSPoeBordas(glfLinhaXLS, 1, glfLinhaXLS, locColunaFinal, XL_BORDAEXTERNA.XL_BORDA_CONTINUO, 2, 0, XL_BORDAINTERNA.XL_BORDA_NENHUMA, 2, 0)

        ' Uses the same start row as the earlier frame, so this outline also covers the
        ' own-resources total row written above.
        supXLSPoeBordas(If(objFiltro.CamposUtilizadosNoFiltro.Count = 0, 3, 2 + objFiltro.CamposUtilizadosNoFiltro.Count + 3), 1, glfLinhaXLS - 1, locColunaFinal, XL_BORDAEXTERNA.XL_BORDA_CONTINUO, 2, 0, XL_BORDAINTERNA.XL_BORDA_PONTILHADA, 2, 0)

        supXLSPulaLinha(1, glfLinhaXLS)
    End Sub
    ''' <summary>
    ''' Prepares objFiltro for the current module and maps several of its fields to SQL column
    ''' expressions used by the report query.
    ''' </summary>
    Private Sub SubCriaFiltros()
        ' Reuses the existing instance but clears it, so fields set by an earlier run do not carry
        ' over.
        If objFiltro Is Nothing Then
            objFiltro = New clsFiltro
        Else
            objFiltro.subClear()
        End If
        ' LDO filters are keyed by the reference year and the LDO version; PPA filters are keyed
        ' by the primary-key value and the PPA version, with additional level and category
        ' arguments.
        If glbModuloLDO Then
            objFiltro.sub_Inicializa_LDO(trgSelecao, Val(Me.mskDtReferencia.Text), Val(Me.glfVersaoLDO), glfdtAno1, enuCamposDoFiltro.Codigo_Versao, Nothing, enuCamposDoFiltro.clsfiltro_NomeIdentificador, Nothing, True)
        Else
            objFiltro.sub_Inicializa(trgSelecao, Val(ocxcdChavePrimaria.Text), glfVersaoPPA, glfdtAno1, enuCamposDoFiltro.Codigo_Versao, Nothing, enuCamposDoFiltro.clsfiltro_NomeIdentificador, Nothing, True, enuPosicaoDados.Nivel, #1/1/1900#, enumTipoCategoriaEconomica.CorrenteCapital)
        End If
        ' Replace strips the dots from the stored codes, so a value such as "1.2.3" compares as
        ' "123".
        objFiltro.subAlteraNomeDosCampos(enuCamposDoFiltro.UoCodigo, "Replace(ClassificacaoInstitucional, '.','')")
        objFiltro.subAlteraNomeDosCampos(enuCamposDoFiltro.AcaoDescricao, "Replace(Acao, '.','')")
        ' Function, subfunction and program codes are read directly from the DEF-aliased source in
        ' the query.
        objFiltro.subAlteraNomeDosCampos(enuCamposDoFiltro.FnCodigo, "DEF.cdFuncao")
        objFiltro.subAlteraNomeDosCampos(enuCamposDoFiltro.SfCodigo, "DEF.cdSubFuncao")
        objFiltro.subAlteraNomeDosCampos(enuCamposDoFiltro.PgCodigo, "DEF.cdPrograma")
        objFiltro.subAlteraNomeDosCampos(enuCamposDoFiltro.NteCodigo, "Replace(cdNaturezaDespesa, '.','')")

    End Sub
    ''' <summary>
    ''' Acts only from 2010 onward: the PPA uses its start year, and the LDO uses the typed
    ''' reference year.
    ''' </summary>
    Private Sub chkListarDadosAcumulados_Click() Handles chkListarDadosAcumulados.Click
        If (glbModuloPPA AndAlso glfDtInicio >= 2010) OrElse (glbModuloLDO AndAlso Val(Me.mskDtReferencia.Text) >= 2010) Then
            'Prepara a Aba Considera dados Acumulados da LDO.
            If funVerificaFrameConsiderarDados(Me, CShort(If(glbModuloLDO, Me.mskDtReferencia.Text, CObj(Val(ocxcdChavePrimaria.Text)))), glfBuscaVersao) Then
                ' The first argument is True only in the PPA module with a start year of 2010 or
                ' later.
                Call subSetaVersaoLDOPPA(glbModuloPPA AndAlso Not glfDtInicio < 2010, glfBuscaVersao)
            End If
        End If
    End Sub
#Region "Agrupamento"
    ''' <summary>
    ''' Switches SSTab1 to its first tab whenever this checkbox gains focus.
    ''' </summary>
    Private Sub chkListarDadosAcumulados_Enter() Handles chkListarDadosAcumulados.Enter
        SSTab1.Tab = 0
    End Sub
    ''' <summary>
    ''' Enables the next grouping combo once this one has a selection. For example, with locIndice =
    ''' 3, a selection in combo 0 enables combo 1, while combo 2 enables nothing because 2 + 1
    ''' equals locIndice.
    ''' </summary>
    Private Sub ComboAgrup_Click(ByRef Index As Short)

        If Index < locIndice Then
            If Index + 1 <> locIndice Then
                If ComboAgrup(Index).ListIndex > -1 Then
                    ComboAgrup(Index + 1).Enabled = True
                    ComboAgrup(Index + 1).TabStop = True
                End If
            End If
        End If

        ' Level fields are readjusted after every click, whether or not a combo was enabled.
        Call subAjusteCampoNivel()

    End Sub
    ''' <summary>
    ''' Entering a grouping combo discards the selections at and after it, resets the checkbox flags
    ''' tied to those selections, and reloads its own options.
    ''' </summary>
    Private Sub ComboAgrup_Enter(ByRef Index As Short)

        Dim lngIndexAux As Short

        ' Combo 0 resets the whole chain; combo 1 without selected fields falls back to leaving
        ' combo 0; any other index up to locColunas resets only from itself onward.
        Select Case Index 'Se não entrou para carregar já carrega o combo do próximo nível
            Case 0
                'Percorre todos os combos de agrupamento e tira a seleção deles
                For lngIndexAux = 1 To locColunas
                    'Para que não percorra de cima para baixo e zere o combo anterior, que está *endo atualizado, ou limpe tudo, e não carregue o combo de cima.
                    locAgrupamento(lngIndexAux).nrCombo = -1
                    ' When Index is 0 this test always passes, so every combo from 0 to locColunas
                    ' - 1 is cleared.
                    If lngIndexAux - 1 >= Index Then
                        ' Removing a grouping releases its flag before the combo text is lost to
                        ' Clear.
                        Select Case ComboAgrup(lngIndexAux - 1).Text
                            Case "Natureza da Despesa"
                                locSelecionouNatureza = False
                                If locSelecionouNatureza = False Then
                                    If locSelecionouFonte = False Then
                                        ' The origin-of-resources checkbox comes back only when
                                        ' neither a nature nor a source grouping remains and the
                                        ' first plan year is 2010 or later.
                                        If glfdtAno1 >= 2010 Then
                                            chkImprimirOrigemRecursos.Enabled = True
                                        End If
                                    End If
                                End If
                            Case "Fonte de Recursos"
                                locSelecionouFonte = False
                                If locSelecionouNatureza = False Then
                                    If locSelecionouFonte = False Then
                                        If glfdtAno1 >= 2010 Then
                                            chkImprimirOrigemRecursos.Enabled = True
                                        End If
                                    End If
                                End If
                            ' Without an action grouping, action detail cannot be printed, so its
                            ' checkbox is disabled and unchecked.
                            Case "Ação"
                                locSelecionouAcao = False
                                chkImprimirDetalhamentoAcao.Enabled = False
                                chkImprimirDetalhamentoAcao.Value = 0
                        End Select
                        'Limpa o combo
                        ComboAgrup(lngIndexAux - 1).Clear()

                    End If
                Next
                Select Case ComboAgrup(Index).Text
                    Case "Natureza da Despesa"
                        locSelecionouNatureza = False
                        If locSelecionouNatureza = False Then
                            If locSelecionouFonte = False Then
                                If glfdtAno1 >= 2010 Then
                                    chkImprimirOrigemRecursos.Enabled = True
                                End If
                            End If
                        End If
                    Case "Fonte de Recursos"
                        locSelecionouFonte = False
                        If locSelecionouNatureza = False Then
                            If locSelecionouFonte = False Then
                                If glfdtAno1 >= 2010 Then
                                    chkImprimirOrigemRecursos.Enabled = True
                                End If
                            End If
                        End If
                    Case "Ação"
                        locSelecionouAcao = False
                        chkImprimirDetalhamentoAcao.Enabled = False
                        chkImprimirDetalhamentoAcao.Value = 0
                End Select
                'Limpa o combo
                ComboAgrup(Index).Clear()
                ' Reloads the options of combo 0 after the chain has been emptied.
                Call subCarregaCombo(Index)

            Case 1
                ' With no selected fields, combo 1 has nothing to build on, so combo 0's leave
                ' logic runs instead and the reload is skipped.
                If locCamposSelect = "" Then
                    Call ComboAgrup_Leave(0)
                    Exit Select
                End If
                ' Jumps into the general case so combo 1 shares the same reset and reload code.
                GoTo fim
            ' Indices above locColunas fall through every case and only get the final level
            ' adjustment.
            Case Is <= locColunas
fim:
                'Limpa todos os outros combos de agrupamento
                For lngIndexAux = 1 To locIndice
                    'Lembrar que o nrCombo no vetor é "o próximo combo", então que estiver na frente do índice está atualizado
                    If locAgrupamento(lngIndexAux).nrCombo >= Index Then
                        locAgrupamento(lngIndexAux).nrCombo = -1
                        If lngIndexAux - 1 >= Index Then
                            Select Case ComboAgrup(lngIndexAux - 1).Text
                                Case "Natureza da Despesa"
                                    locSelecionouNatureza = False
                                    If locSelecionouNatureza = False Then
                                        If locSelecionouFonte = False Then
                                            If glfdtAno1 >= 2010 Then
                                                chkImprimirOrigemRecursos.Enabled = True
                                            End If
                                        End If
                                    End If
                                Case "Fonte de Recursos"
                                    locSelecionouFonte = False
                                    If locSelecionouNatureza = False Then
                                        If locSelecionouFonte = False Then
                                            If glfdtAno1 >= 2010 Then
                                                chkImprimirOrigemRecursos.Enabled = True
                                            End If
                                        End If
                                    End If
                                Case "Ação"
                                    locSelecionouAcao = False
                                    chkImprimirDetalhamentoAcao.Enabled = False
                                    chkImprimirDetalhamentoAcao.Value = 0
                            End Select
                            'Limpa o combo
                            ComboAgrup(lngIndexAux - 1).Clear()

                        End If
                    End If
                Next

                ' The entered combo's own flag is released even when the loop did not reach it.
                Select Case ComboAgrup(Index).Text
                    Case "Natureza da Despesa"
                        locSelecionouNatureza = False
                        If locSelecionouNatureza = False Then
                            If locSelecionouFonte = False Then
                                If glfdtAno1 >= 2010 Then
                                    chkImprimirOrigemRecursos.Enabled = True
                                End If
                            End If
                        End If
                    Case "Fonte de Recursos"
                        locSelecionouFonte = False
                        If locSelecionouNatureza = False Then
                            If locSelecionouFonte = False Then
                                If glfdtAno1 >= 2010 Then
                                    chkImprimirOrigemRecursos.Enabled = True
                                End If
                            End If
                        End If
                    Case "Ação"
                        locSelecionouAcao = False
                        chkImprimirDetalhamentoAcao.Enabled = False
                        chkImprimirDetalhamentoAcao.Value = 0
                End Select
                'Limpa o combo
                ComboAgrup(Index).Clear()
                'Carrega todos os combos de agrupamento
                Call subCarregaCombo(Index)
        End Select

        ' Runs on every path, including the early exit for combo 1 and indices beyond locColunas.
        Call subAjusteCampoNivel()
    End Sub

#End Region

End Class
