' Loads the liquidation document screen. It builds the clsDoctoLiquidacao helper and the UG
' search, checks access for each entry system and UF, loads the combos, and then fills the fields
' from global and form-level variables left by the caller. RO and PA follow a path driven by
' glbTipoEmpenho and glbFormDocto, which reads the document through DocumentoLiquidacaoServico and
' the empenho through EmpenhoServico. Every other UF follows a path driven by glfTipoLiquidacaoSet
' and glfOperacaoLiquidacao, which reloads the stored document only for PR reversals. Both paths
' end with the shared screen adjustments and a disabled header. The order of steps matters because
' the lookups read values typed into the form's own boxes.
Option Strict On
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Dominio
Imports SULibrary.modSULIB
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VisualBasic6_Support
Imports Torravo.CP.modAbreFormulario
Imports Torravo.CP.modFuncoes
Imports Torravo.CP.modBibliotecaModulos
Imports Torravo.CP.modConstantesGerais
Partial Public Class frmDocumentoLiquidacao
    Inherits SUControls.SUForm

    ''' <summary>
    ''' Runs once when the form loads. Calling Me.Close followed by Exit Sub in an access check
    ''' stops all further setup, so no combo or field is filled for a user without access.
    ''' </summary>
    Private Sub Form_Load() Handles MyBase.Load
        ' The two service objects and their view models are created up front and reused by both UF
        ' paths. The liquidation view model is replaced by the lookup result, so a fresh instance
        ' here is only a starting value.
        Dim objEmpenho As New EmpenhoServico(False)
        Dim objEmpenhoVM As New EmpenhoViewModel

        Dim objDocumentoLiquidacao As New DocumentoLiquidacaoViewModel
        Dim objDocumentoLiquidacaoServico As New DocumentoLiquidacaoServico(False)
        Dim retornoCampos As SULibrary.clsContainer
        Dim dblSequencia As Double

        Me.Caption = "Documento de Liquidação" & funComplementoTitulo("")

        ' glfDoctoLiquidacao receives this form and is used by nearly every later step, so it must
        ' be created before the access checks and the combo loading.
        glfDoctoLiquidacao = New clsDoctoLiquidacao(Me)
        ' Binds the UG search to mskcdUG and limits it to centralized UGs.
        glfGrupoUnidadeGestora = New PesquisaUnidadeGestora(mskcdUG, enuTipoGrupoUnidadeGestora.SomenteUGCentralizadas, False, False)

        supTornaLabelTransparente(Me)
        supAtribuiPermissaoBotoes(Me)

        ' Saves the context id before the CPcetil entry can replace it at the next step. The
        ' non-RO/PA path restores this saved value, so for those UFs the swapped id is used only
        ' by the permission check.
        Dim lngcdFuncaoAux As Short = CShort(glbContextIDFuncao)
        glfRefreshPesquisa = False
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        ' Passes on the liquidation type held before this load. The non-RO/PA path later reassigns
        ' glfTipoLiquidacao from glfTipoLiquidacaoSet.
        glfDoctoLiquidacao.SetTipoLiquidacao = glfTipoLiquidacao

        If SISTEMA_ENTRADA = "CPcetil" Then
            ' Only the CPcetil entry swaps the context id. Its permission check runs only for PA
            ' and RO, against TORRAVO_CP.
            glbContextIDFuncao = glfDoctoLiquidacao.funObterIdFuncao(glbUFPrefeitura)

            If glfDoctoLiquidacao.EhUf_PA_RO Then
                If Not funUsuarioPossuiAcessoContextID(enumSistema.TORRAVO_CP, glbContextIDFuncao) Then
                    supSMsgBox($"Usuário não possui permissão de acesso ao formulário {Caption}.", vbInformation)
                    Me.Close()
                    Exit Sub
                End If
            End If
        End If

        ' The STcetil entry checks access only for UFs other than PA and RO, and against the ST
        ' system rather than CP. It keeps the current context id unchanged.
        If SISTEMA_ENTRADA = "STcetil" Then
            If Not glfDoctoLiquidacao.EhUf_PA_RO Then
                If Not funUsuarioPossuiAcessoContextID(enumSistema.TORRAVO_ST, glbContextIDFuncao) Then
                    supSMsgBox($"Usuário não possui permissão de acesso ao formulário {Caption}.", vbInformation)
                    Me.Close()
                    Exit Sub
                End If
            End If
        End If

        ' Prepara telas por documentos de liquidação.
        glfDoctoLiquidacao.subTornarCamposVisiveis(glbUFPrefeitura)

        ' The document type combo is loaded for every UF before the index is set to 0. Later
        ' lookups reposition it through sugPosicionaCombo using the stored tpDocumento.
        glfDoctoLiquidacao.InitializeCombo(Me.cboTipoDocumento, enumComboDoctoLiquidacao.enuComboTipoDocumento)

        ' Nota Fiscal Série Normal
        cboTipoDocumento.ListIndex = 0

        ' Carrega combo de tipo de repasse
        glfDoctoLiquidacao.subCarregarCombo(cboTipoRepasse, glbUFPrefeitura)

        ' RO and PA take this branch. All other UFs go to the Else branch, which uses
        ' glfTipoLiquidacaoSet instead of glbTipoEmpenho and glbFormDocto.
        If (glbUFPrefeitura = "RO") OrElse glbUFPrefeitura = "PA" Then

            'Verifica a tela foi chamada pelo menu.
            ' Resgata valores da Ug, empenho e subempenho, do
            ' empenho/documento Selecionado no formulário
            ' chamador.
            If glbTipoEmpenho > 0 Then
                ' A positive glbTipoEmpenho means a calling form left the data in globals, so
                ' locPeloMenu is 0. A value of 0 or less means the menu opened the form, so
                ' locPeloMenu is -1.
                locPeloMenu = 0
                locGravouDocumento = False
            Else
                locPeloMenu = -1
            End If

            ' Cleared so that a later load without a caller sees 0 and is treated as a menu
            ' opening, instead of reusing stale values.
            glbTipoEmpenho = 0

            'Pelo menu o tipo de documento é determinado pelo combo "Estorno".
            glfDoctoLiquidacao.subCarregarCombo(cboEstorno, glbUFPrefeitura)


            With mskdtEmissaoDocto
                .Visible = True
            End With

            supCentralizaForm(Me)

            mskdtAnoEmissao.Text = CStr(Year(glbDtMovimento))

            ' Traced: when locPeloMenu is 0, Not 0 is -1 and CBool gives True, so the caller's
            ' values are loaded. When locPeloMenu is -1, Not -1 is 0 and the block is skipped.
            If CBool(Not locPeloMenu) Then

                mskcdUG.Text = CStr(glbcdUGArgumento)
                mskdtAnoEmissao.Text = CStr(glbAnoEmpenho)
                txtNrEmpenho.Text = glbNrEmpenho
                mskNrSubempenho.Text = CStr(glbSequenciaSubEmpenho)
                ' The liquidated amount and the amount still to be proven both start at the paid
                ' value, with nothing proven yet. txtValor and glfVlLiquidado also take the paid
                ' value.
                lblVlLiquidado.Caption = Format6(glbValorPago, "#,###,###,###,##0.00", 0, 0)
                lblVlaComprovar.Caption = Format6(glbValorPago, "#,###,###,###,##0.00", 0, 0)
                locTotalComprovado = 0
                lblVlComprovado.Caption = Format6(locTotalComprovado, "#,###,###,###,##0.00", 0, 0)
                mskdtLiquidacao.Text = CStr(glbdtPagamento)
                mskdtEmissaoDocto.Text = ""
                txtValor.Text = CStr(glbValorPago)
                glfVlLiquidado = glbValorPago

                ' Decides between inclusion and reversal. Values 1 and 3 always mean inclusion,
                ' and RO adds 5 and 7. Every other value takes the reversal branch. For example,
                ' glbFormDocto = 5 is inclusion for RO but reversal for PA.
                If (glbFormDocto = 1) OrElse (glbFormDocto = 3) OrElse (glbUFPrefeitura = "RO" AndAlso (glbFormDocto = 5 OrElse glbFormDocto = 7)) Then

                    ' On inclusion the liquidation number is the system sequence and the reversal
                    ' number is 0. The document lookup button stays disabled because nothing has
                    ' been stored yet.
                    txtnrLiquidacao.Text = CStr(glfSequenciaSistema)
                    txtnrEstorno.Text = "0"

                    If glbUFPrefeitura = "PA" Then
                        cboEstorno.ListIndex = 0
                    Else

                        ' RO picks reversal combo index 0 for forms 1 and 3 and index 2 for forms
                        ' 5 and 7. PA always uses index 0.
                        If glbFormDocto = 1 OrElse glbFormDocto = 3 Then
                            cboEstorno.ListIndex = 0
                        Else
                            cboEstorno.ListIndex = 2
                        End If
                    End If

                    cmdConsultaDocumento.Enabled = False

                Else

                    lblLiquidado.Caption = "Estornado:"
                    ' On reversal, forms 2 and 4 select combo index 1 and any other value selects
                    ' index 3. Later code uses these indexes to choose between the expense-code
                    ' layout (0 or 1) and the leftover layout (2 or 3).
                    txtnrEstorno.Text = CStr(glbSequenciaSistema)

                    If glbFormDocto = 2 OrElse glbFormDocto = 4 Then
                        cboEstorno.ListIndex = 1
                    Else
                        cboEstorno.ListIndex = 3
                    End If

                    cmdConsultaDocumento.Enabled = True


                    ' For a reversal of an installment liquidation, the liquidation number comes
                    ' from glfNrSeqLiquidacaoPrestacao. Otherwise funSequenciaMovto derives it
                    ' from the reversal sequence. Either way, txtnrLiquidacao must be filled
                    ' before the lookup below, which keys on it.
                    If glfIsEstornoLiqPrestacao Then

                        txtnrEstorno.Text = CStr(glfSequenciaSistema)
                        txtnrLiquidacao.Text = CStr(glfNrSeqLiquidacaoPrestacao)
                    Else
                        txtnrEstorno.Text = CStr(glfSequenciaSistema)
                        txtnrLiquidacao.Text = CStr(glfDoctoLiquidacao.funSequenciaMovto(glfSequenciaSistema))
                    End If

                    ' The lookup is keyed by UG, year, empenho, subempenho and liquidation number,
                    ' all read from the boxes just filled. Val turns an empty box into 0.
                    objDocumentoLiquidacao = objDocumentoLiquidacaoServico.ObterDadosSomaValor(CInt(Val(mskcdUG.Text)),
                                                                                               CInt(Val(mskdtAnoEmissao.Text)),
                                                                                               txtNrEmpenho.Text,
                                                                                               CInt(Val(mskNrSubempenho.Text)),
                                                                                               CInt(Val(txtnrLiquidacao.Text)), glbDatabaseMvtoODBC)

                    If Not objDocumentoLiquidacao Is Nothing Then

                        modFuncoes.sugPosicionaCombo(cboTipoDocumento, objDocumentoLiquidacao.tpDocumento)
                        txtNrDocumento.Text = objDocumentoLiquidacao.nrDocumento
                        txtnrModeloNF.Text = objDocumentoLiquidacao.nrModeloNF
                        txtnrAutorizacaoNF.Text = objDocumentoLiquidacao.nrAutorizacaoNF

                        'RO: Verificar a valor estornado e apresentar na tela
                        If glfIsEstornoLiqPrestacao = False Then
                            ' For an installment reversal the value is not replaced, so txtValor
                            ' keeps glbValorPago from earlier in this load.
                            txtValor.Text = CStr(objDocumentoLiquidacao.vlDocumento)
                        End If

                        mskdtEmissaoDocto.Text = CStr(objDocumentoLiquidacao.dtEmissaoDocto)
                        ' Series, responsible person, ICMS amounts, seal, CST and electronic
                        ' invoice fields are filled only for PA.
                        If glbUFPrefeitura = "PA" Then
                            txtnrSerie.Text = objDocumentoLiquidacao.nrSerie
                            mskResponsavelLiquidacao.Text = CStr(objDocumentoLiquidacao.cdPessoaResponsavel)
                            mskResponsavelLiquidacao.Description = objDocumentoLiquidacao.nmPessoa
                            txtVlICMSDestacado.Text = Format6(objDocumentoLiquidacao.vlICMSDestacado, "#,###,###,###,##0.00", 0, 0)
                            txtVlICMSRetido.Text = Format6(objDocumentoLiquidacao.vlICMSRetido, "#,###,###,###,##0.00", 0, 0)
                            txtSerieSefa.Text = Trim(objDocumentoLiquidacao.nrSerieSeloSEFA)
                            msknrSeloSEFA.Text = Trim(objDocumentoLiquidacao.nrSeloSEFA)
                            mskcdCST.Text = CStr(objDocumentoLiquidacao.cdCST)
                            txtNrNotaFiscalEletronica.Text = Trim(objDocumentoLiquidacao.nrNotaFiscalEletronica)
                            ' The electronic invoice number can be edited only when the document
                            ' type combo sits at index 6.
                            txtNrNotaFiscalEletronica.Enabled = cboTipoDocumento.ListIndex = 6

                            ' The service invoice is fetched by ID_NOTA_FISCAL_SERVICO and kept on
                            ' the helper for later use by the screen.
                            glfDoctoLiquidacao.NotaFiscalServico = glfDoctoLiquidacao.FunObterNotaFiscalServico(objDocumentoLiquidacao.ID_NOTA_FISCAL_SERVICO)
                        End If
                    Else

                        'Docto nao encontrado, tipo de documento nota fiscal série normal.
                        cboTipoDocumento.ListIndex = 0

                    End If
                End If

                ' Busca o empenho, e verifica o fornecedor e unidade de restos.
                objEmpenhoVM = objEmpenho.Obter(CShort(Val(mskcdUG.Text)), CShort(Val(mskdtAnoEmissao.Text)), Trim(txtNrEmpenho.Text), glbDatabaseMvtoODBC)

                ' If the empenho is not found, the supplier, dates and expense fields keep
                ' whatever they held. The locking of subempenho and the reversal combo still runs
                ' below.
                If Not objEmpenhoVM Is Nothing Then

                    ' A null supplier code becomes 0, so the CType to Integer on the next line
                    ' receives a number.
                    mskCdFornecedor.Text = CStr(IIf(IsNull(objEmpenhoVM.cdFornecedor), 0, objEmpenhoVM.cdFornecedor))

                    lblnmFornecedor.Caption = funBuscaFornecedor(CType(mskCdFornecedor.Text, Integer), glbcdUGArgumento, False)

                    ' The leftover organ and unit are stored in form-level fields for later steps,
                    ' whichever reversal index is selected.
                    glfCdOrgaoRestos = objEmpenhoVM.cdOrgaoRestos

                    glfCdUnidadeRestos = objEmpenhoVM.cdUnidadeRestos

                    mskdtEmissao.Text = Format6(objEmpenhoVM.dtEmissaoEmpenho, "DD/MM/YYYY", 0, 0)
                    locdtEmissaoEmpenho = objEmpenhoVM.dtEmissaoEmpenho

                    ' Indexes 0 and 1 show the expense code. Indexes 2 and 3 clear it and show the
                    ' leftover nature of expense with its economic category description instead.
                    If cboEstorno.ListIndex = 0 OrElse cboEstorno.ListIndex = 1 Then
                        glfCdDespesa = If(IsNull(objEmpenhoVM.cdDespesa), 0, objEmpenhoVM.cdDespesa)
                        glfCdDespesaSecundaria = If(IsNull(objEmpenhoVM.cdDespesaSecundaria), 0, objEmpenhoVM.cdDespesaSecundaria)
                        ' The secondary expense code wins when it is positive. For example,
                        ' cdDespesa 10 with secondary 0 shows 10, and with secondary 25 shows 25.
                        ' Null codes were already turned into 0.
                        mskCdDespesa.Text = CStr(If(glfCdDespesaSecundaria <= 0, glfCdDespesa, glfCdDespesaSecundaria))
                        mskCdDespesa.Description = funBuscaDsDespesa(CInt(Val(mskCdDespesa.Text)), CInt(Val(mskcdUG.Text)), False)

                        lbldsContaDespesa.Caption = funBuscaDsDespesa(CInt(Val(mskCdDespesa.Text)), CInt(Val(mskcdUG.Text)), False)

                        If mskCdDespesa.Text <> "" Then

                            ' The category caption is filled only when funMascaraDespesa returns
                            ' True. It takes glbMascDespesaCat cut to NivelRetorno and then
                            ' re-edited with the helper's MascaraDespesa.
                            If funMascaraDespesa(CInt(mskCdDespesa.Text)) Then
                                lblcdCategoria.Caption = supTiraMascara(glbMascDespesaCat.Value, glfDoctoLiquidacao.NivelRetorno)
                                lblcdCategoria.Caption = supEditaMascara(Trim(lblcdCategoria.Caption), glfDoctoLiquidacao.MascaraDespesa)
                            End If
                        End If

                    Else
                        mskCdDespesa.Text = ""
                        lblcdCategoria.Caption = fugRetornacdNaturezaDespesa(objEmpenhoVM.idNaturezaDespesaRestos)
                        lbldsContaDespesa.Caption = funBuscaCatEconomicaCompleta(lblcdCategoria.Caption, 0, objEmpenhoVM.dtEmissaoEmpenho)
                    End If
                End If

                ' The view model is released. Subempenho and the reversal type are then locked,
                ' because they came from the caller.
                objEmpenhoVM = Nothing

                mskNrSubempenho.Enabled = False
                cboEstorno.Enabled = False

            End If
            ' Set for RO and PA whether or not a caller supplied data. The other path sets it only
            ' when the form was not shown by a search.
            Me.Tag = "#LIMPAR#"

        Else

            subPoeHelpContexIdObjetos(Me)
            ' Restores the context id saved before the CPcetil swap. The menu tag and the function
            ' permissions then use the original id.
            glbContextIDFuncao = lngcdFuncaoAux

            With glbMenuFormulario
                .Tag = glbContextIDFuncao
                supLePermissoesFuncao(glbMenuFormulario)
            End With

            ' Habilita Botões Anexar, Visualizar e Remover os documentos do SISCOMEX

            glfDoctoLiquidacao.subHabilitaBotoesAnexo(glbUFPrefeitura, sbbButtonBar, False, False, False, False)

            ' A glfTipoLiquidacaoSet of -1 means no liquidation type was preset. In that case
            ' glfGravouDocumento is left untouched and all the caller-data filling further down is
            ' skipped.
            glfTipoLiquidacao = glfTipoLiquidacaoSet

            If glfTipoLiquidacaoSet <> -1 Then

                glfGravouDocumento = False

            End If

            ' Carrega combo de tipo de empenho
            glfDoctoLiquidacao.InitializeCombo(cboIdEmpenho, enumComboDoctoLiquidacao.enuComboOperacao)

            If glfTipoLiquidacaoSet <> -1 Then
                ' The enum value is used directly as the combo index. When nothing is preset,
                ' index 0 is chosen and converted back to the enum, so the combo and
                ' glfTipoLiquidacao stay aligned.
                cboIdEmpenho.ListIndex = CInt(glfTipoLiquidacaoSet)
            Else
                cboIdEmpenho.ListIndex = 0 'Empenho
                glfTipoLiquidacao = CType(cboIdEmpenho.ListIndex, TipoLiquidacaoEnum)
            End If

            ' Carrega combo de nota fiscal
            glfDoctoLiquidacao.InitializeCombo(cboTipoSerieDocFiscal, enumComboDoctoLiquidacao.enuComboTipoSerieNF)
            ' The fiscal series and object combos start with no selection. The PR reversal lookup
            ' may later position them.
            cboTipoSerieDocFiscal.ListIndex = -1

            glfDoctoLiquidacao.InitializeCombo(cboTipoObjeto, enumComboDoctoLiquidacao.enuComboObjeto)
            cboTipoObjeto.ListIndex = -1
            mskdtAnoEmissao.Text = CStr(Year(glbDtMovimento))

            'Força um refresh nos combos de modalidade e elemento da despesa
            glfDoctoLiquidacao.ConfigFormByDoctoLiquidacao(True)

            supCentralizaForm(Me)

            subDefineTamanhoMaximoCampo(False)

            If glfTipoLiquidacaoSet <> -1 Then

                ' Fills the header from form-level values set by the caller. As in the RO/PA path,
                ' the liquidated amount and the amount to be proven both start at the paid value.
                mskcdUG.Text = CStr(glfUGArgumento)
                txtNrEmpenho.Text = glfnrEmpenho
                mskNrSubempenho.Text = CStr(glfSequenciaSubEmpenho)
                lblVlLiquidado.Caption = Format6(glfValorPago, "#,###,###,###,##0.00", 0, 0)
                lblVlaComprovar.Caption = Format6(glfValorPago, "#,###,###,###,##0.00", 0, 0)
                glfTotalComprovado = 0
                lblVlComprovado.Caption = Format6(glfTotalComprovado, "#,###,###,###,##0.00", 0, 0)
                mskdtLiquidacao.Text = CStr(glfdtPagamento)
                mskdtEmissaoDocto.Text = ""
                txtValor.Text = CStr(glfValorPago)
                glfVlLiquidado = glfValorPago

                ' The document type uses the global empenho year and paid value instead of the
                ' form-level ones.
                If glfTipoLiquidacao = TipoLiquidacaoEnum.Documento Then
                    mskdtAnoEmissao.Text = CStr(glbAnoEmpenho)
                    glfVlLiquidacao = glbValorPago
                End If

                'MUDANÇA LEI KANDIR REF.2016
                If glbUFPrefeitura = "SC" AndAlso glbExercicio >= 2016 Then
                    ' From 2016 onward in SC, the liquidation date is the payment date.
                    glfDtLiquidacao = glfdtPagamento
                End If

                cboIdEmpenho.ListIndex = CInt(glfTipoLiquidacaoSet)
                ' Empenho data is loaded with the modality and element kept in form fields. This
                ' must run after the UG, empenho and year boxes are filled, because it reads them.
                glfDoctoLiquidacao.subPegaDadosEmpenho(glfModalidadeAplicacao, glfElementoDespesa, CInt(glfTipoLiquidacao), CInt(Val(mskcdUG.Text)), txtNrEmpenho.Text, CInt(Val(mskdtAnoEmissao.Text)))

                'Inclusão
                If glfOperacaoLiquidacao = TipoOperacaoLiquidacao.Inclusao Then

                    txtnrLiquidacao.Text = CStr(glfSequenciaSistema)

                    ' On inclusion PR shows glfNrEstorno as the reversal number, while other UFs
                    ' show 0.
                    If glbUFPrefeitura = "PR" Then
                        txtnrEstorno.Text = CStr(glfNrEstorno)
                    Else
                        txtnrEstorno.Text = "0"
                    End If

                    If glfTipoLiquidacao = TipoLiquidacaoEnum.Documento Then
                        lblLiquidado.Caption = "Liquidado:"
                        ' The liquidation year for a document type comes from the payment date's
                        ' year.
                        glfDtAnoLiquidacao = CShort(Year(CDate(glbdtPagamento)))
                    End If

                Else

                    If glbUFPrefeitura <> "PR" Then
                        txtdsSerie.Enabled = False
                    Else
                        txtnrEstorno.Text = CStr(glfNrEstorno)
                    End If

                    If glfTipoLiquidacao = TipoLiquidacaoEnum.Documento Then

                        ' For a document type, a subempenho sequence of 0 is labeled as a reversal
                        ' and any other sequence as a cancellation.
                        If glfSequenciaSubEmpenho = 0 Then
                            lblLiquidado.Caption = "Estornado:"
                        Else
                            lblLiquidado.Caption = "Anulado:"
                        End If

                    Else
                        lblLiquidado.Caption = "Estornado:"
                    End If

                    txtnrEstorno.Text = CStr(glfSequenciaSistema)

                    ' For the item and leftover types, the liquidation number follows the same
                    ' rule as RO/PA: the installment sequence for an installment reversal,
                    ' otherwise funSequenciaMovto of the system sequence.
                    If glfTipoLiquidacao = TipoLiquidacaoEnum.Item OrElse glfTipoLiquidacao = TipoLiquidacaoEnum.Restos Then

                        'RO: Verificar a Sequencia do item de liquidacao ao estornar RP.
                        If glfIsEstornoLiqPrestacao Then
                            txtnrLiquidacao.Text = CStr(glfNrSeqLiquidacaoPrestacao)
                        Else
                            txtnrLiquidacao.Text = CStr(glfDoctoLiquidacao.funSequenciaMovto(glfSequenciaSistema))

                        End If
                    Else

                        glfDtAnoLiquidacao = CShort(Year(glbDtMovimento))
                        ' The year defaults to the movement year. A sequence of -1 switches the
                        ' liquidation number to the empenho number and the year to the emission
                        ' year.
                        dblSequencia = glfDoctoLiquidacao.funSequenciaMovto(glfSequenciaSistema)

                        'Nao existe lancado na tbliquidacao, eh importado, entao, vem 0 no glfSequenciaSistema.
                        If dblSequencia = -1 Then
                            txtnrLiquidacao.Text = txtNrEmpenho.Text
                            glfDtAnoLiquidacao = CShort(Val(mskdtAnoEmissao.Text))
                        Else
                            txtnrLiquidacao.Text = CStr(dblSequencia)
                        End If

                    End If

                    'Pode existir mais que um documento com valor
                    'estornado duvidoso e outros com valor estornado
                    'datado, e a soma desses valores não deve ultrapassar
                    'o valor pago do subempenho.
                    If glbUFPrefeitura = "PR" Then

                        ' Only PR reloads the stored document on reversal. It uses the same five
                        ' keys as the RO/PA lookup, so txtnrLiquidacao must already hold the
                        ' number chosen above.
                        objDocumentoLiquidacao = objDocumentoLiquidacaoServico.ObterDadosSomaValor(CInt(Val(mskcdUG.Text)),
                                                                                                   CInt(Val(mskdtAnoEmissao.Text)),
                                                                                                   txtNrEmpenho.Text,
                                                                                                   CInt(Val(mskNrSubempenho.Text)),
                                                                                                   CInt(Val(txtnrLiquidacao.Text)), glbDatabaseMvtoODBC)


                        If Not objDocumentoLiquidacao Is Nothing Then

                            modFuncoes.sugPosicionaCombo(cboTipoDocumento, objDocumentoLiquidacao.tpDocumento)

                            txtNrDocumento.Text = objDocumentoLiquidacao.nrDocumento

                            ' dsSerie
                            If Trim(objDocumentoLiquidacao.nrSerie) = "" Then
                                cboTipoSerieDocFiscal.ListIndex = -1
                            Else
                                sugPosicionaCombo(Me.cboTipoSerieDocFiscal, CInt(objDocumentoLiquidacao.nrSerie))
                            End If

                            ' The helper formats the series text according to the selected
                            ' document type index.
                            txtdsSerie.Text = glfDoctoLiquidacao.funRetornaCampoSerieFormatado(objDocumentoLiquidacao.dsSerie, cboTipoDocumento.ListIndex)

                            txtNrNotaFiscalEletronica.Text = objDocumentoLiquidacao.nrNotaFiscalEletronica

                            If glbUFPrefeitura <> "PR" Then
                                txtNrAIDF.Text = objDocumentoLiquidacao.nrAIDF
                            End If

                            'RO: Verificar a valor estornado e apresentar na tela
                            If (glfTipoLiquidacao = TipoLiquidacaoEnum.Item OrElse glfTipoLiquidacao = TipoLiquidacaoEnum.Restos) AndAlso
                               (glfIsEstornoLiqPrestacao = False) OrElse (glfTipoLiquidacao = TipoLiquidacaoEnum.Documento) Then
                                ' In VB, AndAlso binds tighter than OrElse. So the stored value is
                                ' shown for every document type, and for item or leftover types
                                ' only when this is not an installment reversal.
                                txtValor.Text = Format6(objDocumentoLiquidacao.vlDocumento, "####,###,###,##0.00", 0, 0)
                            End If

                            txtQtCombustivel.Text = CStr(objDocumentoLiquidacao.qtCombustivel)
                            mskQtdPneus.Text = CStr(objDocumentoLiquidacao.qtPneus)

                            ' A zero object type leaves the object combo at no selection.
                            If objDocumentoLiquidacao.cdTipoObjeto > 0 Then
                                sugPosicionaCombo(cboTipoObjeto, objDocumentoLiquidacao.cdTipoObjeto)
                            End If

                            mskdtEmissaoDocto.Text = CStr(objDocumentoLiquidacao.dtEmissaoDocto)


                            'ID_ARQUIVO_ANEXADO 
                            glfDoctoLiquidacao.subHabilitaBotoesAnexo(glbUFPrefeitura, sbbButtonBar,
                                                                      Val(objDocumentoLiquidacao.ID_ARQUIVO_ANEXADO) = 0,
                                                                      False, False, Val(objDocumentoLiquidacao.ID_ARQUIVO_ANEXADO) > 0)

                            ' Just before this, the attachment buttons are enabled from
                            ' ID_ARQUIVO_ANEXADO: the first flag is on when the id is 0 and the
                            ' last flag when it is above 0. The service invoice is then fetched as
                            ' in the PA path.
                            glfDoctoLiquidacao.NotaFiscalServico = glfDoctoLiquidacao.FunObterNotaFiscalServico(objDocumentoLiquidacao.ID_NOTA_FISCAL_SERVICO)

                        Else

                            'Docto nao encontrado, tipo de documento nota fiscal série normal.
                            cboTipoDocumento.ListIndex = 0

                        End If
                    End If

                End If

                ' The leftover type reads the supplier and emission date from a container queried
                ' through the helper. The other types use EmpenhoServico. An empty container (EOF)
                ' leaves those fields unchanged.
                If glfTipoLiquidacao = TipoLiquidacaoEnum.Restos Then

                    retornoCampos = glfDoctoLiquidacao.funObterDadosEmpenho(CInt(Val(mskcdUG.Text)), CInt(Val(mskdtAnoEmissao.Text)), Trim(txtNrEmpenho.Text), CInt(glfTipoLiquidacao))

                    If Not retornoCampos.EOF Then

                        ' Fields are read by name from the container. A null supplier code becomes
                        ' 0 before the conversion to Integer.
                        mskCdFornecedor.Text = CStr(IIf(IsNull(retornoCampos.Fields("cdFornecedor").Value), 0, retornoCampos.Fields("cdFornecedor").Value))
                        lblnmFornecedor.Caption = funBuscaFornecedor(CType(mskCdFornecedor.Text, Integer), glfUGArgumento, False)
                        glfDtEmissaoEmpenho = CDate(retornoCampos.Fields("dtEmissaoEmpenho").Value)

                    End If
                Else

                    ' Busca o empenho, e verifica o fornecedor e unidade de restos.
                    objEmpenhoVM = objEmpenho.Obter(CShort(Val(mskcdUG.Text)), CShort(Val(mskdtAnoEmissao.Text)), Trim(txtNrEmpenho.Text), glbDatabaseMvtoODBC)

                    If Not objEmpenhoVM Is Nothing Then

                        mskCdFornecedor.Text = CStr(IIf(IsNull(objEmpenhoVM.cdFornecedor), 0, objEmpenhoVM.cdFornecedor))

                        lblnmFornecedor.Caption = funBuscaFornecedor(CType(mskCdFornecedor.Text, Integer), glfUGArgumento, False)

                        mskdtEmissao.Text = Format6(objEmpenhoVM.dtEmissaoEmpenho, "DD/MM/YYYY", 0, 0)

                        'Aba - Financeiro
                        If glfTipoLiquidacao = TipoLiquidacaoEnum.Item Then
                            glfCdDespesa = If(IsNull(objEmpenhoVM.cdDespesa), 0, objEmpenhoVM.cdDespesa)
                            glfCdDespesaSecundaria = If(IsNull(objEmpenhoVM.cdDespesaSecundaria), 0, objEmpenhoVM.cdDespesaSecundaria)

                            mskCdDespesa.Text = CStr(If(glfCdDespesaSecundaria <= 0, glfCdDespesa, glfCdDespesaSecundaria))
                            lbldsContaDespesa.Caption = funBuscaDsDespesa(CInt(Val(mskCdDespesa.Text)), CInt(Val(mskcdUG.Text)), False)

                            glfDtEmissaoEmpenho = objEmpenhoVM.dtEmissaoEmpenho
                        Else
                            lblcdCategoria.Caption = fugRetornacdNaturezaDespesa(objEmpenhoVM.idNaturezaDespesaRestos)

                            glfCdOrgaoRestos = objEmpenhoVM.cdOrgaoRestos
                            glfCdUnidadeRestos = objEmpenhoVM.cdUnidadeRestos

                            glfDtEmissaoEmpenho = objEmpenhoVM.dtEmissaoEmpenho
                        End If

                        If glfTipoLiquidacao = TipoLiquidacaoEnum.Item Then

                            ' When the expense mask check fails for an item, the form loads its
                            ' data, locks the type combo, allows only saving, and hides tabs 1 to
                            ' 3.
                            If Not funMascaraDespesa(CInt(mskCdDespesa.Text)) Then

                                subCarregaDadosForm()

                                glfDoctoLiquidacao.subHabilitaCamposCabecalho(False, True)

                                cboIdEmpenho.Enabled = False
                                lblTipoEmpenho.Enabled = False
                                subSetFormByTipoEmpenho()

                                sbbButtonBar.ButtonEnabled("Exclui") = False

                                sbbButtonBar.ButtonEnabled("Grava") = True

                                Me.sTabDocumentos.TabVisible(1) = False
                                Me.sTabDocumentos.TabVisible(2) = False
                                Me.sTabDocumentos.TabVisible(3) = False

                            End If

                            ' The category caption takes the current glbMascDespesaCat value
                            ' whether or not the mask check succeeded. It is formatted with the
                            ' fixed mask further below.
                            lblcdCategoria.Caption = glbMascDespesaCat.Value

                        End If

                    End If

                End If

                ' Runs after the category caption is set, because the fuel quantity field is
                ' enabled according to that caption.
                txtQtCombustivel.Enabled = glfDoctoLiquidacao.HabilitarCampoQuantidadeCombustivel(lblcdCategoria.Caption)

                'Pneus ano >=2015
                If Year(glbDtMovimento) >= 2015 AndAlso Strings.Left(Replace(lblcdCategoria.Caption, ".", ""), 10) = "3390303901" Then
                    ' From 2015 onward, the tire quantity and object type are enabled only when
                    ' the category, with dots removed, starts with this code. For example,
                    ' "3.3.90.30.39.01" becomes "3390303901" and matches.
                    Me.mskQtdPneus.Enabled = True
                    Me.cboTipoObjeto.Enabled = True
                    lblTipoObjeto.Enabled = True
                Else
                    Me.mskQtdPneus.Enabled = False
                    Me.cboTipoObjeto.Enabled = False
                    lblTipoObjeto.Enabled = False
                End If


                If (glfTipoLiquidacao = TipoLiquidacaoEnum.Item) OrElse
                    (glfTipoLiquidacao = TipoLiquidacaoEnum.Restos) Then
                    ' Item and leftover categories are shown with the fixed mask. For other types,
                    ' the economic category description is looked up by the empenho emission date.
                    lblcdCategoria.Caption = supEditaMascara(Trim(lblcdCategoria.Caption), "#.#.##.##.##.##.##")
                Else
                    lbldsContaDespesa.Caption = funBuscaCatEconomicaCompleta(lblcdCategoria.Caption, 0, VB6SpecialMethods.ByVal6(glfDtEmissaoEmpenho))
                End If
                ' The responsible person and the cancellation check run last, after the dates and
                ' the category are settled.
                SubPreencheCampoPessoaResponsavel(0, CDate(glfDtLiquidacao))
                subVerificaLiquidacoesParaAnulacao()

            End If

            ' Whether or not a type was preset, the subempenho, empenho type and year spinner are
            ' locked. Delete is turned off and save is turned on.
            mskNrSubempenho.Enabled = False
            cboIdEmpenho.Enabled = False
            lblTipoEmpenho.Enabled = False
            SpndtAnoEmissao.Enabled = False

            subSetFormByTipoEmpenho()

            sbbButtonBar.ButtonEnabled("Exclui") = False

            sbbButtonBar.ButtonEnabled("Grava") = True

            If Not glfShowByPesquisa Then
                ' Setando a propriedade Tag, a rotina de validação identifica que é a primeira vez que depois do Load Form
                Me.Tag = "#LIMPAR#"
            End If

        End If

        ' These adjustments run for every UF after both branches. The header is disabled last, so
        ' anything enabled earlier in the load is switched off again.
        glfDoctoLiquidacao.SubAjustaTelaRepasseAssociacaoDesportiva()

        glfDoctoLiquidacao.SubAjustaTelaAquisicaoProducaoRural()

        glfDoctoLiquidacao.subHabilitaCamposCabecalho(False, False)
    End Sub

End Class
