' Code-behind for a liquidation document form, covering the button bar's extra actions, the Limpa
' reset, rural-production contribution checks, filling document fields from a service invoice, and
' the rules that enable the Grava and Exclui buttons. Most handlers pass work to the shared
' glfDoctoLiquidacao object and the viewmodel held in glfDocumentoLiquidacaoViewmodel, and form
' state such as glfTipoLiquidacao and locPeloMenu is kept in class fields. The Limpa reset
' branches on glbUFPrefeitura and on glfDoctoLiquidacao.EhUf_PA_RO(). When glfTipoLiquidacaoSet is
' not -1, the reset keeps the loaded empenho and clears only the document part.
Imports VBLibrary
Imports SULibrary
Imports GARMETIX.Financeira
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Dominio.Extensoes
Imports GARMETIX.Financeira.CP.Aplicacao
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.CP.Dominio.Lancamento
Imports GARMETIX.Financeira.FM.Dominio
Imports GARMETIX.Financeira.Utils
Imports GARMETIX.Financeira.REINF.Aplicacao
Imports GARMETIX.Financeira.REINF.Dominio

Partial Public Class frmDocumentoLiquidacao
    Inherits SUControls.SUForm

#Region " Objetos / Variáveis Globais "

    ''' <summary>
    ''' Dispatches the button bar's custom events to the attachment actions. Events other than the
    ''' three anexo constants are ignored.
    ''' </summary>
    Private Sub sbbButtonBar_OutrosEventos(parEvento As String) Handles sbbButtonBar.OutrosEventos

        ' Copies the form's current values into glfDoctoLiquidacao first, so the attachment action
        ' works on the data shown on screen.
        subPreencheParametrosClasseDocumento(glfDoctoLiquidacao)

        Select Case parEvento
            Case SELECIONA_ANEXO
                glfDoctoLiquidacao.subSelecionaAnexo()
            Case VISUALIZA_ANEXO
                glfDoctoLiquidacao.subVisualizaAnexo()
            Case EXCLUI_ANEXO
                subExcluiAnexo()
        End Select

    End Sub

    ''' <summary>
    ''' Resets the form. There are two main paths, chosen by EhUf_PA_RO(), and each has an early
    ''' exit that keeps the empenho context and clears only the document fields.
    ''' </summary>
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa

        ' For any UF other than RO, field maximum lengths are redefined and the UG argument is
        ' restored from glbcdUGArgumento before the rest of the reset.
        If glbUFPrefeitura <> "RO" Then
            subDefineTamanhoMaximoCampo(False)
            glfUGArgumento = glbcdUGArgumento
        End If

        If Not glfDoctoLiquidacao.EhUf_PA_RO() Then

            VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

            ' Clears the per-empenho state (amounts, subempenho flags, sequence) and restores the
            ' liquidation type and operation from their preset copies, so a later save cannot
            ' reuse figures from the previous empenho.
            glfinMovimentoRestos = False
            glfSelecionouLiquidacao = False
            glfRestosAnosAnteriores = False
            glfTipoLiquidacao = glfTipoLiquidacaoSet
            glfOperacaoLiquidacao = glfOperacaoLiquidacaoSet
            glfvlEmpenhado = 0
            glfvlPago = 0
            glfVlAnterior = 0
            glfVlComprovadoAnterior = 0
            glfVlAComprovar = 0
            glfTemSubempenho = False
            glfSelecionouSubEmpenho = False
            glfModalidadeAplicacao = 0
            glfElementoDespesa = 0
            glfNrSequencia = 0

            ' Disables every attachment button on this path. The PA branch below passes True as
            ' the first flag instead.
            glfDoctoLiquidacao.subHabilitaBotoesAnexo(glbUFPrefeitura, sbbButtonBar, False, False, False, False)

            ' A glfTipoLiquidacaoSet other than -1 means the type was fixed beforehand. The
            ' empenho stays loaded, only the totals are refreshed, and the sub exits before the
            ' full field clearing below.
            If CInt(glfTipoLiquidacaoSet) <> -1 Then
                lblVlLiquidado.Caption = VB6Methods.Format6(glfVlLiquidado, "#,###,###,###,##0.00", 0, 0)
                lblVlComprovado.Caption = VB6Methods.Format6(glfTotalComprovado, "#,###,###,###,##0.00", 0, 0)
                ' The amount still to prove is liquidated minus proved. For example, 1000
                ' liquidated and 400 proved gives 600.00, formatted with thousand grouping and two
                ' decimals.
                lblVlaComprovar.Caption = VB6Methods.Format6(glfVlLiquidado - glfTotalComprovado, "#,###,###,###,##0.00", 0, 0)

                sbbButtonBar.ButtonEnabled("Exclui") = False
                sbbButtonBar.ButtonEnabled("Grava") = True

                supVoltaCampo(cboTipoDocumento)

                ' For RestosAPagar, the tyre quantity and object type are cleared even though the
                ' rest of the empenho is kept.
                If glfTipoLiquidacao = TipoLiquidacaoEnum.RestosAPagar Then
                    mskQtdPneus.Text = ""
                    cboTipoObjeto.ListIndex = -1
                End If

                ' Outside PR, AIDF is cleared only when there is no reversal number (Val of the
                ' text is 0). In PR, the fuel, tyre and object fields are cleared instead.
                If glbUFPrefeitura <> "PR" Then
                    If Val(txtnrEstorno.Text) = 0 Then
                        txtNrAIDF.Text = Nothing
                    End If
                Else
                    cboTipoObjeto.ListIndex = -1
                    txtQtCombustivel.Text = Nothing
                    mskQtdPneus.Text = Nothing
                End If

                ' An empty Tag also clears and re-enables the document fields and sets the value
                ' to 0.00. Other Tag values leave the current document content in place.
                If Me.Tag = "" Then
                    glfDoctoLiquidacao.SubLimpaDocumento()
                    glfDoctoLiquidacao.SubHabilitaCamposDocumento()
                    txtValor.Text = VB6Methods.Format6(0, "0.00", 0, 0)
                End If

                ' Reloads application mode and expense element from the empenho identified by UG,
                ' number and issue year, so the state zeroed above is rebuilt before the early
                ' exit.
                glfDoctoLiquidacao.subPegaDadosEmpenho(glfModalidadeAplicacao, glfElementoDespesa, glfTipoLiquidacao, CInt(Val(mskcdUG.Text)), txtNrEmpenho.Text, CInt(Val(mskdtAnoEmissao.Text)))
                Exit Sub
            End If

            mskdtAnoEmissao.Enabled = True
            mskNrSubempenho.Visible = True
            SpndtAnoEmissao.Enabled = True
            lblTipoEmpenho.Enabled = True
            mskcdUG.Enabled = True
            cboIdEmpenho.Enabled = True
            lblTipoEmpenho.Enabled = cboIdEmpenho.Enabled
            txtNrEmpenho.Enabled = True
            mskNrSubempenho.Enabled = True
            lblTipoDocumento.Enabled = True
            cboTipoDocumento.Enabled = True
            txtNrDocumento.Enabled = True

            sbbButtonBar.ButtonEnabled("Exclui") = False
            sbbButtonBar.ButtonEnabled("Grava") = False

            ' Only a "#LIMPAR#" Tag refills the UG. A glbPermissaoUG of 9999 takes the creation
            ' UG, and any other value takes the permitted UG itself.
            If Me.Tag = "#LIMPAR#" Then
                If glbPermissaoUG = 9999 Then
                    mskcdUG.Text = VB6Methods.Format6(glbCdUgCriacao, "0000", 0, 0)
                    mskcdUG.Description = glbdsUGCriacao
                Else
                    mskcdUG.Text = VB6Methods.Format6(glbPermissaoUG, "0000", 0, 0)
                    mskcdUG.Description = glbdsPermissaoUG
                End If
            End If

            cboIdEmpenho.ListIndex = 0

            ' The issue year is the movement year, or the year before it for RestosAPagar.
            If glfTipoLiquidacao <> TipoLiquidacaoEnum.RestosAPagar Then
                mskdtAnoEmissao.Text = CStr(Year(VariaveisGlobais.glbDtMovimento))
            Else
                mskdtAnoEmissao.Text = CStr(Year(VariaveisGlobais.glbDtMovimento) - 1)
            End If

            txtNrEmpenho.Text = ""
            mskNrSubempenho.Text = ""
            mskCdFornecedor.Text = ""
            lblnmFornecedor.Caption = ""
            mskCdDespesa.Text = ""
            lbldsContaDespesa.Caption = ""
            lblcdCategoria.Caption = ""
            txtnrEstorno.Text = ""
            txtnrLiquidacao.Text = ""
            mskdtLiquidacao.Text = ""
            mskdtEmissaoDocto.Text = ""
            mskResponsavelLiquidacao.Text = ""
            mskResponsavelLiquidacao.Description = ""
            cboTipoDocumento.ListIndex = 0
            txtNrDocumento.Text = ""
            txtValor.Text = ""
            txtQtCombustivel.Text = ""
            txtNrNotaFiscalEletronica.Text = ""
            txtNrAIDF.Text = ""
            mskDtVencimento.Text = ""
            lblVlLiquidado.Caption = VB6Methods.Format6(0, "#,###,###,###,##0.00", 0, 0)
            lblVlComprovado.Caption = VB6Methods.Format6(0, "#,###,###,###,##0.00", 0, 0)
            lblVlaComprovar.Caption = VB6Methods.Format6(0, "#,###,###,###,##0.00", 0, 0)
            lblLiquidado.Caption = "Liquidado:"
            lblSerie.Enabled = False
            cboTipoSerieDocFiscal.Enabled = False
            cboTipoSerieDocFiscal.ListIndex = -1
            txtdsSerie.Enabled = False
            txtdsSerie.Text = ""
            mskQtdPneus.Text = ""
            cboTipoObjeto.ListIndex = -1
            mskDtAnoProcessoPagamento.Text = ""
            msknrProcessoPagamento.Text = ""
            txtNrNotaFiscalEletronica.Text = ""
            txtNrNotaFiscalEletronica.Enabled = True
            txtNrAIDF.Enabled = True
            txtValor.Enabled = True
            mskdtEmissaoDocto.Enabled = True
            mskDtVencimento.Enabled = True

            ' PR alone re-enables the tyre, fuel, responsible, series and object-type fields. In
            ' other UFs they stay as set above, where the series controls are disabled.
            If glbUFPrefeitura = "PR" Then
                mskQtdPneus.Enabled = True
                txtQtCombustivel.Enabled = True
                mskResponsavelLiquidacao.Enabled = True
                lblSerie.Enabled = True
                cboTipoSerieDocFiscal.Enabled = True
                txtdsSerie.Enabled = True
                lblTipoObjeto.Enabled = True
                cboTipoObjeto.Enabled = True
            End If

            ' Focus returns to the UG, then the layout is recalculated for the empenho type and
            ' the liquidation type is pushed into glfDoctoLiquidacao before it reconfigures the
            ' form. This order lets the configuration see the type that was just restored.
            supVoltaCampo(mskcdUG)
            subSetFormByTipoEmpenho()
            glfDoctoLiquidacao.SetTipoLiquidacao = glfTipoLiquidacao
            glfDoctoLiquidacao.ConfigFormByDoctoLiquidacao(False)
        Else

            ' PA-specific setup. The SEFA seal is limited to 10 characters, the electronic invoice
            ' number is cleared and locked, and only the first attachment flag is enabled.
            If glbUFPrefeitura = "PA" Then
                msknrSeloSEFA.MaxLength = 10
                cboTipoDocumento.Enabled = True
                txtNrDocumento.Enabled = True
                txtnrSerie.Enabled = True
                mskResponsavelLiquidacao.Enabled = True
                mskdtEmissaoDocto.Enabled = True
                txtNrNotaFiscalEletronica.Enabled = False
                txtNrNotaFiscalEletronica.Text = Nothing

                glfDoctoLiquidacao.subHabilitaBotoesAnexo(glbUFPrefeitura, sbbButtonBar, True, False, False, False)

                ' The PA tax fields (series, ICMS amounts, CST, SEFA seal) are cleared only when
                ' glbFormDocto is 1 or 3 or the form was opened through locPeloMenu.
                If glbFormDocto = 1 OrElse glbFormDocto = 3 OrElse locPeloMenu <> 0 Then
                    txtnrSerie.Text = ""
                    txtNrDocumento.Text = ""
                    mskResponsavelLiquidacao.Text = ""
                    mskResponsavelLiquidacao.Description = ""
                    txtVlICMSDestacado.Text = VB6Methods.Format6(0, "0.00", 0, 0)
                    txtVlICMSRetido.Text = VB6Methods.Format6(0, "0.00", 0, 0)
                    txtSerieSefa.Text = ""
                    mskcdCST.Text = ""
                    msknrSeloSEFA.Text = ""
                    mskcdCST.Description = ""
                End If
            End If

            cmdConsultaDocumento.Enabled = True

            ' On this path, the empenho stays selected and only the document part is reset. The
            ' consult button appears only for reversal options 1 and 3, and the totals use
            ' locTotalComprovado.
            If Not locPeloMenu Then
                cboTipoDocumento.Enabled = True
                lblTipoDocumento.Enabled = True
                txtNrDocumento.Enabled = True
                cmdConsultaDocumento.Visible = (cboEstorno.ListIndex = 1 OrElse cboEstorno.ListIndex = 3)
                lblVlLiquidado.Caption = VB6Methods.Format6(glfVlLiquidado, "#,###,###,###,##0.00", 0, 0)
                lblVlComprovado.Caption = VB6Methods.Format6(locTotalComprovado, "#,###,###,###,##0.00", 0, 0)
                lblVlaComprovar.Caption = VB6Methods.Format6(glfVlLiquidado - locTotalComprovado, "#,###,###,###,##0.00", 0, 0)
                sbbButtonBar.ButtonEnabled("Exclui") = False
                sbbButtonBar.ButtonEnabled("Grava") = True
                cboTipoDocumento.ListIndex = 0
                cboTipoDocumento.SetFocus()
                glfDoctoLiquidacao.SubLimpaDocumento()
                glfDoctoLiquidacao.SubAjustaTelaAquisicaoProducaoRural()
                glfDoctoLiquidacao.SubAjustaTelaRepasseAssociacaoDesportiva()
                ' This exit skips the tab reset and the final SubLimpaDocumento at the end of the
                ' sub, because SubLimpaDocumento has already run together with the two screen
                ' adjustments.
                Exit Sub
            End If

            ' Full reset for the PA/RO path. The header fields are reopened, and Grava and Exclui
            ' stay off until an empenho is chosen again.
            mskcdUG.Enabled = True
            cboEstorno.Enabled = True
            txtNrEmpenho.Enabled = True
            mskNrSubempenho.Enabled = True
            cboTipoDocumento.ListIndex = 0
            cboTipoDocumento.Enabled = True
            txtNrDocumento.Enabled = True

            sbbButtonBar.ButtonEnabled("Exclui") = False
            sbbButtonBar.ButtonEnabled("Grava") = False

            If Me.Tag = "#LIMPAR#" Then
                If glbPermissaoUG = 9999 Then
                    mskcdUG.Text = VB6Methods.Format6(glbCdUgCriacao, "0000", 0, 0)
                    mskcdUG.Description = glbdsUGCriacao
                Else
                    mskcdUG.Text = VB6Methods.Format6(glbPermissaoUG, "0000", 0, 0)
                    mskcdUG.Description = glbdsPermissaoUG
                End If
            End If

            cboEstorno.ListIndex = 0
            cmdConsultaDocumento.Visible = False
            mskdtAnoEmissao.Text = CStr(Year(VariaveisGlobais.glbDtMovimento))
            ' The issue year is editable only in PA. Elsewhere on this path it is fixed to the
            ' movement year.
            mskdtAnoEmissao.Enabled = glbUFPrefeitura.Equals("PA")
            SpndtAnoEmissao.Enabled = glbUFPrefeitura.Equals("PA")
            txtNrEmpenho.Text = ""
            mskNrSubempenho.Text = ""
            mskCdFornecedor.Text = ""
            mskCdDespesa.Text = ""
            txtnrEstorno.Text = ""
            txtnrLiquidacao.Text = ""
            mskdtLiquidacao.Text = ""
            mskdtEmissaoDocto.Text = ""
            cboTipoDocumento.ListIndex = 0
            txtNrDocumento.Text = ""
            txtnrModeloNF.Text = ""
            txtnrAutorizacaoNF.Text = ""
            lblnmFornecedor.Caption = ""
            mskCdDespesa.Text = ""
            lbldsContaDespesa.Caption = ""
            lblcdCategoria.Caption = ""
            txtNrNotaFiscalEletronica.Text = ""
            txtValor.Text = VB6Methods.Format6(0, "#,###,###,###,##0.00", 0, 0)
            lblVlLiquidado.Caption = VB6Methods.Format6(0, "#,###,###,###,##0.00", 0, 0)
            lblVlComprovado.Caption = VB6Methods.Format6(0, "#,###,###,###,##0.00", 0, 0)
            lblVlaComprovar.Caption = VB6Methods.Format6(0, "#,###,###,###,##0.00", 0, 0)
            lblLiquidado.Caption = "Liquidado:"
            mskcdUG.SetFocus()
        End If

        ' Only the two full-reset paths reach this point. Both return to the first tab and clear
        ' the document object once more.
        sTabDocumentos.Tab = 0
        glfDoctoLiquidacao.SubLimpaDocumento()

    End Sub

    ''' <summary>
    ''' The three contribution Leave handlers follow one pattern. Each validates the field, requires
    ''' a numeric gross value, rebuilds the viewmodel and runs one specific rule, then formats the
    ''' field only if the rule passes.
    ''' </summary>
    Private Sub txtVlContribPrevNaoRetido_Leave() Handles txtVlContribPrevNaoRetido.Leave

        If supValidaCampo(txtVlContribPrevNaoRetido) Then

            ' A blank field skips the rule check but is still formatted by the call below.
            If Not String.IsNullOrWhiteSpace(txtVlContribPrevNaoRetido.Text) Then

                ' The rule compares against the gross value, so without a numeric txtVlBruto the
                ' check stops here and the field is left unformatted.
                If Not supNumericoPreenchido(txtVlBruto, True) Then
                    Exit Sub
                End If

                ' The viewmodel is rebuilt from the current screen values on each leave, so the
                ' rule always sees the latest gross and contribution figures.
                glfDocumentoLiquidacaoViewmodel = funMontaCamposAquisicaoProducaoRural()

                ' On failure the messages collected in Erros are shown and focus goes back to the
                ' field. The exit skips formatting, so the raw input stays in place for
                ' correction.
                If Not glfDocumentoLiquidacaoViewmodel.ValidarContribPrevidNaoRetida() Then
                    'exibe um MsgBox com as devidas mensagens de erro.
                    supSMsgBox(glfDocumentoLiquidacaoViewmodel.Erros, vbExclamation)
                    supVoltaCampo(txtVlContribPrevNaoRetido)
                    Exit Sub
                End If
            End If

            Call SubFormataCampoMonetario(txtVlContribPrevNaoRetido)
        End If

    End Sub

    ''' <summary>
    ''' Same sequence as the previous handler, with ValidarContribPrevidGILRATNaoRetida as the rule.
    ''' </summary>
    Private Sub txtVlContribGilratNaoRetido_Leave() Handles txtVlContribGilratNaoRetido.Leave

        If supValidaCampo(txtVlContribGilratNaoRetido) Then

            If Not String.IsNullOrWhiteSpace(txtVlContribGilratNaoRetido.Text) Then
                If Not supNumericoPreenchido(txtVlBruto, True) Then
                    Exit Sub
                End If

                glfDocumentoLiquidacaoViewmodel = funMontaCamposAquisicaoProducaoRural()

                If Not glfDocumentoLiquidacaoViewmodel.ValidarContribPrevidGILRATNaoRetida() Then
                    'exibe um MsgBox com as devidas mensagens de erro.
                    supSMsgBox(glfDocumentoLiquidacaoViewmodel.Erros, vbExclamation)
                    supVoltaCampo(txtVlContribGilratNaoRetido)
                    Exit Sub
                End If
            End If

            Call SubFormataCampoMonetario(txtVlContribGilratNaoRetido)
        End If


    End Sub

    ''' <summary>
    ''' Same sequence, with ValidarContribPrevidSENARNaoRetida as the rule.
    ''' </summary>
    Private Sub txtVlContribSenarNaoRetido_Leave() Handles txtVlContribSenarNaoRetido.Leave

        If supValidaCampo(txtVlContribSenarNaoRetido) Then

            If Not String.IsNullOrWhiteSpace(txtVlContribSenarNaoRetido.Text) Then
                If Not supNumericoPreenchido(txtVlBruto, True) Then
                    Exit Sub
                End If

                glfDocumentoLiquidacaoViewmodel = funMontaCamposAquisicaoProducaoRural()

                If Not glfDocumentoLiquidacaoViewmodel.ValidarContribPrevidSENARNaoRetida() Then
                    'exibe um MsgBox com as devidas mensagens de erro.
                    supSMsgBox(glfDocumentoLiquidacaoViewmodel.Erros, vbExclamation)
                    supVoltaCampo(txtVlContribSenarNaoRetido)
                    Exit Sub
                End If
            End If

            Call SubFormataCampoMonetario(txtVlContribSenarNaoRetido)
        End If

    End Sub


    ''' <summary>
    ''' Preenche os campos de documento a partir dos dados da NFS selecionada/preenchida por meio da tela de NF Serviços.
    ''' </summary>
    ''' <param name="parNotaFiscalServico"></param>
    ''' <returns></returns>
    Private Function FunPreencheDadosNotaFiscalServico(parNotaFiscalServico As REINF.Aplicacao.NotaFiscalServicoViewModel) As Boolean

        ' The boolean result reports whether the form ended in a consistent state. False comes
        ' only from the Catch block, after the invoice link has been removed.
        Dim servicoReinf As New REINF.Aplicacao.ProcessoReinfServico(False)
        Dim processoRetorno As REINF.Aplicacao.ProcessoReinfViewModel
        ' The document type's text decides whether the RPS or the NFSE number, series and date are
        ' copied.
        Dim ehRPS As Boolean = cboTipoDocumento.Text.Contains("RPS")

        Try
            ' When the creditor's activity does not allow invoice selection, nothing is filled and
            ' True is returned. The message appears only if an invoice was actually passed.
            If Not glfDoctoLiquidacao.FunPermiteSelecionarNFSPorAtividadeCredor() Then
                If parNotaFiscalServico IsNot Nothing Then
                    TratamentoExcecoes.sugRepassaMensagemExcecao("Não é permitido para o tipo de atividade do credor a seleção de NFS/RPS de serviço tomado.")
                End If
                Return True
            End If

            If ehRPS Then
                txtNrDocumento.Text = parNotaFiscalServico.NR_RPS
                txtnrSerie.Text = parNotaFiscalServico.SERIE_RPS
                mskdtEmissaoDocto.Text = parNotaFiscalServico.DT_EMISSAO_RPS
            Else
                txtNrDocumento.Text = parNotaFiscalServico.NR_NFSE
                txtnrSerie.Text = parNotaFiscalServico.SERIE_NFSE
                mskdtEmissaoDocto.Text = parNotaFiscalServico.DT_EMISSAO_NFSE
            End If


            ' The series comes from the invoice, so it is locked and mirrored into txtdsSerie,
            ' which keeps both series fields equal.
            txtnrSerie.Enabled = False

            txtdsSerie.Text = txtnrSerie.Text
            txtdsSerie.Enabled = False

            ' When the due date is shown, it defaults to the invoice's issue date.
            If mskDtVencimento.Visible = True Then
                mskDtVencimento.Text = mskdtEmissaoDocto.Text
            End If

            If cboTipoSerieDocFiscal.Visible = True Then
                sugPosicionaCombo(cboTipoSerieDocFiscal, 99)
                cboTipoSerieDocFiscal.Enabled = False
            End If

            'Sequencialmente, após informar os dados da liquidação, deve informar o(s) rendimento(s), 
            'a(s) sua(s) respectiva(s) retenção(ões) e a(s) respectiva(s) dedução(ões)
            txtValor.Text = VB6Methods.Format6(parNotaFiscalServico.VL_BASE_CALCULO, "####,###,###,##0.00", 0, 0)


            ' Exposes the tab where the income, withholdings and deductions are entered next.
            sTabDocumentos.TabVisible(2) = True

            Dim tipoServicoReinfService As New TipoServicoReinfServico()
            ' The service type code is converted with Val and looked up in the REINF table. Its
            ' code and description fill mskCdTipoServico, which is then locked.
            Dim tipoServicoSEF As TipoServicoReinfViewModel = tipoServicoReinfService.Obter(Val(parNotaFiscalServico.CD_TIPO_SERVICO), glbDataBasePAODBC)

            If tipoServicoSEF Is Nothing Then
                TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi possível encontrar o Tipo de Serviço contido na Nota Fiscal de Serviço.")
            End If

            mskCdTipoServico.Text = tipoServicoSEF.Codigo.ToString
            mskCdTipoServico.Description = tipoServicoSEF.Descricao

            mskCdTipoServico.Enabled = False

            txtVlBase.Text = VB6Methods.Format6(parNotaFiscalServico.VL_BASE_CALCULO, "####,###,###,##0.00", 0, 0)


            ' Locks the document fields, then stores the invoice on glfDoctoLiquidacao. The Catch
            ' block undoes both steps on error.
            SubPermiteEditarCamposDocumento(False)

            glfDoctoLiquidacao.NotaFiscalServico = parNotaFiscalServico

            ' The linked process is optional. Its number and type description are shown only when
            ' one exists for the invoice ID.
            processoRetorno = servicoReinf.ObterProcessosPorNotaFiscal(parNotaFiscalServico.ID, glbDataBasePAODBC)

            If processoRetorno IsNot Nothing Then
                mskNrProcessoNotaFiscal.Text = processoRetorno.NrProcesso
                mskNrProcessoNotaFiscal.Description = processoRetorno.dsTipoProcesso
            End If

            sbbButtonBar.ButtonEnabled("Grava") = True

            Return True
        Catch ex As Exception
            Call modFuncoesMensagens.sugTrataMensagensSistema(ex)
            Call SubPermiteEditarCamposDocumento(True)
            glfDoctoLiquidacao.NotaFiscalServico = Nothing
            Return False
        End Try


    End Function


    ''' <summary>
    ''' Checks txtVlBruto with txtValor as the first argument. The contribution Leave handlers below
    ''' pass txtVlBruto in that position, so the checks chain from value to gross to contributions.
    ''' </summary>
    Private Sub txtVlBruto_Leave() Handles txtVlBruto.Leave
        glfDoctoLiquidacao.funValidarValor(txtValor, txtVlBruto)
    End Sub

    ''' <summary>
    ''' KeyAscii is ByRef, so supInputNumerico can change or suppress the key before the text box
    ''' receives it. The other KeyPress handlers work the same way.
    ''' </summary>
    Private Sub txtVlBruto_KeyPress(ByRef KeyAscii As Short) Handles txtVlBruto.KeyPress
        Call supInputNumerico(txtVlBruto, KeyAscii)
    End Sub

    Private Sub txtVlSenar_KeyPress(ByRef KeyAscii As Short) Handles txtVlSenar.KeyPress
        Call supInputNumerico(txtVlSenar, KeyAscii)
    End Sub

    Private Sub txtvlGilrat_KeyPress(ByRef KeyAscii As Short) Handles txtvlGilrat.KeyPress
        Call supInputNumerico(txtvlGilrat, KeyAscii)
    End Sub

    Private Sub txtVlContribPrevid_KeyPress(ByRef KeyAscii As Short) Handles txtVlContribPrevid.KeyPress
        Call supInputNumerico(txtVlContribPrevid, KeyAscii)
    End Sub

    ''' <summary>
    ''' Each contribution is checked against the gross value in txtVlBruto, not against txtValor.
    ''' </summary>
    Private Sub txtVlContribPrevid_Leave() Handles txtVlContribPrevid.Leave
        Call glfDoctoLiquidacao.funValidarValor(txtVlBruto, txtVlContribPrevid)
    End Sub

    Private Sub txtvlGilrat_Leave() Handles txtvlGilrat.Leave
        Call glfDoctoLiquidacao.funValidarValor(txtVlBruto, txtvlGilrat)
    End Sub

    Private Sub txtVlSenar_Leave() Handles txtVlSenar.Leave
        Call glfDoctoLiquidacao.funValidarValor(txtVlBruto, txtVlSenar)
    End Sub

    ''' <summary>
    ''' Contribution descriptions can be longer than the combo shows, so the full text is also set
    ''' as the tooltip.
    ''' </summary>
    Private Sub cboTipoContribuicao_DropDown() Handles cboTipoContribuicao.DropDown
        ToolTip1.SetToolTip(cboTipoContribuicao, cboTipoContribuicao.Text)
    End Sub

    Private Sub cboTipoContribuicao_Leave(sender As Object, e As EventArgs) Handles cboTipoContribuicao.Leave
        ToolTip1.SetToolTip(cboTipoContribuicao, cboTipoContribuicao.Text)
        ' An empty choice is refused on leave, and focus goes back to the combo until a type is
        ' selected.
        If (cboTipoContribuicao.Text = "") Then
            Call supSMsgBox("Informe um tipo de contribuição!", vbInformation)
            Call supVoltaCampo(cboTipoContribuicao)
        End If
    End Sub

    ''' <summary>
    ''' Grava is enabled only when no liquidation type was preset, meaning glfTipoLiquidacaoSet
    ''' equals -1.
    ''' </summary>
    Private Sub subHabilitaGravaPorTipoLiquidacao()
        sbbButtonBar.ButtonEnabled("Grava") = (CInt(glfTipoLiquidacaoSet) = -1)
    End Sub

    Private Sub subHabilitaExclui()
        sbbButtonBar.ButtonEnabled("Exclui") = True
    End Sub

    Private Sub subHabilitaGrava()
        sbbButtonBar.ButtonEnabled("Grava") = True
    End Sub

    ''' <summary>
    ''' When opened through the menu (locPeloMenu not 0), both buttons are enabled. Otherwise only
    ''' Exclui is turned off, and Grava keeps its current state.
    ''' </summary>
    Private Sub subHabilitaBotoesPeloMenu()
        If locPeloMenu <> 0 Then
            sbbButtonBar.ButtonEnabled("Grava") = True
            sbbButtonBar.ButtonEnabled("Exclui") = True
        Else
            sbbButtonBar.ButtonEnabled("Exclui") = False
        End If
    End Sub

    ''' <summary>
    ''' Unlike subHabilitaBotoesPeloMenu, this sets only Exclui and leaves Grava untouched in both
    ''' cases.
    ''' </summary>
    Private Sub subHabilitaExcluiPeloMenu()
        sbbButtonBar.ButtonEnabled("Exclui") = (locPeloMenu <> 0)
    End Sub

    Private Sub subHabilitaGravaDocumento()
        sbbButtonBar.ButtonEnabled("Grava") = True
    End Sub

#End Region


End Class
