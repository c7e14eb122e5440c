' Handles the field events of the process form's AUDESP tabs. On leaving a field, each handler
' first calls supValidaCampo and stops when it returns False. It then runs a field-specific check
' that receives the containing tab (tab1 or tab2) and a page index. Lookup buttons fill the shared
' glb* globals (title, table, columns, SQL, connection) before opening a search window, then read
' the chosen key back from glbItemSelect. Form_Load fills fixed combos and sets glfPrimeiraVez,
' which Form_Paint consumes once to pick the default tabs. Form_Unload undoes the environment
' setup and releases the shared glf* objects.
Imports [AS].Comum
Imports SULibrary
Imports SUControls
Imports VBLibrary
Imports Torravo.LC.modLCComum

Partial Public Class frmProcessoAudesp
    Inherits SUControls.SUForm


    ''' <summary>
    ''' Runs the Yes/No check for a field on tab2 page 5. The handlers below repeat this pattern
    ''' with other tabs and page numbers, matching the tab-and-page convention used with
    ''' supVoltaCampoComSSTab.
    ''' </summary>
    Private Sub cboProcedimentoJulgamentoDocumentos_Leave() Handles cboProcedimentoJulgamentoDocumentos.Leave
        Try
            ' When supValidaCampo returns False, nothing else runs, so the Yes/No check is skipped
            ' entirely.
            If supValidaCampo(cboProcedimentoJulgamentoDocumentos) = False Then
                Exit Sub
            End If

            funValidaCampoSimNao(tab2, cboProcedimentoJulgamentoDocumentos, 5)
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
        End Try
    End Sub

    Private Sub cboProcedimentoPublicacaoHomologacao_Click() Handles cboProcedimentoPublicacaoHomologacao.Click
        Try
            Dim lgcEnabled As Boolean

            ' Only the first list entry (ListIndex 0) enables the publication date. Any other
            ' entry, or no selection (-1), disables it.
            lgcEnabled = (cboProcedimentoPublicacaoHomologacao.ListIndex = 0)

            mskDtPublicacaoHomologacao.Enabled = lgcEnabled

            If lgcEnabled = False Then
                ' Clearing on disable keeps a previously typed date from staying behind in a field
                ' the user can no longer edit.
                mskDtPublicacaoHomologacao.Clear()
            End If

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
        End Try
    End Sub


    Private Sub cboProcedimentoPublicacaoHomologacao_Leave() Handles cboProcedimentoPublicacaoHomologacao.Leave
        Try
            If supValidaCampo(cboProcedimentoPublicacaoHomologacao) = False Then
                Exit Sub
            End If

            funValidaCampoSimNao(tab2, cboProcedimentoPublicacaoHomologacao, 6)
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
        End Try
    End Sub

    Private Sub cboSoftwarePropietario_Leave() Handles cboSoftwarePropietario.Leave
        Try
            If supValidaCampo(cboSoftwarePropietario) = False Then
                Exit Sub
            End If

            funValidaCampoSimNao(tab1, cboSoftwarePropietario, 1)
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
        End Try
    End Sub


    Private Sub cboTipoAjusteAudesp_Leave() Handles cboTipoAjusteAudesp.Leave
        Try
            If supValidaCampo(cboTipoAjusteAudesp) = False Then
                Exit Sub
            End If

            ' Processes whose dsSituacao is exactly one of these four texts skip the
            ' adjustment-type validation altogether.
            If glfProcesso.dsSituacao = "Anulada" Or glfProcesso.dsSituacao = "Deserta" Or glfProcesso.dsSituacao = "Frustrada" Or glfProcesso.dsSituacao = "Revogada" Then
                Exit Sub
            End If

            ' TipoAjusteEhValido runs only when funCampoPreenchido reports the field as filled,
            ' using page 0 of tab1.
            If funCampoPreenchido(tab1, cboTipoAjusteAudesp, 0) = True Then
                TipoAjusteEhValido()
            End If

        Catch ex As Exception
            ' Unlike the other handlers here, errors go to ExibeException rather than to the
            ' translated message box.
            ExibeException(Nothing)
        End Try
    End Sub

    Private Sub cboVistoCreaSPVisitaTecnica_Leave() Handles cboVistoCreaSPVisitaTecnica.Leave
        Try
            If supValidaCampo(cboVistoCreaSPVisitaTecnica) = False Then
                Exit Sub
            End If

            funValidaCampoSimNao(tab2, cboVistoCreaSPVisitaTecnica, 2)
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Re-opening a locked code needs a release password keyed by the process year and number, and
    ''' only happens when the field has text and is disabled. On success the field is enabled,
    ''' unlocked and focused. An enabled field with text does nothing, and an empty one shows
    ''' CNT_MENSAGEM_ALTERACAO.
    ''' </summary>
    Private Sub fbnCodigoLicitacao_Click() Handles fbnCodigoLicitacao.Click
        If Trim(mskCodigoLicitacao.Text) <> String.Empty Then
            If mskCodigoLicitacao.Enabled = False Then
                If fugSolicitaSenhaLiberacao(enuTipoSenhaAudesp.tpProcesso, glfProcesso.DtAnoProcesso, glfProcesso.NrProcesso, 0) = True Then
                    mskCodigoLicitacao.Enabled = True
                    mskCodigoLicitacao.Locked = False
                    supVoltaCampo(mskCodigoLicitacao)
                End If
            End If
        Else
            supSMsgBox(CNT_MENSAGEM_ALTERACAO, vbOKOnly + vbInformation)
        End If
    End Sub

    ''' <summary>
    ''' Alt+P shortcut. Shift must equal vbAltMask exactly, so combinations with Ctrl or Shift are
    ''' ignored. The page number sent to sbbAbas_OutrosEventos is the tab1 page + 1 or the tab2 page
    ''' + 10. For example, tab1 page 3 sends 4 and tab2 page 2 sends 12.
    ''' </summary>
    Private Sub Form_KeyUp(ByRef KeyCode As Short, ByRef Shift As Short)
        Try
            If KeyCode = vbKeyP And Shift = vbAltMask Then
                Select Case tabPrincipal.Tab
                    Case 0
                        If tab1.TabVisible(tab1.Tab) = True Then
                            sbbAbas_OutrosEventos(tab1.Tab + 1, Nothing)
                        End If

                    Case 1
                        If tab2.TabVisible(tab2.Tab) = True Then
                            sbbAbas_OutrosEventos(tab2.Tab + 10, Nothing)
                        End If


                End Select
            End If
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
        End Try
    End Sub

    ''' <summary>
    ''' The environment is configured and the form initialised before any combo is filled. ItemData
    ''' codes differ from the display order: in cboAtendimentoLRF the first entry carries code 3,
    ''' "Art. 17" carries 1 and "Art. 16" carries 2. Code must therefore read ItemData rather than
    ''' ListIndex.
    ''' </summary>
    Private Sub Form_Load()
        Try
            subConfiguraAmbienteAjusteAUDESP(True)
        
            subInicializaForm(Me)

            cboTipoAjusteAudesp.AddItem("Contrato", -1)
            cboTipoAjusteAudesp.ItemData(cboTipoAjusteAudesp.NewIndex) = 1
            cboTipoAjusteAudesp.AddItem("Nota de Empenho", -1)
            cboTipoAjusteAudesp.ItemData(cboTipoAjusteAudesp.NewIndex) = 2


            cboAtendimentoLRF.AddItem("Não se Enquadra nas anteriores", -1)
            cboAtendimentoLRF.ItemData(cboAtendimentoLRF.NewIndex) = 3
            cboAtendimentoLRF.AddItem("Art. 17", -1)
            cboAtendimentoLRF.ItemData(cboAtendimentoLRF.NewIndex) = 1
            cboAtendimentoLRF.AddItem("Art. 16", -1)
            cboAtendimentoLRF.ItemData(cboAtendimentoLRF.NewIndex) = 2

            cboAutorizacao.AddItem("Sim", -1)
            cboAutorizacao.ItemData(cboAutorizacao.NewIndex) = 2
            cboAutorizacao.AddItem("Não", -1)
            cboAutorizacao.ItemData(cboAutorizacao.NewIndex) = 3
            cboAutorizacao.AddItem("Não se Aplica", -1)
            cboAutorizacao.ItemData(cboAutorizacao.NewIndex) = 1

            ' If either loader returns False, the load stops before glfPrimeiraVez is set to True
            ' here, so Form_Paint will not apply the default tabs.
            If fugCarregaCombo_cboinLC123_06(cboinLC12306, False, False) = False Then
                Exit Sub
            End If

            subCarregaComboTipoProcessoLicitacaoOriginal()

            If fugCarregaCombo_cboTP_ATUACAO(cboTP_ATUACAO) = False Then
                Exit Sub
            End If

            glfPrimeiraVez = True

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
        End Try
    End Sub

    Private Sub Form_Paint()
        Try
            ' The flag is cleared before subTabDefault runs, so later repaints do not keep
            ' resetting the user's tab selection.
            If glfPrimeiraVez = True Then
                glfPrimeiraVez = False

                Call subTabDefault()
            End If

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
        End Try
    End Sub

    Private Sub Form_Unload(ByRef Cancel As Short)
        Try


            ' The form is hidden first, then the environment setup that Form_Load made with True
            ' is reversed with False.
            Me.Hide()
            subConfiguraAmbienteAjusteAUDESP(False)

            ''Limpa ponteiros

            glfProcesso = Nothing
            ' After unload these shared objects are Nothing, so any code that reads them needs
            ' them assigned again first.
            glfProcessoAudesp = Nothing
            glfTipoGarantia = Nothing
            glfOrgaoProcesso = Nothing

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
        End Try
    End Sub

    Private Sub subTabDefault()
        Try
            ' During a partial save the current tab selection is left as it is.
            If glfGravaParcial = True Then
                Return
            End If

            tabPrincipal.Tab = 0
            tab1.Tab = 0
        Catch ex As Exception
             supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Acts only when parCampo is the active control, compared by window handle, so calls from a
    ''' field without focus are ignored. From the current page it searches forward for the next
    ''' visible page, up to the last visible index. Example: current page 2, page 3 hidden, page 4
    ''' visible, last visible 6 gives page 4. Unless a branch clears lgcTab, it ends by sending TAB.
    ''' </summary>
    Private Sub subProximaAba(ByVal parTab As SUTab, ByVal parCampo As SUMask)
        Try
            If Me.ActiveControl6.Handle <> parCampo.Handle Then
                Exit Sub
            End If

            Dim intUltimaAbaVisivel As Short
            Dim intAba As Short
            Dim lgcTab As Boolean

            intUltimaAbaVisivel = fugRetornaIndiceUltimaAbaVisivel(parTab)

            lgcTab = True

            If parTab.Tab < intUltimaAbaVisivel Then
                intAba = parTab.Tab + 1
                Do While parTab.TabVisible(intAba) = False
                    intAba = intAba + 1
                    ' Stops the search once it passes the last visible index, so the page only
                    ' changes when a visible page was found.
                    If intAba > intUltimaAbaVisivel Then
                        Exit Do
                    End If
                Loop
                If intAba <= intUltimaAbaVisivel Then
                    parTab.Tab = intAba

                    'Caso seja a aba Dados (Participantes) então vai para o primeiro participante.
                    If parTab.hWnd = tab1.hWnd Then
                        ' On tab1 page 8 with a non-editable trgLicitantes, focus goes to column 5
                        ' of the current licitante row. No TAB is sent, so focus stays there.
                        If parTab.Tab = 8 And trgLicitantes.Editable = False Then
                            ' 1o Campo
                            ' Perfil
                            sugVoltaCampoGrid(trgLicitantes, glfProcessoAudesp.ProcessoAudesp_Licitantes.Index, 5)
                            lgcTab = False
                        End If
                    End If
                End If

            ElseIf parTab.hWnd = tab1.hWnd Then
                ' From the last visible page of tab1, moves to tabPrincipal tab 1 and opens tab2
                ' on page 0 if it is visible, otherwise on page 1. TAB is suppressed.
                lgcTab = False
                tabPrincipal.Tab = 1

                If tab2.TabVisible(0) Then
                    tab2.Tab = 0
                Else
                    tab2.Tab = 1
                End If
            ElseIf parTab.hWnd = tab2.hWnd Then
                ' At the end of tab2, page 9 sends focus to the button bar without a TAB. Any
                ' other page falls through and sends TAB.
                If parTab.Tab = 9 Then
                    supVoltaCampo(sbbButtonBar)
                    Exit Sub
                End If
            End If

            If lgcTab = True Then
                ' The TAB keystroke moves focus to the next control in tab order on the newly
                ' selected page.
                SendKeys("{TAB}", False)
            End If

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Lookup button: the glb* globals are the parameters that supConsultaTabela2 reads, and
    ''' glbRetorno names the column returned in glbItemSelect. After a pick, glbItemSelect is reset
    ''' so later lookups start empty. TAB then moves focus on, firing Leave, which loads the
    ''' description.
    ''' </summary>
    Private Sub mskcdRegimeContratacao_ButtonClick() Handles mskcdRegimeContratacao.ButtonClick
        Try

            glbTituloConsulta = "Consulta de Regime de Contratação"
            glbNomeTabela = "RegimeContratacao"
            glbCampo = "CdRegime DsRegime"
            glbNomeColunas = "[Código] [Descrição]"
            glbTamanhoColunas = ""
            glbRetorno = "CdRegime"
            glbSQL = "select CdRegime,DsRegime from RegimeContratacao order by DsRegime"
            glbConnect = glbDataBaseODBC.Connect

            supConsultaTabela2(String.Empty, glbSQL, 0, Nothing)

            supVoltaCampo(mskcdRegimeContratacao)

            If glbItemSelect <> "" Then
                mskcdRegimeContratacao.Text = glbItemSelect
                glbItemSelect = VB6VariantMethods.Null6

                SendKeys("{TAB}", False)
            End If

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
        End Try
    End Sub

    Private Sub mskcdRegimeContratacao_Leave() Handles mskcdRegimeContratacao.Leave
        Try
            If supValidaCampo(mskcdRegimeContratacao) = False Then
                Exit Sub
            End If

            ' Looks the description up by the typed code. If none is found, the code is cleared
            ' and funCampoPreenchido is called for tab1 page 0 (its result is not used).
            mskcdRegimeContratacao.Description = funRetornoDescricao(mskcdRegimeContratacao.Text, "RegimeContratacao", "cdRegime", "dsRegime")

            If mskcdRegimeContratacao.Description = Nothing Then
                mskcdRegimeContratacao.Text = Nothing
                funCampoPreenchido(tab1, mskcdRegimeContratacao, 0)
            End If

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Same lookup pattern, but through sugConsultaTabelaAS sorted by NM_ORGAO. The connection
    ''' string is empty for the Proprias platform and the ODBC connection otherwise. This handler
    ''' has no Try, so errors are not caught here.
    ''' </summary>
    Private Sub mskCNPJ_ORGAO_GERENCIADOR_ButtonClick() Handles mskCNPJ_ORGAO_GERENCIADOR.ButtonClick

        Dim strSql As String = Nothing

        strSql = strSql & "SELECT NR_CNPJ, NM_ORGAO FROM ORGAO_GERENCIADOR_CARONA"


        'MASK APENAS PARA DADOS DO TP CARONA
        glbTituloConsulta = "Orgão Gerenciador de Carona"
        glbNomeTabela = "ORGAO_GERENCIADOR_CARONA"

        glbCampo = "NR_CNPJ NM_ORGAO"
        glbNomeColunas = "[CNPJ] [Nome do Orgão]"
        glbTamanhoColunas = ""
        glbRetorno = "NR_CNPJ"

        glbSQL = strSql

        ' Proprias uses an empty connection string. Every other platform uses the ODBC connection.
        If glbPlataforma = enuPlataforma.Proprias Then
            glbConnect = ""
        Else
            glbConnect = glbDataBaseODBC.Connect
        End If

        sugConsultaTabelaAS(Me, Nothing, 12000, Nothing, "", "", "NM_ORGAO", False, "", False)

        supVoltaCampo(mskCNPJ_ORGAO_GERENCIADOR)

        If glbItemSelect <> "" Then
            mskCNPJ_ORGAO_GERENCIADOR.Text = glbItemSelect
            glbItemSelect = VB6VariantMethods.Null6

            SendKeys("{TAB}", False)
        End If
    End Sub

    ''' <summary>
    ''' Runs only when the field is valid and filled. Fewer than 14 trimmed characters are rejected.
    ''' </summary>
    Private Sub mskCNPJ_ORGAO_GERENCIADOR_Leave() Handles mskCNPJ_ORGAO_GERENCIADOR.Leave
        Dim response As Short
        If supValidaCampo(mskCNPJ_ORGAO_GERENCIADOR) = True Then
            If supCampoPreenchido(mskCNPJ_ORGAO_GERENCIADOR) = True Then
                If mskCNPJ_ORGAO_GERENCIADOR.Text = Nothing Then
                    Exit Sub
                End If
                If Len(Trim(mskCNPJ_ORGAO_GERENCIADOR.Text)) < 14 Then
                    supSMsgBox("Número do CNPJ inválido.", vbExclamation + vbOKOnly)
                    supVoltaCampo(mskCNPJ_ORGAO_GERENCIADOR)
                   
                    Exit Sub
                End If
                ' Loops until a name is found or the user declines. The CNPJ is unmasked, its
                ' quotes are doubled and it is wrapped in double quotes for the lookup. When no
                ' name comes back, the user may register it: this form is disabled while the
                ' registration form runs and is awaited, then re-enabled, and the lookup repeats
                ' via Continue Do. Answering No returns focus to the field.
                Do While (1) = 1
                    If mskCNPJ_ORGAO_GERENCIADOR.Text <> String.Empty Then
                        mskCNPJ_ORGAO_GERENCIADOR.Description = funRetornoDescricao("""" & supDuplicaAspas(FunTiraMascaraCPFCNPJ(mskCNPJ_ORGAO_GERENCIADOR.Text)) & """", "ORGAO_GERENCIADOR_CARONA", "NR_CNPJ", "NM_ORGAO")
                        If mskCNPJ_ORGAO_GERENCIADOR.Description = "" Then
                            response = supFMsgBox("CNPJ não encontrado. Deseja cadastrar o Órgão Gerenciador do Processo de Carona?", vbQuestion + vbYesNo, 0)
                            If response = vbYes Then
                                Me.Enabled = False
                                ' The registration form receives the typed CNPJ before it is
                                ' shown, so it opens with that value filled in.
                                LCForms.frmCadOrgaoGerenciador.AmbienteIntegrado(mskCNPJ_ORGAO_GERENCIADOR.Text)
                                LCForms.frmCadOrgaoGerenciador.Show(vbModeless, Nothing)
                                subAguardaEncerramentoCadastroRepresentante()
                                Me.Enabled = True
                                Continue Do
                            End If
                            supVoltaCampo(mskCNPJ_ORGAO_GERENCIADOR)
                            Exit Sub
                        End If
                    End If
                    ' Once a name is found, the CNPJ text and its description are formatted into
                    ' the field.
                    subFormataCPFCPNJ(mskCNPJ_ORGAO_GERENCIADOR.Text, mskCNPJ_ORGAO_GERENCIADOR.Description, mskCNPJ_ORGAO_GERENCIADOR)
                    Exit Sub
                Loop
            End If
        End If
    End Sub

    ''' <summary>
    ''' Validates the bid code. Values shorter than 13 characters are rejected and focus returns to
    ''' tab1 page 0. If sequence initialisation fails, the handler stops silently.
    ''' </summary>
    Private Sub mskCodigoLicitacao_Leave() Handles mskCodigoLicitacao.Leave
        Dim objAjusteAudesp_Sequencia As clsAjusteAudesp_Sequencia = Nothing

        Try

            If supValidaCampo(mskCodigoLicitacao) = False Then
                Exit Sub
            End If

            If supCampoPreenchido(mskCodigoLicitacao) = False Then
                Exit Sub
            End If

            If Len(mskCodigoLicitacao.Text) < 13 Then
                supSMsgBox("Tamanho do Código da Licitação não pode ser inferior ou superior a 13 caracteres.", vbOKOnly + vbInformation)
                supVoltaCampoComSSTab(tab1, mskCodigoLicitacao, 0)
                Exit Sub
            End If

            objAjusteAudesp_Sequencia = New clsAjusteAudesp_Sequencia()

            If objAjusteAudesp_Sequencia.Inicializa(glfProcessoAudesp.NR_SEQUENCIA) = False Then
                Exit Sub
            End If

            ' An existing code is always rejected, except for carona processes with TP_ATUACAO
            ' "P". For those it is accepted when fugVerificaLicitacaoOriginal returns True for the
            ' original bid year and number, the code and the process PKID. CShort and CLng throw
            ' on empty or non-numeric original fields, and the Catch then shows the error.
            If objAjusteAudesp_Sequencia.fugVerificaCodigoExistente(Trim(mskCodigoLicitacao.Text)) = True Then
                If ((glfProcesso.cdTipoProcesso = enuTipoProcesso.tpCarona) AndAlso (glfProcesso.ProcessoComplemento.TP_ATUACAO.Equals("P"))) Then
                    If objAjusteAudesp_Sequencia.fugVerificaLicitacaoOriginal(CShort(mskDT_ANO_LICITACAO_ORIGINAL.Text), CLng(mskNR_LICITACAO_ORIGINAL.Text), mskCodigoLicitacao.Text, glfProcesso.PKID) = False Then
                        supSMsgBox("O Código informado para a Licitação já está sendo utilizado por outro Processo de Origem." +
                                    Chr(13) + Chr(10) + _
                                    "Informe outro código para a Licitação.", vbOKOnly + vbInformation)
                        supVoltaCampo(mskCodigoLicitacao)
                        Exit Sub
                    End If
                Else
                    supSMsgBox("O Código informado para a Licitação já está sendo utilizado." +
                               Chr(13) + Chr(10) +
                               "Informe outro código para a Licitação.", vbOKOnly + vbInformation)
                    supVoltaCampo(mskCodigoLicitacao)
                    Exit Sub
                End If
            End If

            ' For processes whose TP_ATUACAO is not "P" and that already have a stored
            ' CODIGO_LICITACAO, the field is disabled and locked. fbnCodigoLicitacao_Click can
            ' reopen it with a release password.
            If Not glfProcesso.ProcessoComplemento.TP_ATUACAO.Equals("P") Then
                If Not String.IsNullOrEmpty(glfProcessoAudesp.CODIGO_LICITACAO) Then
                    mskCodigoLicitacao.Enabled = False
                    mskCodigoLicitacao.Locked = True
                End If
            End If

            Exit Sub

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
        Finally
            ' Finally runs on every exit path, including each Exit Sub, and drops the sequence
            ' object reference.
            If Not IsNothing(objAjusteAudesp_Sequencia) Then
                objAjusteAudesp_Sequencia = Nothing
            End If
        End Try

    End Sub

    Private Sub mskDATA_FINALIZACAO_PROCESSO_Leave() Handles mskDATA_FINALIZACAO_PROCESSO.Leave
        Try
            If supValidaCampo(mskDATA_FINALIZACAO_PROCESSO) = False Then
                Exit Sub
            End If

            ' The date is validated only when the field is filled, using page 2 of tab1.
            If funCampoPreenchido(tab1, mskDATA_FINALIZACAO_PROCESSO, 2) = True Then
                funValidaData(tab1, mskDATA_FINALIZACAO_PROCESSO, 2)
            End If

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
        End Try
    End Sub

    Private Sub mskdsMotivo_Leave() Handles mskdsMotivo.Leave
        ' Copies the text into the current licitante's dsMotivo on every Leave, with no
        ' validation.
        glfProcessoAudesp.ProcessoAudesp_Licitantes.dsMotivo = mskdsMotivo.Text
    End Sub

    Private Sub mskDT_ADESAO_Leave() Handles mskDT_ADESAO.Leave

        Try

            If supValidaCampo(mskDT_ADESAO) = False Then
                Exit Sub
            End If

            ' Checks run only when cboTP_ATUACAO has a selection whose ItemData is Participante.
            ' Other atuação types accept any adhesion date.
            If cboTP_ATUACAO.ListIndex > -1 AndAlso cboTP_ATUACAO.ItemData(cboTP_ATUACAO.ListIndex) = enuTpAtuacaoCarona.Participante Then

                If supCampoPreenchido(mskDT_ADESAO) = False Then
                    Exit Sub
                End If

                If supValidaData(mskDT_ADESAO, "") = False Then
                    Exit Sub
                End If

                ' Without a justification date there is nothing to compare against, so the date is
                ' accepted.
                If glfProcesso.dtExpedicao = "" Then
                    Exit Sub
                End If

                ' The difference is counted in days from dtExpedicao to the adhesion date. One day
                ' earlier gives -1 and is rejected with focus returned. The same day gives 0 and
                ' is accepted.
                If VB6VariantMethods.DateDiff6("d", glfProcesso.dtExpedicao, mskDT_ADESAO.Text, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) < 0 Then
                    supSMsgBox(String.Format("Data de Adesão não pode ser menor que data de Justificativa ({0}).", glfProcesso.dtExpedicao.ToString()), vbExclamation + vbOKOnly)
                    supVoltaCampo(mskDT_ADESAO)

                End If
            End If

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
        End Try
    End Sub

    Private Sub mskDT_ANO_LICITACAO_ORIGINAL_Leave() Handles mskDT_ANO_LICITACAO_ORIGINAL.Leave
        Try
            If supValidaCampo(mskDT_ANO_LICITACAO_ORIGINAL) = False Then
                Exit Sub
            End If

            If mskDT_ANO_LICITACAO_ORIGINAL.Text <> Nothing Then
                Dim shtAno As Short
                ' Val returns 0 for non-numeric text, so such input fails the 1753 bound. Values
                ' above the Short range make CShort throw, and the Catch handles it.
                shtAno = CShort(Val(mskDT_ANO_LICITACAO_ORIGINAL.Text))

                If shtAno < 1753 Then
                    supSMsgBox("Data da Ata não pode ser menor que 1753.", vbExclamation + vbOKOnly)
                    supVoltaCampo(mskDT_ANO_LICITACAO_ORIGINAL)
                    Exit Sub
                End If

                ' The upper bound moves with the clock: the current year plus 500 is accepted, and
                ' one more is rejected.
                If shtAno > Year(Now) + 500 Then
                    supSMsgBox("Data da Ata não pode ser maior que " & Year(Now) + 500 & ".", vbExclamation + vbOKOnly)
                    supVoltaCampo(mskDT_ANO_LICITACAO_ORIGINAL)
                    Exit Sub
                End If

                ' After a valid year, focus moves to the next relevant field on tab2 page 10. The
                ' original value field is used if visible. Otherwise the adhesion number is used
                ' if its frame is enabled, then the ata number if its frame is visible.
                If mskVALOR_LICITACAO_ORIGINAL.Visible = True Then
                    supVoltaCampoComSSTab(tab2, mskVALOR_LICITACAO_ORIGINAL, 10)

                ElseIf fraAdesao.Enabled = True Then
                    supVoltaCampoComSSTab(tab2, mskNR_ADESAO, 10)

                ElseIf fraAtaRegistroPrecos.Visible = True Then
                    supVoltaCampoComSSTab(tab2, mskNR_ATA_RP_ORIGINAL, 10)

                End If

            End If

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
        End Try
    End Sub

End Class
