' Loads a commitment (empenho) and its liquidation record into the form, fills the document fields
' of an existing liquidation, and decides whether a document still has to be saved.
' subCarregaDadosForm reads the empenho and settles which liquidation sequence applies, either
' from a single query row or from the user's pick in a lookup list. It then fills the expense,
' category and supplier fields and loads the liquidation values. For an annulment it continues
' into subVerificaLiquidacoesParaAnulacao. subVerificaDocumento separately looks up a document by
' its typed key. All methods share state through the form-level glf* fields and the global glb*
' settings, so glfNrSequencia, glfSequenciaSistema and glfTipoLiquidacao must hold their current
' values before these routines run.
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.CP.Aplicacao
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Dominio.CP
Imports GARMETIX.Financeira.Dominio.RF
Imports GARMETIX.Financeira.CP.Dominio
Imports Torravo.GARMETIX.Financeira.REINF.Aplicacao
Imports Torravo.GARMETIX.Financeira.REINF.Dominio
Imports System.Xml.Serialization
Imports SULibrary
Imports VBLibrary

Partial Public Class frmDocumentoLiquidacao
    Inherits SUControls.SUForm

    ''' <summary>
    ''' Fills the responsible-person field. A nonzero code passed in is used as is. A zero code asks
    ''' glfDoctoLiquidacao for the main responsible person, using the movement date, liquidation
    ''' type, UG and the expense or restos organ and unit fields, so those fields must already be
    ''' loaded.
    ''' </summary>
    Private Sub SubPreencheCampoPessoaResponsavel(parcdResponsavel As Integer, pardtMovimento As Date)
        Dim objMapPessoa As IPessoaServico = New GARMETIX.Financeira.Aplicacao.PessoaServico(False)
        Dim linha As PPAPessoaViewModel
        Dim inCdPessoaResponsavel As Integer

        inCdPessoaResponsavel = parcdResponsavel

        If inCdPessoaResponsavel = 0 Then
            inCdPessoaResponsavel = glfDoctoLiquidacao.FunRetornaPrincipalResponsavel(pardtMovimento, glfTipoLiquidacao, CShort(Val(mskcdUG.Text)), glfCdDespesa, glfCdOrgaoRestos, glfCdUnidadeRestos)
        End If

        ' When the code is positive but the person lookup returns Nothing, the field keeps its
        ' previous content. It is cleared only when no positive code could be found.
        If inCdPessoaResponsavel > 0 Then
            linha = objMapPessoa.ObterPorCodigo(inCdPessoaResponsavel, glbDataBasePAODBC)
            If linha IsNot Nothing Then
                mskResponsavelLiquidacao.Text = linha.cdPessoa
                mskResponsavelLiquidacao.Description = linha.nmPessoa
            End If
        Else
            mskResponsavelLiquidacao.Clear()
        End If
    End Sub


    ''' <summary>
    ''' Loads the empenho typed by UG, year and number, settles the liquidation sequence, fills the
    ''' descriptive fields, then loads the liquidation values. Every failure path shows a message,
    ''' clears the form and returns focus to the empenho number field.
    ''' </summary>
    Private Sub subCarregaDadosForm()
        Dim varCriteria As New clsContainer
        Dim varResultado As New clsContainer
        Dim objMap As New EmpenhoServico(False)
        Dim inSeq As Integer
        Dim stSQL As String
        Dim linha As EmpenhoViewModel = New EmpenhoViewModel()

        ' Left-pads the trimmed empenho number with zeros to six characters before appending the
        ' trailing character. For example, the digits "45" become "000045".
        txtNrEmpenho.Text = VB6Methods.String6(6 - VB6Methods.Len6(Trim(txtNrEmpenho.Text)), "0") & Trim(txtNrEmpenho.Text) & "'"
        If glfTipoLiquidacao = TipoLiquidacaoEnum.Despesa Then
            ' For expense liquidations, the sub-empenho counts as selected only when its number is
            ' above zero.
            glfSelecionouSubEmpenho = (Val(mskNrSubempenho.Text) > 0)
        End If

        linha = objMap.Obter(CShort(Val(mskcdUG.Text)), CShort(Val(mskdtAnoEmissao.Text)), Trim(txtNrEmpenho.Text), glbDatabaseMvtoODBC)

        If linha Is Nothing Then
            supSMsgBox("Empenho não Cadastrado.", 64)
            supLimpaForm(Me)
            supVoltaCampo(txtNrEmpenho)
            Exit Sub
        End If

        ' The candidate liquidation rows are queried only when neither a user sequence nor a
        ' system sequence is known yet. Otherwise the known sequence is used directly further
        ' down.
        If glfNrSequencia = 0 AndAlso glfSequenciaSistema = 0 Then 'glfNrSequencia = 0 Com Mais de 1 SubEmpenho
            stSQL = glfDoctoLiquidacao.funObterSQLEmpenhos(
                glfTipoLiquidacao,
                glbUFPrefeitura,
                mskcdUG,
                glbDtMovimento,
                CInt(mskdtAnoEmissao.Text),
                glfDoctoLiquidacao.funGetIdEmpenho(glfTipoLiquidacao),
                txtNrEmpenho.Text,
                CShort(Val(mskNrSubempenho.Text)))

            varResultado.LoadFromSQL(stSQL, glbDatabaseMvtoODBC, 0, False)

            ' No row means the empenho has nothing to liquidate, so loading stops here.
            If varResultado.Count = 0 Then
                supSMsgBox("Empenho sem Liquidação.", 64)
                supLimpaForm(Me)
                supVoltaCampo(txtNrEmpenho)
                Exit Sub
            End If

            ' With several rows the user picks one from a lookup list. The chosen values are
            ' popped with supRetiraRetorno in a fixed order: the year (restos only), the operation
            ' flag ("Sim" sets it), the empenho number, then the sub-empenho and sequence. For
            ' contracts only the sequence follows. The pop order must match the order of the
            ' list's columns.
            If varResultado.Count > 1 Then
                glfDoctoLiquidacao.subConsultarEmpenhos(
                    glfTipoLiquidacao,
                    glbUFPrefeitura,
                    mskcdUG,
                    glbDtMovimento,
                    CInt(mskdtAnoEmissao.Text),
                    glfDoctoLiquidacao.funGetIdEmpenho(glfTipoLiquidacao),
                    glbDatabaseMvtoODBC,
                    Nothing,
                    txtNrEmpenho.Text,
                    CShort(Val(mskNrSubempenho.Text)))
                ' An empty glbItemSelect means the list was closed without a choice, so loading is
                ' abandoned.
                If glbItemSelect <> "" Then
                    If glfTipoLiquidacao = TipoLiquidacaoEnum.RestosaPagar Then
                        mskdtAnoEmissao.Text = supRetiraRetorno()
                    End If

                    subSetOperacaoLiquidacao(supRetiraRetorno() = "Sim")
                    txtNrEmpenho.Text = supRetiraRetorno()
                    If glfTipoLiquidacao <> TipoLiquidacaoEnum.Contrato Then
                        mskNrSubempenho.Text = supRetiraRetorno()
                        glfNrSequencia = supRetiraRetorno()
                    Else
                        glfNrSequencia = supRetiraRetorno()
                    End If
                Else
                    subVoltaCampo(txtNrEmpenho)
                    Exit Sub
                End If
                ' Resets the selection so a later lookup does not read stale values.
                glbItemSelect = VB6VariantMethods.Null6
            Else
                ' Exactly one row: the sequence and sub-empenho are taken from it without asking
                ' the user.
                If glfTipoLiquidacao <> TipoLiquidacaoEnum.Contrato Then
                    mskNrSubempenho.Text = varResultado.FieldByName("nrSequenciaSubEmpenho").AsInteger
                    glfNrSequencia = varResultado.FieldByName("nrSequencia").AsInteger
                Else
                    glfNrSequencia = varResultado.FieldByName("nrSequencia").AsInteger
                End If
            End If
        End If

        ' Expense and contract liquidations keep the emission date. Expense liquidations also show
        ' the secondary expense code when it is positive. For example, main 10 with secondary 0
        ' shows 10, while secondary 25 shows 25.
        If glfTipoLiquidacao = TipoLiquidacaoEnum.Despesa OrElse glfTipoLiquidacao = TipoLiquidacaoEnum.Contrato Then
            glfDtEmissaoEmpenho = linha.dtEmissaoEmpenho
            If glfTipoLiquidacao = TipoLiquidacaoEnum.Despesa Then
                glfCdDespesa = linha.cdDespesa
                glfCdDespesaSecundaria = linha.cdDespesaSecundaria
                mskCdDespesa.Text = If(glfCdDespesaSecundaria <= 0, glfCdDespesa, glfCdDespesaSecundaria)
                lbldsContaDespesa.Caption = funBuscaDsDespesa(Val(mskCdDespesa.Text), linha.cdUnidadeGestora, False)
            End If
        Else
            ' Restos a pagar take the organ, unit and nature-of-expense category from the empenho
            ' instead of an expense code.
            glfCdOrgaoRestos = linha.cdOrgaoRestos
            glfCdUnidadeRestos = linha.cdUnidadeRestos
            lblcdCategoria.Caption = fugRetornacdNaturezaDespesa(linha.idNaturezaDespesaRestos)
            glfDtEmissaoEmpenho = linha.dtEmissaoEmpenho
        End If

        mskdtEmissao.Text = VB6Methods.Format6(linha.dtEmissaoEmpenho, "DD/MM/YYYY", 0, 0)

        mskCdFornecedor.Text = linha.cdFornecedor
        lblnmFornecedor.Caption = funBuscaFornecedor(CInt(mskCdFornecedor.Text), linha.cdUnidadeGestora, False)
        glfDoctoLiquidacao.SubAjustaTelaAquisicaoProducaoRural()

        If glfTipoLiquidacao = TipoLiquidacaoEnum.Despesa Then
            ' For expense liquidations the category comes from the mask filled by
            ' funMascaraDespesa. If that fails, the whole load is aborted.
            If funMascaraDespesa(CInt(mskCdDespesa.Text)) = False Then
                Call supSMsgBox("Erro ao consultar As informações da Despesa.", 48)
                supLimpaForm(Me)
                Call supVoltaCampo(txtNrEmpenho)
                Exit Sub
            Else
                lblcdCategoria.Caption = glbMascDespesaCat.Value
            End If
        End If
        ' The fuel-quantity field depends on the category text, so it must be set after the
        ' category has been resolved.
        txtQtCombustivel.Enabled = glfDoctoLiquidacao.HabilitarCampoQuantidadeCombustivel(lblcdCategoria.Caption)

        ' The tyre fields are enabled only from movement year 2015 onward, and only when the first
        ' ten characters of the category, with dots removed, equal the given code.
        If Year(glbDtMovimento) >= 2015 AndAlso Strings.Left(Replace(lblcdCategoria.Caption, ".", ""), 10) = "3390303901" Then
            mskQtdPneus.Enabled = True
            cboTipoObjeto.Enabled = True
            lblTipoObjeto.Enabled = True
        Else
            mskQtdPneus.Enabled = False
            cboTipoObjeto.Enabled = False
            lblTipoObjeto.Enabled = False
        End If

        If glfTipoLiquidacao = TipoLiquidacaoEnum.Despesa OrElse glfTipoLiquidacao = TipoLiquidacaoEnum.Contrato Then
            ' Expense and contract categories are reformatted with the dotted mask. Restos instead
            ' get their description from the full economic category at the empenho's emission
            ' date.
            lblcdCategoria.Caption = supEditaMascara(Trim(lblcdCategoria.Caption), "#.#.##.##.##.##.##")
        Else
            lbldsContaDespesa.Caption = funBuscaCatEconomicaCompleta(lblcdCategoria.Caption, 0, linha.dtEmissaoEmpenho)
        End If

        ' Restos a pagar have no expense code, so the field is blanked.
        If glfTipoLiquidacao = TipoLiquidacaoEnum.RestosaPagar Then
            mskCdDespesa.Text = ""
        End If

        '--Tratamento para Obter Registro Correto de um Subempenho Especifico --'
        If glfSequenciaSistema > 0 Then
            ' The system sequence takes precedence over the user-chosen sequence when picking the
            ' liquidation row.
            inSeq = glfSequenciaSistema
        Else
            inSeq = glfNrSequencia
        End If

        stSQL = glfDoctoLiquidacao.ObterSQLLiquidacoes(
                                    glfTipoLiquidacao,
                                    1,
                                    2,
                                    0,
                                    glbUFPrefeitura,
                                    CInt(Val(mskcdUG.Text)),
                                    glbDtMovimento,
                                    CInt(Val(mskdtAnoEmissao.Text)),
                                    glfDoctoLiquidacao.funGetIdEmpenho(glfTipoLiquidacao),
                                    Trim(txtNrEmpenho.Text),
                                    CInt(Val(mskNrSubempenho.Text)),
                                    glbPrefixoSql,
                                    glbExercicio,
                                    Val(mskNrSubempenho.Text) > 0,
                                    inSeq)

        ' The loaded rows feed subCarregaValores, and the sub-empenho flag tells it whether values
        ' are per sub-empenho.
        varCriteria.LoadFromSQL(stSQL, glbDatabaseMvtoODBC, 0, False)
        subCarregaValores(varCriteria, Val(mskNrSubempenho.Text) > 0)
        glfDoctoLiquidacao.subPegaDadosEmpenho(glfModalidadeAplicacao, glfElementoDespesa, glfTipoLiquidacao, CInt(Val(mskcdUG.Text)), txtNrEmpenho.Text, CInt(Val(mskdtAnoEmissao.Text)))

        subDesabilitaCamposAposSelecao(txtNrEmpenho)

        ' Annulment data is checked only when the operation flag is active and the operation is an
        ' annulment.
        If glfOperacaoLiquidacaoSet = EnumStatus.Ativo AndAlso (glfOperacaoLiquidacao = TipoOperacaoLiquidacao.Anulacao) Then
            subVerificaLiquidacoesParaAnulacao()
        End If

        'Tratamentos especificos para PR , antes de tudo esta tela deve preencher os campos apenas 
        'se for uma anulacao / estorno 

        If glbUFPrefeitura = "PR" AndAlso glfOperacaoLiquidacao = TipoOperacaoLiquidacao.Anulacao Then
            ' For PR annulments the document detail fields are locked, so only the fields filled
            ' from the stored record are used.
            mskdtEmissaoDocto.Enabled = False
            mskDtVencimento.Enabled = False
            mskQtdPneus.Enabled = False
            txtQtCombustivel.Enabled = False
            mskResponsavelLiquidacao.Enabled = False
            txtdsSerie.Enabled = False
            lblTipoObjeto.Enabled = False
            cboTipoObjeto.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' Outside PR, fills the document fields of an annulment from the liquidation being reversed.
    ''' When a record is found, its type and number are locked and delete and save are enabled. When
    ''' none is found, type and number are opened for entry. In both cases the series, electronic
    ''' invoice, AIDF and dates stay locked.
    ''' </summary>
    Private Sub subVerificaLiquidacoesParaAnulacao()
        Dim vMap As DocumentoLiquidacaoViewModel = New DocumentoLiquidacaoViewModel()
        If glbUFPrefeitura <> "PR" AndAlso glfOperacaoLiquidacao = TipoOperacaoLiquidacao.Anulacao Then
            vMap = glfDocumentoLiquidacaoServico.ObterParaAnulacao(CInt(Val(mskcdUG.Text)),
                                                                    CInt(mskdtAnoEmissao.Text),
                                                                    txtNrEmpenho.Text,
                                                                    CInt(Val(mskNrSubempenho.Text)),
                                                                    CInt(Val(txtnrLiquidacao.Text)),
                                                                    glbDatabaseMvtoODBC,
                                                                    glfTipoLiquidacao)
            If vMap IsNot Nothing Then
                sugPosicionaCombo(cboTipoDocumento, vMap.tpDocumento)
                ' A null document number is shown as a single space, not an empty string.
                txtNrDocumento.Text = If(IsNull(vMap.nrDocumento), " ", vMap.nrDocumento)
                txtdsSerie.Text = glfDoctoLiquidacao.funRetornaCampoSerieFormatado(vMap.dsSerie, cboTipoDocumento.ListIndex)
                txtNrNotaFiscalEletronica.Text = vMap.nrNotaFiscalEletronica
                txtNrAIDF.Text = vMap.nrAIDF
                ' The value comes from the liquidated amount label, not from the stored document,
                ' so lblVlLiquidado must already be filled by subCarregaValores.
                txtValor.Text = CDec(lblVlLiquidado.Caption)
                mskdtEmissaoDocto.Text = If(IsNull(vMap.dtEmissaoDocto), "", vMap.dtEmissaoDocto)
                mskDtVencimento.Text = If(IsNull(vMap.dtVencimento), "", vMap.dtVencimento)
                mskDtAnoProcessoPagamento.Text = vMap.dtAnoProcessoPagamento
                msknrProcessoPagamento.Text = vMap.nrProcessoPagamento
                lblTipoDocumento.Enabled = False
                cboTipoDocumento.Enabled = False
                txtNrDocumento.Enabled = False

                glfDoctoLiquidacao.SubPreencheDadosREINF(vMap.ID, mskcdUG.Text, Val(txtnrEstorno.Text) > 0)
                glfDoctoLiquidacao.SubPreencheAquisicaoProducaoRural(vMap)
                ' The attachment buttons depend on the attachment id. The "no attachment" flag is
                ' set when the id is 0, and the last flag when an attachment exists.
                glfDoctoLiquidacao.subHabilitaBotoesAnexo(glbUFPrefeitura, sbbButtonBar, Val(vMap.ID_ARQUIVO_ANEXADO) = 0, False, False, Val(vMap.ID_ARQUIVO_ANEXADO) > 0)
                sbbButtonBar.ButtonEnabled("Exclui") = True
                sbbButtonBar.ButtonEnabled("Grava") = True
                ' Clear is enabled only when an estorno number is present.
                If Val(txtnrEstorno.Text) > 0 Then
                    sbbButtonBar.ButtonEnabled("Limpa") = True
                End If
            Else
                lblTipoDocumento.Enabled = True
                cboTipoDocumento.Enabled = True
                txtNrDocumento.Enabled = True
            End If
            txtdsSerie.Enabled = False
            txtNrNotaFiscalEletronica.Enabled = False
            txtNrAIDF.Enabled = False
            mskdtEmissaoDocto.Enabled = False
            mskDtVencimento.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Looks up an existing document by the typed key (UG, year, empenho, sub-empenho, liquidation,
    ''' type, number, series) and loads it into the form. Contracts always search with sub-empenho
    ''' 0.
    ''' </summary>
    Private Sub subVerificaDocumento()
        Dim vMap As DocumentoLiquidacaoViewModel = New DocumentoLiquidacaoViewModel()
        Dim inSelecionouSubEmpenho As Integer
        Dim stNrSerie As String

        If glfTipoLiquidacao <> TipoLiquidacaoEnum.Contrato Then
            inSelecionouSubEmpenho = Val(mskNrSubempenho.Text)
        Else
            inSelecionouSubEmpenho = 0
        End If

        ' No fiscal series selected means the lookup runs with an empty series.
        If (Me.cboTipoSerieDocFiscal.SelectedIndex = -1) Then
            stNrSerie = ""
        Else
            stNrSerie = fugRetornaValorCombo(cboTipoSerieDocFiscal)
        End If

        Try
            vMap = glfDocumentoLiquidacaoServico.Obter(CInt(Val(mskcdUG.Text)),
                                                        CInt(mskdtAnoEmissao.Text),
                                                        txtNrEmpenho.Text,
                                                        inSelecionouSubEmpenho,
                                                        CInt(Val(txtnrLiquidacao.Text)),
                                                        glfDoctoLiquidacao.GetComboValue(cboTipoDocumento.Text, enumComboDoctoLiquidacao.enuComboTipoDocumento),
                                                        txtNrDocumento.Text,
                                                        "",
                                                        "",
                                                        Val(txtnrEstorno.Text),
                                                        glbDatabaseMvtoODBC,
                                                        glfTipoLiquidacao,
                                                        If(glfDoctoLiquidacao.NotaFiscalServico Is Nothing, 0, glfDoctoLiquidacao.NotaFiscalServico.ID),
                                                        stNrSerie,
                                                        glfDoctoLiquidacao.funRetornaCampoSerieFormatado(txtdsSerie.Text, cboTipoDocumento.ListIndex),
                                                        0)
            ' Reset before the result is checked, so a previous document's value is never
            ' subtracted when no document is found. When one is found, its value (0 if null) is
            ' kept as the amount to subtract from the committed total.
            glfVlComprometidoSubtrai = 0

            If vMap IsNot Nothing Then
                glfVlComprometidoSubtrai = If(IsNull(vMap.vlDocumento), 0, vMap.vlDocumento)
                sugPosicionaCombo(cboTipoDocumento, vMap.tpDocumento)
                txtNrDocumento.Text = vMap.nrDocumento
                ' The fiscal series combo is positioned only for PR when a series exists.
                ' Otherwise it is left unselected.
                If IsNull(vMap.nrSerie) OrElse glbUFPrefeitura <> "PR" Then
                    cboTipoSerieDocFiscal.ListIndex = -1
                Else
                    sugPosicionaCombo(cboTipoSerieDocFiscal, vMap.nrSerie)
                End If
                txtdsSerie.Text = glfDoctoLiquidacao.funRetornaCampoSerieFormatado(vMap.dsSerie, cboTipoDocumento.ListIndex)
                txtValor.Text = vMap.vlDocumento
                ' The AIDF and due date are filled from the record only outside PR.
                If glbUFPrefeitura <> "PR" Then
                    txtNrAIDF.Text = If(IsNull(vMap.nrAIDF), " ", vMap.nrAIDF)
                    mskDtVencimento.Text = If(IsNull(vMap.dtVencimento), "", vMap.dtVencimento)
                End If
                txtNrNotaFiscalEletronica.Text = If(IsNull(vMap.nrNotaFiscalEletronica), " ", vMap.nrNotaFiscalEletronica)
                txtQtCombustivel.Text = vMap.qtCombustivel
                mskQtdPneus.Text = vMap.qtPneus
                If Not IsNull(vMap.cdTipoObjeto) Then sugPosicionaCombo(cboTipoObjeto, vMap.cdTipoObjeto)
                mskdtEmissaoDocto.Text = If(IsNull(vMap.dtEmissaoDocto), "", vMap.dtEmissaoDocto)
                ' For PR annulments the responsible person and its description are restored from
                ' the stored document.
                If glbUFPrefeitura = "PR" AndAlso glfOperacaoLiquidacao = TipoOperacaoLiquidacao.Anulacao Then
                    mskResponsavelLiquidacao.Text = If(IsNull(vMap.cdPessoaResponsavel), Nothing, CObj(vMap.cdPessoaResponsavel))
                    mskResponsavelLiquidacao.Description = glfDoctoLiquidacao.funRetornaDescricaoResponsavel(mskResponsavelLiquidacao.Text, mskdtLiquidacao.Text, glfTipoLiquidacao, CShort(Val(mskcdUG.Text)), glfCdDespesa, glfCdOrgaoRestos, glfCdUnidadeRestos)
                End If

                mskDtAnoProcessoPagamento.Text = If(IsNull(vMap.dtAnoProcessoPagamento), "", vMap.dtAnoProcessoPagamento)
                msknrProcessoPagamento.Text = If(IsNull(vMap.nrProcessoPagamento), "", vMap.nrProcessoPagamento)
                ' In PA the delete button is not adjusted here. Elsewhere it follows the
                ' liquidation-type flag.
                If Not glbUFPrefeitura.Equals("PA") Then
                    If glfTipoLiquidacaoSet = EnumStatus.Ativo Then
                        sbbButtonBar.ButtonEnabled("Exclui") = True
                    Else
                        sbbButtonBar.ButtonEnabled("Exclui") = False
                    End If
                End If

                'Pode ser que haja dados de REINF (somente AQ / PRC).
                glfDoctoLiquidacao.SubPreencheDadosREINF(vMap.ID, mskcdUG.Text, Val(txtnrEstorno.Text) > 0)
                glfDoctoLiquidacao.SubPreencheAquisicaoProducaoRural(vMap)
                glfDoctoLiquidacao.subHabilitaBotoesAnexo(glbUFPrefeitura, sbbButtonBar, Val(vMap.ID_ARQUIVO_ANEXADO) = 0, Val(vMap.ID_ARQUIVO_ANEXADO) > 0, Val(vMap.ID_ARQUIVO_ANEXADO) > 0, Val(vMap.ID_ARQUIVO_ANEXADO) > 0)

            ElseIf Trim(txtNrDocumento.Text) <> "" Then
                glfDoctoLiquidacao.subHabilitaBotoesAnexo(glbUFPrefeitura, sbbButtonBar, True, False, False, False)
            End If
        Catch ex As Exception
            sugTrataMensagensSistema(ex)
            supLimpaForm(Me)
        End Try
    End Sub

    ''' <summary>
    ''' Copies the form's key fields into the document object. The sequence is the estorno number
    ''' when it is positive, otherwise the liquidation number. For example, estorno "2" with
    ''' liquidation "5" gives 2, and estorno "" with liquidation "5" gives 5.
    ''' </summary>
    Private Sub subPreencheParametrosClasseDocumento(parDocumento As clsDoctoLiquidacao)
        parDocumento.UnidadeGestora = Val(mskcdUG.Text)
        parDocumento.AnoEmissao = mskdtAnoEmissao.Text
        parDocumento.Empenho = txtNrEmpenho.Text
        parDocumento.nrSubempenho = Val(mskNrSubempenho.Text)
        parDocumento.Sequencia = If(Val(txtnrEstorno.Text) > 0, Val(txtnrEstorno.Text), Val(txtnrLiquidacao.Text))
        parDocumento.TipoDocumento = parDocumento.GetComboValue(cboTipoDocumento.Text, enumComboDoctoLiquidacao.enuComboTipoDocumento)
        parDocumento.NumeroDocumento = txtNrDocumento.Text
    End Sub

    ''' <summary>
    ''' The document number must be digits only for type combo positions 0, 1, 7, 11 and 13, or for
    ''' any type in SP. When called on field exit after the lookup button was clicked, the check is
    ''' skipped and True is returned.
    ''' </summary>
    Private Function funRetornaNrDocumentoEhSomenteNumerico(parSaidaCampo As Boolean) As Boolean
        If InInt(cboTipoDocumento.ListIndex, "0, 1, 7, 11, 13") OrElse (glbUFPrefeitura = "SP") Then
            If Not StringExtensions.EhSomenteNumeros(txtNrDocumento.Text) Then
                If Not parSaidaCampo OrElse (parSaidaCampo AndAlso Not glfClickButtonConsultaDocumento) Then
                    supSMsgBox("Documento deve ser numérico para o Tipo de Documento selecionado.", 64)
                    supVoltaCampo(txtNrDocumento)
                    Return False
                End If
            End If
        End If

        Return True
    End Function

    ''' <summary>
    ''' Returns True only when there is no search object, the state is PR, ES or PE (or MS from the
    ''' 2015 fiscal year), the liquidation-type flag is not active, and the document has not been
    ''' saved yet. For example, MS with exercise 2014 always returns False.
    ''' </summary>
    Private Function ObrigatorioGravarDocumento() As Boolean
        'Ao gravar os dados de REINF em documento é gravado somente dados de REINF Incluisao. 
        If glfPesquisa Is Nothing Then

            'Situação passou a funcionar da mesma forma que ES, Hoje temos PR, ES, PE e MS. Demais Estados nao grava REINF
            If (glbUFPrefeitura = "PR") OrElse (glbUFPrefeitura = "ES") OrElse (glbUFPrefeitura = "PE") OrElse ((glbUFPrefeitura = "MS") AndAlso (glbExercicio >= 2015)) Then

                If glfTipoLiquidacaoSet = EnumStatus.Ativo Then
                    Return False
                End If

                If Not glfGravouDocumento Then
                    Return True
                Else
                    Return False
                End If

            End If
        End If

        Return False
    End Function

End Class
