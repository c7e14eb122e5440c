' Runs when the user leaves the subempenho field of the liquidation document form. It checks that
' the subempenho exists, reads its movement records and works out how much of the liquidated value
' is still to be proven. Movements of type 440 are read when cboEstorno is at index 0, and type
' 441 otherwise; the chosen record or sum goes to FunAtribuirNumEstornoLiquidacao before the
' recordset is closed. The service's proven total then replaces locTotalComprovado, and the three
' value labels are refreshed from it and from txtValor. When nothing remains to prove, the stored
' fiscal and REINF data are loaded into the form; otherwise txtValor is set to the remainder.
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SUControls.SUForm
Imports SUControls.SUDBGrid
Imports SUControls.SUMask
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Dominio.Core
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.CP.Aplicacao
Imports GARMETIX.Financeira.Dominio.Areas
Imports GARMETIX.Financeira.Utils.Enumeracoes
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.PL.Dominio
Imports GARMETIX.Financeira.REINF.Aplicacao
Imports GARMETIX.Financeira.REINF.Dominio.ModuloIRF
Imports AutoMapper

Partial Public Class frmDocumentoLiquidacao
    Inherits SUControls.SUForm
    Implements IPesquisaOpenForm

    
    Private Sub subConsultaSubEmpenhoPA_Leave()

        Dim objMovimentoServico As New MovimentoServico(False)
        Dim lDocumentoLiquidacaoServico As New DocumentoLiquidacaoServico(False)
        Dim lViewModel As New DocumentoLiquidacaoViewModel

        ' Nothing runs unless supValidaCampo accepts mskNrSubempenho, and everything after this
        ' check sits inside the Try, so any exception ends in the translated message at the Catch.
        If supValidaCampo(mskNrSubempenho) Then
            
            Try
                If Me.locTemSubempenho Then
                    'Só dá consistência caso tenha preenchido o Subempenho.
                    If supCampoPreenchido(mskNrSubempenho) = False Then
                        Exit Sub
                    End If
                Else
                    'Caso seja Emp1n por aqui, não valida.
                    Me.glfDoctoLiquidacao.subHabilitaCamposCabecalho(False, False)
                    Exit Sub
                End If

                ' For an unknown subempenho, a message is shown and supVoltaCampo is called on the
                ' field before the handler ends.
                If Me.glfDoctoLiquidacao.funExisteSubempenhos(Val(mskcdUG.Text), mskdtAnoEmissao.Text, txtNrEmpenho.Text, Val(mskNrSubempenho.Text), glbDatabaseMvtoODBC) = False Then
                    supSMsgBox("Subempenho não Cadastrado.", vbInformation) : supVoltaCampo(mskNrSubempenho) : Exit Sub
                End If

                If cboEstorno.ListIndex = 0 Then
                    ' With no estorno, the estorno number is forced to 0, so the REINF fill
                    ' further down gets a False estorno flag because Val("0") > 0 is False.
                    txtnrEstorno.Text = "0"
                    If supConsultaSQL(objMovimentoServico.ObterSQLMovimentos(Val(mskcdUG.Text), Val(mskdtAnoEmissao.Text), Trim(txtNrEmpenho.Text), Val(mskNrSubempenho.Text), 0, 0, glbUFPrefeitura, " AND cdTipoMovimento = 440", 0), 0, glbDatabaseMvtoODBC, snpMovimento) = False Then Exit Sub
                    If snpMovimento.EOF Then
                        supSMsgBox("M9999 - Subempenho não encontrado!", vbInformation)
                        snpMovimento.Close() : supVoltaCampo(mskNrSubempenho) : Exit Sub
                    End If

                    ' Only the first 440 record is used: its sequence, date and value go to
                    ' FunAtribuirNumEstornoLiquidacao with 0 as the first argument, and a False
                    ' result ends the handler.
                    If Not FunAtribuirNumEstornoLiquidacao(0, snpMovimento!nrSequencia.Value, snpMovimento!dtMovimento.Value, snpMovimento!vlMovimento.Value) Then Exit Sub

                Else
                    If supConsultaSQL(objMovimentoServico.ObterSQLMovimentos(Val(mskcdUG.Text), Val(mskdtAnoEmissao.Text), Trim(txtNrEmpenho.Text), Val(mskNrSubempenho.Text), 0, 0, glbUFPrefeitura, " AND cdTipoMovimento = 441", 0), 0, glbDatabaseMvtoODBC, snpMovimento) = False Then Exit Sub
                    If snpMovimento.EOF Then
                        supSMsgBox("M9999 - Não existe Anulação para este Subempenho!", vbInformation)
                        snpMovimento.Close() : supVoltaCampo(mskNrSubempenho) : Exit Sub
                    End If

                    ' Adds up every 441 amount, e.g. anulations of 150.00 and 50.00 give 200.00.
                    ' This sum is what FunAtribuirNumEstornoLiquidacao receives, and it is
                    ' replaced further down by the service's proven value.
                    Me.locTotalComprovado = 0
                    Do While Not snpMovimento.EOF
                        Me.locTotalComprovado += snpMovimento!vlMovimento.Value
                        snpMovimento.MoveNext()
                    Loop

                    If Not FunAtribuirNumEstornoLiquidacao(snpMovimento!nrSequencia.Value, snpMovimento!nrSequenciaSistema.Value, snpMovimento!dtMovimento.Value, Me.locTotalComprovado) Then Exit Sub
                End If

                snpMovimento.Close()

                ' Maps the estorno choice to the document type code passed to
                ' ObterValorComprovado: 1 for index 0, and 2 for any other index.
                Dim segundoTipoDocumento As Integer

                If cboEstorno.ListIndex = 0 Then
                    segundoTipoDocumento = 1
                Else
                    segundoTipoDocumento = 2
                End If

                Me.locTotalComprovado = CDec(lDocumentoLiquidacaoServico.ObterValorComprovado(Val(mskcdUG.Text),
                                                                                              CInt(mskdtAnoEmissao.Text),
                                                                                              txtNrEmpenho.Text,
                                                                                              Val(mskNrSubempenho.Text),
                                                                                              Val(txtnrLiquidacao.Text),
                                                                                              Val(txtnrEstorno.Text),
                                                                                              glbDatabaseMvtoODBC,
                                                                                              0, 0, 0, "", segundoTipoDocumento, False))


                ' The liquidated value is taken from txtValor as typed, so CDec on non-numeric
                ' text raises an exception that lands in the Catch.
                Me.glfVlLiquidado = CDec(txtValor.Text)
                lblVlLiquidado.Caption = VBLibrary.VB6Methods.Format6(CDec(txtValor.Text), "#,###,###,###,##0.00", 0, 0)
                lblVlComprovado.Caption = VBLibrary.VB6Methods.Format6(Me.locTotalComprovado, "#,###,###,###,##0.00", 0, 0)
                ' The remainder is shown with two decimals and thousand separators, e.g. 1,000.00
                ' liquidated and 400.00 proven shows 600.00.
                lblVlaComprovar.Caption = VBLibrary.VB6Methods.Format6((Me.glfVlLiquidado - Me.locTotalComprovado), "#,###,###,###,##0.00", 0, 0)
                ' A remainder of exactly zero means everything liquidated is already proven, so
                ' the stored document data are loaded instead of a new value being proposed.
                If Me.glfVlLiquidado - Me.locTotalComprovado = 0 Then

                    lViewModel = lDocumentoLiquidacaoServico.ObterDadosTCE(Val(mskcdUG.Text),
                                                                           CInt(mskdtAnoEmissao.Text),
                                                                           txtNrEmpenho.Text,
                                                                           Val(mskNrSubempenho.Text),
                                                                           ((cboEstorno.ListIndex)),
                                                                           Val(txtnrLiquidacao.Text),
                                                                           Val(txtnrEstorno.Text),
                                                                           glbDatabaseMvtoODBC)

                    If Not lViewModel Is Nothing Then
                        cboTipoSerieDocFiscal.Text = lViewModel.nrSerie
                        txtNrDocumento.Text = lViewModel.nrDocumento
                        mskResponsavelLiquidacao.Text = lViewModel.cdPessoaResponsavel
                        mskResponsavelLiquidacao.Description = lViewModel.nmPessoa
                        txtVlICMSDestacado.Text = VBLibrary.VB6Methods.Format6(lViewModel.vlICMSDestacado, "#,###,###,###,##0.00", 0, 0)
                        txtVlICMSRetido.Text = VBLibrary.VB6Methods.Format6(lViewModel.vlICMSRetido, "#,###,###,###,##0.00", 0, 0)
                        txtSerieSefa.Text = lViewModel.nrSerieSeloSEFA
                        msknrSeloSEFA.Text = lViewModel.nrSeloSEFA
                        mskcdCST.Text = lViewModel.cdCST
                        txtNrNotaFiscalEletronica.Text = lViewModel.nrNotaFiscalEletronica
                        ' This is checked before cboTipoDocumento is reset to index 0 below, so it
                        ' reflects the document type selected before this handler ran.
                        txtNrNotaFiscalEletronica.Enabled = (cboTipoDocumento.ListIndex = 6)

                        'REINF
                        glfDoctoLiquidacao.SubPreencheDadosREINF(lViewModel.ID, CInt(Val(mskcdUG.Text)), IIf(Val(txtnrEstorno.Text) > 0, True, False))
                        ' Rural production acquisition data come from the same view model, after
                        ' the REINF data, which are filled by its ID with the estorno flag True
                        ' only when txtnrEstorno is above zero.
                        glfDoctoLiquidacao.SubPreencheAquisicaoProducaoRural(lViewModel)

                        ' Focus is sent to txtNrDocumento, and then supProximoCampo is called with
                        ' the form.
                        supVoltaCampo(txtNrDocumento)
                        supProximoCampo(Me)
                    Else
                        ' A zero remainder with no stored TCE data only warns; the form fields
                        ' keep their current values.
                        supSMsgBox("Não há valor a comprovar!", vbExclamation)
                    End If
                Else
                    ' With a remainder left, e.g. 600.00, txtValor is overwritten with it, so the
                    ' field now holds the unproven part rather than the liquidated total.
                    txtValor.Text = VBLibrary.VB6Methods.Format6((Me.glfVlLiquidado - Me.locTotalComprovado), "#,###,###,###,##0.00", 0, 0)

                End If

                ' Runs on both paths, after the enabled state of the electronic invoice number
                ' field has already been set from the earlier selection.
                cboTipoDocumento.ListIndex = 0

                ' Header fields are disabled with both flags False, the same call made when the
                ' form has no subempenho.
                glfDoctoLiquidacao.subHabilitaCamposCabecalho(False, False)
            Catch ex As Exception
                ' Err, not ex, is passed for translation, with True as the second argument.
                supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
            End Try
        End If
    End Sub


End Class
