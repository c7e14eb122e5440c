Imports SULibrary
Imports SUControls
Imports VBLibrary
Imports VisualBasic6_Support
Imports System.Threading
Imports GARMETIX.Financeira.PL.Aplicacao
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Dominio

Partial Public Class frmSelecao
    Inherits SUForm

    Private Sub mskDtReferencia_Enter() Handles mskdtReferencia.Enter

        On Error GoTo Err_mskDtReferencia_Enter

        'caso o campo esteja vazio
        If mskdtReferencia.Text = "" Then
            'insere a data de hoje
            mskdtReferencia.Text = Today
        End If

        On Error GoTo 0
        Exit Sub

Err_mskDtReferencia_Enter:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

    End Sub

    Private Sub mskDtReferencia_Leave() Handles mskdtReferencia.Leave

        Dim dtTest As Object

        On Error GoTo Err_mskDtReferencia_Leave

        'verificando se o ultimo campo acessado na tela é o grid
        If ActiveControl6 Is tgrDocumentos Then
            ' Leaving toward the grid skips validation, so the user can pick a row without the
            ' date check pulling focus back.
            Exit Sub
        End If
        'caso consistencia do campo nao seja aceita
        If Not supValidaCampo(mskdtReferencia) Then
            'sai do campo
            Exit Sub
        End If
        'caso a data informada seja invalida
        If Not supValidaData(mskdtReferencia, dtTest) Then
            'sai do campo
            Exit Sub
        End If

        ' Once the date passes both checks it is locked, and focus goes to the document type.
        mskdtReferencia.Enabled = False

        supVoltaCampo(mskCdTipoDocto)

        On Error GoTo 0
        Exit Sub

