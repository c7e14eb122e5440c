' Event handlers for the form's combo boxes, keeping each answer in step with the inputs that
' depend on it. The Click handlers treat list entry 0 as the answer that unlocks dependent date,
' value, combo or grid inputs. Any other choice, including no selection, disables those inputs and
' clears them, and for two grids also deletes the rows held in a glfProcessoAudesp collection. The
' Leave handlers first run supValidaCampo on the combo and, only if it returns True, pass the
' combo, a tab control (tab1 or tab2) and a number to funValidaCampoSimNao or funCampoPreenchido.
' The handlers never call one another and share state only through the controls and
' glfProcessoAudesp.
#Region "Imports"

Imports Torravo.Comum
Imports Torravo.Comum.Modulo.Basico

Imports SU
Imports SU.modSTRINGS
Imports SU.Format.modFormat
Imports SULibrary
Imports SULibrary.Usuário.modUsuario
Imports SULibrary.Mensagens.modMensagens

#End Region

Partial Public Class frmProcessoAudesp
    Inherits SUControls.SUForm

    ''' <summary>
    ''' Leave check for this combo, which cboPreviaQuitacaoTributos_Click can disable and blank. It
    ''' passes tab2 and 4, the same pair used by cboMunicipaisTributos and
    ''' cboPreviaQuitacaoTributos.
    ''' </summary>
    Private Sub cboFederaisTributos_Leave() _
    Handles cboFederaisTributos.Leave

        ' The guard sits inside the Try, so an exception from supValidaCampo is also caught. When
        ' it returns False, Exit Sub leaves before funValidaCampoSimNao runs. Any exception below
        ' is shown as a critical message built from the VB Err object, not from ex, so it does not
        ' escape the event.
        Try : If Not supValidaCampo(cboFederaisTributos) Then Exit Sub

            '---------------------------------
            funValidaCampoSimNao(tab2, cboFederaisTributos, 4)

        Catch ex As Exception : supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

        End Try

    End Sub

    ''' <summary>
    ''' Leave check that passes tab1 and 1. cboManuaisPortugues, cboPedidoNomesMarcas and
    ''' cboPedidoSubstituicaoEquipamentos use the same pair.
    ''' </summary>
    Private Sub cboFinalidadeEquipamento_Leave() _
    Handles cboFinalidadeEquipamento.Leave

        Try : If Not supValidaCampo(cboFinalidadeEquipamento) Then Exit Sub

            '---------------------------------
            funValidaCampoSimNao(tab1, cboFinalidadeEquipamento, 1)

        Catch ex As Exception : supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

        End Try

    End Sub

    ''' <summary>
    ''' Toggles the matching date mask from the combo choice. For example, ListIndex 0 makes b True
    ''' and enables the date. ListIndex 1, or -1 with nothing selected, makes b False, disables the
    ''' date and clears it.
    ''' </summary>
    Private Sub cboFL_JULG_ATAABERTURAPROPOSTA_Click() _
    Handles cboFL_JULG_ATAABERTURAPROPOSTA.Click

        Try

            ' b is computed once and reused for both the Enabled flag and the clearing test, so
            ' the two always agree.
            Dim b As Boolean

            '---------------------------------
            b = (cboFL_JULG_ATAABERTURAPROPOSTA.ListIndex = 0)

            '---------------------------------
            mskDT_JULG_ATAABERTURAPROPOSTA.Enabled = b

            '---------------------------------
            If Not b Then : mskDT_JULG_ATAABERTURAPROPOSTA.Clear()

            End If

        Catch ex As Exception : supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

        End Try

    End Sub

    ''' <summary>
    ''' Leave check using tab2 and 5. Several other tab2 yes/no combos use this pair too, the
    ''' session-minutes and julgamento combos among them.
    ''' </summary>
    Private Sub cboFL_JULG_ATAABERTURAPROPOSTA_Leave() _
    Handles cboFL_JULG_ATAABERTURAPROPOSTA.Leave

        Try : If Not supValidaCampo(cboFL_JULG_ATAABERTURAPROPOSTA) Then Exit Sub

            '---------------------------------
            funValidaCampoSimNao(tab2, cboFL_JULG_ATAABERTURAPROPOSTA, 5)

        Catch ex As Exception : supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

        End Try

    End Sub

    ''' <summary>
    ''' Same rule as the other date toggles: only list entry 0 keeps the julgamento date editable.
    ''' Any other index locks it and empties it.
    ''' </summary>
    Private Sub cboFL_JULG_ATAJULGAMENTOPROPOSTA_Click() _
    Handles cboFL_JULG_ATAJULGAMENTOPROPOSTA.Click

        Try

            Dim b As Boolean

            '---------------------------------
            b = (cboFL_JULG_ATAJULGAMENTOPROPOSTA.ListIndex = 0)

            '---------------------------------
            mskDT_JULG_ATAJULGAMENTOPROPOSTA.Enabled = b

            '---------------------------------
            If Not b Then : mskDT_JULG_ATAJULGAMENTOPROPOSTA.Clear()

            End If

        Catch ex As Exception : supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

        End Try

    End Sub

    ''' <summary>
    ''' Leave check using tab2 and 5; the early exit keeps funValidaCampoSimNao from running when
    ''' supValidaCampo rejects the combo.
    ''' </summary>
    Private Sub cboFL_JULG_ATAJULGAMENTOPROPOSTA_Leave() _
    Handles cboFL_JULG_ATAJULGAMENTOPROPOSTA.Leave

        Try : If Not supValidaCampo(cboFL_JULG_ATAJULGAMENTOPROPOSTA) Then Exit Sub

            '---------------------------------
            funValidaCampoSimNao(tab2, cboFL_JULG_ATAJULGAMENTOPROPOSTA, 5)

        Catch ex As Exception : supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

        End Try

    End Sub

    ''' <summary>
    ''' The Handles clause, not the method name, binds this handler to the _Pregao combo. Renaming
    ''' the method leaves the wiring intact, but renaming the control requires editing the clause.
    ''' </summary>
    Private Sub cboFL_JULG_ATAJULGAMENTOPROPOSTA2_Click() _
    Handles cboFL_JULG_ATAJULGAMENTOPROPOSTA_Pregao.Click

        Try

            Dim b As Boolean

            '---------------------------------
            b = (cboFL_JULG_ATAJULGAMENTOPROPOSTA_Pregao.ListIndex = 0)

            '---------------------------------
            mskDT_JULG_ATAJULGAMENTOPROPOSTA_Pregao.Enabled = b

            '---------------------------------
            If Not b Then : mskDT_JULG_ATAJULGAMENTOPROPOSTA_Pregao.Clear()

            End If

        Catch ex As Exception : supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

        End Try

    End Sub

    ''' <summary>
    ''' Leave check for the _Pregao combo. It passes tab2 and 5, like the non-Pregao julgamento
    ''' combo.
    ''' </summary>
    Private Sub cboFL_JULG_ATAJULGAMENTOPROPOSTA2_Leave() _
    Handles cboFL_JULG_ATAJULGAMENTOPROPOSTA_Pregao.Leave

        Try : If Not supValidaCampo(cboFL_JULG_ATAJULGAMENTOPROPOSTA_Pregao) Then Exit Sub

            '---------------------------------
            funValidaCampoSimNao(tab2, cboFL_JULG_ATAJULGAMENTOPROPOSTA_Pregao, 5)

        Catch ex As Exception : supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

        End Try

    End Sub

    ''' <summary>
    ''' When the combo is on entry 0, the habilitação date is enabled. Any other index disables and
    ''' clears it, so a hidden "no" answer cannot keep an old date.
    ''' </summary>
    Private Sub cboFL_JULG_ATAJULGHABILITACAO_Click() _
    Handles cboFL_JULG_ATAJULGHABILITACAO.Click

        Try

            Dim b As Boolean

            '---------------------------------
            b = (cboFL_JULG_ATAJULGHABILITACAO.ListIndex = 0)

            '---------------------------------
            mskDT_JULG_ATAJULGHABILITACAO.Enabled = b

            '---------------------------------
            If Not b Then : mskDT_JULG_ATAJULGHABILITACAO.Clear()

            End If

        Catch ex As Exception : supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

        End Try

    End Sub

    ''' <summary>
    ''' Leave check using tab2 and 5, the pair shared by every julgamento-minutes combo in this
    ''' form.
    ''' </summary>
    Private Sub cboFL_JULG_ATAJULGHABILITACAO_Leave() _
    Handles cboFL_JULG_ATAJULGHABILITACAO.Leave

        Try : If Not supValidaCampo(cboFL_JULG_ATAJULGHABILITACAO) Then Exit Sub

            '---------------------------------
            funValidaCampoSimNao(tab2, cboFL_JULG_ATAJULGHABILITACAO, 5)

        Catch ex As Exception : supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

        End Try

    End Sub

    ''' <summary>
    ''' The guarantee answer controls three inputs as a group: item, percentage and edital value.
    ''' All three are enabled only on entry 0, and all three are cleared otherwise.
    ''' </summary>
    Private Sub cboHaExigenciaGarantia_Click() _
    Handles cboHaExigenciaGarantia.Click

        Try

            Dim b As Boolean

            '---------------------------------
            b = (cboHaExigenciaGarantia.ListIndex = 0)

            '---------------------------------
            mskItemGarantia.Enabled = b
            ' The Enabled flags are set before clearing, so a field is never left editable while
            ' being blanked.
            mskPercentualGarantia.Enabled = b
            mskVlEdital.Enabled = b

            '---------------------------------
            If Not b Then

                '---------------------------------
                mskItemGarantia.Clear()
                ' The three inputs are cleared only on the non-zero branch. Choosing entry 0 again
                ' keeps whatever the user typed.
                mskPercentualGarantia.Clear()
                mskVlEdital.Clear()

            End If

        Catch ex As Exception : supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

        End Try

    End Sub

    ''' <summary>
    ''' Leave check using tab1 and 6. No other handler here passes 6.
    ''' </summary>
    Private Sub cboHaExigenciaGarantia_Leave() _
    Handles cboHaExigenciaGarantia.Leave

        Try : If Not supValidaCampo(cboHaExigenciaGarantia) Then Exit Sub

            '---------------------------------
            funValidaCampoSimNao(tab1, cboHaExigenciaGarantia, 6)

        Catch ex As Exception : supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

        End Try

    End Sub

    ''' <summary>
    ''' Locks and clears the licitação opening date unless list entry 0 is chosen.
    ''' </summary>
    Private Sub cboHouveAberturaLicitacao_Click() _
    Handles cboHouveAberturaLicitacao.Click

        Try

            Dim b As Boolean

            '---------------------------------
            b = (cboHouveAberturaLicitacao.ListIndex = 0)

            '---------------------------------
            mskDtAberturaLicitacao.Enabled = b

            '---------------------------------
            If Not b Then : mskDtAberturaLicitacao.Clear()

            End If

        Catch ex As Exception : supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

        End Try

    End Sub

    ''' <summary>
    ''' Leave check using tab1 and 7, the same pair as cboHouveJulgamento.
    ''' </summary>
    Private Sub cboHouveAberturaLicitacao_Leave() _
    Handles cboHouveAberturaLicitacao.Leave

        Try : If Not supValidaCampo(cboHouveAberturaLicitacao) Then Exit Sub

            '---------------------------------
            funValidaCampoSimNao(tab1, cboHouveAberturaLicitacao, 7)

        Catch ex As Exception : supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

        End Try

    End Sub

    ''' <summary>
    ''' This combo only gets the Leave check, with tab2 and 5. Its choice does not enable or disable
    ''' any other input.
    ''' </summary>
    Private Sub cboHouveAtaSessaoPublica_Leave() _
    Handles cboHouveAtaSessaoPublica.Leave

        Try : If Not supValidaCampo(cboHouveAtaSessaoPublica) Then Exit Sub

            '---------------------------------
            funValidaCampoSimNao(tab2, cboHouveAtaSessaoPublica, 5)

        Catch ex As Exception : supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

        End Try

    End Sub

    ''' <summary>
    ''' Ties the public-hearing date to the combo. Entry 0 enables it, and any other index disables
    ''' and clears it.
    ''' </summary>
    Private Sub cboHouveAudienciaPublica_Click() _
    Handles cboHouveAudienciaPublica.Click

        Try

            Dim b As Boolean

            '---------------------------------
            b = (cboHouveAudienciaPublica.ListIndex = 0)

            '---------------------------------
            mskdtAudienciaPublica.Enabled = b

            '---------------------------------
            If Not b Then : mskdtAudienciaPublica.Clear()

            End If

        Catch ex As Exception : supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

        End Try

    End Sub

    ''' <summary>
    ''' Leave check using tab1 and 5.
    ''' </summary>
    Private Sub cboHouveAudienciaPublica_Leave() _
    Handles cboHouveAudienciaPublica.Leave

        Try : If Not supValidaCampo(cboHouveAudienciaPublica) Then Exit Sub

            '---------------------------------
            funValidaCampoSimNao(tab1, cboHouveAudienciaPublica, 5)

        Catch ex As Exception : supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

        End Try

    End Sub

    ''' <summary>
    ''' Enables the julgamento date only for list entry 0. Otherwise the date is locked and cleared.
    ''' </summary>
    Private Sub cboHouveJulgamento_Click() _
    Handles cboHouveJulgamento.Click

        Try

            Dim b As Boolean

            '---------------------------------
            b = (cboHouveJulgamento.ListIndex = 0)

            '---------------------------------
            mskDtJulgamento.Enabled = b

            '---------------------------------
            If Not b Then : mskDtJulgamento.Clear()

            End If

        Catch ex As Exception : supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

        End Try

    End Sub

    ''' <summary>
    ''' Leave check using tab1 and 7, matching cboHouveAberturaLicitacao.
    ''' </summary>
    Private Sub cboHouveJulgamento_Leave() _
    Handles cboHouveJulgamento.Leave

        Try : If Not supValidaCampo(cboHouveJulgamento) Then Exit Sub

            '---------------------------------
            funValidaCampoSimNao(tab1, cboHouveJulgamento, 7)

        Catch ex As Exception : supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

        End Try

    End Sub

    ''' <summary>
    ''' Unlike the single-date toggles, this handler switches between two mutually exclusive dates,
    ''' so exactly one of them is editable after every click.
    ''' </summary>
    Private Sub cboHouvePublicacaoRatificacao_Click() _
    Handles cboHouvePublicacaoRatificacao.Click

        Try

            ' Entry 0 selects the publication date. Every other index, including -1, falls to the
            ' Else branch and selects the finalisation date instead.
            If cboHouvePublicacaoRatificacao.ListIndex = 0 Then

                '---------------------------------
                'tratamento para campo dsp hs tela deve limpar e desbloquear a data de Publicacae e bloquear e limpar a data de deseribilizacao
                mskDtPublicacaoRatificacao.Enabled = True
                ' The other date is cleared before it is disabled, so a value typed there earlier
                ' cannot survive once the answer changes.
                mskDATA_FINALIZACAO_PROCESSO.Clear()
                mskDATA_FINALIZACAO_PROCESSO.Enabled = False
                '---------------------------------

            Else

                '---------------------------------
                'tratamento para campo dsp hs tela deve  desbloquear a data de Deseribilizacao e bloquear e limpar a data de publicacao
                mskDATA_FINALIZACAO_PROCESSO.Enabled = True
                ' On the Else branch, the publication date is blanked and locked while the
                ' finalisation date becomes editable.
                mskDtPublicacaoRatificacao.Clear()
                mskDtPublicacaoRatificacao.Enabled = False
                '---------------------------------

            End If

        Catch ex As Exception : supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

        End Try

    End Sub

    ''' <summary>
    ''' Leave check using tab1 and 2. No other handler here passes 2.
    ''' </summary>
    Private Sub cboHouvePublicacaoRatificacao_Leave() _
    Handles cboHouvePublicacaoRatificacao.Leave

        Try : If Not supValidaCampo(cboHouvePublicacaoRatificacao) Then Exit Sub

            '---------------------------------
            funValidaCampoSimNao(tab1, cboHouvePublicacaoRatificacao, 2)

        Catch ex As Exception : supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

        End Try

    End Sub

    ''' <summary>
    ''' Drives the economic-indices grid from the combo. The grid is editable only on entry 0, and
    ''' any other choice wipes its data.
    ''' </summary>
    Private Sub cboIndicesEconomicosMinimos_Click() _
    Handles cboIndicesEconomicosMinimos.Click

        Try

            ' The grid's Enabled flag doubles as the yes/no result, and the next test reads it
            ' back instead of a separate variable.
            trgIndicesEconomicos.Enabled = (cboIndicesEconomicosMinimos.ListIndex = 0)

            '---------------------------------
            If Not trgIndicesEconomicos.Enabled Then

                '---------------------------------
                glfProcessoAudesp.ProcessoAudesp_IndicesEcon.DeleteAll()
                ' Rows is set from Count after DeleteAll, so the grid's row count follows whatever
                ' the collection holds after the deletion.
                trgIndicesEconomicos.Rows = glfProcessoAudesp.ProcessoAudesp_IndicesEcon.Count

            End If

        Catch ex As Exception : supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

        End Try

    End Sub

    ''' <summary>
    ''' Leave check using tab2 and 1.
    ''' </summary>
    Private Sub cboIndicesEconomicosMinimos_Leave() _
    Handles cboIndicesEconomicosMinimos.Leave

        Try : If Not supValidaCampo(cboIndicesEconomicosMinimos) Then Exit Sub

            '---------------------------------
            funValidaCampoSimNao(tab2, cboIndicesEconomicosMinimos, 1)

        Catch ex As Exception : supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

        End Try

    End Sub

    ''' <summary>
    ''' Unlike the yes/no combos, this one goes to funCampoPreenchido with tab1 and 0, as
    ''' cboObjetoLicitacao does.
    ''' </summary>
    Private Sub cboinLC12306_Leave() _
    Handles cboinLC12306.Leave

        Try : If Not supValidaCampo(cboinLC12306) Then Exit Sub

            '---------------------------------
            funCampoPreenchido(tab1, cboinLC12306, 0)

        Catch ex As Exception : supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

        End Try

    End Sub

    ''' <summary>
    ''' Leave check using tab1 and 1.
    ''' </summary>
    Private Sub cboManuaisPortugues_Leave() _
    Handles cboManuaisPortugues.Leave

        Try : If Not supValidaCampo(cboManuaisPortugues) Then Exit Sub

            '---------------------------------
            funValidaCampoSimNao(tab1, cboManuaisPortugues, 1)

        Catch ex As Exception : supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

        End Try

    End Sub

    ''' <summary>
    ''' Leave check using tab1 and 4, the same pair as cboMetasResultado and cboPrevisaoPPALDO.
    ''' </summary>
    Private Sub cboMedidasCompensacao_Leave() _
    Handles cboMedidasCompensacao.Leave

        Try : If Not supValidaCampo(cboMedidasCompensacao) Then Exit Sub

            '---------------------------------
            funValidaCampoSimNao(tab1, cboMedidasCompensacao, 4)

        Catch ex As Exception : supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

        End Try

    End Sub

    ''' <summary>
    ''' Leave check using tab1 and 4.
    ''' </summary>
    Private Sub cboMetasResultado_Leave() _
    Handles cboMetasResultado.Leave

        Try : If Not supValidaCampo(cboMetasResultado) Then Exit Sub

            '---------------------------------
            funValidaCampoSimNao(tab1, cboMetasResultado, 4)

        Catch ex As Exception : supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

        End Try

    End Sub

    ''' <summary>
    ''' Leave check using tab2 and 4. cboPreviaQuitacaoTributos_Click can disable and blank this
    ''' combo.
    ''' </summary>
    Private Sub cboMunicipaisTributos_Leave() _
    Handles cboMunicipaisTributos.Leave

        Try : If Not supValidaCampo(cboMunicipaisTributos) Then Exit Sub

            '---------------------------------
            funValidaCampoSimNao(tab2, cboMunicipaisTributos, 4)

        Catch ex As Exception : supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

        End Try

    End Sub

    ''' <summary>
    ''' Calls funCampoPreenchido with tab1 and 0 rather than funValidaCampoSimNao.
    ''' </summary>
    Private Sub cboObjetoLicitacao_Leave() _
    Handles cboObjetoLicitacao.Leave

        Try : If Not supValidaCampo(cboObjetoLicitacao) Then Exit Sub

            '---------------------------------
            funCampoPreenchido(tab1, cboObjetoLicitacao, 0)

        Catch ex As Exception : supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

        End Try

    End Sub

    ''' <summary>
    ''' Leave check using tab1 and 1.
    ''' </summary>
    Private Sub cboPedidoNomesMarcas_Leave() _
    Handles cboPedidoNomesMarcas.Leave

        Try : If Not supValidaCampo(cboPedidoNomesMarcas) Then Exit Sub

            '---------------------------------
            funValidaCampoSimNao(tab1, cboPedidoNomesMarcas, 1)

        Catch ex As Exception : supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

        End Try

    End Sub

    ''' <summary>
    ''' Leave check using tab1 and 1.
    ''' </summary>
    Private Sub cboPedidoSubstituicaoEquipamentos_Leave() _
    Handles cboPedidoSubstituicaoEquipamentos.Leave

        Try : If Not supValidaCampo(cboPedidoSubstituicaoEquipamentos) Then Exit Sub

            '---------------------------------
            funValidaCampoSimNao(tab1, cboPedidoSubstituicaoEquipamentos, 1)

        Catch ex As Exception : supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

        End Try

    End Sub

    ''' <summary>
    ''' The existence answer governs a value, a date, an other-sources field and the resources grid.
    ''' All four are enabled only for entry 0.
    ''' </summary>
    Private Sub cboPerguntaDeclaracaoExistencia_Click() _
    Handles cboPerguntaDeclaracaoExistencia.Click

        Try

            Dim b As Boolean

            '---------------------------------
            b = (cboPerguntaDeclaracaoExistencia.ListIndex = 0)

            '---------------------------------
            mskVlDeclaracaoExistencia.Enabled = b
            ' All four Enabled flags are set from the same b, so the inputs switch together.
            mskDtDeclaracaoExistencia.Enabled = b
            mskOutrasFontesRecusos.Enabled = b
            trgRecursos.Enabled = b
            '---------------------------------
            If Not b Then
                mskVlDeclaracaoExistencia.Clear()
                mskDtDeclaracaoExistencia.Clear()
                mskOutrasFontesRecusos.Clear()
                ' Deleting the resource rows first and then reading count makes the grid's Rows
                ' match the emptied collection, mirroring the economic-indices handler.
                glfProcessoAudesp.ProcessoAudesp_Recursos.DeleteAll()
                trgRecursos.Rows = glfProcessoAudesp.ProcessoAudesp_Recursos.count
            End If

        Catch ex As Exception : supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

        End Try

    End Sub

    ''' <summary>
    ''' Leave check using tab1 and 3.
    ''' </summary>
    Private Sub cboPerguntaDeclaracaoExistencia_Leave() _
    Handles cboPerguntaDeclaracaoExistencia.Leave

        Try : If Not supValidaCampo(cboPerguntaDeclaracaoExistencia) Then Exit Sub

            '---------------------------------
            funValidaCampoSimNao(tab1, cboPerguntaDeclaracaoExistencia, 3)

        Catch ex As Exception : supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

        End Try

    End Sub

    ''' <summary>
    ''' The prior tax clearance answer gates the three tax combos (federal, state and municipal).
    ''' They are usable only when entry 0 is chosen.
    ''' </summary>
    Private Sub cboPreviaQuitacaoTributos_Click() _
    Handles cboPreviaQuitacaoTributos.Click

        Try

            Dim b As Boolean

            ''---------------------------------
            b = (cboPreviaQuitacaoTributos.ListIndex = 0)
            ''---------------------------------
            cboFederaisTributos.Enabled = b
            cboEstaduaisTributos.Enabled = b
            cboMunicipaisTributos.Enabled = b
            ''---------------------------------

            If Not b Then
                ' Setting ListIndex to -1 leaves each tax combo with no selection. On a later
                ' Leave, its supValidaCampo check then runs on an empty choice.
                cboFederaisTributos.ListIndex = -1
                cboEstaduaisTributos.ListIndex = -1
                cboMunicipaisTributos.ListIndex = -1
            End If


        Catch ex As Exception : supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

        End Try

    End Sub

    ''' <summary>
    ''' Leave check using tab2 and 4, the pair also used by the federal and municipal tax combos.
    ''' </summary>
    Private Sub cboPreviaQuitacaoTributos_Leave() _
    Handles cboPreviaQuitacaoTributos.Leave

        Try : If Not supValidaCampo(cboPreviaQuitacaoTributos) Then Exit Sub

            '---------------------------------
            funValidaCampoSimNao(tab2, cboPreviaQuitacaoTributos, 4)

        Catch ex As Exception : supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

        End Try

    End Sub

    ''' <summary>
    ''' Leave check using tab1 and 4.
    ''' </summary>
    Private Sub cboPrevisaoPPALDO_Leave() _
    Handles cboPrevisaoPPALDO.Leave

        Try : If Not supValidaCampo(cboPrevisaoPPALDO) Then Exit Sub

            '---------------------------------
            funValidaCampoSimNao(tab1, cboPrevisaoPPALDO, 4)

        Catch ex As Exception : supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

        End Try

    End Sub

    ''' <summary>
    ''' Enables the opening-minutes date only for entry 0. Any other index disables and clears it.
    ''' </summary>
    Private Sub cboProcedimentoAberturaProposta_Click() _
    Handles cboProcedimentoAberturaProposta.Click

        Try

            Dim b As Boolean

            '---------------------------------
            b = (cboProcedimentoAberturaProposta.ListIndex = 0)

            '---------------------------------
            mskDtAtaAbertura.Enabled = b

            '---------------------------------
            If Not b Then : mskDtAtaAbertura.Clear()

            End If

        Catch ex As Exception : supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

        End Try

    End Sub

    ''' <summary>
    ''' Leave check using tab2 and 5.
    ''' </summary>
    Private Sub cboProcedimentoAberturaProposta_Leave() _
    Handles cboProcedimentoAberturaProposta.Leave

        Try : If Not supValidaCampo(cboProcedimentoAberturaProposta) Then Exit Sub

            '---------------------------------
            funValidaCampoSimNao(tab2, cboProcedimentoAberturaProposta, 5)

        Catch ex As Exception : supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

        End Try

    End Sub

    ''' <summary>
    ''' Ties the adjudicação publication date to the combo. It is kept only while entry 0 is
    ''' selected and cleared otherwise.
    ''' </summary>
    Private Sub cboProcedimentoAdjudicacao_Click() _
    Handles cboProcedimentoAdjudicacao.Click

        Try

            Dim b As Boolean

            '---------------------------------
            b = (cboProcedimentoAdjudicacao.ListIndex = 0)

            '---------------------------------
            mskDtPublicacaoAdjudicacao.Enabled = b

            '---------------------------------
            If Not b Then : mskDtPublicacaoAdjudicacao.Clear()

            End If

        Catch ex As Exception : supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

        End Try

    End Sub

    ''' <summary>
    ''' Leave check using tab2 and 7. No other tab2 combo here passes 7.
    ''' </summary>
    Private Sub cboProcedimentoAdjudicacao_Leave() _
    Handles cboProcedimentoAdjudicacao.Leave

        Try : If Not supValidaCampo(cboProcedimentoAdjudicacao) Then Exit Sub

            '---------------------------------
            funValidaCampoSimNao(tab2, cboProcedimentoAdjudicacao, 7)

        Catch ex As Exception : supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

        End Try

    End Sub

    ''' <summary>
    ''' Enables the documents-julgamento minutes date for entry 0. Otherwise it disables the date
    ''' and clears it.
    ''' </summary>
    Private Sub cboProcedimentoJulgamentoDocumentos_Click() _
    Handles cboProcedimentoJulgamentoDocumentos.Click

        Try

            Dim b As Boolean

            '---------------------------------
            b = (cboProcedimentoJulgamentoDocumentos.ListIndex = 0)

            '---------------------------------
            mskDtAtaJulgamentoDocumentos.Enabled = b

            '---------------------------------
            If Not b Then : mskDtAtaJulgamentoDocumentos.Clear()

            End If

        Catch ex As Exception : supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

        End Try

    End Sub

End Class
