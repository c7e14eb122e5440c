' Validates the data entered on a two-level tabbed form and shows or hides its pages, bringing the
' failing page into view when a check fails. tabPrincipal holds two inner tab controls: tab1 is
' reached through page 0 and any other tab through page 1. funCampoPreenchido and
' subExibeMensagemAdvertencia use that mapping to switch pages. Each validation function shows a
' warning, selects the offending page and returns False. subExibeOcultaAba toggles inner pages and
' their controls, moving some controls according to the process modality. Two helpers run
' single-row SQL lookups, and two Leave handlers recheck text fields.
Imports VBLibrary
Imports SUControls
Imports SULibrary.modSULIB
Imports SULibrary.clsContainer
Imports [AS].Comum.modEnuProcessoLC
Imports [AS].Comum.modEnuProcessoAudesp
Imports SULibrary
Imports SUControls.SUGrid
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports [AS].Comum

Partial Public Class frmProcessoAudesp
    Inherits SUControls.SUForm

    ''' <summary>
    ''' Delegates the check to supCampoPreenchidoTab. When the field fails, it switches tabPrincipal
    ''' to the page that holds parTab, so the user sees the field. Any exception is shown with style
    ''' 16 and gives False.
    ''' </summary>
    Private Function funCampoPreenchido(ByVal parTab As SUControls.SUTab, ByVal parCampo As Object, ByVal parAba As Short) As Boolean

        Try

            funCampoPreenchido = supCampoPreenchidoTab(parCampo, parTab, parAba)

            If Not funCampoPreenchido Then
                ' Tabs are matched by window handle. Any tab other than tab1 is sent to page 1, so
                ' a new inner tab would also land there.
                If parTab.hWnd = tab1.hWnd Then
                    tabPrincipal.Tab = 0
                Else
                    tabPrincipal.Tab = 1
                End If
            End If

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
            funCampoPreenchido = False
        End Try

    End Function

    ''' <summary>
    ''' A wrapper that supplies the generic required-field text to subExibeMensagemAdvertencia.
    ''' </summary>
    Private Sub subExibeMensagemCampoObrigatorio(ByVal parTab As SUControls.SUTab, ByVal parAba As Short)
        subExibeMensagemAdvertencia("Este campo tem conteúdo obrigatório.", parTab, parAba)
    End Sub

    ''' <summary>
    ''' Shows parMensagem with style 48. It then selects the outer page first and the inner page
    ''' parAba second, so the requested inner page ends up on screen.
    ''' </summary>
    Private Sub subExibeMensagemAdvertencia(ByVal parMensagem As String, ByVal parTab As SUControls.SUTab, ByVal parAba As Short)

        Try

            supSMsgBox(parMensagem, 48)

            If parTab.hWnd = tab1.hWnd Then
                tabPrincipal.Tab = 0
            Else
                tabPrincipal.Tab = 1
            End If

            parTab.Tab = parAba

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try

    End Sub

    ''' <summary>
    ''' Deletes every funding-source row whose CD_FONTE_RECURSO is 0, then requires at least one
    ''' remaining row or non-blank text in mskOutrasFontesRecusos. For example, rows with codes 5, 0
    ''' and 7 leave two rows and pass. A single row with code 0 and blank text fails.
    ''' </summary>
    Private Function funValidaFonteRecurso() As Boolean

        Try

            With glfProcessoAudesp.ProcessoAudesp_Recursos

                .MoveFirst()

                Do Until .EOF

                    If .CD_FONTE_RECURSO = 0 Then
                        .Delete()
                    End If

                    .MoveNext()

                Loop

            End With

            ' The grid row count is set from the container after the deletions. The emptiness test
            ' below reads the grid, so this order matters.
            Me.trgRecursos.Rows = glfProcessoAudesp.ProcessoAudesp_Recursos.count

            If trgRecursos.Rows = 0 And Trim(mskOutrasFontesRecusos.Text) = vbNullString Then

                ' The warning opens tab1 page 3 before supVoltaCampo receives the grid, so the
                ' grid's page is already selected.
                Call subExibeMensagemAdvertencia("É necessário informar pelo menos uma fonte de recurso.", tab1, 3)

                Call supVoltaCampo(trgRecursos)

                funValidaFonteRecurso = False

                Exit Function

            End If

            funValidaFonteRecurso = True

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)

            funValidaFonteRecurso = False
        End Try

    End Function

    ''' <summary>
    ''' The check applies only while tab2 page 0 is visible. If subExibeOcultaAba has hidden the
    ''' page, the function returns True even with an empty grid.
    ''' </summary>
    Private Function funValidaAtestadoDesempenho() As Boolean

        Try

            If tab2.get_TabVisible(0) Then

                If trgAtestadoDesempenho.Rows = 0 Then

                    Call subExibeMensagemAdvertencia("É necessário informar pelo menos um atestado de desempenho.", tab2, 0)

                    Call supVoltaCampo(trgAtestadoDesempenho)

                    funValidaAtestadoDesempenho = False

                    Exit Function

                End If
            End If

            funValidaAtestadoDesempenho = True

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)

            funValidaAtestadoDesempenho = False
        End Try

    End Function

    ''' <summary>
    ''' Works like the atestado check but for tab2 page 1. That page has no case in
    ''' subExibeOcultaAba, so only the page itself is toggled, never trgIndicesEconomicos.
    ''' </summary>
    Private Function funValidaIndicesEconomicos() As Boolean

        Try

            If tab2.get_TabVisible(1) Then

                If trgIndicesEconomicos.Rows = 0 Then

                    Call subExibeMensagemAdvertencia("É necessário informar pelo menos um índice econômico.", tab2, 1)

                    Call supVoltaCampo(trgIndicesEconomicos)

                    funValidaIndicesEconomicos = False

                    Exit Function

                End If
            End If

            funValidaIndicesEconomicos = True

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)

            funValidaIndicesEconomicos = False
        End Try

    End Function

    ''' <summary>
    ''' Sets the visibility of page parAba on tab1 or tab2 and gives the page's listed controls the
    ''' same Visible value. Pages without a case below change only the page itself.
    ''' </summary>
    Private Sub subExibeOcultaAba(ByVal parTab As SUControls.SUTab, ByVal parAba As Short, ByVal parExibir As Boolean)

        If parTab.hWnd = tab1.hWnd Then

            tab1.set_TabVisible(parAba, parExibir)

            ' On tab1, only pages 1 and 2 have controls toggled here.
            Select Case parAba

                Case 1 'Equipamento
                    cboFinalidadeEquipamento.Visible = parExibir
                    cboCompatibilidadeCompSis.Visible = parExibir
                    cboPedidoSubstituicaoEquipamentos.Visible = parExibir
                    cboPedidoNomesMarcas.Visible = parExibir
                    cboDescricaoTecnica.Visible = parExibir
                    cboSoftwarePropietario.Visible = parExibir
                    cboManuaisPortugues.Visible = parExibir
                    cboCertificadoAnatel.Visible = parExibir

                Case 2 'Ratificação
                    cboHouvePublicacaoRatificacao.Visible = parExibir
                    mskDtPublicacaoRatificacao.Visible = parExibir

            End Select
        Else

            tab2.set_TabVisible(parAba, parExibir)

            Select Case parAba

                Case 0 'Atestado de Desempenho Anterior
                    cboAtestadoDesempenhoAnterior.Visible = parExibir
                    trgAtestadoDesempenho.Visible = parExibir

                Case 2 ' Visita Técnica
                    cboExigenciaVisitaTecnica.Visible = parExibir
                    mskQntEmpresasRealizaramVisitaTec.Visible = parExibir
                    mskItemVisitaTecnica.Visible = parExibir
                    mskPrazoDiasVisitaTecnica.Visible = parExibir
                    cboApresentacaoCurriculosVisitaTecnica.Visible = parExibir
                    cboVistoCreaSPVisitaTecnica.Visible = parExibir

                Case 3 'Amostras 
                    cboExigeAmostras.Visible = parExibir
                    mskItemEditalAmostras.Visible = parExibir

                Case 4 'Quitacao de Tributos

                    cboPreviaQuitacaoTributos.Visible = parExibir
                    cboFederaisTributos.Visible = parExibir
                    cboEstaduaisTributos.Visible = parExibir
                    cboMunicipaisTributos.Visible = parExibir


                ' When showing, modality PR reveals the pregão ata controls and moves the
                ' quadro-comparativo and sessão-pública rows up, to 2100 and 2460. Any other
                ' modality reveals the habilitação and proposta ata controls and fraSemInversao.
                ' It also moves those rows down, to 3240 and 3660, and the recursos row to 4080.
                Case 5 'Julgamento
                    If parExibir Then
                        If glfProcesso.cdTipoModalidade = enuTipoModalidade.PR Then
                            lblProcedimentoAberturaProposta.Visible = parExibir
                            cboProcedimentoAberturaProposta.Visible = parExibir
                            mskDtAtaAbertura.Visible = parExibir


                            lblProcedimentoJulgamentoDocumentos.Visible = parExibir
                            cboProcedimentoJulgamentoDocumentos.Visible = parExibir

                            mskDtAtaJulgamentoDocumentos.Visible = parExibir

                            lblAtaJulPro.Visible = parExibir
                            cboFL_JULG_ATAJULGAMENTOPROPOSTA_Pregao.Visible = parExibir
                            mskDT_JULG_ATAJULGAMENTOPROPOSTA_Pregao.Visible = parExibir

                            ' Each label sits 60 below its combo (2100 and 2160) to line up with
                            ' the combo's text. The later pairs keep a similar gap.
                            cboExisteQuadroComparativo.Top = 2100
                            lblExisteQuadroComparativo.Top = 2160

                            cboHouveAtaSessaoPublica.Top = 2460
                            lblHouveAtaSessaoPublica.Top = 2520

                        Else

                            '3b
                            lblDT_JULG_ATAABERTURAHABILITACAO.Visible = parExibir
                            cboFL_JULG_ATAABERTURAHABILITACAO.Visible = parExibir
                            mskDT_JULG_ATAABERTURAHABILITACAO.Visible = parExibir

                            '3c
                            lblDT_JULG_ATAJULGHABILITACAO.Visible = parExibir
                            cboFL_JULG_ATAJULGHABILITACAO.Visible = parExibir
                            mskDT_JULG_ATAJULGHABILITACAO.Visible = parExibir

                            '3e
                            lblDT_JULG_ATAABERTURAPROPOSTA.Visible = parExibir
                            cboFL_JULG_ATAABERTURAPROPOSTA.Visible = parExibir
                            mskDT_JULG_ATAABERTURAPROPOSTA.Visible = parExibir

                            '3d
                            lblDT_JULG_ATAJULGAMENTOPROPOSTA.Visible = parExibir
                            cboFL_JULG_ATAJULGAMENTOPROPOSTA.Visible = parExibir
                            mskDT_JULG_ATAJULGAMENTOPROPOSTA.Visible = parExibir
                            fraSemInversao.Visible = parExibir

                            '3i
                            fraSemInversao.Top = 960

                            '3h
                            cboExisteQuadroComparativo.Top = 3240
                            lblExisteQuadroComparativo.Top = 3300

                            '3j
                            cboHouveAtaSessaoPublica.Top = 3660
                            lblHouveAtaSessaoPublica.Top = 3705

                            lblHouveInterposicaoRecursos.Top = 4110
                            cboHouveInterposicaoRecursos.Top = 4080

                        End If
                    Else
                        ' Hiding covers both the PR and non-PR control sets, whatever the
                        ' modality. No control from an earlier show stays visible.
                        lblProcedimentoAberturaProposta.Visible = parExibir
                        cboProcedimentoAberturaProposta.Visible = parExibir
                        mskDtAtaAbertura.Visible = parExibir


                        lblProcedimentoJulgamentoDocumentos.Visible = parExibir
                        cboProcedimentoJulgamentoDocumentos.Visible = parExibir

                        mskDtAtaJulgamentoDocumentos.Visible = parExibir
                        '3b
                        lblDT_JULG_ATAABERTURAHABILITACAO.Visible = parExibir
                        cboFL_JULG_ATAABERTURAHABILITACAO.Visible = parExibir
                        mskDT_JULG_ATAABERTURAHABILITACAO.Visible = parExibir

                        '3c
                        lblDT_JULG_ATAJULGHABILITACAO.Visible = parExibir
                        cboFL_JULG_ATAJULGHABILITACAO.Visible = parExibir
                        mskDT_JULG_ATAJULGHABILITACAO.Visible = parExibir

                        '3e
                        lblDT_JULG_ATAABERTURAPROPOSTA.Visible = parExibir
                        cboFL_JULG_ATAABERTURAPROPOSTA.Visible = parExibir
                        mskDT_JULG_ATAABERTURAPROPOSTA.Visible = parExibir

                        '3d
                        lblDT_JULG_ATAJULGAMENTOPROPOSTA.Visible = parExibir
                        cboFL_JULG_ATAJULGAMENTOPROPOSTA.Visible = parExibir
                        mskDT_JULG_ATAJULGAMENTOPROPOSTA.Visible = parExibir
                        fraSemInversao.Visible = parExibir

                        lblAtaJulPro.Visible = parExibir
                        cboFL_JULG_ATAJULGAMENTOPROPOSTA_Pregao.Visible = parExibir
                        mskDT_JULG_ATAJULGAMENTOPROPOSTA_Pregao.Visible = parExibir
                    End If

                    ' These two combos follow parExibir on every page 5 call. Their labels are
                    ' only moved, never hidden or shown, in this method.
                    cboExisteQuadroComparativo.Visible = parExibir
                    cboHouveAtaSessaoPublica.Visible = parExibir

                Case 6 'Publicacao de homologação
                    cboProcedimentoPublicacaoHomologacao.Visible = parExibir
                    mskDtPublicacaoHomologacao.Visible = parExibir

                Case 7 'Adjudicacao
                    cboProcedimentoAdjudicacao.Visible = parExibir
                    mskDtPublicacaoAdjudicacao.Visible = parExibir

                ' Pages 8 and 9 only toggle the page. Page 10 carries the adesão and original-bid
                ' fields.
                Case 8 'Licitação Original

                Case 9 'Registro Preço / Adesão

                Case 10
                    mskNR_ADESAO.Visible = parExibir
                    mskDT_ADESAO.Visible = parExibir
                    cboTipoLicitacaoOriginal.Visible = parExibir
                    mskNR_LICITACAO_ORIGINAL.Visible = parExibir
                    mskDT_ANO_LICITACAO_ORIGINAL.Visible = parExibir
                    mskVALOR_LICITACAO_ORIGINAL.Visible = parExibir
                    mskNR_ATA_RP_ORIGINAL.Visible = parExibir
                    mskDT_ATA_RP_ORIGINAL.Visible = parExibir
                    mskValidadeAta.Visible = parExibir
                    mskCNPJ_ORGAO_GERENCIADOR.Visible = parExibir


            End Select
        End If
    End Sub

    ''' <summary>
    ''' Returns 2 (Lote) if PROPOSTA has any row for this supplier and process number, type and
    ''' year, and 1 (Item) otherwise. There is no Try here, so a failure in LoadFromSQL reaches the
    ''' caller.
    ''' </summary>
    Private Function funSugereCondicaoParticipacao(ByVal parcdFornecedor As Integer, ByVal parAnoProcesso As Object, ByVal parTpProcesso As Short, ByVal parNrProcesso As Integer) As Short

        Dim objProposta As New clsContainer

        Dim strSQL As String

        strSQL = " SELECT 1 FROM PROPOSTA "
        strSQL = strSQL & " where nrProcesso = " & CStr(parNrProcesso)
        strSQL = strSQL & "  and cdTipoProcesso = " & CStr(parTpProcesso)
        ' parAnoProcesso is an Object and is appended with & and no CStr, so its default string
        ' form goes into the SQL.
        strSQL = strSQL & ("  and dtAnoProcesso = " & parAnoProcesso)
        strSQL = strSQL & "  and cdFornecedor = " & CStr(parcdFornecedor)

        objProposta.LoadFromSQL(strSQL, Nothing, 0, False)


        If Not objProposta.EOF Then
            funSugereCondicaoParticipacao = 2 ' Lote
        Else
            funSugereCondicaoParticipacao = 1 ' Item
        End If


    End Function

    ''' <summary>
    ''' Looks up CD_TRIBUNAL in CARACTERISTICA_OBJETO for the given PKID and returns it in upper
    ''' case. It returns an empty string when there is no matching row or when an error occurs,
    ''' after showing the error.
    ''' </summary>
    Private Function funRetornaCodigoCaracteristica(ByVal parPKID As Integer) As String

        Dim strSQL As String = String.Empty

        Dim objCaracteristica As New clsContainer

        Try

            ' Set before the lookup so that a PKID with no row returns an empty string, not
            ' Nothing.
            funRetornaCodigoCaracteristica = ""

            strSQL = " SELECT CD_TRIBUNAL FROM CARACTERISTICA_OBJETO WHERE PKID = " & CStr(parPKID)

            objCaracteristica.LoadFromSQL(strSQL, Nothing, 0, False)

            If Not objCaracteristica.EOF Then

                funRetornaCodigoCaracteristica = UCase$(objCaracteristica.FieldByName("CD_TRIBUNAL").AsString)

            End If

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
            funRetornaCodigoCaracteristica = ""
        End Try

    End Function

    ''' <summary>
    ''' On leaving the field, supCampoPreenchido runs only when supValidaCampo accepts the field, so
    ''' a field that fails validation skips the filled check.
    ''' </summary>
    Private Sub txtDescricaoInciso_Leave() Handles txtDescricaoInciso.Leave

        If supValidaCampo(txtDescricaoInciso) Then
            Call supCampoPreenchido(txtDescricaoInciso)
        End If
    End Sub

    ''' <summary>
    ''' Applies the same validation-then-filled sequence as the inciso handler, to txtDescricaoLei.
    ''' </summary>
    Private Sub txtDescricaoLei_Leave() Handles txtDescricaoLei.Leave

        If supValidaCampo(txtDescricaoLei) Then
            Call supCampoPreenchido(txtDescricaoLei)
        End If
    End Sub

End Class