Err_mskDtReferencia_Leave:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

    End Sub

    ''' <summary>
    ''' This opens the lookup for the law number, filtered by UG for the LOA types and by the
    ''' "(1,11)" list for the others. locCdEmenta is reset first.
    ''' </summary>
    Private Sub msknrFundamentoLegal_ButtonClick() Handles msknrFundamentoLegal.ButtonClick

        Dim locWhere As String = ""
        Dim locDsFundamentoLegal As String
        Dim locCdTipoFundamentoLegal As Short
        Dim locCdUF As String = ""

        Dim locFiltroNrFundamentoLegal As String

        'inicilizando variavel
        locCdEmenta = 0

        'caso o tipo de documento esteja informatdo
        If supCampoPreenchido(mskCdTipoDocto) Then
            'posiconando mouse
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            'caso o doc selecionado seja LOA ou acumulado
            If Val(mskCdTipoDocto.Text) = teDocLOAAcumulado Or _
                        Val(mskCdTipoDocto.Text) = teDocLOA Then
                'caso a ug seja difente de 9999
                If mskcdUG.Text <> "9999" Then
                    'filtrando por ug
                    locCdUF = mskcdUG.Text
                End If
            Else
                ' This builds the list text "(1,11)". For the LOA types locWhere stays empty and
                ' the UG filter is used instead.
                locWhere = "(" & 1 & "," & 11 & ")"
            End If

            'separando numero da versao informada pelo usuário
            locFiltroNrFundamentoLegal = ""
            ' The number filter is added only when something was typed, and the value passes
            ' through funSQLAjustaString_SQLSemConversao first.
            If msknrFundamentoLegal.Text <> "" Then _
                locFiltroNrFundamentoLegal = " FL.NR_FUNDAMENTO_LEGAL = " & funSQLAjustaString_SQLSemConversao(msknrFundamentoLegal.Text)

            'chamando tela de consulta no banco
            If fugConsultaFundamentoLegal(locCdUF, _
                                           locWhere, _
                                               locFiltroNrFundamentoLegal, _
                                                   locCdTipoFundamentoLegal, _
                                                       locDsFundamentoLegal, _
                                                             locCdEmenta, _
                                                   glExercicioFundamentoLegal) Then

                'preenchendo campos
                msknrFundamentoLegal.Text = locDsFundamentoLegal
                sugPosicionaCombo(cboIdFundamentoLegal, locCdTipoFundamentoLegal)

                'seguindo para o proximo campo
                supProximoCampo(Me)
                supProximoCampo(Me)
            End If

            'reposicionando mouse
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End If

    End Sub

    ''' <summary>
    ''' This checks the law number against the document type and state rules, looks it up, refreshes
    ''' the rates for the type, loads the documents and sets which buttons are available.
    ''' </summary>
    Private Sub msknrFundamentoLegal_Leave() Handles msknrFundamentoLegal.Leave

        Dim dsFundamentoLegal As FundamentoLegalViewModel
        Dim objFundamentoLegalServico As IFundamentoLegalServico

        On Error GoTo Err_msknrFundamentoLegal_Leave

        'caso o numero informado seja invalido
        If Not supValidaCampo(msknrFundamentoLegal) Then Exit Sub

        'caso o mskCdTipoDocto não esteja preenchido
        If Not supCampoPreenchido(mskCdTipoDocto) Then
            'sai do campo, atraves dos botões
            Exit Sub
        End If

        'caso o campo não esteja preenchido
        If Not supCampoPreenchido(msknrFundamentoLegal) Then
            'chamada clicar de para prosseguir
            SSPanPagina1.Enabled = True
            Exit Sub
        End If

        'caso o tipo doFundamentoLegal seja LOA ou similares e o estado for PR:
        Dim locAnoDtMov As Integer
        ' The comparison with teDocLOAAcumulado uses >=, so it depends on how the type codes are
        ' ordered.
        locAnoDtMov = DatePart(DateInterval.Year, VariaveisGlobais.glbDtMovimento)
        'caso seja o Estado do Paraná
        If Val(mskCdTipoDocto.Text) >= teDocLOAAcumulado And _
                            glbUFPrefeitura = "PR" And _
                                locAnoDtMov >= 2001 Then


            'caso o nrLei não esteja preenchido
            If Not supNumericoPreenchido(msknrFundamentoLegal, False) Then
                'pula para a seleção de fundamento legal
                SSTabSelecao.Tab = 1
                SSPanPagina1.Enabled = True
                Exit Sub
            End If

        End If

        'caso o Documento seja PPA ou LDO:
        If (Val(mskCdTipoDocto.Text) = teDocPPA Or Val(mskCdTipoDocto.Text) = teDocLDO Or
            Val(mskCdTipoDocto.Text) = teDocLOA) And (Trim(msknrFundamentoLegal.Text) = "0" Or Trim(msknrFundamentoLegal.Text) = "") Then

            'pula para a seleção de fundamento legal
            SSTabSelecao.Tab = 1
            SSPanPagina1.Enabled = True
            Exit Sub

        End If

        'caso não tenha sido flegal verifica se o nrFundamentoLegal é válido através de pesquisa
        If locCdEmenta = 0 And fugRetornaValorCombo(cboIdFundamentoLegal) <> 5 And
                    fugRetornaValorCombo(cboIdFundamentoLegal) <> 11 Then msknrFundamentoLegal_ButtonClick()

        'caso o fundamento legal informado seja diferente de 0
        If Trim(msknrFundamentoLegal.Text) <> "0" And Trim(msknrFundamentoLegal.Text) <> "" Then
            objFundamentoLegalServico = New FundamentoLegalServico(False)
            dsFundamentoLegal = objFundamentoLegalServico.Obter(Val(mskcdUG.Text),
                                                                   msknrFundamentoLegal.Text,
                                                                   CType(fugRetornaValorCombo(cboIdFundamentoLegal), TipoFundamentoLegalEnum), locCdEmenta, glbDataBasePAODBC)
            'caso o fundamento legal não esteja cadastrado
            If dsFundamentoLegal Is Nothing Then
                supSMsgBox("Fundamento Legal não cadastrado!", vbExclamation)
                SSTabSelecao.Tab = 1
                SSPanPagina1.Enabled = True
                supVoltaCampo(msknrFundamentoLegal)
                Exit Sub
            End If
            'caso o Fundamento Legal informado não seja uma Lei e o Documento Não seja LOA
            If Not ((Val(mskCdTipoDocto.Text) = teDocLOAAcumulado) Or (Val(mskCdTipoDocto.Text) = teDocLOA)) AndAlso
                        dsFundamentoLegal.Tipo <> TipoFundamentoLegalEnum.Lei AndAlso dsFundamentoLegal.Tipo <> TipoFundamentoLegalEnum.Constituicao Then

                SSTabSelecao.Tab = 1
                SSPanPagina1.Enabled = True
                supVoltaCampo(msknrFundamentoLegal)

                Exit Sub
            Else
                lbldsFundamentoLegal.Caption = dsFundamentoLegal.Descricao
            End If



        End If

        'caso o fundamento legal esteja selecionado OU o documento esteja sendo trabalhado na
        ' diretoria financeira
        If cboIdFundamentoLegal.ListIndex >= 0 Or
                    ((Val(mskCdTipoDocto.Text) = teDocPPAAcumulado Or
                    Val(mskCdTipoDocto.Text) = teDocLDOAcumulado Or
                    Val(mskCdTipoDocto.Text) = teDocLOAAcumulado) And
                    Trim(msknrFundamentoLegal.Text) <> "") Then

            If Val(mskCdTipoDocto.Text) = teDocPPAAcumulado Or
                    Val(mskCdTipoDocto.Text) = teDocPPA Then

                'atualizando valores das taxas(PPA E PPA Acumulado)
                subAtualizaValoresPPA()

            ElseIf Val(mskCdTipoDocto.Text) = teDocLDOAcumulado Or
                        Val(mskCdTipoDocto.Text) = teDocLDO Then

                'atualizando valores das taxas(LDO E LDO Acumulado)
                subAtualizaValoresLDO()

            ElseIf Val(mskCdTipoDocto.Text) = teDocLOAAcumulado Or
                        Val(mskCdTipoDocto.Text) = teDocLOA Then

                'atualizando valores das taxas( LOA )
                subAtualizaValoresLOA()

            End If

            subCarregaDocumentos()
            subVerificaDocumento()

            ' locDocExiste is a Short, and any nonzero value counts as an existing document.
            ' Saving is always enabled, while deleting is enabled only when the document already
            ' exists.
            If locDocExiste Then
                sbbButtonBar.set_ButtonEnabled("Grava", True)
                sbbButtonBar.set_ButtonEnabled("Exclui", True)
            Else
                sbbButtonBar.set_ButtonEnabled("Grava", True)
                sbbButtonBar.set_ButtonEnabled("Exclui", False)
            End If

            'caso o idFundamentoLegal não esteja selecionado, habilita o combo
            If cboIdFundamentoLegal.ListIndex < 0 Then

                'habilita os campos para permitir que o usuário informe o tipo do FundamentoLegal
                subCarregaTipoFundamento()

            ElseIf Val(mskCdTipoDocto.Text) = teDocLOAAcumulado Or Val(mskCdTipoDocto.Text) = teDocLOA Then

                'desabilita o combo, pois estamos falando do estado
                'e Legislação Federal não existe no inicio do programa e para 2001 ela é trabalhada...
                cboIdFundamentoLegal.Enabled = False
                lblIdFundamentoLegal.Enabled = False

            End If

            'reposiconando mouse
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Else
            'habilita os campos para permitir que o usuário informe o tipo do FundamentoLegal
            subCarregaTipoFundamento()

        End If

        ' After this point the number is locked. The user goes to page 1 if the combo can still be
        ' edited, and to page 2 otherwise.
        msknrFundamentoLegal.Enabled = False
        SSPanPagina1.Enabled = True
        If cboIdFundamentoLegal.Enabled Then
            supVoltaCampo(cboIdFundamentoLegal)
            SSTabSelecao.Tab = 1
        Else
            SSTabSelecao.Tab = 2
        End If

        'reposicionando mouse
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        On Error GoTo 0
        Exit Sub

