' Part of the liquidation-document form: it checks whether a document number may be used in the
' empenho, reloads a stored document into the fields, and lets the form be opened from a search.
' It also manages attachment deletion, field lengths and the check of the person responsible for
' the liquidation. The code shares state through form fields such as glfDoctoLiquidacao,
' glfPesquisa, glfArgs and glfShowByPesquisa. SetParams must run before the form is activated,
' because Form_Activate loads the chosen record only while glfShowByPesquisa is True and then
' clears it. Values flow from the controls into glfDoctoLiquidacao or
' glfDocumentoLiquidacaoServico, and the results flow back into the controls.
Imports System.Data.SqlClient
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.REINF.Aplicacao
Imports GARMETIX.Financeira.RF.Aplicacao
Imports GARMETIX.Financeira.Utils
Imports SULibrary
Imports SUControls

Partial Public Class frmDocumentoLiquidacao
    Inherits SUControls.SUForm
    Implements IPesquisaOpenForm

#Region "Declarações"

#End Region
    ''' <summary>
    ''' Skips the check whenever txtnrEstorno is anything other than the exact text "0", so an empty
    ''' box also returns True. Otherwise it copies the header values into glfDoctoLiquidacao and
    ''' lets that object decide. CShort throws if the year box is not numeric.
    ''' </summary>
    Private Function funPermiteDocumentoLiquidacaoNoEmpenho() As Boolean
        If txtnrEstorno.Text <> "0" Then Return True
        With glfDoctoLiquidacao
            .UnidadeGestora = mskcdUG.Text
            .AnoEmissao = CShort(mskdtAnoEmissao.Text)
            .Empenho = txtNrEmpenho.Text
            .NumeroDocumento = txtNrDocumento.Text
            .Sequencia = Val(txtnrLiquidacao.Text)
            .TipoDocumento = modFuncoes.fugRetornaValorCombo(cboTipoDocumento)
            ' The fiscal series is copied only for PR; elsewhere the object keeps whatever series
            ' it already held.
            If glbUFPrefeitura = "PR" Then .NumeroSerieNotaFiscal = modFuncoes.fugRetornaValorCombo(cboTipoSerieDocFiscal)
            If Not .PermiteDocumentoLiquidacaoNoEmpenho() Then
                'Não permitir repetição de número, para o mesmo tipo de documento.
                txtNrDocumento.Enabled = True
                Return False
            End If

        End With
        Return True
    End Function


    ''' <summary>
    ''' When txtnrEstorno is above zero, this reads the stored document through
    ''' glfDocumentoLiquidacaoServico.Obter and copies its values into the controls. Every path that
    ''' does not exit early then runs subVerificaDocumento, queues the detailed list screen and
    ''' locks the header fields.
    ''' </summary>
    Private Sub subCarregaDocumentoEmpenho()
        Dim vldDocumentoLiquidacaoViewModel As DocumentoLiquidacaoViewModel

        vldDocumentoLiquidacaoViewModel = New DocumentoLiquidacaoViewModel()
        If Val(txtnrEstorno.Text) > 0 Then

            ' For PR the lookup runs only when a document type other than the first entry is
            ' chosen; the first entry goes to the ElseIf below instead.
            If glbUFPrefeitura <> "PR" OrElse cboTipoDocumento.ListIndex > 0 Then
                Dim vldTipoSerieDocumentoFiscal As String
                ' ListIndex -1 means no series is selected, so an empty series code is sent to the
                ' service.
                If cboTipoSerieDocFiscal.ListIndex = -1 Then
                    vldTipoSerieDocumentoFiscal = ""
                Else
                    vldTipoSerieDocumentoFiscal = glfDoctoLiquidacao.GetComboValue(cboTipoSerieDocFiscal.Text, enumComboDoctoLiquidacao.enuComboTipoSerieNF)
                End If
                ' Val turns empty or non-numeric text into 0, while CInt on the year throws. When
                ' no service invoice is attached, 0 is passed as its ID.
                vldDocumentoLiquidacaoViewModel = glfDocumentoLiquidacaoServico.Obter(Val(mskcdUG.Text),
                                                                                          CInt(mskdtAnoEmissao.Text),
                                                                                          txtNrEmpenho.Text,
                                                                                          Val(mskNrSubempenho.Text),
                                                                                          Val(txtnrLiquidacao.Text),
                                                                                          fugRetornaValorCombo(cboTipoDocumento),
                                                                                          txtNrDocumento.Text,
                                                                                          txtnrModeloNF.Text,
                                                                                          "",
                                                                                          0,
                                                                                          glbDatabaseMvtoODBC,
                                                                                          0,
                                                                                          If(glfDoctoLiquidacao.NotaFiscalServico Is Nothing, 0, glfDoctoLiquidacao.NotaFiscalServico.ID),
                                                                                          vldTipoSerieDocumentoFiscal,
                                                                                          txtdsSerie.Text,
                                                                                          0)
                ' A Nothing result shows a message, returns focus to the number box and exits. It
                ' also skips subVerificaDocumento and the field locking at the end.
                If vldDocumentoLiquidacaoViewModel Is Nothing Then
                    supSMsgBox("Documento não corresponde a Liquidação" & funComplementoTitulo("") & "/Subempenho" & funComplementoTitulo("") & ".", vbInformation)
                    supVoltaCampo(txtNrDocumento)
                    Exit Sub
                End If
                txtdsSerie.Text = glfDoctoLiquidacao.funRetornaCampoSerieFormatado(vldDocumentoLiquidacaoViewModel.dsSerie,
                                                                                       cboTipoDocumento.ListIndex)
                ' Outside PR, the AIDF number and due date are restored. A null AIDF becomes a
                ' single space, but a null due date becomes an empty string.
                If glbUFPrefeitura <> "PR" Then
                    txtNrAIDF.Text = If(IsNull(vldDocumentoLiquidacaoViewModel.nrAIDF), " ", vldDocumentoLiquidacaoViewModel.nrAIDF)
                    mskDtVencimento.Text = If(IsNull(vldDocumentoLiquidacaoViewModel.dtVencimento), "", vldDocumentoLiquidacaoViewModel.dtVencimento)
                End If
                txtNrNotaFiscalEletronica.Text = If(IsNull(vldDocumentoLiquidacaoViewModel.nrNotaFiscalEletronica), " ", vldDocumentoLiquidacaoViewModel.nrNotaFiscalEletronica)
                txtQtCombustivel.Text = vldDocumentoLiquidacaoViewModel.qtCombustivel
                mskQtdPneus.Text = vldDocumentoLiquidacaoViewModel.qtPneus
                If IsNull(vldDocumentoLiquidacaoViewModel.cdTipoObjeto) Then
                    cboTipoObjeto.ListIndex = -1
                Else
                    sugPosicionaCombo(cboTipoObjeto, vldDocumentoLiquidacaoViewModel.cdTipoObjeto)
                End If
                mskdtEmissaoDocto.Text = If(IsNull(vldDocumentoLiquidacaoViewModel.dtEmissaoDocto), "", vldDocumentoLiquidacaoViewModel.dtEmissaoDocto)
                ' The responsible person is restored only for PR in wizard mode. Its description
                ' is then looked up using the liquidation date, the liquidation type and the
                ' expense and restos fields.
                If glbUFPrefeitura = "PR" AndAlso glfOperacaoLiquidacao = TipoOperacaoLiquidacao.uWizard Then
                    mskResponsavelLiquidacao.Text = If(IsNull(vldDocumentoLiquidacaoViewModel.cdPessoaResponsavel), Nothing, vldDocumentoLiquidacaoViewModel.cdPessoaResponsavel)
                    mskResponsavelLiquidacao.Description = glfDoctoLiquidacao.funRetornaDescricaoResponsavel(CInt(mskResponsavelLiquidacao.Text), CDate(mskdtLiquidacao.Text), glfTipoLiquidacao, Val(mskcdUG.Text), glfCdDespesa, glfCdOrgaoRestos, glfCdUnidadeRestos)
                End If
                mskDtAnoProcessoPagamento.Text = If(IsNull(vldDocumentoLiquidacaoViewModel.dtAnoProcessoPagamento), "", vldDocumentoLiquidacaoViewModel.dtAnoProcessoPagamento)
                msknrProcessoPagamento.Text = If(IsNull(vldDocumentoLiquidacaoViewModel.nrProcessoPagamento), "", vldDocumentoLiquidacaoViewModel.nrProcessoPagamento)
                txtValor.Text = vldDocumentoLiquidacaoViewModel.vlDocumento


                ' The last argument is always True here, because this branch runs only when
                ' txtnrEstorno is above zero.
                glfDoctoLiquidacao.SubPreencheDadosREINF(vldDocumentoLiquidacaoViewModel.ID, mskcdUG.Text, Val(txtnrEstorno.Text) > 0)
                glfDoctoLiquidacao.SubPreencheAquisicaoProducaoRural(vldDocumentoLiquidacaoViewModel)
                ' The attachment flags depend on ID_ARQUIVO_ANEXADO. An ID of 0 sets the first
                ' flag, and any positive ID sets the last one instead.
                glfDoctoLiquidacao.subHabilitaBotoesAnexo(glbUFPrefeitura,
                                                   sbbButtonBar,
                                                   Val(vldDocumentoLiquidacaoViewModel.ID_ARQUIVO_ANEXADO) = 0,
                                                   False,
                                                   False,
                                                   Val(vldDocumentoLiquidacaoViewModel.ID_ARQUIVO_ANEXADO) > 0)
            ElseIf cboTipoSerieDocFiscal.Enabled AndAlso glbUFPrefeitura = "PR" Then
                ' For PR with the first document type, an enabled series combo and the series text
                ' are cleared rather than reloaded.
                cboTipoSerieDocFiscal.ListIndex = -1
                txtdsSerie.Text = Nothing
            End If
        ElseIf glfPesquisa Is Nothing AndAlso glfClickButtonConsultaDocumento = False AndAlso glbUFPrefeitura = "PR" AndAlso cboTipoDocumento.ListIndex = 0 AndAlso glfDoctoLiquidacao.NotaFiscalServico Is Nothing Then
            cboTipoSerieDocFiscal.ListIndex = -1
        End If
        ' Reset so the next call does not treat itself as coming from the consult button.
        glfClickButtonConsultaDocumento = False


        subVerificaDocumento()
        ' BeginInvoke posts the call to the form's message queue, so
        ' SubChamaTelafrmListaConsultaDetalhada runs after this method and the current event have
        ' finished.
        Dim vldThread As System.Threading.ThreadStart = AddressOf SubChamaTelafrmListaConsultaDetalhada
        BeginInvoke(vldThread)

        glfDoctoLiquidacao.subHabilitaCamposCabecalho(False, True)

        cboIdEmpenho.Enabled = False
        ' The label always follows the enabled state of cboIdEmpenho.
        lblTipoEmpenho.Enabled = cboIdEmpenho.Enabled
        If glfOperacaoLiquidacao = TipoOperacaoLiquidacao.uWizard Then txtdsSerie.Enabled = False
        If glfTipoLiquidacao = TipoLiquidacaoEnum.IndenizacaoRestos Then mskdtAnoEmissao.Enabled = False
    End Sub

    ''' <summary>
    ''' Stores the search object and its arguments and resets both liquidation-type fields to
    ''' Nenhum. Setting glfShowByPesquisa makes the next Form_Activate clear the form and load the
    ''' record from glfArgs.
    ''' </summary>
    Public Sub SetParams(ByVal parPesquisa As clsPesquisa, ByVal parArgs As Object) Implements IPesquisaOpenForm.SetParams
        Me.glfPesquisa = parPesquisa
        Me.glfTipoLiquidacao = TipoLiquidacaoEnum.Nenhum
        Me.glfTipoLiquidacaoSet = TipoLiquidacaoEnum.Nenhum
        Me.glfShowByPesquisa = True
        Me.glfArgs = parArgs
    End Sub

    Private Sub cboIdEmpenho_DropDown()
        cboIdEmpenho.Tag = "Drop Down"
    End Sub

    ''' <summary>
    ''' Returns False only when the document is a nota fiscal, the exercise is valid and the
    ''' prefeitura is MG. If any one of these checks fails, it returns True.
    ''' </summary>
    Private Function funPreencherDataEmissaoVencimento() As Boolean
        Return (Not IsNotaFiscal() OrElse Not IsExercicioValido() OrElse Not IsPrefeituraMG())
    End Function

    ''' <summary>
    ''' Fails only when a positive code is typed but no description was resolved for it. The person
    ''' lookup serves only to enrich the message; for example, code 15 with a name found produces
    ''' "15-" followed by that name.
    ''' </summary>
    Private Function FunValidarResponsavelLiquidacao() As Boolean
        If Val(mskResponsavelLiquidacao.Text) > 0 AndAlso String.IsNullOrWhiteSpace(mskResponsavelLiquidacao.Description) Then
            Dim mensagem As String
            Dim pessoaServico As New PessoaServico(False)
            Dim resPessoa As PPAPessoaViewModel
            mensagem = mskResponsavelLiquidacao.Text
            resPessoa = DirectCast(pessoaServico, IPessoaServico).ObterPorCodigo(Val(mskResponsavelLiquidacao.Text), glbDataBasePAODBC)
            If resPessoa IsNot Nothing Then
                mensagem = mensagem & "-" & resPessoa.nmPessoa
            End If
            supSMsgBox(String.Format("A pessoa {0} informada como responsável pela liquidação não é válida. ", mensagem) &
                       "Verifique o cadastro de Identificador da Pessoa (PL/Tabelas).",
                       vbInformation)
            supVoltaCampo(mskResponsavelLiquidacao)
            Return False
        End If

        Return True
    End Function


    ''' <summary>
    ''' Turns the series, emission date, due date and NF-e number boxes on or off together.
    ''' </summary>
    Private Sub SubPermiteEditarCamposDocumento(ByVal parPermite As Boolean)
        txtdsSerie.Enabled = parPermite
        mskdtEmissaoDocto.Enabled = parPermite
        mskDtVencimento.Enabled = parPermite
        txtNrNotaFiscalEletronica.Enabled = parPermite
    End Sub


    ''' <summary>
    ''' Asks for confirmation, then deletes the attachment inside a transaction. If anything in the
    ''' Try block throws, the transaction is rolled back and the error is reported. On success all
    ''' four attachment button flags are set to False.
    ''' </summary>
    Public Sub subExcluiAnexo()
        If supConfirmaExclusao() Then
            Try
                sugBeginTrans()
                If Not glfDoctoLiquidacao.ExcluirArquivoAnexado() Then
                    TratamentoExcecoes.sugRepassaMensagemExcecao("Erro ao excluir arquivo anexado.")
                End If
                sugCommitTrans()

                glfDoctoLiquidacao.subHabilitaBotoesAnexo(glbUFPrefeitura,
                                               sbbButtonBar,
                                               False,
                                               False,
                                               False,
                                               False)
            Catch e As Exception
                sugRollback()
                sugTrataMensagensSistema(e)
            End Try
        End If

    End Sub

    ''' <summary>
    ''' The document and series limits depend on the selected document-type index and on whether the
    ''' REINF rules apply.
    ''' </summary>
    Private Sub subDefineTamanhoMaximoCampo(Optional parDoctoReinf As Boolean = False)
        txtNrDocumento.MaxLength = glfDoctoLiquidacao.funObterTamanhoMaximoCampoDocumento(cboTipoDocumento.ListIndex, parDoctoReinf)
        txtdsSerie.MaxLength = glfDoctoLiquidacao.funObterTamanhoMaximoCampoSerie(cboTipoDocumento.ListIndex, parDoctoReinf)
        txtNrNotaFiscalEletronica.MaxLength = glfDoctoLiquidacao.funObterTamanhoMaximoCampoNFEletronica()
    End Sub

    ''' <summary>
    ''' Runs its body only once after SetParams. glfArgs(0), glfArgs(1) and glfArgs(2) feed the fill
    ''' call, and glfArgs(0) is also kept as the document ID.
    ''' </summary>
    Private Sub Form_Activate() Handles Me.Activate
        If glfShowByPesquisa = True Then
            supLimpaForm(Me)
            Me.Tag = ""
            Me.KeyPreview = True

            Me.glfRefreshPesquisa = False

            glfDoctoLiquidacao.FunPreencheCamposPelaConsulta(glfArgs(0), glfArgs(1), glfArgs(2), Me.glfNrSequencia, Me.glfVlComprometidoSubtrai, Me.glfVlLiquidado)
            ' glfSequenciaSistema is copied from glfNrSequencia only after the fill call has run.
            glfSequenciaSistema = Me.glfNrSequencia

            glfIdDocumentoLiquidacao = CDbl(glfArgs(0))
            ' While a record loaded from the search is shown, the Limpa button is disabled.
            sbbButtonBar.ButtonEnabled("Limpa") = False
            ' Clearing the flag stops later activations, such as returning from another window,
            ' from wiping and reloading the form.
            Me.glfShowByPesquisa = False
            supVoltaCampo(sbbButtonBar)
        End If
    End Sub

End Class
