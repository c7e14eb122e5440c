' Loads a saved liquidation document into the shared form glfFormulario for viewing and editing,
' and builds the query that picks the person responsible for a liquidation.
' FunPreencheCamposPelaConsulta drives the loading in a fixed order: commitment (empenho),
' supplier and expense data first, then the liquidated and proven values, then the document
' details. The document-detail step in turn fills the REINF retention, resource-transfer and
' sports-association data. The order matters because later steps read controls that earlier ones
' set, such as mskCdFornecedor and cboEstorno, and most steps disable the controls they fill.
' Behaviour branches on glbUFPrefeitura for PA, RO and PR. FunObterSQL_Responsavel and its
' complement build the SQL that FunRetornaPrincipalResponsavel runs to choose one responsible
' person.
Imports CP.Exportador
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Aplicacao.ContaCorrenteDetalheServico
Imports GARMETIX.Financeira.Aplicacao.DocumentoLiquidacaoServico
Imports GARMETIX.Financeira.Aplicacao.EmpenhoServico
Imports GARMETIX.Financeira.Aplicacao.MovimentoServico
Imports GARMETIX.Financeira.Aplicacao.TransferenciaServico
Imports GARMETIX.Financeira.CP.Aplicacao.TipoPagamentoIntegracao
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.PL.Aplicacao
Imports GARMETIX.Financeira.REINF.Aplicacao
Imports GARMETIX.Financeira.REINF.Dominio
Imports GARMETIX.Financeira.Utils
Imports SULibrary.modSUControls
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports VBLibrary