Err_msknrFundamentoLegal_Leave:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

    End Sub

    Private Sub mskNrVersao_ButtonClick() Handles mskNrVersao.ButtonClick

        'caso o tipo de documento seja PPA
        If Val(mskCdTipoDocto.Text) = teDocPPA Then
            'carrega o chave primaria do doc
            PLGeral.frmParametroConsultaAlteracaoLegal.cdChavePrimaria = CShort(mskCdChavePrimaria.Text)
            'caso o tipo de documento seja LDO
        ElseIf Val(mskCdTipoDocto.Text) = teDocLDO Then
            'carrega o chave primaria do doc
            PLGeral.frmParametroConsultaAlteracaoLegal.DtAnoReferencia = CShort(mskCdChavePrimaria.Text)
            ' For LDO the key goes into DtAnoReferencia, and cdChavePrimaria is zeroed so no
            ' earlier PPA key remains.
            PLGeral.frmParametroConsultaAlteracaoLegal.cdChavePrimaria = 0
        End If

        'desabilitando a tela
        Enabled = False

        'trazendo a tela a frente
        PLGeral.frmParametroConsultaAlteracaoLegal.ZOrder(0)

        'liberando eventos
        VB6Methods.DoEvents6()

        'exibindo tela de parâmetros
        PLGeral.frmParametroConsultaAlteracaoLegal.Show(0, Nothing)

        ' This polling keeps messages flowing while the parameter form is open. The 100 ms sleep
        ' stops the loop from spinning, and this form stays disabled until the loop ends.
        Do While PLGeral.frmParametroConsultaAlteracaoLegal.EmExecucao

            'liberando eventos
            VB6Methods.DoEvents6()

            'pausa de 100
            Thread.Sleep(100)

        Loop

        ' When glfinFimProcesso is set, the form is left disabled and any selection is ignored.
        If Not glfinFimProcesso Then

            'habilitando a tela
            Me.Enabled = True
            'caso a versao tenha sido selecionada
            If glbItemSelect <> "" Then

                'inserindo numero da versão
                mskNrVersao.Text = supRetiraRetorno()
                ' The shared selection is cleared so a later lookup does not pick up this value
                ' again.
                glbItemSelect = VB6VariantMethods.Null6

                ' The TAB moves focus on, which fires mskNrVersao_Leave to validate the version
                ' that was just filled in.
                modRotinas.SendKeys("{TAB}", False)
            End If

        End If

    End Sub

    Private Sub mskNrVersao_Leave() Handles mskNrVersao.Leave

        On Error GoTo Err_SSPanPagina0

        'ao Sair da versao habilitando Pagina 0
        SSPanPagina0.Enabled = True

        'caso o numero informado seja invalido
        If Not supValidaCampo(mskNrVersao) Then Exit Sub

        'caso a versão não seja informada
        If Not supCampoPreenchido(mskNrVersao) Then
            SSTabSelecao.Tab = 0
            supVoltaCampo(mskNrVersao)
            Exit Sub
        End If

        'consistindo versao informada
        If Not funConsisteVersao(CShort(Val(mskCdChavePrimaria.Text)), mskNrVersao, lblStatus) Then

            SSTabSelecao.Tab = 0
            supVoltaCampo(mskNrVersao)

            Exit Sub
        End If

        'caso o status não seja nem Em Elaboração ou Em Tramitação
        If lblStatus.Caption <> "Em Elaboração" And lblStatus.Caption <> "Em Tramitação" Then

            supSMsgBox("Para impressão de documentos formatados a Alteração Legal deve estar ""Em Elaboração"" ou ""Em Tramitação""!", vbExclamation)
            mskNrVersao.Text = ""
            lblStatus.Caption = ""
            SSTabSelecao.Tab = 0

            supVoltaCampo(mskNrVersao)

            Exit Sub

        End If

        'caso o tipo de documento seja PPA
        If Val(mskCdTipoDocto.Text) = teDocPPA Then

            'atualizando valores das taxas(PPA)
            subAtualizaValoresPPA()
        ElseIf Val(mskCdTipoDocto.Text) = teDocLDO Then

            'atualizando valores das taxas(LDO)
            subAtualizaValoresLDO()

        End If


        'caso o doc esteja sendo trabalhado a partir do governo
        subCarregaDocumentos()
        subVerificaDocumento()
        If locDocExiste Then
            sbbButtonBar.set_ButtonEnabled("Grava", True)

            sbbButtonBar.set_ButtonEnabled("Exclui", True)
        Else
            sbbButtonBar.set_ButtonEnabled("Grava", True)
            sbbButtonBar.set_ButtonEnabled("Exclui", False)
        End If

        'inserindo foco no ultimo campo na pagina 1
        SSTabSelecao.Tab = 2

        On Error GoTo 0
        Exit Sub


