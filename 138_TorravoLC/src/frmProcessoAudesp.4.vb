' Validates and saves the proposal-stage sections of the audit form, one validate/copy pair per
' page of tab2: tributes, judgement of appeals, homologation, adjudication, direct contracting,
' authorization and origin of the "carona" adhesion. Each funValida* checks only when its page is
' visible and stops at the first failing field. Each subMoveCampos_* copies control values into
' the shared glfProcessoAudesp record or into glfProcesso.ProcessoComplemento. The copy routines
' do not re-check validity, so they save whatever the controls hold. Both kinds of routine catch
' every exception and show it in a critical message box.
Imports [AS].Comum
Imports SULibrary

Partial Public Class frmProcessoAudesp
    Inherits SUControls.SUForm

#Region "Metodos de Abas - Propostas"

    ''' <summary>
    ''' Exit Function leaves the Boolean result at its default False, so any failed check returns
    ''' False. A hidden page 4 skips all checks and returns True. The page index is passed to each
    ''' helper together with tab2.
    ''' </summary>
    Private Function funValidaTributos() As Boolean
        Try
            If tab2.TabVisible(4) Then
                If funValidaCampoSimNao(tab2, cboPreviaQuitacaoTributos, 4) = False Then Exit Function
                ' The federal, state and municipal combos are required only when the first entry
                ' (index 0) of the prior-clearance combo is chosen. Any other choice leaves them
                ' optional.
                If cboPreviaQuitacaoTributos.ListIndex = 0 Then
                    If funValidaCampoSimNao(tab2, cboFederaisTributos, 4) = False Then Exit Function
                    If funValidaCampoSimNao(tab2, cboEstaduaisTributos, 4) = False Then Exit Function
                    If funValidaCampoSimNao(tab2, cboMunicipaisTributos, 4) = False Then Exit Function
                End If
            End If
            funValidaTributos = True
        Catch ex As Exception
            ' Inside the Catch, the legacy Err object reflects the caught exception. 16 is the
            ' critical-icon message-box style, and the function then explicitly returns False.
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
            funValidaTributos = False
        End Try
    End Function

    Private Sub subMoveCampos_Tributos()
        Try
            ' Each combo is converted from its ListIndex by the shared Sim/Não helper. No
            ' selection check is made here, so an unselected combo (-1) is passed on as is.
            glfProcessoAudesp.FL_TRIBUTOS_EXIGEQUITACAO = fugRetornaValorComboSimNao(cboPreviaQuitacaoTributos.ListIndex)
            glfProcessoAudesp.FL_TRIBUTOS_FEDERAL = fugRetornaValorComboSimNao(cboFederaisTributos.ListIndex)
            glfProcessoAudesp.FL_TRIBUTOS_ESTADUAL = fugRetornaValorComboSimNao(cboEstaduaisTributos.ListIndex)
            glfProcessoAudesp.FL_TRIBUTOS_MUNICIPAL = fugRetornaValorComboSimNao(cboMunicipaisTributos.ListIndex)
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub

    Private Function funValidaJulgamentoRecursos() As Boolean
        Try
            If tab2.TabVisible(5) Then
                ' The visible frame decides which set of minutes fields applies. When
                ' fraSemInversao is hidden, only pregão modality gets the alternative checks, and
                ' other modalities go straight to the common checks below.
                If fraSemInversao.Visible Then
                    If funValidaCampoSimNao(tab2, cboFL_JULG_ATAABERTURAHABILITACAO, 5) = False Then Exit Function
                    ' Single-line nested If: the date is demanded only when the first combo entry
                    ' is chosen. For example, index 1 skips the date check entirely.
                    If cboFL_JULG_ATAABERTURAHABILITACAO.ListIndex = 0 Then If funCampoPreenchido(tab2, mskDT_JULG_ATAABERTURAHABILITACAO, 5) = False Then Exit Function
                    If funValidaCampoSimNao(tab2, cboFL_JULG_ATAJULGHABILITACAO, 5) = False Then Exit Function
                    If cboFL_JULG_ATAJULGHABILITACAO.ListIndex = 0 Then If funCampoPreenchido(tab2, mskDT_JULG_ATAJULGHABILITACAO, 5) = False Then Exit Function
                    If funValidaCampoSimNao(tab2, cboFL_JULG_ATAABERTURAPROPOSTA, 5) = False Then Exit Function
                    If cboFL_JULG_ATAABERTURAPROPOSTA.ListIndex = 0 Then If funCampoPreenchido(tab2, mskDT_JULG_ATAABERTURAPROPOSTA, 5) = False Then Exit Function
                    If funValidaCampoSimNao(tab2, cboFL_JULG_ATAJULGAMENTOPROPOSTA, 5) = False Then Exit Function
                    If cboFL_JULG_ATAJULGAMENTOPROPOSTA.ListIndex = 0 Then If funCampoPreenchido(tab2, mskDT_JULG_ATAJULGAMENTOPROPOSTA, 5) = False Then Exit Function
                    If funValidaCampoSimNao(tab2, cboFL_JULG_ATAJULGAMENTOPROPOSTA_Pregao, 5) = False Then Exit Function
                Else
                    ' Pregão branch: each minutes combo must be answered, and its date is required
                    ' only when entry 0 is selected.
                    If glfProcesso.cdTipoModalidade = Global.[AS].Comum.modEnuProcessoLC.enuTipoModalidade.tpmPregao Then
                        If funValidaCampoSimNao(tab2, cboProcedimentoAberturaProposta, 5) = False Then Exit Function
                        If cboProcedimentoAberturaProposta.ListIndex = 0 Then If funCampoPreenchido(tab2, mskDtAtaAbertura, 5) = False Then Exit Function
                        If funValidaCampoSimNao(tab2, cboProcedimentoJulgamentoDocumentos, 5) = False Then Exit Function
                        If cboProcedimentoJulgamentoDocumentos.ListIndex = 0 Then If funCampoPreenchido(tab2, mskDtAtaJulgamentoDocumentos, 5) = False Then Exit Function
                        If funValidaCampoSimNao(tab2, cboFL_JULG_ATAJULGAMENTOPROPOSTA_Pregao, 5) = False Then Exit Function
                        If cboFL_JULG_ATAJULGAMENTOPROPOSTA_Pregao.ListIndex = 0 Then If funCampoPreenchido(tab2, mskDT_JULG_ATAJULGAMENTOPROPOSTA_Pregao, 5) = False Then Exit Function
                    End If
                End If
                ' These two combos are required in every branch, as long as page 5 is visible.
                If funValidaCampoSimNao(tab2, cboExisteQuadroComparativo, 5) = False Then Exit Function
                If funValidaCampoSimNao(tab2, cboHouveAtaSessaoPublica, 5) = False Then Exit Function
            End If
            funValidaJulgamentoRecursos = True
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
            funValidaJulgamentoRecursos = False
        End Try
    End Function

    Private Sub subMoveCampos_JulgamentoRecursos()
        Try
            ' Every field is copied regardless of which frame was visible, so values from hidden
            ' controls are saved too.
            glfProcessoAudesp.FL_JULGAMENTO_EXISTEATAABERTURA = fugRetornaValorComboSimNao(cboProcedimentoAberturaProposta.ListIndex)
            glfProcessoAudesp.DT_JULGAMENTO_ATAABERTURA = fugRetornaValorCampoData(mskDtAtaAbertura)
            glfProcessoAudesp.FL_JULGAMENTO_EXISTEATAJULGAMENTO = fugRetornaValorComboSimNao(cboProcedimentoJulgamentoDocumentos.ListIndex)
            glfProcessoAudesp.DT_JULGAMENTO_ATAJULGAMENTO = fugRetornaValorCampoData(mskDtAtaJulgamentoDocumentos)
            glfProcessoAudesp.FL_JULGAMENTO_EXISTEQUADRO = fugRetornaValorComboSimNao(cboExisteQuadroComparativo.ListIndex)
            glfProcessoAudesp.FL_JULGAMENTO_ATASESSAOPUBLICA = fugRetornaValorComboSimNao(cboHouveAtaSessaoPublica.ListIndex)

            glfProcessoAudesp.FL_JULG_ATAABERTURAHABILITACAO = fugRetornaValorComboSimNao(cboFL_JULG_ATAABERTURAHABILITACAO.ListIndex)
            glfProcessoAudesp.DT_JULG_ATAABERTURAHABILITACAO = fugRetornaValorCampoData(mskDT_JULG_ATAABERTURAHABILITACAO)
            glfProcessoAudesp.FL_JULG_ATAABERTURAPROPOSTA = fugRetornaValorComboSimNao(cboFL_JULG_ATAABERTURAPROPOSTA.ListIndex)
            glfProcessoAudesp.DT_JULG_ATAABERTURAPROPOSTA = fugRetornaValorCampoData(mskDT_JULG_ATAABERTURAPROPOSTA)
            glfProcessoAudesp.FL_JULG_ATAJULGHABILITACAO = fugRetornaValorComboSimNao(cboFL_JULG_ATAJULGHABILITACAO.ListIndex)
            glfProcessoAudesp.DT_JULG_ATAJULGHABILITACAO = fugRetornaValorCampoData(mskDT_JULG_ATAJULGHABILITACAO)
            ' The same two record fields take their values from the _Pregao controls for pregão
            ' modality, and from the frame controls for every other modality.
            If glfProcesso.cdTipoModalidade = Global.[AS].Comum.modEnuProcessoLC.enuTipoModalidade.tpmPregao Then
                glfProcessoAudesp.FL_JULG_ATAJULGAMENTOPROPOSTA = fugRetornaValorComboSimNao(cboFL_JULG_ATAJULGAMENTOPROPOSTA_Pregao.ListIndex)
                glfProcessoAudesp.DT_JULG_ATAJULGAMENTOPROPOSTA = fugRetornaValorCampoData(mskDT_JULG_ATAJULGAMENTOPROPOSTA_Pregao)
            Else
                glfProcessoAudesp.FL_JULG_ATAJULGAMENTOPROPOSTA = fugRetornaValorComboSimNao(cboFL_JULG_ATAJULGAMENTOPROPOSTA.ListIndex)
                glfProcessoAudesp.DT_JULG_ATAJULGAMENTOPROPOSTA = fugRetornaValorCampoData(mskDT_JULG_ATAJULGAMENTOPROPOSTA)
            End If
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub

    Private Function funValidaHomologacao() As Boolean
        Try
            ' Homologation page (index 6): the publication date is required only when the first
            ' combo entry is selected.
            If tab2.TabVisible(6) Then
                If funValidaCampoSimNao(tab2, cboProcedimentoPublicacaoHomologacao, 6) = False Then Exit Function
                If cboProcedimentoPublicacaoHomologacao.ListIndex = 0 Then If funCampoPreenchido(tab2, mskDtPublicacaoHomologacao, 6) = False Then Exit Function
            End If
            funValidaHomologacao = True
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
            funValidaHomologacao = False
        End Try
    End Function

    Private Sub subMoveCampos_Homologacao()
        Try
            ' The date helper converts the masked field, and it is called even when the combo says
            ' there was no publication.
            glfProcessoAudesp.FL_HOMOLOGACAO_EXISTEPUBLICACAO = fugRetornaValorComboSimNao(cboProcedimentoPublicacaoHomologacao.ListIndex)
            glfProcessoAudesp.DT_HOMOLOGACAO_DTPUBLICACAO = fugRetornaValorCampoData(mskDtPublicacaoHomologacao)
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub

    Private Function funValidaAdjudicacao() As Boolean
        Try
            ' Adjudication page (index 7) follows the same pattern: a combo answer is required,
            ' plus a date when entry 0 is chosen.
            If tab2.TabVisible(7) Then
                If funValidaCampoSimNao(tab2, cboProcedimentoAdjudicacao, 7) = False Then Exit Function
                If cboProcedimentoAdjudicacao.ListIndex = 0 Then If funCampoPreenchido(tab2, mskDtPublicacaoAdjudicacao, 7) = False Then Exit Function
            End If
            funValidaAdjudicacao = True
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
            funValidaAdjudicacao = False
        End Try
    End Function

    Private Sub subMoveCampos_Adjudicacao()
        Try
            glfProcessoAudesp.FL_ADJUDICACAO_EXISTEPUBLICACAO = fugRetornaValorComboSimNao(cboProcedimentoAdjudicacao.ListIndex)
            glfProcessoAudesp.DT_ADJUDICACAO_COMPROVACAO = fugRetornaValorCampoData(mskDtPublicacaoAdjudicacao)
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub

    Private Function funValidaContratacaoDireta() As Boolean
        Try
            ' Direct-contracting page (index 8): both combos must be answered, and there are no
            ' dependent fields.
            If tab2.TabVisible(8) Then
                If funValidaCampoSimNao(tab2, cboContratacaoDireta, 8) = False Then Exit Function
                If funValidaCampoSimNao(tab2, cboComprovacaoEmergencia, 8) = False Then Exit Function
            End If
            funValidaContratacaoDireta = True
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
            funValidaContratacaoDireta = False
        End Try
    End Function

    Private Sub subMoveCampos_ContratacaoDireta()
        Try
            ' A legal basis is stored from the selected item's ItemData. Law, article and item are
            ' kept only when the service reports that basis as the "other" type. Otherwise they
            ' are blanked so that earlier values are not saved with a fixed basis.
            If cboCodigoFundamentacao.ListIndex > -1 Then
                glfProcesso.ProcessoComplemento.FK_TIPO_FUNDAMENTACAO = cboCodigoFundamentacao.ItemData(cboCodigoFundamentacao.ListIndex)
                If clsTipoFundamentacaoService.TipoFundamentacaoLegaEhOutra(cboCodigoFundamentacao.Text) Then
                    glfProcesso.ProcessoComplemento.DS_LEI = txtDescricaoLei.Text
                    ' Val reads leading digits and returns 0 for non-numeric text. For example,
                    ' "12a" gives 12 and "" gives 0.
                    glfProcesso.ProcessoComplemento.NR_ARTIGO = Val(msknrArtigo.Text)
                    glfProcesso.ProcessoComplemento.DS_INCISO = txtDescricaoInciso.Text
                Else
                    glfProcesso.ProcessoComplemento.DS_LEI = ""
                    glfProcesso.ProcessoComplemento.NR_ARTIGO = 0
                    glfProcesso.ProcessoComplemento.DS_INCISO = ""
                End If
            Else
                ' No selection resets the basis to 0 and clears the three dependent fields.
                glfProcesso.ProcessoComplemento.FK_TIPO_FUNDAMENTACAO = 0
                glfProcesso.ProcessoComplemento.DS_LEI = ""
                glfProcesso.ProcessoComplemento.NR_ARTIGO = 0
                glfProcesso.ProcessoComplemento.DS_INCISO = ""
            End If
            glfProcessoAudesp.FL_DIRETA_CONSTAJUSTIFICATIVA = fugRetornaValorComboSimNao(cboContratacaoDireta.ListIndex)
            glfProcessoAudesp.FL_DIRETA_COMPROVEMERGEN = fugRetornaValorComboSimNao(cboComprovacaoEmergencia.ListIndex)
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub

    Private Function funValidaAutorizacao() As Boolean
        Try
            ' Authorization page (index 9): both combos must be answered.
            If tab2.TabVisible(9) Then
                If funValidaCampoSimNao(tab2, cboAutorizacao, 9) = False Then Exit Function
                If funValidaCampoSimNao(tab2, cboDeclaracaoTermosArt3, 9) = False Then Exit Function
            End If
            funValidaAutorizacao = True
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
            funValidaAutorizacao = False
        End Try
    End Function

    Private Function funValidaOrigemCarona() As Boolean
        Try
            ' Origin page (index 10). The acting type and the managing body's CNPJ come first. The
            ' ListIndex guard keeps ItemData from being read with -1.
            If tab2.TabVisible(10) Then
                If funCampoPreenchido(tab2, cboTP_ATUACAO, 10) = False Then Exit Function
                If funCampoPreenchido(tab2, mskCNPJ_ORGAO_GERENCIADOR, 10) = False Then Exit Function
                If cboTP_ATUACAO.ListIndex > -1 Then
                    ' ItemData 0 (saved as "N") requires the adhesion number and date. Any other
                    ' value (saved as "P") requires the original bid value instead.
                    If cboTP_ATUACAO.ItemData(cboTP_ATUACAO.ListIndex) = 0 Then
                        If funCampoPreenchido(tab2, mskNR_ADESAO, 10) = False Then Exit Function
                        If funCampoPreenchido(tab2, mskDT_ADESAO, 10) = False Then Exit Function
                    Else
                        If funCampoPreenchido(tab2, mskVALOR_LICITACAO_ORIGINAL, 10) = False Then Exit Function
                    End If
                End If
                ' These original-bid and minutes fields are required whatever acting type is
                ' chosen.
                If funCampoPreenchido(tab2, mskNR_LICITACAO_ORIGINAL, 10) = False Then Exit Function
                If funCampoPreenchido(tab2, mskNR_ATA_RP_ORIGINAL, 10) = False Then Exit Function
                If funCampoPreenchido(tab2, mskDT_ATA_RP_ORIGINAL, 10) = False Then Exit Function
                If funCampoPreenchido(tab2, mskValidadeAta, 10) = False Then Exit Function
            End If
            funValidaOrigemCarona = True
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
            funValidaOrigemCarona = False
        End Try
    End Function

    Private Sub subMoveCampos_Autorizacao()
        Try
            ' The decree code is written only when an item is selected. With no selection, the
            ' value already in glfProcessoAudesp is left unchanged.
            If cboAutorizacao.ListIndex <> -1 Then glfProcessoAudesp.CD_AUTORIZACAO_DECRETO41165 = cboAutorizacao.ItemData(cboAutorizacao.ListIndex)
            glfProcessoAudesp.FL_AUTORIZACAO_EXISTEDECLARACAO = fugRetornaValorComboSimNao(cboDeclaracaoTermosArt3.ListIndex)
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub

    Private Sub subMoveCampos_OrigemCarona()
        Try
            glfProcesso.ProcessoComplemento.NR_ADESAO = mskNR_ADESAO.Text
            ' An invalid or empty adhesion date is saved as the string form of Date.MinValue, not
            ' as empty text.
            glfProcesso.ProcessoComplemento.DT_ADESAO = If(fugDataValida(mskDT_ADESAO.Text), mskDT_ADESAO.Text, Date.MinValue.ToString)
            If cboTipoLicitacaoOriginal.ListIndex > -1 Then
                ' With no original bid type selected, ID_TipoProcesso keeps its previous value.
                glfProcesso.ProcessoComplemento.ID_TipoProcesso = cboTipoLicitacaoOriginal.ItemData(cboTipoLicitacaoOriginal.ListIndex)
            End If
            If cboTP_ATUACAO.ListIndex > -1 Then
                ' This mirrors the validation branch: ItemData 0 becomes "N" and every other value
                ' becomes "P".
                glfProcesso.ProcessoComplemento.TP_ATUACAO = IIf(cboTP_ATUACAO.ItemData(cboTP_ATUACAO.ListIndex) = 0, "N", "P")
                If glfProcesso.ProcessoComplemento.TP_ATUACAO.Equals("P") Then
                    ' The quotation value is taken from the original-value field only for "P", the
                    ' case where validation required it.
                    glfProcesso.vlCotacao = mskVALOR_LICITACAO_ORIGINAL.Text
                End If
            End If
            glfProcesso.ProcessoComplemento.NR_LICITACAO_ORIGINAL = mskNR_LICITACAO_ORIGINAL.Text
            ' Val turns an empty or non-numeric year into 0.
            glfProcesso.ProcessoComplemento.DT_ANO_LICITACAO_ORIGINAL = Val(mskDT_ANO_LICITACAO_ORIGINAL.Text)
            glfProcesso.ProcessoComplemento.NR_ATA_RP_ORIGINAL = mskNR_ATA_RP_ORIGINAL.Text
            ' This follows the same rule as the adhesion date: invalid text is stored as the
            ' Date.MinValue string.
            glfProcesso.ProcessoComplemento.DT_ATA_RP_ORIGINAL = If(fugDataValida(mskDT_ATA_RP_ORIGINAL.Text), mskDT_ATA_RP_ORIGINAL.Text, Date.MinValue.ToString)
            glfProcesso.ProcessoComplemento.NR_VALIDADE_ATA = Val(mskValidadeAta.Text)
            glfProcesso.ProcessoComplemento.CNPJ_ORGAO_GERENCIADOR = mskCNPJ_ORGAO_GERENCIADOR.Text
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub

#End Region

End Class
