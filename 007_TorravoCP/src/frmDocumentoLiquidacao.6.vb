' Handles field events for a liquidation document entry form: it checks and locks fields as the
' user leaves them, loads a stored document when a reversal number is given, and decides whether
' the form may close. Most branches depend on the global state code glbUFPrefeitura and on
' glbExercicio. State is shared through glf-prefixed globals: cboEstorno_Leave sets
' glfOperacaoLiquidacao and, for RO, glfTipoLiquidacao, and later handlers read them. Outside
' PA/RO, a permitted unload resets those globals. When the form was opened from a search,
' unloading can refresh that search and then notifies it.
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Aplicacao
Imports SULibrary

Partial Public Class frmDocumentoLiquidacao
    Inherits SUControls.SUForm
    Implements IPesquisaOpenForm


    '#294


    Private Sub Form_Paint() Handles Me.Paint

        ' Paint acts as a deferred clear. Setting Tag to "#LIMPAR#" re-enables and clears the form
        ' on the next repaint.
        If Me.Tag = "#LIMPAR#" Then
            Me.Enabled = True

            supLimpaForm(Me)

            ' Emptying Tag makes the clear run once instead of on every repaint.
            Me.Tag = ""
            Me.KeyPreview = True

        End If

    End Sub

    ''' <summary>
    ''' RO only, after the field validates. For any document type other than Nota de Empenho the
    ''' authorization field is locked at once. For Nota de Empenho it stays enabled while empty, so
    ''' the user must fill it before it locks.
    ''' </summary>
    Private Sub txtnrAutorizacaoNF_Leave() Handles txtnrAutorizacaoNF.Leave

        '#35311 - para o estado de RO, torna o campo de autorização dinâmico, quando documento for Nota de Empenho, validar se o campo está preenchido
        If glbUFPrefeitura = "RO" AndAlso supValidaCampo(txtnrAutorizacaoNF) Then
            If cboTipoDocumento.ListIndex <> enumTipoDocumento.lngNotadeEmpenho Then
                txtnrAutorizacaoNF.Enabled = False
            Else
                If Not supCampoPreenchido(txtnrAutorizacaoNF) Then
                    Exit Sub
                Else
                    txtnrAutorizacaoNF.Enabled = False
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Only toggles the Grava button. Form_Unload decides whether closing is cancelled. In RO,
    ''' Grava is disabled while locPeloMenu and locGravouDocumento are both not True; elsewhere it
    ''' depends on ObrigatorioGravarDocumento.
    ''' </summary>
    Private Sub Form_QueryUnload(ByRef Cancel As Short, ByRef UnloadMode As Short) Handles Me.QueryUnload

        '#34592
        If glbUFPrefeitura = "RO" Then
            If locPeloMenu <> True AndAlso locGravouDocumento <> True Then
                sbbButtonBar.ButtonEnabled("Grava") = False
            End If
        Else
            If ObrigatorioGravarDocumento() Then
                sbbButtonBar.ButtonEnabled("Grava") = False
            End If
        End If

    End Sub

    ''' <summary>
    ''' Setting Cancel to True keeps the form open. In RO, closing is refused until the document is
    ''' saved, unless locPeloMenu is True. The refusal re-enables Grava and returns focus to
    ''' txtValor.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short) Handles Me.Unload

        If glbUFPrefeitura = "RO" Then

            If locPeloMenu <> True AndAlso locGravouDocumento <> True Then
                Cancel = True
                supSMsgBox("Obrigatório gravar o documento.", vbInformation)
                sbbButtonBar.ButtonEnabled("Grava") = True
                supVoltaCampo(txtValor)
                Exit Sub
            End If
        Else
            ' Outside PA/RO, ObrigatorioGravarDocumento can refuse the close. MS shows its own
            ' message and, unlike the other states, neither re-enables Grava nor moves focus.
            If Not glfDoctoLiquidacao.EhUf_PA_RO() Then
                '#47266
                If ObrigatorioGravarDocumento() Then
                    Cancel = True
                    If (glbUFPrefeitura = "MS") Then
                        supSMsgBox("É obrigatório informar o Documento de Empenho para prosseguir com a liquidação/pagamento.", vbInformation)
                    Else
                        supSMsgBox("Obrigatório gravar o documento.", vbInformation)
                        sbbButtonBar.ButtonEnabled("Grava") = True
                        supVoltaCampo(txtValor)
                    End If
                    Exit Sub
                End If

                ''#41647
                'Se não estiver sendo chamada por uma pesquisa
                If glfPesquisa Is Nothing Then
                    ' Santa Catarina rule for exercises 2016 and 2017, checked only when no search
                    ' opened the form. Closing is refused when the document was not saved, or when
                    ' a liquidation type was set, the document was saved, and glfTotalComprovado
                    ' differs from the liquidated label. Both checks also need the modalidade and
                    ' elemento to be in the listed sets.
                    If (glbUFPrefeitura = "SC" AndAlso glbExercicio >= 2016 AndAlso glbExercicio < 2018) Then 'E-Sfinge #48537 #49793
                        ' Example: glfGravouDocumento True, glfTipoLiquidacaoSet 2,
                        ' glfTotalComprovado 100, label 80. The amounts differ, so the
                        ' modalidade/elemento test decides whether the close is refused.
                        If (Not glfGravouDocumento OrElse (Not glfTipoLiquidacaoSet = -1 AndAlso glfGravouDocumento AndAlso glfTotalComprovado <> CDec(lblVlLiquidado.Caption))) Then

                            'exibe mensagem ao carregar o documento
                            If (InInt(glfModalidadeAplicacao, "90,91,93,94,95,96") AndAlso InInt(glfElementoDespesa, "30,32,34,35,36,37,39,51,52,62")) Then
                                Dim mensagem As String = "Para as modalidades de aplicação (90,91,93,94,95,96) e elementos de despesa (30,32,34,35,36,37,39,51,52,62) a informação do documento comprobatório é obrigatória para prestação de contas ao TCE-SC."
                                supSMsgBox(mensagem, vbInformation)
                                Cancel = True
                                Exit Sub
                            End If
                        End If
                        'Sefaz.SC #47964
                    ElseIf (glbUFPrefeitura = "SC" AndAlso glbExercicio >= 2018) Then
                        ' Same rule from 2018 onward, except elemento 40 is added to the set. So
                        ' modalidade 90 with elemento 40 blocks the close here but not in 2017.
                        If (Not glfGravouDocumento OrElse (Not glfTipoLiquidacaoSet = -1 AndAlso glfGravouDocumento AndAlso glfTotalComprovado <> CDec(lblVlLiquidado.Caption))) Then
                            'exibe mensagem ao carregar o documento
                            If (InInt(glfModalidadeAplicacao, "90,91,93,94,95,96") AndAlso InInt(glfElementoDespesa, "30,32,34,35,36,37,39,40,51,52,62")) Then
                                Dim mensagem As String = "Para as modalidades de aplicação (90,91,93,94,95,96) e elementos de despesa (30,32,34,35,36,37,39,40,51,52,62) a informação do documento comprobatório é obrigatória para prestação de contas ao TCE-SC."
                                supSMsgBox(mensagem, vbInformation)
                                Cancel = True
                                Exit Sub
                            End If
                        End If
                    End If
                End If

                ' Reached only when the close was not cancelled. The globals go back to neutral
                ' values so the next opening starts clean. -1 is the "not set" value that the
                ' glfTipoLiquidacaoSet check in cboTipoSerieDocFiscal_Leave relies on.
                glfDoctoLiquidacao = Nothing
                glfTipoLiquidacao = -1
                glfTipoLiquidacaoSet = -1
                glfOperacaoLiquidacao = -1
                glfOperacaoLiquidacaoSet = -1
                glfValorPago = 0
                glfnrEmpenho = ""
                glfSequenciaSubEmpenho = 0
                glfAnoEmpenho = 0
                glfdtPagamento = Now()
                glfUGArgumento = 0
                glfSequenciaSistema = 0
                glfNrSeqLiquidacaoPrestacao = 0
                glfIsEstornoLiqPrestacao = False
            End If
        End If

        ' Runs for every state, but cancelled closes exit earlier and never reach it. A calling
        ' search is re-run when glfRefreshPesquisa asks for it, then told the form is closing.
        If Not glfPesquisa Is Nothing Then
            If glfRefreshPesquisa Then
                glfPesquisa.Pesquisar(True)
            End If
            glfPesquisa.UnloadOpenForm()
        End If

    End Sub

    Private Sub cboEstorno_DropDown() Handles cboEstorno.DropDown
        ' Writes a marker into Tag to record that the list was dropped down.
        cboEstorno.Tag = "Drop Down"
    End Sub

    Private Sub cboEstorno_Leave() Handles cboEstorno.Leave
        If supValidaCampo(cboEstorno) Then
            ' Indexes 0 and 2 mean emission and 1 and 3 mean reversal. The label, the consult
            ' button and glfOperacaoLiquidacao follow that choice.
            Select Case cboEstorno.ListIndex
                Case 0, 2
                    lblLiquidado.Caption = "Liquidado:"
                    cmdConsultaDocumento.Visible = False
                    glfOperacaoLiquidacao = TipoOperacaoLiquidacao.EmissaoLiquidacao
                Case 1, 3
                    lblLiquidado.Caption = "Estornado:"
                    cmdConsultaDocumento.Visible = True
                    glfOperacaoLiquidacao = TipoOperacaoLiquidacao.EstornoLiquidacao
            End Select
            If glbUFPrefeitura = "RO" Then
                ' For RO, indexes 0–1 fix the year to the movement year, lock it and use
                ' pending-rendering type. Indexes 2–3 propose the previous year, leave it editable
                ' and use prestação type. A movement year Y therefore gives Y or Y-1.
                If cboEstorno.ListIndex <= 1 Then
                    mskdtAnoEmissao.Enabled = False
                    mskdtAnoEmissao.Text = CStr(Year(VariaveisGlobais.glbDtMovimento))
                    glfTipoLiquidacao = TipoLiquidacaoEnum.enuPrestacaoPendencia
                    supVoltaCampo(txtNrEmpenho)
                Else
                    mskdtAnoEmissao.Enabled = True
                    mskdtAnoEmissao.Text = CStr(Year(VariaveisGlobais.glbDtMovimento) - 1)
                    glfTipoLiquidacao = TipoLiquidacaoEnum.enuPrestacao
                    supVoltaCampo(mskdtAnoEmissao)
                End If
            End If
        End If

    End Sub

    '#30902
    Private Sub txtNrDocumento_KeyPress(ByRef keyAscii As Short) Handles txtNrDocumento.KeyPress

        ' MG from exercise 2020 on accepts digits only; every other case accepts letters and
        ' digits.
        If IsPrefeituraMG() AndAlso glbExercicio > 2019 Then
            sugInputNumerico(keyAscii)
        Else
            sugInputLetraNumero(keyAscii)
        End If

    End Sub

    '#47975
    Private Sub cboIdEmpenho_Click() Handles cboIdEmpenho.Click

        ' Every index except 1 proposes the movement year, and index 1 proposes the year before.
        ' subSetFormByTipoEmpenho then adjusts the rest of the form to the chosen type.
        If (cboIdEmpenho.ListIndex <> 1) Then
            mskdtAnoEmissao.Text = CStr(Year(VariaveisGlobais.glbDtMovimento))
        Else
            mskdtAnoEmissao.Text = CStr(Year(VariaveisGlobais.glbDtMovimento) - 1)
        End If

        subSetFormByTipoEmpenho()

    End Sub

    Private Sub cboTipoSerieDocFiscal_Leave() Handles cboTipoSerieDocFiscal.Leave

        Dim strFn As String

        Dim mcolItens As DocumentoLiquidacaoViewModel = New DocumentoLiquidacaoViewModel

        If supValidaCampo(cboTipoSerieDocFiscal) Then
            If supCampoPreenchido(txtNrDocumento) Then


                ' Continues in all cases except one: a prestação-type liquidation (pending or type
                ' 2 under emission, or plain prestação) with the series combo left empty, which
                ' requires the series first.
                If Not (((glfTipoLiquidacao = TipoLiquidacaoEnum.enuPrestacaoPendencia OrElse glfTipoLiquidacao = 2) AndAlso glfOperacaoLiquidacao = TipoOperacaoLiquidacao.EmissaoLiquidacao) OrElse glfTipoLiquidacao = TipoLiquidacaoEnum.enuPrestacao) OrElse supCampoPreenchido(cboTipoSerieDocFiscal) Then

                    If cboTipoSerieDocFiscal.SelectedIndex <> -1 Then
                        strFn = glfDoctoLiquidacao.GetComboValue(cboTipoSerieDocFiscal.Text, enumComboDoctoLiquidacao.enuComboTipoSerieNF)
                    End If

                    If cboTipoDocumento.ListIndex = 0 Then ' Nota de Empenho

                        ' The stored document is loaded only for a positive reversal number. Val
                        ' gives 0 for blank or non-numeric text, so those skip the load.
                        If Val(txtnrEstorno.Text) > 0 Then

                            ' The key comes from the screen fields, plus a fixed pending-rendering
                            ' type and the NFS-e ID, which is 0 when there is none.
                            mcolItens = glfDocumentoLiquidacaoServico.Obter(Val(mskcdUG.Text),
                                mskdtAnoEmissao.Text,
                                txtNrEmpenho.Text,
                                Val(mskNrSubempenho.Text),
                                Val(txtnrLiquidacao.Text),
                                glfDoctoLiquidacao.GetComboValue(cboTipoDocumento.Text, enumComboDoctoLiquidacao.enuComboTipoDocumento),
                                txtNrDocumento.Text,
                                txtnrModeloNF.Text,
                                "",
                                Val(txtnrEstorno.Text),
                                glbDatabaseMvtoODBC,
                                TipoLiquidacaoEnum.enuPrestacaoPendencia,
                                If(glfDoctoLiquidacao.NotaFiscalServico Is Nothing, 0, glfDoctoLiquidacao.NotaFiscalServico.ID),
                                "",
                                "",
                                0)

                            ' Nothing means no stored document matches this
                            ' liquidation/subempenho. Focus returns to the number, and the sub
                            ' exits before any field is locked.
                            If mcolItens Is Nothing Then
                                supSMsgBox("Documento não corresponde a Liquidação" & funComplementoTitulo("") & "/Subempenho" & funComplementoTitulo("") & ".", 64)
                                txtNrDocumento.Enabled = True
                                supVoltaCampo(txtNrDocumento)
                                Exit Sub
                            End If

                            txtdsSerie.Text = glfDoctoLiquidacao.funRetornaCampoSerieFormatado(mcolItens.dsSerie, cboTipoDocumento.ListIndex)
                            txtValor.Text = mcolItens.vlDocumento
                            ' IsNull guards keep database nulls out of the date mask and the
                            ' object combo.
                            mskdtEmissaoDocto.Text = If(IsNull(mcolItens.dtEmissaoDocto), "", mcolItens.dtEmissaoDocto)
                            txtQtCombustivel.Text = mcolItens.qtCombustivel
                            mskQtdPneus.Text = mcolItens.qtPneus
                            If Not IsNull(mcolItens.cdTipoObjeto) Then
                                sugPosicionaCombo(cboTipoObjeto, mcolItens.cdTipoObjeto)
                            Else
                                cboTipoObjeto.ListIndex = -1
                            End If

                            ' For PR reversals, the responsible person and its description are
                            ' restored from the stored document.
                            If (glbUFPrefeitura = "PR" AndAlso glfOperacaoLiquidacao = TipoOperacaoLiquidacao.EstornoLiquidacao) Then '#39745
                                mskResponsavelLiquidacao.Text = mcolItens.cdPessoaResponsavel
                                mskResponsavelLiquidacao.Description = glfDoctoLiquidacao.funRetornaDescricaoResponsavel(mskResponsavelLiquidacao.Text,
                                                                                                                         mskdtLiquidacao.Text,
                                                                                                                         glfTipoLiquidacao,
                                                                                                                         Val(mskcdUG.Text),
                                                                                                                         glfCdDespesa,
                                                                                                                         glfCdOrgaoRestos,
                                                                                                                         glfCdUnidadeRestos)
                            End If

                        End If


                        subVerificaDocumento()
                        ' Grava is enabled only when no liquidation type was preset (still -1).
                        If glfTipoLiquidacaoSet = -1 Then
                            sbbButtonBar.ButtonEnabled("Grava") = True
                        End If

                        ' The series text is kept only for series index 11. Index 11 also lets the
                        ' user type a series, except during a reversal.
                        If cboTipoSerieDocFiscal.ListIndex <> 11 Then txtdsSerie.Text = Nothing

                        ' Campo Serie
                        If cboTipoSerieDocFiscal.ListIndex = 11 AndAlso glfOperacaoLiquidacao <> TipoOperacaoLiquidacao.EstornoLiquidacao Then
                            txtdsSerie.Enabled = True
                            supVoltaCampo(txtdsSerie)
                        End If

                        ' After the lookup the identifying fields are locked, so the document key
                        ' cannot change. The year is also locked only for prestação.
                        cboIdEmpenho.Enabled = False
                        lblTipoEmpenho.Enabled = False
                        txtNrEmpenho.Enabled = False
                        mskNrSubempenho.Enabled = False
                        lblTipoDocumento.Enabled = False
                        cboTipoDocumento.Enabled = False
                        txtNrDocumento.Enabled = False
                        lblSerie.Enabled = False
                        cboTipoSerieDocFiscal.Enabled = False
                        If glfTipoLiquidacao = TipoLiquidacaoEnum.enuPrestacao Then
                            mskdtAnoEmissao.Enabled = False
                        End If

                    End If
                End If
            End If
        End If
    End Sub

    Private Sub txtNrNotaFiscalEletronica_Leave() Handles txtNrNotaFiscalEletronica.Leave

        'TRATAMENTO DA LEI COMPLENTAR 63
        Dim ultimo_caracteres As String

        ' Outside PA/RO the NFe key checks run when the field validates.
        If Not glfDoctoLiquidacao.EhUf_PA_RO() Then

            If supValidaCampo(txtNrNotaFiscalEletronica) Then
                ' AndAlso binds tighter than OrElse. In MS, document types 2 and 6 are therefore
                ' checked only once the key is filled; every other type and state is always
                ' checked.
                If glbUFPrefeitura <> "MS" OrElse (cboTipoDocumento.ListIndex <> 2 AndAlso
                                                     cboTipoDocumento.ListIndex <> 6 _
                                                     OrElse supCampoPreenchido(txtNrNotaFiscalEletronica)) Then
                    ' When the key format is valid and the key is mandatory for the document type,
                    ' an empty field stops here.
                    If glfDoctoLiquidacao.funValidaChaveNFe(txtNrNotaFiscalEletronica) AndAlso _
                        glfDoctoLiquidacao.ValidarChaveDeAcessoNFEObrigatorio(fugRetornaValorCombo(cboTipoDocumento)) Then
                        If supCampoPreenchido(txtNrNotaFiscalEletronica) = False Then
                            Exit Sub
                        End If
                    End If
                End If
            End If


        ElseIf (glbUFPrefeitura = "PA" AndAlso supValidaCampo(txtNrNotaFiscalEletronica) AndAlso _
                supCampoPreenchido(txtNrNotaFiscalEletronica) AndAlso glfDoctoLiquidacao.funValidaChaveNFe(txtNrNotaFiscalEletronica)) Then

            ' PA only, for a filled key that passes format validation. A non-standard length shows
            ' the count held in ultimo_caracteres, which only this call can fill, and refocuses
            ' the field.
            If glfDoctoLiquidacao.ValidarChaveNFeDiferentePadrao(txtNrNotaFiscalEletronica.Text, ultimo_caracteres) Then

                supSMsgBox("O Documento Fiscal informado possui Chave de Acesso / Código de Verificação com " & ultimo_caracteres & " caracteres, evidenciando não ser uma Nota Fiscal Eletrônica Modelo 55 (Padrão SINIEF 07/05).", vbInformation)
                supVoltaCampo(txtNrNotaFiscalEletronica)

            End If

        End If

    End Sub

    Private Sub txtNrNotaFiscalEletronica_KeyPress(ByRef KeyAscii As Short) Handles txtNrNotaFiscalEletronica.KeyPress

        'DR #31534
        If KeyAscii = Asc("'") OrElse _
            KeyAscii = Asc("""") Then
            ' Zeroing KeyAscii discards single and double quotes typed into the key.
            KeyAscii = 0
            Exit Sub
        End If

    End Sub

    Private Sub txtQtCombustivel_Leave() Handles txtQtCombustivel.Leave
        If supValidaCampo(txtQtCombustivel) Then
            ' Fuel quantity must be filled only when the category is not optional and the field is
            ' enabled for it. Both are judged from lblcdCategoria.
            If Not glfDoctoLiquidacao.CampoQuantidadeCombustivelNaoObrigatorio(lblcdCategoria.Caption) Then
                If glfDoctoLiquidacao.HabilitarCampoQuantidadeCombustivel(lblcdCategoria.Caption) Then
                    supNumericoPreenchido(txtQtCombustivel, False)
                End If
            End If
        End If
    End Sub

    Private Sub txtValor_Enter() Handles txtValor.Enter

        'Sefaz - Movida essa validação pelo #38115
        If Not glfDoctoLiquidacao.EhUf_PA_RO() Then
            ' The amount to be proven fills an empty value. Outside PA/RO this happens only for
            ' prestação; in PA/RO it happens whenever the value is empty.
            If glfTipoLiquidacao = TipoLiquidacaoEnum.enuPrestacao AndAlso txtValor.Text = "" Then
                txtValor.Text = CDec(lblVlaComprovar.Caption)
            End If
        Else
            If txtValor.Text = "" Then
                txtValor.Text = CDec(lblVlaComprovar.Caption)
            End If
        End If

    End Sub

End Class