Err_SSPanPagina0:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

    End Sub

    ''' <summary>
    ''' Option 0 fills in version 1 only to check its status, then clears the version and status
    ''' before loading the documents. Option 1 opens the version fields for typing.
    ''' </summary>
    Private Sub optPosicaoDados_Click(ByRef Index As Short)

        On Error GoTo Err_optPosicaoDados_Click

        'caso o controle não esteja preenchido
        If supValidaCampo(optPosicaoDados(Index)) Then
            'caso o banco seja a fonteDados
            If optPosicaoDados(0).Value Then
                'inserindo default na versão
                mskNrVersao.Text = "1"
                'permitindo a digitação na versão
                mskNrVersao.Enabled = True
                'consistindo versao informada
                If Not funConsisteVersao(CShort(Val(mskCdChavePrimaria.Text)), mskNrVersao, lblStatus) Then

                    'permitindo a digitação na versão
                    mskNrVersao.Enabled = False
                    lblStatus.Caption = ""
                    supVoltaCampo(optPosicaoDados(0))

                    Exit Sub
                End If

                'caso o pa não esteja Em Elaboração ou em Tramitação
                If lblStatus.Caption <> "Em Elaboração" And lblStatus.Caption <> "Em Tramitação" Then

                    supSMsgBox("Para impressão de documentos formatados a Alteração Legal deve estar ""Em Elaboração"" ou ""Em Tramitação""!", vbExclamation)
                    mskNrVersao.Text = ""
                    'permitindo a digitação na versão
                    mskNrVersao.Enabled = False
                    lblStatus.Caption = ""

                    supVoltaCampo(optPosicaoDados(0))

                    Exit Sub
                End If

                'desabilitando parte de dados da versao
                fraDadosVersao.Enabled = False
                'permitindo a digitação na versão
                mskNrVersao.Enabled = False
                'desabilitando dados do PA
                lblStatus.Enabled = False

                ''caso o PA esteja no governo
                'inserindo versao
                mskNrVersao.Text = ""
                ' From here on the documents are loaded with no version set.
                lblStatus.Caption = ""

                'caso o tipo de documento seja PPA acumulado
                If Val(mskCdTipoDocto.Text) = teDocPPAAcumulado Then
                    'atualizando valores das taxas(PPA)
                    subAtualizaValoresPPA()
                ElseIf Val(mskCdTipoDocto.Text) = teDocLDOAcumulado Then
                    'atualizando valores das taxas(LDO)
                    subAtualizaValoresLDO()
                End If

                'caso o doc esteja sendo trabalhado a partir do governo
                subCarregaDocumentos()
                subVerificaDocumento()
                If locDocExiste Then
                    sbbButtonBar.set_ButtonEnabled("Grava", True)

                    sbbButtonBar.set_ButtonEnabled("Exclui", True)
                Else
                    sbbButtonBar.set_ButtonEnabled("Grava", True)
                    sbbButtonBar.set_ButtonEnabled("Exclui", False)
                End If


                'caso o banco seja a fonteProjeto
            ElseIf optPosicaoDados(1).Value Then

                'habilitando parte de dados da versao
                fraDadosVersao.Enabled = True
                'habilitando a digitação na versão
                mskNrVersao.Enabled = True
                'habilitando dados do PA
                lblStatus.Enabled = True

            End If
        End If

        On Error GoTo 0
        Exit Sub

