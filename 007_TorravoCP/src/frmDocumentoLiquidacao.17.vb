' Moves a liquidation's supporting document between the database and the form's controls, in both
' directions. subCarregaDadosDocumento reads the record through the liquidation document service
' and spreads its fields over text boxes, masks and combos. PreencherModelComDadosTela does the
' reverse: it builds a fresh view model from whatever the controls hold, ready to be saved. Both
' depend on form-level state such as the municipality state code, the liquidation type and
' operation, and the REINF helper glfDoctoLiquidacao. They mirror each other on reversal
' numbering, and funRetornaIdProcesso turns process numbers into ids for the save path.
Imports Torravo.Dados
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Dados
Imports GARMETIX.Financeira.CP.Aplicacao
Imports GARMETIX.Financeira.Utils
Imports GARMETIX.Financeira.REINF.Aplicacao
Imports GARMETIX.Financeira.REINF.Dominio
Imports GARMETIX.Financeira.FM.Aplicacao
Imports GARMETIX.Financeira.FM.Dominio
Imports GARMETIX.Financeira.PL.Aplicacao
Imports GARMETIX.Financeira.PL.Dominio
Imports JALVIVIK.Xbrl
Imports JALVIVIK.Xbrl.App
Imports GARMETIX.Financeira.Dominio.Geral

