' Handles the rural-production acquisition fields and the deletion of liquidation documents on
' this form. Leaving the process field looks the process up through the REINF process service. A
' builder turns the rural acquisition panel into a view model. The delete button picks one of
' three deletion routines by the prefecture's state code. Each routine checks for a reversal
' document, asks for confirmation, re-reads the document and deletes it inside a transaction.
' Afterwards it either closes the form, when it was opened from a search (glfPesquisa), or clears
' it.
Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB

Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Utils
Imports VBLibrary

Imports GARMETIX.Financeira.REINF
Imports GARMETIX.Financeira.REINF.Aplicacao

Partial Public Class frmDocumentoLiquidacao
    Inherits SUControls.SUForm
    Implements IPesquisaOpenForm


    ''' <summary>
    ''' Checks the rural-production process number when focus leaves the field. A blank value only
    ''' re-adjusts the frame. A filled value is looked up by UG, number, supplier code and issue
    ''' date, then replaced by the stored number and its description.
    ''' </summary>
    Private Sub mskProcessoProdRural_Leave() Handles mskProcessoProdRural.Leave
        Dim servico As ProcessoReinfServico

        ' The service is built before validation runs, so it exists even when supValidaCampo
        ' rejects the field and nothing else happens.
        servico = New ProcessoReinfServico(False)
        If supValidaCampo(Me.mskProcessoProdRural) Then

            ' An empty process number is allowed: the frame is re-adjusted and no lookup is made.
            If Trim$(Me.mskProcessoProdRural.Text) = "" Then
                Me.glfDoctoLiquidacao.SubAjustaFrameAquisicaoProducaoRural()
                Exit Sub
            End If

            ' The supplier and emission date boxes must already hold a valid integer and date,
            ' because CInt and CDate throw on blank or non-numeric text.
            Dim processo As ProcessoReinfViewModel = servico.ObterPorIndicativoSuspensao(
                CType(glbCdUgCriacao, Short),
                Me.mskProcessoProdRural.Text,
                CInt(Me.mskCdFornecedor.Text),
                CDate(Me.mskdtEmissaoDocto.Text),
                glbDataBasePAODBC)
            ' No matching process: the user is told and focus goes back to the field, so the
            ' previous frame state is kept.
            If processo Is Nothing Then
                Call supMsgBox("Número do processo não encontrado.", MsgBoxStyle.Information, "")
                Call supVoltaCampo(Me.mskProcessoProdRural)
                Exit Sub
            End If
            ' The typed text is overwritten with the stored process number, so the field ends up
            ' holding the stored form of the number.
            Me.mskProcessoProdRural.Text = processo.NrProcesso
            Me.mskProcessoProdRural.Description = processo.dsTipoProcesso

            Me.glfDoctoLiquidacao.SubAjustaFrameAquisicaoProducaoRural()
            ' Focus moves on to the non-retained contribution amount only when a process number
            ' remains.
            If Not Me.mskProcessoProdRural.Text = "" Then
                Me.txtVlContribPrevNaoRetido.SetFocus()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Builds the rural acquisition view model from the panel controls. Every amount box that is
    ''' blank or whitespace becomes 0; any other text goes through CDec, which throws when the text
    ''' is not numeric. For example, a blank txtVlSenar gives VL_SENAR = 0, and "1500" gives 1500.
    ''' </summary>
    Private Function funMontaCamposAquisicaoProducaoRural() As DocumentoLiquidacaoViewModel
        Dim aquisicaoProducaoRural = New DocumentoLiquidacaoViewModel()
        ' The checkbox is stored as the flag "S" when checked and "N" otherwise.
        aquisicaoProducaoRural.ST_CONTRIB_PREVID_FOLHAPGTO = If(Me.chkContribPrevidFP.Checked, "S", "N")
        aquisicaoProducaoRural.CD_INDICATIVO_AQUISICAO = fugRetornaValorCombo(Me.cboTipoContribuicao)
        aquisicaoProducaoRural.VL_BRUTO = If(String.IsNullOrWhiteSpace(Me.txtVlBruto.Text), 0, CDec(Me.txtVlBruto.Text))
        aquisicaoProducaoRural.VL_CONTRIB_PREVID = If(String.IsNullOrWhiteSpace(Me.txtVlContribPrevid.Text), 0, CDec(Me.txtVlContribPrevid.Text))
        aquisicaoProducaoRural.VL_GILRAT = If(String.IsNullOrWhiteSpace(Me.txtvlGilrat.Text), 0, CDec(Me.txtvlGilrat.Text))
        aquisicaoProducaoRural.VL_SENAR = If(String.IsNullOrWhiteSpace(Me.txtVlSenar.Text), 0, CDec(Me.txtVlSenar.Text))
        aquisicaoProducaoRural.VL_CONTRIB_PREVID_NAORETIDO = If(String.IsNullOrWhiteSpace(Me.txtVlContribPrevNaoRetido.Text), 0, CDec(Me.txtVlContribPrevNaoRetido.Text))
        aquisicaoProducaoRural.VL_GILRAT_NAORETIDO = If(String.IsNullOrWhiteSpace(Me.txtVlContribGilratNaoRetido.Text), 0, CDec(Me.txtVlContribGilratNaoRetido.Text))
        aquisicaoProducaoRural.VL_SENAR_NAORETIDO = If(String.IsNullOrWhiteSpace(Me.txtVlContribSenarNaoRetido.Text), 0, CDec(Me.txtVlContribSenarNaoRetido.Text))
        ' The producer-rural flag comes from whether the fourth tab (index 3) of sTabDocumentos is
        ' visible.
        aquisicaoProducaoRural.EhAtividadeProdutorRural = Me.sTabDocumentos.TabVisible(3)
        Dim suspensaoEnvioServico = New ProcessoReinfSuspensaoServico()
        ' Reads the latest suspension indicator stored for the process number now in the field.
        ' The flag is True for any value other than 92: an indicator of 90 gives True, and 92
        ' gives False.
        Dim ultimoIndicativoSuspensao = suspensaoEnvioServico.ObterUltimoIndicativoSuspensao(Me.mskProcessoProdRural.Text, glbDataBasePAODBC)
        aquisicaoProducaoRural.EhSuspensaoDiferente92 = ultimoIndicativoSuspensao <> 92
        Return aquisicaoProducaoRural
    End Function

    ''' <summary>
    ''' Deletion routine for every state other than RO and PA. The order is: reversal check,
    ''' tribunal de contas check, confirmation, re-read, then attachment and document removal inside
    ''' one transaction.
    ''' </summary>
    Private Sub subExclui_PR()
        Dim documentoTmp As DocumentoLiquidacaoViewModel

        Dim strCD_INDICATIVO_AQUISICAO As String

        documentoTmp = New DocumentoLiquidacaoViewModel()
        Try
            ' Takes the series-combo value, or an empty string when nothing is selected. Both
            ' Obter calls below receive it in the acquisition-indicator position.
            If cboTipoSerieDocFiscal.ListIndex = -1 Then
                strCD_INDICATIVO_AQUISICAO = ""
            Else
                strCD_INDICATIVO_AQUISICAO = CStr(Me.glfDoctoLiquidacao.GetComboValue(Me.cboTipoSerieDocFiscal.Text, enumComboDoctoLiquidacao.enuComboTipoSerieNF))
            End If

            ' Runs only for a document that is not itself a reversal (Val gives 0 for blank text).
            ' This lookup passes the liquidation number as its last argument. If a linked reversal
            ' or subempenho annulment comes back, deletion is refused and the form is cleared.
            If Val(Me.txtnrEstorno.Text) = 0 Then
                documentoTmp = Me.glfDocumentoLiquidacaoServico.Obter(Val(Me.mskcdUG.Text), Me.mskdtAnoEmissao.Text, Me.txtNrEmpenho.Text, Val(Me.mskNrSubempenho.Text), Val(Me.txtnrLiquidacao.Text), Me.glfDoctoLiquidacao.GetComboValue(Me.cboTipoDocumento.Text, enumComboDoctoLiquidacao.enuComboTipoDocumento), Me.txtNrDocumento.Text, "", Me.glfDoctoLiquidacao.GetComboValue(Me.cboTipoSerieDocFiscal.Text, enumComboDoctoLiquidacao.enuComboTipoSerieNF), Val(Me.txtnrEstorno.Text), glbDatabaseMvtoODBC, Me.glfTipoLiquidacao, 0, strCD_INDICATIVO_AQUISICAO, Me.glfDoctoLiquidacao.funRetornaCampoSerieFormatado(Me.txtdsSerie.Text, Me.cboTipoDocumento.ListIndex), Val(Me.txtnrLiquidacao.Text))
                If Not documentoTmp Is Nothing Then
                    Call supSMsgBox("Documento não poderá ser excluido! Existe documento de Estorno de Liquidação" & funComplementoTitulo("") & " / Anulação de Subempenho" & funComplementoTitulo("") & ".", 64)
                    Call supLimpaForm(Me)
                    Exit Sub
                End If
                documentoTmp = Nothing
            End If

            ' The tribunal de contas key is "1", then Val(year), then the empenho number, then the
            ' subempenho (or 0). With year value 7, empenho "123" and subempenho "4", the key is
            ' "171234". A positive result is a month that already has movements.
            If FunCriticaPrestacaoContasTC(CInt(Me.mskcdUG.Text), CStr(1) & CStr(Val(Me.mskdtAnoEmissao.Text)) & Me.txtNrEmpenho.Text & If(Val(Me.mskNrSubempenho.Text) > 0, Me.mskNrSubempenho.Text, 0), 3, 0) > 0 Then
                ' The month is recomputed to show its name. Button code 36 is Yes/No with a
                ' question icon, and 7 is the No answer, which abandons the deletion and clears
                ' the form.
                If supFMsgBox("O empenho possui movimentos gerados para o tribunal de contas no mês de " & Trim$(funMesExtenso(FunCriticaPrestacaoContasTC(CInt(Me.mskcdUG.Text), CStr(1) & CStr(Val(Me.mskdtAnoEmissao.Text)) & Me.txtNrEmpenho.Text & CStr(Val(Me.mskNrSubempenho.Text)), 3, 0))) & ". " & vbCr & " Deseja Excluir o Documento " & If(Val(Me.mskNrSubempenho.Text) > 0, "do Subempenho? ", " de Liquidação do Empenho? "), 36, 0) = 7 Then
                    Call supLimpaForm(Me)
                    Exit Sub
                End If
            End If

            ' Confirmation is asked only after both blocking checks pass.
            If Not supConfirmaExclusao() Then Exit Sub
            ' Re-reads the document itself, using the current reversal number and the
            ' service-invoice ID, with 0 as the last argument. Nothing found means it has already
            ' been removed, which triggers the message in the Else branch.
            documentoTmp = Me.glfDocumentoLiquidacaoServico.Obter(Val(Me.mskcdUG.Text), Me.mskdtAnoEmissao.Text, Me.txtNrEmpenho.Text, Val(Me.mskNrSubempenho.Text), Val(Me.txtnrLiquidacao.Text), Me.glfDoctoLiquidacao.GetComboValue(Me.cboTipoDocumento.Text, enumComboDoctoLiquidacao.enuComboTipoDocumento), Me.txtNrDocumento.Text, "", Me.glfDoctoLiquidacao.GetComboValue(Me.cboTipoSerieDocFiscal.Text, enumComboDoctoLiquidacao.enuComboTipoSerieNF), Val(Me.txtnrEstorno.Text), glbDatabaseMvtoODBC, Me.glfTipoLiquidacao, If(Me.glfDoctoLiquidacao.NotaFiscalServico Is Nothing, 0, Me.glfDoctoLiquidacao.NotaFiscalServico.ID), strCD_INDICATIVO_AQUISICAO, Me.glfDoctoLiquidacao.funRetornaCampoSerieFormatado(Me.txtdsSerie.Text, Me.cboTipoDocumento.ListIndex), 0)

            If Not documentoTmp Is Nothing Then
                VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
                ' Menu authorization is checked only when glfTipoLiquidacaoSet is -1 and the form
                ' was not opened from a search.
                If Me.glfTipoLiquidacaoSet = -1 AndAlso Me.glfPesquisa Is Nothing AndAlso
                            Not supVerificaAutorizacao(Me.sbbButtonBar.Menu, Me.sbbButtonBar.ActiveButton.Name) Then
                    Exit Sub
                End If
                ' The transaction starts before the multi-user lock and the deletes. Any exception
                ' from here on is rolled back by sugRollback in the Catch.
                sugBeginTrans()
                SugBloqueiaAcessoMultiUsuario()

                ' The form fields are copied into glfDoctoLiquidacao before ExcluirAnexoPR uses
                ' them. The attachment is removed before the document itself.
                subPreencheParametrosClasseDocumento(Me.glfDoctoLiquidacao)
                If Not Me.glfDoctoLiquidacao.ExcluirAnexoPR() Then
                    ' When the attachment cannot be removed, the message goes to
                    ' sugRepassaMensagemExcecao and the document deletion is not attempted.
                    TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi possível excluir o anexo.")
                    Exit Sub
                End If

                If Not Me.glfDocumentoLiquidacaoServico.Excluir(documentoTmp, glbDataBasePAODBC, glbDatabaseMvtoODBC) Then
                    TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi possível excluir o documento.")
                End If

                documentoTmp = Nothing
                sugCommitTrans()
                ' Opened from a search: the search is flagged for refresh, Grava is disabled and
                ' the form unloads. Otherwise the cursor is reset and the form is cleared for a
                ' new entry.
                If Not Me.glfPesquisa Is Nothing Then
                    Me.glfRefreshPesquisa = True
                    Me.sbbButtonBar.ButtonEnabled("Grava") = False
                    VB6Methods.Unload6(Me)
                Else
                    VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                    Call supLimpaForm(Me)
                End If
            Else
                Call supSMsgBox("Documento de Liquidação" & funComplementoTitulo("") & " não encontrado. O mesmo foi excluído por outro usuário. ", 64)
                Call supLimpaForm(Me)
            End If

        Catch ex As Exception
            sugRollback()
            sugTrataMensagensSistema(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Picks the deletion routine by glbUFPrefeitura: "RO" and "PA" have their own routines, and
    ''' any other value, blank included, uses subExclui_PR.
    ''' </summary>
    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui

        If glbUFPrefeitura = "RO" Then
            subExclui_RO()
        ElseIf glbUFPrefeitura = "PA" Then
            subExclui_PA()
        Else
            subExclui_PR()
        End If

    End Sub

    ''' <summary>
    ''' Deletion routine for PA. Unlike the PR routine, it asks for confirmation before the reversal
    ''' check. It passes the raw series text and a fixed liquidation type of 0, with empty indicator
    ''' and series-format arguments.
    ''' </summary>
    Private Sub subExclui_PA()
        Try
            Dim documentoTmp As New DocumentoLiquidacaoViewModel

            If Not supConfirmaExclusao() Then Exit Sub
            If Val(Me.txtnrEstorno.Text) = 0 Then
                ' Looks for a reversal of this liquidation (last argument = liquidation number)
                ' and refuses the deletion if one exists.
                documentoTmp = Me.glfDocumentoLiquidacaoServico.Obter(Val(Me.mskcdUG.Text), Me.mskdtAnoEmissao.Text, Me.txtNrEmpenho.Text, Val(Me.mskNrSubempenho.Text), Val(Me.txtnrLiquidacao.Text), fugRetornaValorCombo(Me.cboTipoDocumento), Me.txtNrDocumento.Text, "", Me.txtnrSerie.Text, 0, glbDatabaseMvtoODBC, 0, If(Me.glfDoctoLiquidacao.NotaFiscalServico Is Nothing, 0, Me.glfDoctoLiquidacao.NotaFiscalServico.ID), "", "", Val(Me.txtnrLiquidacao.Text))
                If Not documentoTmp Is Nothing Then
                    Call supSMsgBox("M9999 Documento não poderá ser excluido! Existe documento de Estorno de Liquidação / Anulação de Subempenho!", 64)
                    Call supLimpaForm(Me)
                    documentoTmp = Nothing
                    Exit Sub
                End If
            End If

            ' Same tribunal de contas key and month check as the PR routine. The answer is
            ' compared with MsgBoxResult.No instead of the literal 7.
            If FunCriticaPrestacaoContasTC(CInt(Me.mskcdUG.Text), CStr(1) & CStr(Val(Me.mskdtAnoEmissao.Text)) & Me.txtNrEmpenho.Text & If(Val(Me.mskNrSubempenho.Text) > 0, Me.mskNrSubempenho.Text, 0), 3, 0) > 0 Then
                If supFMsgBox("O empenho possui movimentos gerados para o tribunal de contas no mês de " & Trim$(funMesExtenso(FunCriticaPrestacaoContasTC(CInt(Me.mskcdUG.Text), CStr(1) & CStr(Val(Me.mskdtAnoEmissao.Text)) & Me.txtNrEmpenho.Text & CStr(Val(Me.mskNrSubempenho.Text)), 3, 0))) & ". " & vbCr & " Deseja Excluir o Documento " & If(Val(Me.mskNrSubempenho.Text) > 0, "do Subempenho? ", " de Liquidação do Empenho? "), 36, 0) = MsgBoxResult.No Then
                    Call supLimpaForm(Me)
                    Exit Sub
                End If
            End If

            ' The final re-read uses the current reversal number and 0 as the last argument, so it
            ' finds the document itself rather than a linked reversal.
            documentoTmp = Me.glfDocumentoLiquidacaoServico.Obter(Val(Me.mskcdUG.Text), Me.mskdtAnoEmissao.Text, Me.txtNrEmpenho.Text, Val(Me.mskNrSubempenho.Text), Val(Me.txtnrLiquidacao.Text), fugRetornaValorCombo(Me.cboTipoDocumento), Me.txtNrDocumento.Text, "", Me.txtnrSerie.Text, Val(Me.txtnrEstorno.Text), glbDatabaseMvtoODBC, 0, If(Me.glfDoctoLiquidacao.NotaFiscalServico Is Nothing, 0, Me.glfDoctoLiquidacao.NotaFiscalServico.ID), "", "", 0)

            If Not documentoTmp Is Nothing Then
                VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
                ' Authorization is required only when locPeloMenu is non-zero and there is no
                ' search form.
                If locPeloMenu <> 0 AndAlso glfPesquisa Is Nothing AndAlso Not supVerificaAutorizacao(Me.sbbButtonBar.Menu, Me.sbbButtonBar.ActiveButton.Name) Then
                    Exit Sub
                End If
                sugBeginTrans()
                SugBloqueiaAcessoMultiUsuario()

                If Not Me.glfDocumentoLiquidacaoServico.Excluir(documentoTmp, glbDataBasePAODBC, glbDatabaseMvtoODBC) Then
                    Exit Sub
                End If
                sugCommitTrans()
                If Not Me.glfPesquisa Is Nothing Then
                    Me.glfRefreshPesquisa = True
                    Me.sbbButtonBar.ButtonEnabled("Grava") = False
                    VB6Methods.Unload6(Me)
                Else
                    Call supLimpaForm(Me)
                End If
            Else
                Call supSMsgBox(" Documento de Liquidação não encontrado! O mesmo foi excluído por outro usuário. ", 64)
                Call supLimpaForm(Me)
            End If

        Catch ex As Exception
            sugRollback()
            sugTrataMensagensSistema(ex)

        Finally
            ' The Finally block resets the cursor whichever way the routine exits, including the
            ' early Exit Sub paths after it was set to the hourglass.
            VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Try

    End Sub

    ''' <summary>
    ''' Deletion routine for RO. It has no tribunal de contas check. Its lookups pass the NF model
    ''' text and an empty series. Its messages depend on cboEstorno, which separates regular
    ''' liquidations from "restos" ones.
    ''' </summary>
    Private Sub subExclui_RO()
        Try
            Dim documentoTmp As New DocumentoLiquidacaoViewModel

            If Val(Me.txtnrEstorno.Text) = 0 Then
                documentoTmp = Me.glfDocumentoLiquidacaoServico.Obter(Val(Me.mskcdUG.Text), Me.mskdtAnoEmissao.Text, Me.txtNrEmpenho.Text, Val(Me.mskNrSubempenho.Text), Val(Me.txtnrLiquidacao.Text), fugRetornaValorCombo(Me.cboTipoDocumento), Me.txtNrDocumento.Text, Me.txtnrModeloNF.Text, "", 0, glbDatabaseMvtoODBC, 0, If(Me.glfDoctoLiquidacao.NotaFiscalServico Is Nothing, 0, Me.glfDoctoLiquidacao.NotaFiscalServico.ID), "", "", Val(Me.txtnrLiquidacao.Text))
                If Not documentoTmp Is Nothing Then
                    ' A cboEstorno ListIndex of 1 or less (including -1 for no selection) gets the
                    ' regular wording; higher indexes get the "restos" wording.
                    If Me.cboEstorno.ListIndex <= 1 Then
                        Call supSMsgBox("Documento não poderá ser excluido! Existe documento de Estorno de Liquidação / Anulação de Subempenho.", 64)
                    Else
                        Call supSMsgBox(" Documento não poderá ser excluido! Existe documento de Estorno de Liquidação de Restos / Anulação de Subempenho de Restos.", 64)
                    End If
                    Call supLimpaForm(Me)
                    Exit Sub
                End If
            End If

            ' Confirmation comes after the reversal check here, as in the PR routine.
            If Not supConfirmaExclusao() Then Exit Sub

            documentoTmp = Me.glfDocumentoLiquidacaoServico.Obter(Val(Me.mskcdUG.Text), Me.mskdtAnoEmissao.Text, Me.txtNrEmpenho.Text, Val(Me.mskNrSubempenho.Text), Val(Me.txtnrLiquidacao.Text), fugRetornaValorCombo(Me.cboTipoDocumento), Me.txtNrDocumento.Text, Me.txtnrModeloNF.Text, "", Val(Me.txtnrEstorno.Text), glbDatabaseMvtoODBC, 0, If(Me.glfDoctoLiquidacao.NotaFiscalServico Is Nothing, 0, Me.glfDoctoLiquidacao.NotaFiscalServico.ID), "", "", 0)


            If Not documentoTmp Is Nothing Then
                VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

                ' Same authorization rule as PA: menu access is checked only when locPeloMenu is
                ' non-zero and no search form is open.
                If locPeloMenu <> 0 AndAlso Me.glfPesquisa Is Nothing AndAlso Not supVerificaAutorizacao(Me.sbbButtonBar.Menu, Me.sbbButtonBar.ActiveButton.Name) Then
                    Exit Sub
                End If

                sugBeginTrans()
                SugBloqueiaAcessoMultiUsuario()

                If Not Me.glfDocumentoLiquidacaoServico.Excluir(documentoTmp, glbDataBasePAODBC, glbDatabaseMvtoODBC) Then
                    Exit Sub
                End If
                sugCommitTrans()


                If Not Me.glfPesquisa Is Nothing Then
                    Me.glfRefreshPesquisa = True
                    Me.sbbButtonBar.ButtonEnabled("Grava") = False
                    VB6Methods.Unload6(Me)
                Else
                    Call supLimpaForm(Me)
                End If
            Else
                ' The "not found" message uses the same regular versus "restos" choice as the
                ' reversal message.
                If Me.cboEstorno.ListIndex <= 1 Then
                    Call supSMsgBox(" Documento de Liquidação não encontrado! O mesmo foi excluído por outro usuário.", 64)
                Else
                    Call supSMsgBox(" Documento de Liquidação de Restos não encontrado! O mesmo foi excluído por outro usuário.", 64)
                End If
                Call supLimpaForm(Me)
            End If

        Catch ex As Exception
            ' Rollback runs only when glbInTransacao shows an open transaction, so failures before
            ' sugBeginTrans are reported without a rollback.
            If glbInTransacao Then
                sugRollback()
            End If

            sugTrataMensagensSistema(ex)

        Finally
            VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Try

    End Sub

End Class