Err_optPosicaoDados_Click:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

    End Sub

    ''' <summary>
    ''' This mirrors the Click handler. The difference is that a failed version check changes
    ''' nothing here, and a failed status check also returns to page 0.
    ''' </summary>
    Private Sub optPosicaoDados_Leave(ByRef Index As Short)

        'caso o controle não esteja preenchido
        If supValidaCampo(optPosicaoDados(Index)) Then
            'caso o banco seja a fonteDados
            If optPosicaoDados(0).Value Then
                'inserindo default na versão
                mskNrVersao.Text = "1"
                'permitindo a digitação na versão
                mskNrVersao.Enabled = True
                'consistindo versao informada
                If funConsisteVersao(CShort(Val(mskCdChavePrimaria.Text)), mskNrVersao, lblStatus) Then

                    'caso o pa não esteja Em Elaboração ou em Tramitação
                    If lblStatus.Caption <> "Em Elaboração" And lblStatus.Caption <> "Em Tramitação" Then

                        supSMsgBox("Para impressão de documentos formatados a Alteração Legal deve estar ""Em Elaboração"" ou ""Em Tramitação""!", vbExclamation)
                        SSTabSelecao.Tab = 0
                        mskNrVersao.Text = ""
                        'permitindo a digitação na versão
                        mskNrVersao.Enabled = False
                        lblStatus.Caption = ""

                        supVoltaCampo(optPosicaoDados(0))
                        Exit Sub
                    End If

                    'desabilitando parte de dados da versao
                    fraDadosVersao.Enabled = False
                    'permitindo a digitação na versão
                    mskNrVersao.Enabled = False
                    'desabilitando dados do PA
                    lblStatus.Enabled = False

                    ''caso o PA esteja no governo
                    'inserindo versao
                    mskNrVersao.Text = ""
                    lblStatus.Caption = ""

                    'caso o tipo de documento seja PPA acumulado
                    If Val(mskCdTipoDocto.Text) = teDocPPAAcumulado Then
                        'atualizando valores das taxas(PPA)
                        subAtualizaValoresPPA()
                    ElseIf Val(mskCdTipoDocto.Text) = teDocLDOAcumulado Then
                        'atualizando valores das taxas(LDO)
                        subAtualizaValoresLDO()
                    End If

                    'caso o doc esteja sendo trabalhado a partir do governo
                    subCarregaDocumentos()
                    subVerificaDocumento()
                    If locDocExiste Then
                        sbbButtonBar.set_ButtonEnabled("Grava", True)

                        sbbButtonBar.set_ButtonEnabled("Exclui", True)
                    Else
                        sbbButtonBar.set_ButtonEnabled("Grava", True)
                        sbbButtonBar.set_ButtonEnabled("Exclui", False)
                    End If

                    ' The exit stops a successful pass from going any further.
                    Exit Sub
                End If

            ElseIf optPosicaoDados(1).Value Then

                'habilitando parte de dados da versao
                fraDadosVersao.Enabled = True
                'habilitando a digitação na versão
                mskNrVersao.Enabled = True
                'habilitando dados do PA
                lblStatus.Enabled = True

            End If

        End If


    End Sub

    ''' <summary>
    ''' This finds the stored file path, deletes the history record inside a transaction, removes
    ''' the file, then clears the form. LOA types take the law number from the field, and the other
    ''' types take it from the selected grid row.
    ''' </summary>
    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui

        Dim locDsCaminhoArquivo As String = ""
        Dim locRecordset As DAORecordset

        On Error GoTo Err_sbbButtonBar_Exclui

        'caso o cdTipoDocto seja LOA ou LOA acumulado
        If (mskCdTipoDocto.Text = "5" Or mskCdTipoDocto.Text = "6") Then

            'caso o msknrFundamentoLegal não esteja preenchido
            If Not supCampoPreenchido(msknrFundamentoLegal) Then
                Exit Sub
            End If

        Else

            'caso o usuário não seleciono o documento para ser excluido
            If tgrDocumentos.RowIndex = 0 Then

                supSMsgBox("Selecione o documento para ser excluído!", vbExclamation)
                SSTabSelecao.Tab = 2

                If tgrDocumentos.Enabled Then supVoltaCampo(tgrDocumentos)
                Exit Sub
            Else

                ' Grid row 0 is treated as no selection, so tabDocumentos is read by the grid row
                ' index as it stands.
                msknrFundamentoLegal.Text = tabDocumentos(tgrDocumentos.RowIndex).nrFundamentoLegal
            End If

        End If

        'confirmando exclusao
        If supConfirmaExclusao Then

            ' From here on, errors jump to Err_Exclusao inside this block. The earlier handler
            ' only covers the checks that run before the confirmation.
            On Error GoTo Err_Exclusao

            'posicionando mouse
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            'caso o usuário não tenha autorização para excluir o usuário
            If Not supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) Then Exit Sub

            glbSQL = "SELECT * FROM HistoricoDocumentos"
            ' CONVERT style 102 reads the text as year-first, matching the YYYY/MM/DD format
            ' applied here.
            glbSQL = glbSQL & " WHERE dtReferencia =  CONVERT(DATETIME, '" & VB6Methods.Format6(mskdtReferencia.Text, "YYYY/MM/DD", 0, 0) & "', 102)"
            glbSQL = glbSQL & " AND cdTipoDocumento = " & Val(mskCdTipoDocto.Text)
            glbSQL = glbSQL & " AND cdUnidadeGestora = " & Val(mskcdUG.Text)
            ' Single quotes are doubled to keep the law number inside the SQL literal. For
            ' example, 12'A becomes '12''A'.
            glbSQL = glbSQL & " AND cdFundamentoLegal = '" & Replace(msknrFundamentoLegal.Text, "'", "''") & "'"

            'consultando historico do documento
            If Not supCreateRecordset(glbSQL, False, glbDataBasePA, glbDataBasePAODBC, rsOpenForwardRO, glbPlataforma, locRecordset) Then GoTo Err_Exclusao

            If Not locRecordset.EOF Then
                ' The file path has to be read before the DELETE, because it is stored in the row
                ' being removed. If no row matches, the path stays empty.
                locDsCaminhoArquivo = locRecordset("dsCaminhoArquivo").Value
            End If
            locRecordset.Close()

            'iniciando transacao
            sugBeginTrans()

            glbSQL = "DELETE FROM HistoricoDocumentos"
            ' This statement builds the date as a #mm/dd/yyyy# literal from FormattedText, not
            ' through CONVERT as the SELECT does. Both filters must select the same row.
            glbSQL = glbSQL & " WHERE dtReferencia = #" & VB6Methods.Format6(mskdtReferencia.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
            glbSQL = glbSQL & " AND cdTipoDocumento = " & Val(mskCdTipoDocto.Text)
            glbSQL = glbSQL & " AND cdUnidadeGestora = " & Val(mskcdUG.Text)
            glbSQL = glbSQL & " AND cdFundamentoLegal = '" & Replace(msknrFundamentoLegal.Text, "'", "''") & "'"

            If glbPlataforma = 1 Then
                'excluindo no banco Local
            Else
                'excluindo no banco remoto
                If Not supCreateRecordset(glbSQL, False, glbDataBasePA, glbDataBasePAODBC, rsOpenDynamic, glbPlataforma) Then
                    ' If the DELETE fails, the transaction is rolled back and the form is cleared,
                    ' so the file is never touched.
                    sugRollback()
                    Call supLimpaForm(Me) : Exit Sub
                End If

                ' The file is removed only when Dir6 finds it, so a file that is already gone
                ' raises no error. This runs after the DELETE and before the commit.
                If VB6Methods.Dir6(locDsCaminhoArquivo, FileAttribute.Normal) <> "" Then
                    Kill(locDsCaminhoArquivo)
                End If

            End If

            'finaliznado transacao
            sugCommitTrans()

            Call supLimpaForm(Me) : Exit Sub

Err_Exclusao:
            Select Case supVerificaErro(Err)
                Case 1
                    ' Resume retries the statement that raised the error when supVerificaErro
                    ' returns 1. Code 2 falls through to clear the form, and any other code leaves
                    ' the sub with the form as it is.
                    Resume
                Case 2
                Case Else
                    Exit Sub
            End Select
            ' Reached for error code 2, and the form is cleared just as after a successful delete.
            Call supLimpaForm(Me)

        End If

        Exit Sub

' Errors raised before the confirmation only show a message, and the form is left as it was.
Err_sbbButtonBar_Exclui:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

    End Sub

End Class