Partial Class frmDocumentoLiquidacao
    Inherits SUControls.SUForm

    ''' <summary>
    ''' Loads the document by management unit and id and fills the form; if the service returns
    ''' Nothing, no control changes. When parEhEstorno is True, the header fields (unit, year,
    ''' commitment, sub-commitment, liquidation date) are left as they already are on screen, so
    ''' later steps that read mskcdUG and mskdtLiquidacao use whatever is already shown there.
    ''' </summary>
    Private Sub subCarregaDadosDocumento(parId As Integer, parUG As Integer, parEhEstorno As Boolean)
        Dim vlModelDocumentoLiquidacao As DocumentoLiquidacaoViewModel

        vlModelDocumentoLiquidacao = glfDocumentoLiquidacaoServico.ObterPorID(parUG, parId, glbDatabaseMvtoODBC)

        If vlModelDocumentoLiquidacao IsNot Nothing Then
            'carrega os dados de documento para verificar depois
            If Not parEhEstorno Then
                mskcdUG.Text = vlModelDocumentoLiquidacao.cdUnidadeGestora
                mskdtAnoEmissao.Text = vlModelDocumentoLiquidacao.dtAnoEmissao
                txtNrEmpenho.Text = vlModelDocumentoLiquidacao.nrEmpenho
                mskNrSubempenho.Text = vlModelDocumentoLiquidacao.nrSequenciaSubempenho
                ' Written as dd/MM/yyyy so the CDate call further down and the save path can parse
                ' it back from the mask.
                mskdtLiquidacao.Text = Format$(vlModelDocumentoLiquidacao.dtLiquidacao, "dd/MM/yyyy")
            End If

            sugPosicionaCombo(cboTipoDocumento, vlModelDocumentoLiquidacao.tpDocumento)
            txtNrDocumento.Text = vlModelDocumentoLiquidacao.nrDocumento
            ' The combo is positioned by the numeric value of the series, so a non-numeric series
            ' positions it with 0; in PR the raw series value repositions it again below.
            sugPosicionaCombo(cboTipoSerieDocFiscal, Val(vlModelDocumentoLiquidacao.nrSerie))
            txtnrSerie.Text = vlModelDocumentoLiquidacao.nrSerie
            txtdsSerie.Text = vlModelDocumentoLiquidacao.dsSerie
            txtValor.Text = vlModelDocumentoLiquidacao.vlDocumento

            ' A reversal record (idEstorno above 1) puts its own sequence in the reversal box and
            ' nrSequenciaSistema in the liquidation box. For example, idEstorno 2, nrSequencia 3
            ' and nrSequenciaSistema 15 show reversal 3 and liquidation 15;
            ' PreencherModelComDadosTela turns this back into the same three values.
            If vlModelDocumentoLiquidacao.idEstorno > 1 Then
                txtnrEstorno.Text = vlModelDocumentoLiquidacao.nrSequencia

                txtnrLiquidacao.Text = vlModelDocumentoLiquidacao.nrSequenciaSistema
            Else
                If glbUFPrefeitura = "RO" AndAlso vlModelDocumentoLiquidacao.idEstorno > 1 Then
                    txtnrLiquidacao.Text = vlModelDocumentoLiquidacao.nrSequenciaSistema
                Else
                    ' For a non-reversal record, nrSequencia is the liquidation number and the
                    ' reversal box is not touched.
                    txtnrLiquidacao.Text = vlModelDocumentoLiquidacao.nrSequencia
                End If
            End If

            txtQtCombustivel.Text = vlModelDocumentoLiquidacao.qtCombustivel
            mskQtdPneus.Text = vlModelDocumentoLiquidacao.qtPneus

            ' Outside PR the AIDF number is shown. In PR the electronic invoice number is shown
            ' instead, and the fuel and tyre boxes stay editable only when they already hold a
            ' positive quantity; for example, qtPneus 0 disables the tyre box.
            If glbUFPrefeitura <> "PR" Then
                txtNrAIDF.Text = vlModelDocumentoLiquidacao.nrAIDF
            Else
                txtNrNotaFiscalEletronica.Text = vlModelDocumentoLiquidacao.nrNotaFiscalEletronica
                ' Normalises the model's value from the text box, so a whitespace-only number
                ' becomes an empty string before it is shown again further down.
                vlModelDocumentoLiquidacao.nrNotaFiscalEletronica = IIf(Len(Trim(txtNrNotaFiscalEletronica.Text)) = 0, "", txtNrNotaFiscalEletronica.Text)
                sugPosicionaCombo(cboTipoSerieDocFiscal, vlModelDocumentoLiquidacao.nrSerie)

                txtQtCombustivel.Enabled = Val(txtQtCombustivel.Text) > 0
                mskQtdPneus.Enabled = Val(mskQtdPneus.Text) > 0
            End If

            'Verifica se existe documento de ajuste
            If glbUFPrefeitura = "PR" OrElse Not (glfOperacaoLiquidacao = TipoOperacaoLiquidacao.Liquidacao) Then 'Pegas do documento original
                ' For PR, or for any operation other than a plain liquidation, on NormalRestos or
                ' Estorno liquidations with no adjustment document, the stored document value is
                ' replaced by the form-level amount glfVlLiquidado. The value box then follows the
                ' liquidation instead of the saved document.
                If glfTipoLiquidacao = TipoLiquidacaoEnum.NormalRestos OrElse glfTipoLiquidacao = TipoLiquidacaoEnum.Estorno Then
                    If (Not glfExisteDoctoAjuste) Then 'Pegar o valor do ajuste
                        txtValor.Text = glfVlLiquidado
                    End If
                End If
            End If

            mskDtAnoProcessoPagamento.Text = vlModelDocumentoLiquidacao.dtAnoProcessoPagamento
            msknrProcessoPagamento.Text = vlModelDocumentoLiquidacao.nrProcessoPagamento

            txtnrModeloNF.Text = vlModelDocumentoLiquidacao.nrModeloNF
            mskdtEmissaoDocto.Text = vlModelDocumentoLiquidacao.dtEmissaoDocto
            ' Date.MinValue stands for "no due date" and is shown as a blank mask instead of the
            ' minimum date.
            mskDtVencimento.Text = If(vlModelDocumentoLiquidacao.dtVencimento > Date.MinValue, vlModelDocumentoLiquidacao.dtVencimento, "")

            ' Runs for every state, so in PR it repeats the assignment made above with the
            ' normalised value.
            txtNrNotaFiscalEletronica.Text = vlModelDocumentoLiquidacao.nrNotaFiscalEletronica
            txtnrAutorizacaoNF.Text = vlModelDocumentoLiquidacao.nrAutorizacaoNF

            'Carrega os dados da REINF
            glfDoctoLiquidacao.subPreencheDadosREINF(parId, CInt(mskcdUG.Text), Val(txtnrEstorno.Text) > 0)

            'Carrega Dados da Aquisição de Produção Rural
            glfDoctoLiquidacao.subPreencheAquisicaoProducaoRural(vlModelDocumentoLiquidacao)

            ' The code is always copied, but the name lookup needs a date, so it runs only when
            ' the liquidation mask has text; CDate on a blank mask would raise an error. The
            ' description filled here is what the save path stores as nmPessoa.
            mskResponsavelLiquidacao.Text = vlModelDocumentoLiquidacao.cdPessoaResponsavel

            If Not String.IsNullOrWhiteSpace(mskdtLiquidacao.Text) Then
                mskResponsavelLiquidacao.Description = glfDoctoLiquidacao.funRetornaDescricaoResponsavel(vlModelDocumentoLiquidacao.cdPessoaResponsavel, CDate(mskdtLiquidacao.Text),
                                                                                                          glfTipoLiquidacao, Val(mskcdUG.Text), glfCdDespesa,
                                                                                                          glfCdOrgaoRestos, glfCdUnidadeRestos)
            End If

            ' ICMS, CST and SEFA seal fields are copied straight from the record;
            ' PreencherModelComDadosTela reads the same controls back.
            sugPosicionaCombo(cboTipoObjeto, vlModelDocumentoLiquidacao.cdTipoObjeto)
            txtVlICMSRetido.Text = vlModelDocumentoLiquidacao.vlICMSRetido
            txtVlICMSDestacado.Text = vlModelDocumentoLiquidacao.vlICMSDestacado
            mskcdCST.Text = vlModelDocumentoLiquidacao.cdCST
            msknrSeloSEFA.Text = vlModelDocumentoLiquidacao.nrSeloSEFA
            txtSerieSefa.Text = vlModelDocumentoLiquidacao.nrSerieSeloSEFA

        End If
    End Sub

    ''' <summary>
    ''' Returns the id of the REINF process matching the number and emission date. It returns 0 when
    ''' the number is empty or no process is found, and queries the PA database through a new
    ''' ProcessoReinfServico on each call.
    ''' </summary>
    Private Function funRetornaIdProcesso(ByVal parNrProcesso As String, parDtEmissaoDocto As Date) As Integer
        Dim vlId As Integer = 0

        If parNrProcesso <> "" Then
            Dim vlServico As ProcessoReinfServico
            Dim vlModel As ProcessoReinfViewModel

            vlServico = New ProcessoReinfServico(False)
            vlModel = vlServico.Obter(parNrProcesso, parDtEmissaoDocto, glbDataBasePAODBC)

            If vlModel IsNot Nothing Then
                vlId = vlModel.Id
            End If
        End If

        Return vlId
    End Function


    ''' <summary>
    ''' Builds a new view model from the current controls for saving, and skips blank fields so they
    ''' keep the model's defaults. Several fields are assigned more than once and the last
    ''' assignment wins: idEstorno, the due date, the electronic invoice number, the payment process
    ''' year and IdProcesso. parIdArquivoIndexado is stored only when it is positive.
    ''' </summary>
    Private Function PreencherModelComDadosTela(parIdArquivoIndexado As Integer) As DocumentoLiquidacaoViewModel
        Dim vlModelDocumentoLiquidacao As DocumentoLiquidacaoViewModel

        vlModelDocumentoLiquidacao = New DocumentoLiquidacaoViewModel

        ' The id comes from form-level state, not from a control.
        vlModelDocumentoLiquidacao.ID = glfIdDocumentoLiquidacao 'ID

        'Cd Unidade Gestora
        If mskcdUG.Text <> "" Then
            vlModelDocumentoLiquidacao.cdUnidadeGestora = CInt(mskcdUG.Text)
        End If


        'Ano Nota de Empenho
        If mskdtAnoEmissao.Text <> "" Then
            vlModelDocumentoLiquidacao.dtAnoEmissao = CInt(mskdtAnoEmissao.Text)
        End If

        'Número da Nota de Empenho
        If txtNrEmpenho.Text <> "" Then
            vlModelDocumentoLiquidacao.nrEmpenho = txtNrEmpenho.Text
        End If

        'Nr. Subempenho
        vlModelDocumentoLiquidacao.nrSequenciaSubempenho = Val(mskNrSubempenho.Text)

        ' 01/04/2021 - PARA O CONTROLE DE DESPESA ORÇAMENTÁRIA ELE VERIFICA DA CONTROL COMPARANDO O ANO DA LIQ E O REGISTRO DA MOVIMENTAÇÃO
        ' E BLOQUEIA O ESTORNO RELACIONADO, POREM AO MIGRAR OS DADOS ESSE CAMPO RECEBEU O ANO QUE É UM ERRO POIS DEVE SER O ID DA LIQ RELACIONAD
        ' POR ISSO FOI REMOVIDO TODOSO RESQUISIOS DA REGRA, POIS COMPARANDO UM ANO AO INVES DO ID DO REGISTRO DE MOVIMENTAÇÃO NÃOO DEIXAVA
        ' EPETUAR ESTORNOES ANTERIORES AO ANO CORRENTE NEM CANCELAR OS MESMOS.

        'Id de Estorno
        If CStr(cboEstorno.Text) <> "" Then
            vlModelDocumentoLiquidacao.idEstorno = fugRetornaValorCombo(cboEstorno)
        End If

        'Ano da Liquidação:
        vlModelDocumentoLiquidacao.dtAnoLiquidacao = Val(glfDtAnoLiquidacao)

        'Valor da Liquidação:	
        vlModelDocumentoLiquidacao.vlLiquidacao = glfVlLiquidacao

        'Data de Liquidação: 
        vlModelDocumentoLiquidacao.dtLiquidacao = mskdtLiquidacao.Text

        'Tipo do Documento Comprobatório: 
        If cboTipoDocumento.Text <> "" Then
            vlModelDocumentoLiquidacao.tpDocumento = fugRetornaValorCombo(cboTipoDocumento)
        End If


        'Número do Documento Comprobatório:	
        If txtNrDocumento.Text <> "" Then
            vlModelDocumentoLiquidacao.nrDocumento = txtNrDocumento.Text
        End If

        ' Mirrors the load mapping. A positive reversal number saves idEstorno 2, with the
        ' reversal number as nrSequencia and the liquidation box as nrSequenciaSistema: reversal 3
        ' and liquidation 15 save 2/3/15, while a blank reversal with liquidation 15 saves 1/15/0.
        If Val(txtnrEstorno.Text) > 0 Then
            vlModelDocumentoLiquidacao.idEstorno = 2
            vlModelDocumentoLiquidacao.nrSequencia = Val(txtnrEstorno.Text)
            vlModelDocumentoLiquidacao.nrSequenciaSistema = Val(txtnrLiquidacao.Text)
        Else
            vlModelDocumentoLiquidacao.idEstorno = 1
            vlModelDocumentoLiquidacao.nrSequencia = Val(txtnrLiquidacao.Text)
            vlModelDocumentoLiquidacao.nrSequenciaSistema = 0
        End If

        ' Links the service invoice only when the REINF helper holds one.
        If glfDoctoLiquidacao.NotaFiscalServico IsNot Nothing Then
            vlModelDocumentoLiquidacao.ID_NOTA_FISCAL_SERVICO = glfDoctoLiquidacao.NotaFiscalServico.ID
        End If

        ' PA and RO take only the free-text series here; every other state goes through the series
        ' combo, AIDF, invoice and payment process rules below.
        If Not glfDoctoLiquidacao.EhUf_PA_RO Then

            'Série: 
            If cboTipoSerieDocFiscal.Text <> "" Then
                vlModelDocumentoLiquidacao.nrSerie = cboTipoSerieDocFiscal.ItemData(cboTipoSerieDocFiscal.SelectedIndex)
            Else
                ' A single space, not an empty string, is stored when no series is chosen, and
                ' nrDoctoRestos below follows the same convention.
                vlModelDocumentoLiquidacao.nrSerie = " "
            End If

            'Descrição da Série:
            If txtdsSerie.Text <> "" Then
                ' The series description is formatted according to the position of the selected
                ' document type in its combo.
                vlModelDocumentoLiquidacao.dsSerie = glfDoctoLiquidacao.funRetornaCampoSerieFormatado(txtdsSerie.Text, cboTipoDocumento.ListIndex)
            End If

            'Se o tipo de Liquidação for Restos ou Normal
            If glfTipoLiquidacao = TipoLiquidacaoEnum.NormalRestos OrElse glfTipoLiquidacao = TipoLiquidacaoEnum.Estorno Then
                vlModelDocumentoLiquidacao.tpDoctoRestos = 0
                vlModelDocumentoLiquidacao.nrDoctoRestos = " "
            End If

            ' An empty visible AIDF clears the due date, and a hidden AIDF clears the invoice
            ' number. Both values are assigned again right after, and once more further down,
            ' whenever their controls have text.
            If glbUFPrefeitura <> "PR" Then

                'Número AIDF:
                If txtNrAIDF.Visible Then
                    If Trim(txtNrAIDF.Text) <> "" Then
                        vlModelDocumentoLiquidacao.nrAIDF = txtNrAIDF.Text
                    Else
                        vlModelDocumentoLiquidacao.dtVencimento = Nothing
                    End If
                Else
                    vlModelDocumentoLiquidacao.nrNotaFiscalEletronica = ""
                End If

                'Vencimento do Documento:
                If mskDtVencimento.Text <> "" Then
                    vlModelDocumentoLiquidacao.dtVencimento = CDate(mskDtVencimento.Text)
                End If

                'Número da Nota Fiscal Eletrônica:	
                vlModelDocumentoLiquidacao.nrNotaFiscalEletronica = IIf(Len(Trim(txtNrNotaFiscalEletronica.Text)) = 0, "", txtNrNotaFiscalEletronica.Text)
            Else
                ' In PR only the invoice number is taken, with whitespace-only input normalised to
                ' an empty string.
                vlModelDocumentoLiquidacao.nrNotaFiscalEletronica = IIf(Len(Trim(txtNrNotaFiscalEletronica.Text)) = 0, "", txtNrNotaFiscalEletronica.Text)

            End If

            'Processo do Pagamento:
            If mskDtAnoProcessoPagamento.Text <> "" Then
                ' Uses Val here, but the same field is assigned again with CInt further down,
                ' which raises an error on non-numeric text.
                vlModelDocumentoLiquidacao.dtAnoProcessoPagamento = Val(mskDtAnoProcessoPagamento.Text)
            End If

            'Número do Processo do Pagamento:
            If msknrProcessoPagamento.Text <> "" Then
                vlModelDocumentoLiquidacao.nrProcessoPagamento = msknrProcessoPagamento.Text
            End If

        Else 'RO_PA

            'Série: 
            If txtnrSerie.Text <> "" Then
                ' PA and RO keep the series as typed, not as the combo's item data.
                vlModelDocumentoLiquidacao.nrSerie = txtnrSerie.Text
            End If

        End If

        If parIdArquivoIndexado > 0 Then
            vlModelDocumentoLiquidacao.ID_ARQUIVO_ANEXADO = parIdArquivoIndexado
        End If

        If txtValor.Text <> "" Then
            ' CDec parses with the current culture, so the decimal separator typed must match the
            ' machine's settings.
            vlModelDocumentoLiquidacao.vlDocumento = CDec(txtValor.Text)
        End If

        'Modelo Nota Fiscal: 
        If txtnrModeloNF.Text <> "" Then
            vlModelDocumentoLiquidacao.nrModeloNF = txtnrModeloNF.Text
        End If

        'Data Emissão do Documento:	
        If mskdtEmissaoDocto.Text <> "" Then
            ' Must be set before the process lookups below, which pass it in; with a blank mask,
            ' they receive the property's default date.
            vlModelDocumentoLiquidacao.dtEmissaoDocto = CDate(mskdtEmissaoDocto.Text)
        End If

        'Vencimento do Documento:
        If mskDtVencimento.Text <> "" Then
            vlModelDocumentoLiquidacao.dtVencimento = CDate(mskDtVencimento.Text)
        End If

        'Número da Nota Fiscal Eletrônica: 
        If txtNrNotaFiscalEletronica.Text <> "" Then
            vlModelDocumentoLiquidacao.nrNotaFiscalEletronica = txtNrNotaFiscalEletronica.Text
        End If

        'Autorização de NF Eletrônica: 
        If txtnrAutorizacaoNF.Text <> "" Then
            vlModelDocumentoLiquidacao.nrAutorizacaoNF = txtnrAutorizacaoNF.Text
        End If

        ' Tabs 2, 1 and 3 each resolve IdProcesso from their own process number, in that order.
        ' When more than one is visible the last one wins, and an empty process number on a
        ' visible tab sets it back to 0.
        If sTabDocumentos.TabVisible(2) Then
            vlModelDocumentoLiquidacao.IdProcesso = funRetornaIdProcesso(mskNrProcessoNotaFiscal.Text, vlModelDocumentoLiquidacao.dtEmissaoDocto)
        End If

        'REINF
        If sTabDocumentos.TabVisible(1) Then
            'Repasse    
            vlModelDocumentoLiquidacao.TipoRepasse = fugRetornaValorCombo(cboTipoRepasse)
            vlModelDocumentoLiquidacao.IdProcesso = funRetornaIdProcesso(mskCdProcessoReinf.Text, vlModelDocumentoLiquidacao.dtEmissaoDocto)
            vlModelDocumentoLiquidacao.DescricaoRecursoRepassado = txtDescricaoRecursoRepassado.Text
        End If

        '13 - Código do Tipo e Serviço
        If mskCdTipoServico.Text <> "" Then
            ' CInt and CDec on these REINF retention fields raise an error on non-numeric text;
            ' only blank fields are skipped.
            vlModelDocumentoLiquidacao.CD_TIPO_SERVICO = CInt(mskCdTipoServico.Text)
        End If

        '14 - Valor da Base Retenção
        If txtVlBase.Text <> "" Then
            vlModelDocumentoLiquidacao.VL_BASE = CDec(txtVlBase.Text)
        End If

        '15 - Valor da Retenção
        If txtVlRetencao.Text <> "" Then
            vlModelDocumentoLiquidacao.VL_RETENCAO = CDec(txtVlRetencao.Text)
        End If

        '14 - vlRetencaoSub
        If txtvlRetencaoSub.Text <> "" Then
            vlModelDocumentoLiquidacao.VL_RETENCAOSUB = CDec(txtvlRetencaoSub.Text)
        End If

        '15 - vlAdicionalRetencao
        If txtvlAdicionalRetencao.Text <> "" Then
            vlModelDocumentoLiquidacao.VL_ADICIONALRET = CDec(txtvlAdicionalRetencao.Text)
        End If

        '15 - txtVlAdicionalRetencaoNR
        If txtVlAdicionalRetencaoNR.Text <> "" Then
            vlModelDocumentoLiquidacao.VL_ADICIONALRETNR = CDec(txtVlAdicionalRetencaoNR.Text)
        End If

        '16 - VL_RETENCAOPRINNE
        If txtVlRetencaoPrincipalNE.Text <> "" Then
            vlModelDocumentoLiquidacao.VL_RETENCAOPRINNE = CDec(txtVlRetencaoPrincipalNE.Text)
        End If

        '17 - Serviços Prestados Com Especificidades - 25%
        If txtVlPrestados25.Text <> "" Then
            vlModelDocumentoLiquidacao.VL_SERVICOS25 = CDec(txtVlPrestados25.Text)
        End If

        '18 - Serviços Prestados Com Especificidades - 20%
        If txtVlPrestados20.Text <> "" Then
            vlModelDocumentoLiquidacao.VL_SERVICOS20 = CDec(txtVlPrestados20.Text)
        End If

        '22 - Serviços Prestados Com Especificidades - 15%
        If txtVlPrestados15.Text <> "" Then
            vlModelDocumentoLiquidacao.VL_SERVICOS15 = CDec(txtVlPrestados15.Text)
        End If


        'Responsável pela Liquidação
        If mskResponsavelLiquidacao.Text <> "" Then
            ' The name saved is the description filled at load or by the lookup, not something
            ' typed by the user.
            vlModelDocumentoLiquidacao.cdPessoaResponsavel = CInt(mskResponsavelLiquidacao.Text)
            vlModelDocumentoLiquidacao.nmPessoa = mskResponsavelLiquidacao.Description
        End If

        'Qtd de Pneus
        If mskQtdPneus.Text <> "" Then
            vlModelDocumentoLiquidacao.qtPneus = CInt(mskQtdPneus.Text)
        End If

        'Qtd de Combustivel
        If txtQtCombustivel.Text <> "" Then
            vlModelDocumentoLiquidacao.qtCombustivel = CDec(txtQtCombustivel.Text)
        End If

        'Código do Tipo do Objeto
        If cboTipoObjeto.Text <> "" Then
            ' Stores the item data of the selected entry rather than its text or position.
            vlModelDocumentoLiquidacao.cdTipoObjeto = cboTipoObjeto.ItemData(cboTipoObjeto.SelectedIndex)
        End If

        'Ano do Processo de Pagamento:
        If mskDtAnoProcessoPagamento.Text <> "" Then
            ' Overrides the Val assignment made in the non-PA/RO branch; from here on, non-numeric
            ' text raises an error instead of becoming 0.
            vlModelDocumentoLiquidacao.dtAnoProcessoPagamento = CInt(mskDtAnoProcessoPagamento.Text)
        End If

        'Número do Processo do Pagamento:
        If msknrProcessoPagamento.Text <> "" Then
            vlModelDocumentoLiquidacao.nrProcessoPagamento = msknrProcessoPagamento.Text
        End If

        'Número AIDF:
        If txtNrAIDF.Text <> "" Then
            ' Copied whenever the box has text, even in branches that cleared or skipped the AIDF
            ' above.
            vlModelDocumentoLiquidacao.nrAIDF = txtNrAIDF.Text
        End If


        'VlICMS_Retido:	
        If txtVlICMSRetido.Text <> "" Then
            vlModelDocumentoLiquidacao.vlICMSRetido = CDec(txtVlICMSRetido.Text)
        End If

        'vlICMSDestacado	
        If txtVlICMSDestacado.Text <> "" Then
            vlModelDocumentoLiquidacao.vlICMSDestacado = CDec(txtVlICMSDestacado.Text)
        End If

        'cdCST	
        If mskcdCST.Text <> "" Then
            vlModelDocumentoLiquidacao.cdCST = CInt(mskcdCST.Text)
        End If

        'nrSeloSEFA	
        If msknrSeloSEFA.Text <> "" Then
            vlModelDocumentoLiquidacao.nrSeloSEFA = msknrSeloSEFA.Text
        End If

        'nrSerieSeloSEFA	
        If txtSerieSefa.Text <> "" Then
            vlModelDocumentoLiquidacao.nrSerieSeloSEFA = txtSerieSefa.Text
        End If

        If sTabDocumentos.TabVisible(3) Then
            ' CInt on the supplier mask runs without a blank check, so the supplier must be filled
            ' with a number whenever the rural production tab is visible.
            vlModelDocumentoLiquidacao.cdFornecedor = CInt(mskCdFornecedor.Text)
            vlModelDocumentoLiquidacao.IdProcesso = funRetornaIdProcesso(mskProcessoProdRural.Text, vlModelDocumentoLiquidacao.dtEmissaoDocto)

            If mskProcessoProdRural.Text <> "" Then
                Dim vlProcessoReinfSuspensaoServico As ProcessoReinfSuspensaoServico
                Dim vlUltimoIndicativoSuspensao As Integer

                vlProcessoReinfSuspensaoServico = New ProcessoReinfSuspensaoServico()
                ' Reads the latest suspension indicative of the rural process. The flag is False
                ' only when that value is 92 and True for anything else, so 92 gives False and 10
                ' gives True.
                vlUltimoIndicativoSuspensao = vlProcessoReinfSuspensaoServico.ObterUltimoIndicativoSuspensao(mskProcessoProdRural.Text, glbDataBasePAODBC)
                vlModelDocumentoLiquidacao.EhSuspensaoDiferente92 = If(vlUltimoIndicativoSuspensao = 92, False, True)
            End If

            If cboTipoContribuicao.Text <> "" Then
                vlModelDocumentoLiquidacao.CD_INDICATIVO_AQUISICAO = fugRetornaValorCombo(cboTipoContribuicao)
            End If

            If chkContribPrevidFP.Checked Then
                ' The checkbox is stored as the text flag "S" or "N".
                vlModelDocumentoLiquidacao.ST_CONTRIB_PREVID_FOLHAPGTO = "S"
            Else
                vlModelDocumentoLiquidacao.ST_CONTRIB_PREVID_FOLHAPGTO = "N"
            End If

            ' Rural acquisition amounts, retained and not retained, are copied only when their
            ' boxes have text, with the same CDec parsing as above.
            If txtVlBruto.Text <> "" Then
                vlModelDocumentoLiquidacao.VL_BRUTO = CDec(txtVlBruto.Text)
            End If

            If txtVlContribPrevid.Text <> "" Then
                vlModelDocumentoLiquidacao.VL_CONTRIB_PREVID = CDec(txtVlContribPrevid.Text)
            End If

            If txtvlGilrat.Text <> "" Then
                vlModelDocumentoLiquidacao.VL_GILRAT = CDec(txtvlGilrat.Text)
            End If

            If txtVlSenar.Text <> "" Then
                vlModelDocumentoLiquidacao.VL_SENAR = CDec(txtVlSenar.Text)
            End If

            If txtVlContribPrevNaoRetido.Text <> "" Then
                vlModelDocumentoLiquidacao.VL_CONTRIB_PREVID_NAORETIDO = CDec(txtVlContribPrevNaoRetido.Text)
            End If

            If txtVlContribGilratNaoRetido.Text <> "" Then
                vlModelDocumentoLiquidacao.VL_GILRAT_NAORETIDO = CDec(txtVlContribGilratNaoRetido.Text)
            End If

            If txtVlContribSenarNaoRetido.Text <> "" Then
                vlModelDocumentoLiquidacao.VL_SENAR_NAORETIDO = CDec(txtVlContribSenarNaoRetido.Text)
            End If
        End If

        ' Fields whose controls were blank are left at the defaults of a new
        ' DocumentoLiquidacaoViewModel.
        Return vlModelDocumentoLiquidacao
    End Function

End Class
