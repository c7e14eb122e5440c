' Lets the user choose a month range and one of five report options, then writes report 823 to
' Excel. Form_Load sets the report parameters and temporary table name, and then runs the clear
' handler to apply defaults. Clicking an option switches the selection grid and the form height.
' Leaving option 3 rebuilds the grid filter. Printing resets the running totals, calls the routine
' for the checked option, then adds the closing information and page setup. The steps share state
' through form-level totals, objFiltro and global report variables.
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Dominio.VariaveisGlobais
Imports GARMETIX.Financeira.Utils.Excel
Imports SULibrary
Imports SUControls
Imports GARMETIX.Financeira.CP.Dominio
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6Support

Partial Public Class frmRelSIOPS
    Inherits SUControls.SUForm

    Private Sub Form_Load() Handles MyBase.Load
        funParametrosRelatorio("CPcetil", 823, 87, "I", "Relatório para o SIOPS                   ", "<@                                      @>", " ", " ")
        ' The temporary table name is upper-cased and the user code is padded to five digits. For
        ' example, user 42 under entry system CPcetil gives TAB01SIOPS_CPCETIL_00042.
        glfNomeTabTemp = UCase("Tab01SIOPS_" & Trim$(SISTEMA_ENTRADA) & "_" & Format6(glbCdUsuario, "00000"))

        subPoeHelpContexIdObjetos(Me)

        supAtribuiPermissaoBotoes(Me)

        supTornaLabelTransparente(Me)
        supCentralizaForm(CType(Me, System.Windows.Forms.Form))

        ' Option 4 is enabled only when the movement date's year is 2010 or later.
        optReceitasDespesasMunicipais(4).Enabled = Year(glbDtMovimento) >= 2010

        ' The clear handler is reused here to set the default months and options and to hide the
        ' filter grid.
        sbbButtonBar_Limpa()
    End Sub

    Private Sub mskdtMesFinal_Leave() Handles mskDtMesFinal.Leave
        If supCampoPreenchido(mskDtMesFinal) Then
            ' Months above 12 are clamped, so an entry of 15 becomes 12.
            If Val(mskDtMesFinal.Text) > 12 Then
                mskDtMesFinal.Text = "12"
            End If
            ' Val compares numerically, so an initial month of 9 with a final month of 10 passes,
            ' where a string comparison would reject it.
            If Val(mskDtMesInicial.Text) > Val(mskDtMesFinal.Text) Then
                supSMsgBox("O mês inicial informado é maior que o mês final!", 64)
                supVoltaCampo(mskDtMesFinal)
            End If
            optReceitasDespesasMunicipais(0).TabStop = True
            optReceitasDespesasMunicipais(1).TabStop = True
        End If
    End Sub

    Private Sub optReceitasDespesasMunicipais_Click(ByRef Index As Short)
        ' The taller height is kept only for option 3, which shows the filter grid; the other
        ' options shrink the form to 3330.
        Me.Height = 5205

        Select Case Index
            Case 0, 1, 2, 4
                trgSelecao.Enabled = False
                trgSelecao.Visible = False
                Me.Height = 3330
            Case 3
                trgSelecao.Enabled = True
                trgSelecao.Visible = True
        End Select

        ' Exclusivity is enforced by hand: choosing option 0 clears options 1 to 4, while choosing
        ' any other option clears only option 0.
        If Index > 0 Then
            optReceitasDespesasMunicipais(0).Value = False
        Else
            optReceitasDespesasMunicipais(1).Value = False
            optReceitasDespesasMunicipais(2).Value = False
            optReceitasDespesasMunicipais(3).Value = False
            optReceitasDespesasMunicipais(4).Value = False
        End If
        optReceitasDespesasMunicipais(0).TabStop = True
        optReceitasDespesasMunicipais(1).TabStop = True
    End Sub

    Private Sub optReceitasDespesasMunicipais_Leave(ByRef Index As Short)
        optReceitasDespesasMunicipais(0).TabStop = True
        optReceitasDespesasMunicipais(1).TabStop = True

        ' Leaving a non-zero option toward the final-month field sends focus back to option 0.
        ' Leaving toward the button bar returns before the filter is rebuilt.
        If Index <> 0 Then
            If ((Index > 0) And (ActiveControl6.hWnd = mskDtMesFinal.hWnd)) Then
                supVoltaCampo(optReceitasDespesasMunicipais(0))
            ElseIf ActiveControl6.hWnd = sbbButtonBar.hWnd Then
                Exit Sub
            End If
        End If

        ' The grid is cleared and its filters are recreated each time option 3 loses focus, except
        ' when focus moves to the button bar.
        If Index = 3 Then
            trgSelecao.Clear()
            trgSelecao.Enabled = True
            SubCriaFiltros()
        End If
    End Sub

    Private Sub SubCriaFiltros()
        ' An existing filter object is cleared and reused rather than replaced.
        If objFiltro Is Nothing Then
            objFiltro = New clsFiltro()
        Else
            objFiltro.subClear()
        End If
        objFiltro.sub_Inicializa_LOA(trgSelecao, Str6(clsGrupoUnidadeGestora.cdGrupoUnidadeGestora), CType(8416, enuCamposDoFiltro), Nothing, True, enuPosicaoDados.enuPosicaoEspecifica, DoubleToDate6(Year(glbDtMovimento)), False, Nothing, "")

        ' The dots are stripped from the institutional classification, so a grid value of 01.02
        ' matches column text 0102.
        objFiltro.subAlteraNomeDosCampos(enuCamposDoFiltro.ClassificacaoInstitucional, "Replace(ClassificacaoInstitucional, '.','')")
        objFiltro.subAlteraNomeDosCampos(enuCamposDoFiltro.cdFuncao, "cdFuncao")
        objFiltro.subAlteraNomeDosCampos(enuCamposDoFiltro.cdSubFuncao, "cdSubFuncao")
        objFiltro.subAlteraNomeDosCampos(enuCamposDoFiltro.cdPrograma, "cdPrograma")
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        ' The period defaults to month 1 through the month of the movement date.
        mskDtMesInicial.Text = "1"
        mskDtMesFinal.Text = Month(glbDtMovimento)
        glfnrChavePrimaria = 0
        glfNrVersao = 0
        glfDtAno1 = 0
        glfDtAno4 = 0
        locvlZero = 0
        objFiltro.subClear()

        optReceitasDespesasMunicipais(0).Value = True
        optReceitasDespesasMunicipais(1).Value = False
        optReceitasDespesasMunicipais(2).Value = False
        optReceitasDespesasMunicipais(3).Value = False
        optReceitasDespesasMunicipais(4).Value = False

        trgSelecao.Clear()
        trgSelecao.Enabled = False
        trgSelecao.Visible = False
        ' Focus is moved only when the form is shown, because supVoltaCampo needs a visible field.
        If Visible Then
            supVoltaCampo(mskDtMesFinal)
        End If
    End Sub

    Private Sub sbbButtonBar_OutrosEventos(parEvento As String) Handles sbbButtonBar.OutrosEventos
        Try
            supLimpaVariaveisRelatorio()
            glbcdRelatorio = 823

            Dim c As clrConfiguracaoRelatorio
            c = supInicializaFormModal(Of frmConfiguracaoRelatorio, clrConfiguracaoRelatorio)()

            ' The configuration dialog is opened with monthly period selection for report 823.
            ' Afterwards, focus returns to the first enabled month field.
            c.PeriodoSelecao = enuPeriodoSelecaoNE.enuSelMensal

            supAbreFormModal(c, "", True)
            If mskDtMesInicial.Enabled Then
                supVoltaCampo(mskDtMesInicial)
            Else
                supVoltaCampo(mskDtMesFinal)
            End If
        Catch ex As Exception
            ' Any failure is shown as a translated error message instead of being raised.
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub

    Private Sub subInicializaImpressao()
        Dim pageRepeat As Short = 9999

        glfParametro = "<ME:01,00><MD:01,00><MS:01,00><MI:01,00><CS:00,00><CI:00,00><ORIENT:2><logo><REPETE:04>"
        glfParametro &= "<CABECALHODIREITO=Página: <@PaginaAtual@> de <@PaginaFinal@> - <@Data@> <@Hora@>>"
        glfParametro &= "<RODAPEESQUERDO=" & ObterInformacoesRodape() & ">>"

        ' If either the signer step or the Excel start fails, the run is marked as cancelled and
        ' the header is never printed.
        If Not FugPublicarAssinantesRelatorio(823, pageRepeat, enuTipoSaidaRelatorio.enuExcel, glfParametro) Then
            glbRelatorioCancelado = True
            Exit Sub
        End If

        If Not supXLSInicializaRelatorio(823, glfParametro, True) Then
            glbRelatorioCancelado = True
            Exit Sub
        End If
        ' The row counters restart at 1 before the header is written.
        glfLinhaXLS = 1
        glfMaxLinha = 1

        ' The last Excel column depends on the option: 6 for option 0, 8 for options 1 to 3 and 5
        ' for option 4. The closing information call at the end reuses this value.
        If optReceitasDespesasMunicipais(0).Value Then
            glfNrColunaFinalXLS = 6
        ElseIf optReceitasDespesasMunicipais(1).Value Then
            glfNrColunaFinalXLS = 8
        ElseIf optReceitasDespesasMunicipais(2).Value Then
            glfNrColunaFinalXLS = 8
        ElseIf optReceitasDespesasMunicipais(3).Value Then
            glfNrColunaFinalXLS = 8
        ElseIf optReceitasDespesasMunicipais(4).Value = True Then
            glfNrColunaFinalXLS = 5
        End If

        subImprimeCabecalho()

    End Sub

    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime
        Dim locDtInicio As Date, locDtFim As Date
        Dim funParamAdicionais As String = ""

        ' When the entry system is IAcetil, the global database settings are switched to the CP
        ' database before any query runs.
        If SISTEMA_ENTRADA = "IAcetil" Then
            glbDatabase = glbDatabaseCP
            glbNomeDatabase = glbNomeDataBaseCP
            glbDataBaseODBC = glbDataBaseCPODBC
        End If

        ' The totals are zeroed so that a second print does not add to the previous run.
        locTotalDotacaoInicial = 0
        locTotalDotacaoAtualizada = 0
        locTotalDespesaEmpenhada = 0
        locTotalDespesaLiquidada = 0
        locTotalDespesaPaga = 0
        locTotalPrevistoAnoMais1 = 0
        locTotalDespesaOrcadaAnoMais1 = 0
        locTotalFundebDeducaoPrevisto = 0
        locTotalFundebDeducaoPrevisaoAtualizado = 0
        locTotalFundebDeducaoRealizado = 0
        locTotalFundebDeducaoPrevistoAnoMais1 = 0


        If optReceitasDespesasMunicipais(0).Value Then
            subImprimeReceitasMunicipais()
        ElseIf optReceitasDespesasMunicipais(1).Value Then
            subImprimeDespesasMunicipaisSubfuncao()
        ElseIf optReceitasDespesasMunicipais(2).Value Then
            subImprimeDespesasMunicipaisCE()
        ElseIf optReceitasDespesasMunicipais(3).Value Then
            ' If the option was never left, the filter does not exist yet, so it is built here.
            If objFiltro Is Nothing Then
                objFiltro = New clsFiltro()
                SubCriaFiltros()
            End If

            funParamAdicionais = objFiltro.funGeraWhere("", CType(1, enuCamposDoFiltro), False, "", CType(0, enuFormulario))

            ' A WHERE clause that is empty or holds only the always-true placeholder means no grid
            ' filter was given, so printing is refused.
            If Trim(funParamAdicionais) = "" Or Trim(funParamAdicionais) = Trim(" WHERE ('sempreFiltra' = 'sempreFiltra' )") Then
                supSMsgBox("É necessário que seja informado um filtro no grid!", 64)
                If trgSelecao.Visible Then
                    supVoltaCampo(trgSelecao)
                End If
                Exit Sub
            Else
                subImprimeDespesasSaneamento()
            End If

        ElseIf optReceitasDespesasMunicipais(4).Value = True Then

            subImprimeResumo()

        End If

        ' The closing block runs only when nothing set the cancellation flag.
        If Not glbRelatorioCancelado Then
            PulaLinha(1)
            ' The period starts on the first day of the initial month of the exercise year and
            ' ends on the last day of the final month. For example, months 2 and 3 give 01/02
            ' through the last day of month 3, in day-first order.
            locDtInicio = CDate6("01/" & mskDtMesInicial.Text & "/" & glbExercicio)
            locDtFim = fugRetornaUltimoDiaMes("01/" & mskDtMesFinal.Text & "/" & glbExercicio)

            fugImprimeInformacaoAdicionalRelatorio(9999, 823, enuTipoSaidaRelatorio.enuExcel, locDtInicio, locDtFim, glfLinhaXLS, glfNrColunaFinalXLS, Nothing, 0, CType(1, SULibrary.enuOrientacao), False, 0, 0, #12/30/1899#)
            supXLSAjustaPagina(glbnrMargemEsquerda, glbnrMargemDireita, glbnrMargemSuperior, glbnrMargemInferior, glbnrMargemCabecSuperior, glbnrMargemCabecInferior, glbnrOrientacao, 90)
            supXLSFinalizaRelatorio(glbQuebraPagina, "", "", False, True)
        End If

    End Sub

End Class