Partial Public Class clsDoctoLiquidacao


    ''' <summary>
    ''' Checks required fields only for the tab currently shown. Tab 1 is checked first, and because
    ''' of the ElseIf, tab 3 is checked only when tab 1 is hidden. When neither tab is visible there
    ''' is nothing to check and the result is True.
    ''' </summary>
    Public Function FunValidaCamposObrigatorios() As Boolean
        With glfFormulario
            If (.sTabDocumentos.TabVisible(1)) Then
                'Repasse
                If Not supNumericoPreenchido(.txtVlBase) Then Return False
                If Not supCampoPreenchido(.cboTipoRepasse) Then Return False
                If Not supCampoPreenchido(.txtDescricaoRecursoRepassado) Then Return False

                ' A REINF process number that was typed but never resolved to a description is
                ' cleared rather than rejected. The check still passes, but the unresolved number
                ' is not kept.
                If Not String.IsNullOrWhiteSpace(.mskCdProcessoReinf.Text) AndAlso
                    String.IsNullOrWhiteSpace(.mskCdProcessoReinf.Description) Then
                    .mskCdProcessoReinf.Clear()
                End If
            ElseIf (.sTabDocumentos.TabVisible(3)) Then
                'Tela de Retenção REINF
                If Not supCampoPreenchido(.cboTipoContribuicao) Then Return False
                ' The REINF retention tab needs a contribution type and a gross value. No other
                ' field on that tab is checked here.
                If Not supCampoPreenchido(.txtVlBruto) Then Return False
            End If

            Return True
        End With

    End Function

    ''' <summary>
    ''' Preenche dados do REINF - Serviço, Contribuições Atividade Imobiliária, Repasse e Comercialização de Produção Rural
    ''' </summary>
    ''' <param name="parIdDocumento">ID do Documento de Liquidação</param>
    ''' <param name="parUG">Unidade gestora do documento</param>
    ''' <param name="parEhEstorno">Se for Estorno, os campos do REINF ficam desabilitados</param>
    Public Sub SubPreencheDadosREINF(parIdDocumento As Integer, parUG As Integer, parEhEstorno As Boolean)

        ' Takes the ID and UG rather than the view model, so it reloads the document from
        ' glbDatabaseMvtoODBC. Process lookups go to glbDataBasePAODBC. When the document is not
        ' found, nothing on the form is touched.
        Dim lcProcessoReinfServico = New ProcessoReinfServico(False)
        Dim lcDocumentoLiquidacaoSevico = New DocumentoLiquidacaoServico(False)
        Dim lcDocumentoLiquidacaoDTO = lcDocumentoLiquidacaoSevico.ObterPorID(parUG, parIdDocumento, glbDatabaseMvtoODBC)

        If (lcDocumentoLiquidacaoDTO Is Nothing) Then
            Exit Sub
        End If

        Dim lcProcessoReinfDto As ProcessoReinfViewModel

        ' For PR the fiscal series combo is disabled before any data is filled.
        If (glbUFPrefeitura.Equals("PR")) Then
            glfFormulario.cboTipoSerieDocFiscal.Enabled = False
        End If

        'Obter os dados do processo de Nota Fiscal
        If (lcDocumentoLiquidacaoDTO.ID_NOTA_FISCAL_SERVICO > 0) Then
            'Serviço
            NotaFiscalServico = FunObterNotaFiscalServico(lcDocumentoLiquidacaoDTO.ID_NOTA_FISCAL_SERVICO)

            ' NotaFiscalServico is a class member that is assigned only inside this branch. The
            ' retention step further down reads that member, so it sees whatever value it holds at
            ' that point.
            lcProcessoReinfDto = lcProcessoReinfServico.ObterProcessosPorNotaFiscal(lcDocumentoLiquidacaoDTO.ID_NOTA_FISCAL_SERVICO, glbDataBasePAODBC)

            If (lcProcessoReinfDto IsNot Nothing) Then
                glfFormulario.mskNrProcessoNotaFiscal.Text = lcProcessoReinfDto.NrProcesso
                glfFormulario.mskNrProcessoNotaFiscal.Description = lcProcessoReinfDto.dsTipoProcesso
            End If
        End If

        'Repasse de Recursos e Associação Desportiva - É preenchido quando o fornecedor é uma associação desportiva
        Call SubPreencheRepasseAssociacaoDesportiva(lcDocumentoLiquidacaoDTO)

        'Preencher os dados de retenções
        If (NotaFiscalServico IsNot Nothing) Then Call SubPreencheValoresReinf(lcDocumentoLiquidacaoDTO)

        'Caso seja estorno, alguns campos estão desabilitados
        If (parEhEstorno) Then

            ' For a reversal, the transfer and retention inputs are disabled so the loaded values
            ' cannot be edited.
            With glfFormulario

                .cboTipoRepasse.Enabled = False
                .mskCdProcessoReinf.Enabled = False
                .txtDescricaoRecursoRepassado.Enabled = False
                .txtVlBase.Enabled = False
                .txtVlRetencao.Enabled = False

                'Retenções Principais e Retenções Principais Normal
                Call SubControlaEdicaoCamposRetencaoReinf(False)

                'Retenções Principais Nao Retido
                .txtVlAdicionalRetencaoNR.Enabled = False

                'Retenções Principais Nao Recolhido ou Recolhido a Menor 
                .txtVlRetencaoPrincipalNE.Enabled = False
            End With

        End If
    End Sub

    ''' <summary>
    ''' Preenche dados do Repasse de Recursos e Associação Desportiva
    ''' </summary>
    ''' <param name="parDocumento">Dados do Documento de Liquidação</param>
    Private Sub SubPreencheRepasseAssociacaoDesportiva(parDocumento As DocumentoLiquidacaoViewModel)

        With glfFormulario

            ' Val turns an empty or non-numeric supplier code into 0 before the association check.
            ' When the check fails, the transfer fields are left untouched.
            If (FunEhFornecedorAssociacaoDesportiva(CInt(Val(.mskCdFornecedor.Text)))) Then
                Call SubAjustaTelaRepasseAssociacaoDesportiva()

                'Preenche combo TipoRepasse
                sugPosicionaCombo(.cboTipoRepasse, parDocumento.TipoRepasse)

                'Preenche dados do Processo de Transferência de REINF
                Dim lcProcessoReinfDto = New ProcessoReinfServico(False).Obter(parDocumento.IdProcesso, glbDataBasePAODBC)

                ' The process number and its description are filled only when the process is
                ' found. Otherwise the fields keep their previous contents.
                If lcProcessoReinfDto IsNot Nothing Then
                    .mskCdProcessoReinf.Text = lcProcessoReinfDto.NrProcesso
                    .mskCdProcessoReinf.Description = lcProcessoReinfDto.dsTipoProcesso
                End If

                .txtDescricaoRecursoRepassado.Text = parDocumento.DescricaoRecursoRepassado

                Call SubPreencheValoresReinf(parDocumento)
            End If

        End With
    End Sub

    ''' <summary>
    ''' Preenche valores das retenções do REINF
    ''' </summary>
    Private Sub SubPreencheValoresReinf(parDocumento As DocumentoLiquidacaoViewModel)

        ' Shows the retention tab (index 2) and copies the retention amounts from the document
        ' into the form. Every call overwrites these fields with the current document's values.
        Dim lcTipoServicoReinfServico As New TipoServicoReinfServico
        Dim lcTipoServicoReinfDto As TipoServicoReinfViewModel

        With glfFormulario

            'Torna visível a Tab da Retenção
            .sTabDocumentos.TabVisible(2) = True

            lcTipoServicoReinfDto = lcTipoServicoReinfServico.Obter(parDocumento.CD_TIPO_SERVICO, glbDataBasePAODBC)

            ' The service type code and description are filled only when the code resolves to a
            ' record.
            If lcTipoServicoReinfDto IsNot Nothing Then
                .mskCdTipoServico.Text = lcTipoServicoReinfDto.Codigo.ToString()
                .mskCdTipoServico.Description = lcTipoServicoReinfDto.Descricao
            End If

            'Campos de Retenção
            .txtVlBase.Text = parDocumento.VL_BASE
            .txtVlRetencao.Text = parDocumento.VL_RETENCAO
            .txtvlRetencaoSub.Text = parDocumento.VL_RETENCAOSUB

            'Retenções Principais Normal
            .txtvlAdicionalRetencao.Text = parDocumento.VL_ADICIONALRET

            'Retenções Principais Nao Retido
            .txtVlAdicionalRetencaoNR.Text = parDocumento.VL_ADICIONALRETNR

            'Retenções Principais Nao Recolhido ou Recolhido a Menor 
            .txtVlRetencaoPrincipalNE.Text = parDocumento.VL_RETENCAOPRINNE

            'Valores Prestados a Pessoa Jurídica
            .txtVlPrestados25.Text = parDocumento.VL_SERVICOS25
            ' The values provided to legal entities are split across three fields: 25, 20 and 15.
            .txtVlPrestados20.Text = parDocumento.VL_SERVICOS20
            .txtVlPrestados15.Text = parDocumento.VL_SERVICOS15
        End With

    End Sub

    ''' <summary>
    ''' Entry point for showing an existing document. The ByRef parameters return the sequence
    ''' number, the document value and the liquidated value to the caller. Any exception raised
    ''' along the way is caught, reported through sugTrataMensagensSistema, and the function returns
    ''' False.
    ''' </summary>
    Public Function FunPreencheCamposPelaConsulta(ByVal parId As Integer,
                                                  ByVal parUG As Integer,
                                                  ByVal parTipoEmpenho As Integer,
                                                  ByRef parNrSequencia As Integer,
                                                  ByRef parVlDocumento As Decimal,
                                                  ByRef parVlLiquidacao As Decimal) As Boolean
        Try
            Dim lcDocumento As DocumentoLiquidacaoViewModel

            lcDocumento = New DocumentoLiquidacaoServico(False).ObterPorID(parUG, parId, glbDatabaseMvtoODBC)

            'Validações da Tela
            If (lcDocumento Is Nothing) Then TratamentoExcecoes.sugRepassaMensagemExcecao("Documento de Liquidação não encontrado.")

            ' Must run first. It fills mskCdFornecedor and positions cboEstorno, and the expense
            ' and REINF steps that follow read those controls.
            If Not FunPreencheDadosEmpenho(lcDocumento, parTipoEmpenho) Then TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi possível preencher os dados do empenho/liquidação.")

            Call SubPreencheValoresLiquidacao(lcDocumento, parVlLiquidacao)

            Call SubPreencheDadosDocumento(lcDocumento)

            ' The attachment buttons are enabled according to whether the document has a stored
            ' attachment (ID_ARQUIVO_ANEXADO > 0).
            Call subHabilitaBotoesAnexo(glbUFPrefeitura, glfFormulario.sbbButtonBar, False, False, False, (lcDocumento.ID_ARQUIVO_ANEXADO > 0))

            glfFormulario.sbbButtonBar.ButtonEnabled("Grava") = True
            glfFormulario.sbbButtonBar.ButtonEnabled("Exclui") = True

            ' When idEstorno is above lcWORD_Um, the document is a reversal and the sequence
            ' returned is nrSequenciaSistema. Otherwise nrSequencia is returned.
            ' SubPreencheValoresLiquidacao uses the same rule.
            If lcDocumento.idEstorno > lcWORD_Um Then
                parNrSequencia = lcDocumento.nrSequenciaSistema
            Else
                parNrSequencia = lcDocumento.nrSequencia
            End If

            parVlDocumento = lcDocumento.vlDocumento

            Return True

        Catch excecao As Exception

            sugTrataMensagensSistema(excecao)

            Return False

        End Try

    End Function

    ''' <summary>
    ''' Fills the commitment, supplier, expense and sequence fields, then disables them all. Its
    ''' only Return is True at the end.
    ''' </summary>
    Private Function FunPreencheDadosEmpenho(parDocumento As DocumentoLiquidacaoViewModel,
                                             parTipoEmpenho As Integer) As Boolean

        Dim lcEmpenho As EmpenhoViewModel = New EmpenhoServico(False).Obter(parDocumento.cdUnidadeGestora,
                                                                            parDocumento.dtAnoEmissao,
                                                                            parDocumento.nrEmpenho,
                                                                            glbDatabaseMvtoODBC)


        'Consistência de Empenho
        If lcEmpenho Is Nothing Then
            TratamentoExcecoes.sugRepassaMensagemExcecao(String.Format("Empenho {0:000000} não encontrado", parDocumento.nrEmpenho))
        End If

        'Unidade Gestora
        Dim lcUnidadeGestoraDTO As UnidadeGestoraDTO
        Dim lcMensagemErro As String

        With glfFormulario
            ' The UG code is written to the form only after clsUnidadeGestora confirms that the UG
            ' exists. Otherwise the lookup's error message is passed on.
            If New clsUnidadeGestora().ObterUnidadeGestora(CShort(parDocumento.cdUnidadeGestora), lcUnidadeGestoraDTO, lcMensagemErro) Then
                .mskcdUG.Text = parDocumento.cdUnidadeGestora
            Else
                TratamentoExcecoes.sugRepassaMensagemExcecao(lcMensagemErro)
            End If

            'Tipo Empenho (Estorno, RNP,etc)
            If (.cboEstorno.Visible) Then
                sugPosicionaCombo(.cboEstorno, FunObterTipoLiquidacao(parTipoEmpenho, parDocumento))

                ' Se for Liquidação Normal (1) ou Restos (3)  
                If .cboEstorno.ListIndex = lcWORD_Zero _
                    OrElse .cboEstorno.ListIndex = 2 Then
                    ' The label reads "Liquidado:" for list positions 0 and 2 and "Estornado:" for
                    ' every other position.
                    .lblLiquidado.Caption = "Liquidado:"
                Else
                    .lblLiquidado.Caption = "Estornado:"
                End If
            Else
                sugPosicionaCombo(.cboIdEmpenho, parTipoEmpenho)
            End If


            .mskdtAnoEmissao.Text = parDocumento.dtAnoEmissao
            .txtNrEmpenho.Text = parDocumento.nrEmpenho
            .mskNrSubempenho.Text = parDocumento.nrSequenciaSubempenho
            .mskCdFornecedor.Text = lcEmpenho.cdFornecedor

            'Nome do Fornecedor
            .lblnmFornecedor.Caption = funBuscaFornecedor(lcEmpenho.cdFornecedor, parDocumento.cdUnidadeGestora, False)

            'DESPESA 
            Call SubPreencheDadosDespesa(lcEmpenho)

            'Sequência Liquidação x Estorno 
            If parDocumento.idEstorno > lcWORD_Um Then
                ' For a reversal, both sequences are shown: the reversal's own sequence and the
                ' normal liquidation it reverses.
                .txtnrEstorno.Text = parDocumento.nrSequencia               'Sequencia da DocLiquidacao
                .txtnrLiquidacao.Text = parDocumento.nrSequenciaSistema     'Sequencia da Liquidação Normal
            Else
                .txtnrLiquidacao.Text = parDocumento.nrSequencia
            End If

            .mskdtLiquidacao.Text = parDocumento.dtLiquidacao.ToString()
            .mskdtEmissao.Text = lcEmpenho.dtEmissaoEmpenho.ToString()

            'HABILITA e DESABILITA OS CONTROLES - TELA DE LIQUIDAÇÃO 
            .mskcdUG.Enabled = False
            .lblTipoEmpenho.Enabled = False
            .cboEstorno.Enabled = False
            .cboIdEmpenho.Enabled = False
            .mskdtAnoEmissao.Enabled = False
            .txtNrEmpenho.Enabled = False
            .mskNrSubempenho.Enabled = False
            .mskCdFornecedor.Enabled = False
            .lblnmFornecedor.Enabled = False
            .txtnrLiquidacao.Enabled = False
            .txtnrEstorno.Enabled = False
            .mskdtLiquidacao.Enabled = False
            .mskdtEmissao.Enabled = False

        End With

        Return True

    End Function

    ''' <summary>
    ''' How the expense is filled depends on the state. RO decides from the cboEstorno position,
    ''' which FunPreencheDadosEmpenho must already have set. PA always fills from the commitment.
    ''' Other states fill only when glfTipoDoctoLiquidacao is Normal. The expense controls are
    ''' disabled in every case.
    ''' </summary>
    Private Sub SubPreencheDadosDespesa(parEmpenho As EmpenhoViewModel)

        With glfFormulario

            Select Case glbUFPrefeitura

                Case "RO"

                    ' Se for Liquidação Normal (1) ou Restos (3)  
                    If .cboEstorno.ListIndex = lcWORD_Zero _
                        OrElse .cboEstorno.ListIndex = lcWORD_Um Then

                        Call SubPreencheDespesa(parEmpenho)

                        ' The category label is built only when the shown expense code passes
                        ' funMascaraDespesa. It strips glbMascDespesaCat down to NivelRetorno and
                        ' then reapplies MascaraDespesa.
                        If funMascaraDespesa(.mskCdDespesa.Text) Then

                            .lblcdCategoria.Caption = supTiraMascara(glbMascDespesaCat.Value, NivelRetorno)
                            .lblcdCategoria.Caption = supEditaMascara((Trim(.lblcdCategoria.Caption)), MascaraDespesa)
                        End If

                    Else
                        ' At other cboEstorno positions, no expense code is shown. The category
                        ' and its full description come from the commitment's
                        ' idNaturezaDespesaRestos, using the commitment's emission date.
                        .mskCdDespesa.Text = ""
                        .lblcdCategoria.Caption = fugRetornacdNaturezaDespesa(parEmpenho.idNaturezaDespesaRestos)
                        .lbldsContaDespesa.Caption = funBuscaCatEconomicaCompleta(.lblcdCategoria.Caption, 0, parEmpenho.dtEmissaoEmpenho)
                    End If

                Case "PA"
                    Call SubPreencheDespesa(parEmpenho)

                Case Else
                    If (glfTipoDoctoLiquidacao = TipoLiquidacaoEnum.Normal) Then
                        Call SubPreencheDespesa(parEmpenho)
                    End If
            End Select

            .mskCdDespesa.Enabled = False

            'Categoria Econômica
            .lblcdCategoria.Enabled = False

            'Nome da Despesa
            .lbldsContaDespesa.Enabled = False

        End With

    End Sub

    Private Sub SubPreencheDespesa(parEmpenho As EmpenhoViewModel)

        Dim lcCdDespesa As Integer
        Dim lcCdDespesaSecundaria As Integer

        lcCdDespesa = parEmpenho.cdDespesa
        lcCdDespesaSecundaria = parEmpenho.cdDespesaSecundaria

        With glfFormulario
            ' The secondary expense code wins whenever it is positive. For example, cdDespesa 120
            ' with secondary 0 shows 120, while secondary 45 shows 45. The description is then
            ' looked up from the code actually shown.
            .mskCdDespesa.Text = If(lcCdDespesaSecundaria > 0, lcCdDespesaSecundaria, lcCdDespesa)
            .lbldsContaDespesa.Caption = funBuscaDsDespesa(CInt(Val(.mskCdDespesa.Text)), parEmpenho.cdUnidadeGestora, False)
        End With

    End Sub

    ''' <summary>
    ''' Preenche as informações dos Dados do Documento
    ''' </summary>
    Private Sub SubPreencheDadosDocumento(parDocumento As DocumentoLiquidacaoViewModel)

        With glfFormulario

            sugPosicionaCombo(.cboTipoDocumento, parDocumento.tpDocumento)

            .txtNrDocumento.Text = parDocumento.nrDocumento

            ' The series goes into the combo when the combo is visible, using the numeric value of
            ' nrSerie (Val gives 0 when the text is not numeric). Otherwise the raw text goes into
            ' txtnrSerie.
            If (.cboTipoSerieDocFiscal.Visible) Then
                sugPosicionaCombo(.cboTipoSerieDocFiscal, CInt(Val(parDocumento.nrSerie)))
            Else
                .txtnrSerie.Text = parDocumento.nrSerie
            End If

            .txtdsSerie.Text = parDocumento.dsSerie
            .txtValor.Text = parDocumento.vlDocumento
            .txtnrModeloNF.Text = parDocumento.nrModeloNF
            .mskdtEmissaoDocto.Text = parDocumento.dtEmissaoDocto
            .mskDtVencimento.Text = parDocumento.dtVencimento.ToString
            .txtNrNotaFiscalEletronica.Text = parDocumento.nrNotaFiscalEletronica

            .txtnrAutorizacaoNF.Text = parDocumento.nrAutorizacaoNF

            'Preenche dados da Retenção do REINF
            Call SubPreencheDadosREINF(parDocumento.ID, parDocumento.cdUnidadeGestora, parDocumento.idEstorno = App_Constantes.lcWORD_Dois)

            'Responsável pela Liquidação
            .mskResponsavelLiquidacao.Text = parDocumento.cdPessoaResponsavel
            .mskResponsavelLiquidacao.Description = parDocumento.nmPessoa


            ' Novos campos
            .mskQtdPneus.Text = parDocumento.qtPneus.ToString
            .txtQtCombustivel.Text = parDocumento.qtCombustivel.ToString
            sugPosicionaCombo(.cboTipoObjeto, parDocumento.cdTipoObjeto)
            .mskDtAnoProcessoPagamento.Text = parDocumento.dtAnoProcessoPagamento
            .msknrProcessoPagamento.Text = parDocumento.nrProcessoPagamento
            .txtNrAIDF.Text = parDocumento.nrAIDF
            .txtVlICMSRetido.Text = parDocumento.vlICMSRetido
            .txtVlICMSDestacado.Text = parDocumento.vlICMSDestacado
            .msknrSeloSEFA.Text = parDocumento.nrSeloSEFA
            .txtSerieSefa.Text = parDocumento.nrSerieSeloSEFA
            .mskcdCST.Text = parDocumento.cdCST

            .lblTipoDocumento.Enabled = False
            .cboTipoDocumento.Enabled = False
            .txtNrDocumento.Enabled = False
            .txtnrSerie.Enabled = False
            .cboTipoSerieDocFiscal.Enabled = False
            .txtdsSerie.Enabled = False
            .mskdtEmissaoDocto.Enabled = False

            ' Only PA locks the responsible-person field. In other states it stays editable after
            ' loading.
            If (glbUFPrefeitura.Equals("PA")) Then
                .mskResponsavelLiquidacao.Enabled = False
            End If

        End With

    End Sub

    ''' <summary>
    ''' Preenche informações referente ao valor de liquidação
    ''' </summary>
    ''' <param name="parDocumento">Dados do documento de liquidação</param>
    ''' <param name="parVlLiquidacao">Valor de liquidação</param>
    Private Sub SubPreencheValoresLiquidacao(parDocumento As DocumentoLiquidacaoViewModel,
                                             ByRef parVlLiquidacao As Decimal)

        Dim lcVlComprovado As Decimal
        Dim lcNrSequencia As Integer
        Dim lcNrSequenciaEstorno As Integer

        ' Uses the same sequence rule as FunPreencheCamposPelaConsulta. lcNrSequenciaEstorno stays
        ' 0 when the document is not a reversal.
        If parDocumento.idEstorno > lcWORD_Um Then
            lcNrSequencia = parDocumento.nrSequenciaSistema
            lcNrSequenciaEstorno = parDocumento.nrSequencia
        Else
            lcNrSequencia = parDocumento.nrSequencia
        End If

        ' Valor Comprovado 
        lcVlComprovado = New DocumentoLiquidacaoServico(False).ObterValorComprovado(parDocumento.cdUnidadeGestora,
                                                                                    parDocumento.dtAnoEmissao,
                                                                                    parDocumento.nrEmpenho,
                                                                                    parDocumento.nrSequenciaSubempenho,
                                                                                    lcNrSequencia,
                                                                                    lcNrSequenciaEstorno,
                                                                                    glbDatabaseMvtoODBC,
                                                                                    0,
                                                                                    0,
                                                                                    0,
                                                                                    "",
                                                                                    0,
                                                                                    False)

        ' Valor da Liquidação
        If parDocumento.vlLiquidacao = 0 Then
            Dim lcMovimento As MovimentoViewModel

            lcMovimento = New MovimentoServico(False).ObterDadosMovimento(parDocumento.nrSequencia, parDocumento.cdUnidadeGestora, glbDatabaseMvtoODBC)

            If lcMovimento IsNot Nothing Then parVlLiquidacao = lcMovimento.VlMovimento
        Else
            parVlLiquidacao = parDocumento.vlLiquidacao
        End If

        With glfFormulario
            .lblVlLiquidado.Caption = VB6Methods.Format6(parVlLiquidacao, "####,###,###,##0.00", 0, 0)
            .lblVlComprovado.Caption = VB6Methods.Format6(lcVlComprovado, "####,###,###,##0.00", 0, 0)
            ' The amount still to be proven is the liquidated value minus the proven value. For
            ' example, 1500.00 liquidated with 400.00 proven shows 1100.00, and a negative
            ' difference is shown as is.
            .lblVlaComprovar.Caption = VB6Methods.Format6(parVlLiquidacao - lcVlComprovado, "####,###,###,##0.00", 0, 0)
        End With

    End Sub

    ''' <summary>
    ''' Converts the commitment kind and the document's idEstorno into the cboEstorno code. PA uses
    ''' idEstorno directly. RO uses idEstorno for normal commitments (parTipoEmpenho 0) and
    ''' idEstorno + 2 for restos (parTipoEmpenho 1), so idEstorno 1 becomes 3. Any other state or
    ''' commitment kind gives -1.
    ''' </summary>
    Private Function FunObterTipoLiquidacao(ByVal parTipoEmpenho As Integer,
                                            ByVal parDocumento As DocumentoLiquidacaoViewModel) As Integer

        If (glbUFPrefeitura.Equals("PA")) Then

            'Se é estorno: A liquidação normal é 3, estorno 4, restos 5, estorno restos é 6
            Return parDocumento.idEstorno

        ElseIf (glbUFPrefeitura.Equals("RO")) Then

            If (parTipoEmpenho = 0) Then    'Normal

                Return parDocumento.idEstorno

            ElseIf (parTipoEmpenho = 1) Then  'Restos
                Return CInt(parDocumento.idEstorno) + 2

            End If

        End If

        Return -1

    End Function

    ''' <summary>
    ''' Builds the query that lists eligible responsible people ordered by name. It returns an empty
    ''' string when the órgão and unidade cannot be resolved from the UG and expense. A parCdPessoa
    ''' of 0 or less means no filter by person.
    ''' </summary>
    Public Function FunObterSQL_Responsavel(parCdPessoa As Integer,
                                            pardtMovimento As Date,
                                            ByVal parTipoLiquidacao As Integer,
                                            ByVal parOrgaoRestos As Integer,
                                            ByVal parCdUnidadeRestos As Integer,
                                            ByVal parCdUg As Integer,
                                            parCddespesa As Integer) As String

        Dim lcCdOrgao, lcCdUnidade As Integer

        ' Monta SQL para consulta
        ' Os respectivos responsáveis por cada tipo de Liquidação estão descritos no ConfigurarTipoLiquidacaoServico
        Select Case parTipoLiquidacao

            ' Normal liquidations, including those with a pending expense from the previous month,
            ' always take the órgão and unidade from the UG and expense.
            Case TipoLiquidacaoEnum.Normal,
                TipoLiquidacaoEnum.NormalDespesaPendenteMesAnterior

                If Not (funRetornaOrgaoUnidade(lcCdOrgao, lcCdUnidade, glbDatabaseMvtoODBC, parCdUg, parCddespesa)) Then
                    Return ""
                End If

            Case Else
                ' Other liquidation types do the same lookup only for PA and RO with a positive
                ' expense code. Otherwise they use the restos órgão and unidade passed in by the
                ' caller.
                If EhUf_PA_RO() AndAlso parCddespesa > 0 Then

                    If Not (funRetornaOrgaoUnidade(lcCdOrgao, lcCdUnidade, glbDatabaseMvtoODBC, parCdUg, parCddespesa)) Then
                        Return ""
                    End If
                Else
                    lcCdOrgao = parOrgaoRestos
                    lcCdUnidade = parCdUnidadeRestos
                End If
        End Select

        Dim lcSQL As String

        lcSQL = "SELECT Pessoa.cdPessoa
	                    ,Pessoa.nmPessoa
	                    ,identificadorpessoa.tpidentificadorpessoa
	                    ,tipoidentificadorpessoa.dstpidentificadorpessoa 
                     FROM pessoa, IdentificadorPessoa, TipoIdentificadorPessoa 
                    WHERE Pessoa.cdPessoa = IdentificadorPessoa.cdPessoa 
                      AND IdentificadorPessoa.tpIdentificadorPessoa = TipoIdentificadorPessoa.tpIdentificadorPessoa "

        'Complemento
        lcSQL &= FunObterSQL_ResponsavelComplemento(lcCdOrgao, lcCdUnidade, parCdUg, pardtMovimento)

        If parCdPessoa > 0 Then lcSQL &= " AND Pessoa.cdPessoa = " & parCdPessoa

        lcSQL = lcSQL & " ORDER BY nmPessoa"

        Return lcSQL

    End Function

    Private Function FunObterSQL_ResponsavelComplemento(parCdOrgao As Integer,
                                                        parCdUnidade As Integer,
                                                        parCdUg As Integer,
                                                        parDtMovimento As Date) As String

        ' Each filter is appended with a leading AND, so the result can follow directly after the
        ' WHERE clause of the base query.
        Dim lcSQLComplemento As AutoStringBuilder = ""

        lcSQLComplemento &= "  AND Pessoa.cdUnidadeGestora = IdentificadorPessoa.cdUGPessoa"

        ' Identifiers registered under the current UG or under UG 9999 are both accepted.
        lcSQLComplemento &= String.Format(" AND IdentificadorPessoa.cdunidadegestora IN ({0},9999)", parCdUg)

        ' PA and RO accept only identifier type 3. Other states also accept type 8.
        If (EhUf_PA_RO()) Then
            lcSQLComplemento &= "  AND IdentificadorPessoa.tpIdentificadorPessoa = 3"
        Else
            lcSQLComplemento &= "  AND IdentificadorPessoa.tpIdentificadorPessoa IN (3, 8)"
        End If


        ' An identifier with órgão 0 matches any órgão. Otherwise it must equal parCdOrgao. For
        ' example, 0 passes, 5 passes when parCdOrgao is 5, and 7 is excluded. The unidade filter
        ' below follows the same rule.
        lcSQLComplemento &= String.Format(" AND 1 = ( Case identificadorpessoa.cdorgaopessoa " &
                                                    "When 0 Then 1 " &
                                                    "ELSE ( CASE identificadorpessoa.cdorgaopessoa " &
                                                    "WHEN {0} THEN 1 ELSE 0 END) END)", parCdOrgao)

        lcSQLComplemento &= String.Format(" AND 1 = ( CASE identificadorpessoa.cdUnidadePessoa " &
                                                    "WHEN 0 THEN 1 " &
                                                    "ELSE  ( CASE identificadorpessoa.cdUnidadePessoa " &
                                                    "WHEN {0} THEN 1 ELSE 0 END) END)", parCdUnidade)

        ' The management period must have started on or before the movement date. A null end date
        ' falls to the ELSE branch and passes; otherwise the end date must be on or after the
        ' movement date.
        lcSQLComplemento &= String.Format(" AND {0} >= dtInicioGestao " &
                                           "AND 1 = ( CASE WHEN " &
                                           " coalesce (dtfimgestao,1) <> 1" &
                                           " THEN CASE WHEN dtfimgestao >= {1}" &
                                           " THEN 1 " &
                                           "ELSE 0 END" &
                                           " ELSE 1 END )", parDtMovimento.ToSqlComData(), parDtMovimento.ToSqlComData())


        lcSQLComplemento &= "  AND idSituacao = 1 "

        Return lcSQLComplemento

    End Function

    ''' <summary>
    ''' retorna o código da pessoa responsável
    ''' </summary>
    Public Function FunRetornaPrincipalResponsavel(pardtMovimento As Date,
                                                   ByVal parTipoLiquidacao As TipoLiquidacaoEnum,
                                                   ByVal parcdUG As Short,
                                                   ByVal parcdDespesa As Integer,
                                                   ByVal parCdOrgaoRestos As Integer,
                                                   ByVal parcdUnidadeRestos As Integer) As Integer

        ' Runs the responsible-person query against glbDataBaseCPODBC and returns one cdPessoa, or
        ' 0 when none is chosen. Nothing for the Integer parCdPessoa arrives as 0, so no person
        ' filter is added.
        Dim lcRecordset As DAORecordset
        Dim lcSQL As String

        'Monta SQL
        lcSQL = FunObterSQL_Responsavel(Nothing,
                                        pardtMovimento,
                                        parTipoLiquidacao,
                                        parCdOrgaoRestos,
                                        parcdUnidadeRestos,
                                        parcdUG,
                                        parcdDespesa)

        Try

            'Consulta
            If Not supConsultaSQL(lcSQL, 512, glbDataBaseCPODBC, lcRecordset) Then
                ' A query failure gives 0, the same result as an empty result set.
                Return 0
            End If

            If Not lcRecordset.EOF Then

                ' A single row is returned whatever its identifier type.
                If (lcRecordset.RecordCount = 1) Then

                    Return lcRecordset("cdPessoa").Value

                Else

                    'Se tiver mais de um contador, procura o Contador  
                    Do While Not lcRecordset.EOF

                        ' With several rows, the first type-3 row in name order wins. When no row
                        ' has type 3, the loop ends and the function returns 0.
                        Dim lcTpidentificadorpessoa As Boolean? = lcRecordset("tpidentificadorpessoa").AsInteger = 3

                        If (lcTpidentificadorpessoa) Then
                            Return lcRecordset("cdPessoa").Value
                        Else
                            lcRecordset.MoveNext()
                        End If

                    Loop

                End If

            End If

            Return 0

        Finally
            ' The null-conditional call closes the recordset only when it was assigned, and the
            ' Finally block runs on every return path.
            lcRecordset?.Close()
        End Try

    End Function

End Class
