' Handles the main MDI window's menu and toolbar actions in the personnel system: switching user,
' viewing reports, starting the calculator and calendar utilities, opening reference-table forms,
' and starting up and shutting down the window. Most menu handlers follow one sequence: check
' authorization for the menu item, load its function permissions, log the access, then show a
' form. Errors go to supTrataErro or to a translated message box. The toolbar's OutrosEventos
' handler routes button captions to these same handlers, or else to Tela_CarregaFuncionalidade.
' Load starts two background pollers, and unload asks for confirmation, refuses while related
' modules are open, then closes connections and clears shared globals.
Imports System.Threading
Imports SULibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods

Partial Class mdiPrincipal
    Inherits GPMdiForm

    'TROCA DE USUÁRIO
    'VISUALIZAÇÂO DE RELATORIOS

#Region "Instruções de definição de Menus"

    ''' <summary>
    ''' Authorization is checked before permissions are loaded and the access is logged, so a denied
    ''' user returns early and no log entry is written.
    ''' </summary>
    Private Sub menuMovimentoPRel_Click() Handles menuMovimentoPRel.Click
        Try
            If Not supVerificaAutorizacao(menuMovimentoPRel, "") Then Exit Sub
            supLePermissoesFuncao(menuMovimentoPRel)
            supLog(menuMovimentoPRel, "")

            'abre o form com as opções e tabelas da movimentaçao de pessoal
            Call MovPesForms.frmMovimentacaoPessoal.Show(0, Nothing)

        Catch ex As Exception
            ' Err() is passed rather than ex because a Visual Basic Catch block also fills the Err
            ' object, so the handler sees the same error.
            supTrataErro(Err(), Nothing)
        End Try
    End Sub


    Private Sub mnuTrocaUsuario_Click() Handles mnuTrocaUsuario.Click
        Try

            If Not supVerificaAutorizacao(mnuTrocaUsuario, "") Then Exit Sub

            supLog(mnuTrocaUsuario, "")

            ' Every child form must close first; if any refuses, the user switch is abandoned
            ' before the active-module check runs.
            If Not supFechaTodosForms("") Then Exit Sub

            'Neste módulo principal, se estiver executando ou com módulo aberto ele não sai

            If Verifica_Modulo_Ativo(Trim(Mid(Me.Caption, 25)), 0) = -1 Then
                MsgBox6("Não é possível troca de usuário se algum de seus módulos continua ativo. Feche-os e tente novamente.", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Mensagem")
                Exit Sub
            End If

            ' A failed switch does not leave the window without a user: it exits through
            ' cmdSaida_Click, which unloads the main form.
            If Not supTrocaUsuario(True) Then
                Call cmdSaida_Click()
                Exit Sub
            End If

            ' Exibir o form de selecao de empresa
            If glbInformouSenha = 1 Then
                ' Company selection, password completion, menu enabling and button-bar enabling
                ' run in that order, and only when glbInformouSenha is 1 after the switch; a
                ' cancelled selection stops before the menus are enabled.
                If Not SelecionaEmpresaMdiPrincipal() Then Exit Sub

                supOKSenha()

                Call HabilitaMenu()

                ' Habilita Menu no MDI
                Call Tela_HabilitaMenuBarraBotoes(sbbButtonBar)
            End If

        Catch ex As Exception
            ' Unlike the table handlers, this one shows the translated error text directly instead
            ' of calling supTrataErro.
            supSMsgBox(supRetornaErroTraduzido(Err(), True), MsgBoxStyle.Critical)
        End Try
    End Sub

    Private Sub mnuVisualizacaoRelatorios_Click() Handles mnuVisualizacaoRelatorios.Click
        Dim objImpressao As New clsImpressao

        Try

            If Not supVerificaAutorizacao(mnuVisualizacaoRelatorios, "") Then Exit Sub

            supLog(mnuVisualizacaoRelatorios, "")

            objImpressao.ApresentaVisualizacaoRelatorio()

            objImpressao = Nothing

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err(), True), MsgBoxStyle.Critical)
        End Try
    End Sub

    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos
        Try
            ' Captions must match exactly, accents included. Any caption not listed here is passed
            ' on as a functionality name to Tela_CarregaFuncionalidade.
            Select Case parEvento
                Case "Troca de Usuário"
                    Call mnuTrocaUsuario_Click()

                Case "Calendário"
                    Calendario()

                Case "Calculadora"
                    Calculadora()

                Case "Visualização de Relatórios"
                    Call mnuVisualizacaoRelatorios_Click()

                Case "Saida"
                    Call cmdSaida_Click()

                Case "Sobre o GP"
                    Call cmdSobre_Click()

                Case Else
                    Tela_CarregaFuncionalidade(parEvento)
            End Select

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err(), True), MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Brings an existing window captioned Calculadora to the front; otherwise it starts Calc.exe
    ''' from the fixed Windows folder.
    ''' </summary>
    Private Sub cmdCalculadora_Click()
        On Error GoTo cmdCalculadora_Click_Error

        Dim varHwnd As String = Nothing
        Dim varCaption As String = "Calculadora"

        ' A nonzero FindWindow result counts as True, so a window that is already open is only
        ' activated and no second copy is started.
        If FindWindow(varHwnd, varCaption) Then
            AppActivate6("Calculadora", False)
            Exit Sub
        End If

        ' Dir6 gives an empty string when the file is missing, so the user is told and Shell is
        ' never reached.
        If Dir6("c:\windows\Calc.exe", FileAttribute.Normal) = "" Then
            supSMsgBox("Não foi encontrado o utilitário Calc.exe no diretório c:\windows.", MsgBoxStyle.Information + MsgBoxStyle.OkOnly)
            Exit Sub
        End If

        Shell("c:\windows\Calc.exe", vbNormalFocus)

        Exit Sub

cmdCalculadora_Click_Error:
        supTrataErro(Err(), Nothing)
    End Sub

    Private Sub cmdCalendario_Click()
        On Error GoTo cmdCalendario_Click_Error

        Dim varHwnd As String = Nothing
        Dim varCaption As String = "Calendário"

        If FindWindow(varHwnd, varCaption) Then
            AppActivate6("Calendário", False)
            Exit Sub
        End If

        ' A #DESENVOLVIMENTO# marker anywhere on the command line switches to a fixed development
        ' folder; otherwise Calendar.exe is taken from the application folder.
        If InStr(Command(), "#DESENVOLVIMENTO#") > 0 Then
            Shell("c:\gpvb\Calendar.exe", vbNormalFocus)
        Else
            Shell(App6.Path & "\Calendar.exe", vbNormalFocus)
        End If

        Exit Sub

cmdCalendario_Click_Error:
        supTrataErro(Err(), Nothing)
    End Sub

    Private Sub cmdGeoprocessamento_Click()
        Try

            ' A backslash is added only when App6.Path does not already end with one, so C:\GP
            ' becomes C:\GP\SUPORTE.INI and a trailing backslash is not doubled. An empty result
            ' means no location was supplied.
            If supProcuraArquivo(App6.Path & If(Strings.Right(App6.Path, 1) = "\", "", "\") & "SUPORTE.INI", "GEOPROCESSAMENTO", "ARCVIEW", "ARCVIEW.EXE", "", "Localização do arquivo ARCVIEW.EXE") = "" Then
                supSMsgBox("M0061 - O diretório do ARCVIEW.EXE não foi informado.", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly)
                Exit Sub
            End If

            ' The .APR lookup runs only after ARCVIEW.EXE was located.
            If supProcuraArquivo(App6.Path & If(Strings.Right(App6.Path, 1) = "\", "", "\") & "SUPORTE.INI", "GEOPROCESSAMENTO", "APR", "", "*.APR", "Localização do arquivo .APR") = "" Then
                supSMsgBox("M0062 - O arquivo .APR não foi informado!", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly)
            End If

        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    Private Sub cmdSaida_Click()
        Try

            ' This unload is the single exit path used by the Saida button and by a failed user
            ' switch.
            Unload6(Me)

        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub


    Private Sub cmdSobre_Click()
        Dim objSobre As New clsSobre

        Try

            Call objSobre.MostraJanelaSobre()

            objSobre = Nothing

        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Lists the FOTO table from the Oracle user_tables dictionary and attaches it to the company
    ''' database through GPsupAnexaTabelaODBC, updating the progress text as it goes.
    ''' </summary>
    Private Sub ConectaOracle()
        Dim dbTabelas As VBLibrary.DAORecordset
        Dim varBaseDados As String = TraduzBancoDadosINI(glbCdEmpresa, "")

        ' Format6 with "0000" pads the company code to four digits, so a code of 7 is shown as
        ' 0007.
        Call InstanciaProgressoCria("Aguarde...", 0, False, "Selecionando as tabelas do banco GP" + Format6(glbCdEmpresa, "0000", 0, 0), "", "", "", False)

        ' The WHERE clause already limits rows to FOTO, so the UCase test only repeats that
        ' filter; an empty result skips the loop straight to Close.
        glbSQL = "Select * from user_tables where TABLE_NAME = 'FOTO' order by TABLE_NAME"
        dbTabelas = glbDatabaseEmpresaODBC.OpenRecordset(glbSQL, 64, VBLibrary.DAOEnums.RecordsetTypeEnum.dbOpenSnapshot, Nothing)

        While Not dbTabelas.EOF
            If UCase(dbTabelas!table_name.Value) = "FOTO" Then
                Call InstanciaProgressoCria("Aguarde...", 0, False, "Conectando a tabela " & dbTabelas!table_name.Value, "", "", "", False)
                Call GPsupAnexaTabelaODBC(glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbTabelas!table_name.Value, True, 0, varBaseDados)
            End If
            dbTabelas.MoveNext()
        End While

        dbTabelas.Close()
        Call InstanciaProgressoDestroi()
    End Sub

    Private Sub MDIForm_Load()
        Try

            'Animação do Mouse
            Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
            ' Stores the moment the window started loading in locDataInicializacao.
            locDataInicializacao = Now()

            Me.Top = 0
            Me.Left = 0
            Me.Width = Screen6.Width
            ' Height is set 160 units beyond the screen height through supFormHeight, not through
            ' Me.Height.
            Call supFormHeight(Me, Screen6.Height + 160)

            ' Nome do Sistema
            glbnmSistema = "GPcetil - Gestão de Pessoal"

            glbCaption = MyBase.Caption

            glbHabiltaConsultaDemAtivos = 0

            Me.stbMDI.Panels("Admitidos").Visible = True
            Me.stbMDI.Panels("Demitidos").Visible = False
            Me.stbMDI.Panels("DataRef").Text = Format6(glbDtRef, "mm/yyyy", 0, 0)

            Me.menueSocial.Visible = True
            Me.menuAvisoPrevio.Visible = True

            ' Both diagnostic form references are cleared and both finished flags are set to True,
            ' so neither diagnosis starts out marked as in progress.
            glfFormDiagnosticoEmpregado = Nothing
            glfFormDiagnosticoEmpregador = Nothing

            glbDiagnosticoEmpregadoFinalizado = True
            glbDiagnosticoEmpregadorFinalizado = True

            ' The watcher tasks are not awaited, so Load returns at once; each one loops on its
            ' own thread-pool thread.
            Task.Factory.StartNew(Sub() VerificarProcessoAtualizacao())

            Task.Factory.StartNew(Sub() VerificarProcessoViradaMensal())

        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try

    End Sub

    Private Sub VerificarProcessoAtualizacao()
        ' The loop ends only when VerificarProcessoAtualizacaoEmAndamento returns True while
        ' EuInicieiProcessoAtualizacao returns False. Checks repeat every 5000 ms, so the message
        ' can come up to about five seconds late, and it is shown from the task's thread.
        While Not (VerificarProcessoAtualizacaoEmAndamento() AndAlso Not EuInicieiProcessoAtualizacao())
            Thread.Sleep(5000)
        End While

        ExibirMensagemAtualizacao()
    End Sub

    Private Sub VerificarProcessoViradaMensal()
        ' This is the same polling rule, applied to the month-turnover pair of checks, with the
        ' same 5000 ms interval.
        While Not (VerificarProcessoViradaMensalEmAndamento() AndAlso Not EuInicieiProcessoViradaMensal())
            Thread.Sleep(5000)
        End While

        ExibirMensagemViradaMensal()
    End Sub

    Private Sub MDIForm_QueryUnload(ByRef Cancel As Short, ByRef UnloadMode As Short)
        Try
            ' supMDIFormQueryUnload decides first; open forms are scanned only when it allows
            ' closing.
            Cancel = supMDIFormQueryUnload()

            Dim Q As Short
            Dim i As Short

            If Not Cancel Then
                ' Forms6 is indexed from 0 to Count - 1. The first frmCalculo or frmProvisao found
                ' cancels the close, and True stored in the Short Cancel becomes -1.
                Q = Forms6.Count - 1
                For i = 0 To Q
                    If Forms6(i).Name = "frmCalculo" OrElse Forms6(i).Name = "frmProvisao" Then
                        Call supSMsgBox("Para fechar o módulo é necessário fechar a funcionalidade de cálculo.", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly)
                        Cancel = True
                        Exit Sub
                    End If
                Next i
            End If

        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    Private Sub mdiFORM_Unload(ByRef Cancel As Short)
        Dim I As Short

        'Sair do sistema
        If glbInformouSenha = 1 Then
            ' Confirmation is asked only when glbInformouSenha is 1; answering No cancels the
            ' unload with -1.
            I = supFMsgBox("Confirma a saída do sistema?", MsgBoxStyle.Exclamation + MsgBoxStyle.YesNo, 0)
            If I = 7 Then ' VBMsgBoxResult.vbNo
                Cancel = -1
                Exit Sub
            End If
        End If

        Dim varAux As String
        varAux = ""

        Dim dblMudancaDeMes As String
        dblMudancaDeMes = ""

        ' Mid from position 25 drops the caption's first 24 characters, and the trimmed remainder
        ' is used as the module identity.
        If Verifica_Modulo_Especifico(Trim(Mid(Me.Caption, 25))) = -1 Then
            Call supSMsgBox("Feche todos os módulos antes de fechar o módulo principal.", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly)
            Cancel = -1
            Exit Sub
        Else
            '  Caso o módulo esteja sendo executado nesse momento, mas com o módulo do ano anterior aberto, tb nao passara
            If InStr(1, Trim(Mid(Me.Caption, 25)), "Referência : ") > 0 Then
                ' The 7 characters after the 13-character label "Referência : " are read as
                ' mm/yyyy, and one month is added through day 01. A month of 12 therefore rolls
                ' over to 01 of the next year. The label prefix is then rejoined with the new
                ' month, and a module active under that identity also blocks closing.
                dblMudancaDeMes = Mid(Mid(Me.Caption, 25), InStr(1, Trim(Mid(Me.Caption, 25)), "Referência : ") + 13, 7)
                dblMudancaDeMes = Format6(DateAdd6("m", 1, Format6("01/" & dblMudancaDeMes, "dd/mm/yyyy", 0, 0)), "mm/yyyy", 0, 0)
                varAux = Mid(Mid(Me.Caption, 25), 1, InStr(1, Trim(Mid(Me.Caption, 25)), "Referência : ") + 12) & dblMudancaDeMes

                If Verifica_Modulo_Ativo(varAux, 0) = -1 Then
                    MsgBox6("Feche todos os módulos antes de fechar o módulo principal.", MsgBoxStyle.Exclamation, Nothing)
                    Cancel = -1
                    Exit Sub
                End If
            End If

            ' From here on errors are ignored, so every later cleanup step still runs if an
            ' earlier one fails.
            On Error Resume Next

            ' The exit is logged only when glbInformouSenha is nonzero, that is, when a user had
            ' logged in.
            If glbInformouSenha <> 0 Then supLog("SAIDA DO SISTEMA", "")

            ' Each connection is closed only if it was created, so a window that never connected
            ' can still unload.
            If Not glbDatabaseEmpresaODBC Is Nothing Then
                glbDatabaseEmpresaODBC.Close()
            End If

            If Not glbDataBaseODBC Is Nothing Then
                glbDataBaseODBC.Close()
            End If

            supFechaTodosForms("", False)

            ' Shared menu, generic and screen-protection objects are released after the forms are
            ' closed.
            glbHierarquiaMenus = Nothing
            glbGenericas = Nothing
            glbProtecaoTela = Nothing

            ' Processamento no banco do singlequery
            FinalizarTriggerTceMdiPrincipal()
        End If
    End Sub

    ''' <summary>
    ''' The dsCustomizado column is audited before authorization is checked. A failed audit returns
    ''' silently, without logging.
    ''' </summary>
    Private Sub MenuCustomizado_Click() Handles MenuCustomizado.Click
        Try

            If Not AuditaBaseDados_AuditaDB("GP", "Empresa", "dsCustomizado", "", 0) Then Exit Sub

            If Not supVerificaAutorizacao(MenuCustomizado, "") Then Exit Sub
            Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
            supLog(MenuCustomizado, "")

            ' The executable name is read from the company's dsCustomizado field, so a value of
            ' ABC launches ABC.exe from the application folder. The caption tail is passed to the
            ' module after " - ".
            glbParametro = BuscaDescricao("Empresa", glbCdEmpresa, "cdEmpresa", "dsCustomizado", "")

            Call Chama_Modulo(App6.Path & If(Strings.Right(App6.Path, 1) = "\", "", "\") & Trim(glbParametro) & ".exe", "Customizado", " - " & Trim(Mid(Me.Caption, 25)), 0)

            Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Each menuTabelasG handler differs only in the form it opens. Show with style 0 opens the
    ''' form modeless, so the main window stays usable while the table is edited.
    ''' </summary>
    Private Sub menuTabelasGA_Click() Handles menuTabelasGA.Click
        Try

            If Not supVerificaAutorizacao(menuTabelasGA, "") Then Exit Sub
            supLePermissoesFuncao(menuTabelasGA)
            supLog(menuTabelasGA, "")

            Call frmTipoContaCorrente.Show(0, Nothing)

        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    Private Sub menuTabelasGB_Click() Handles menuTabelasGB.Click
        Try

            If Not supVerificaAutorizacao(menuTabelasGB, "") Then Exit Sub
            supLePermissoesFuncao(menuTabelasGB)
            supLog(menuTabelasGB, "")

            ' This handler opens frmINSS behind the same authorization, permission and log guard.
            Call frmINSS.Show(0, Nothing)

        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    Private Sub menuTabelasGC_Click() Handles menuTabelasGC.Click
        Try

            If Not supVerificaAutorizacao(menuTabelasGC, "") Then Exit Sub
            supLePermissoesFuncao(menuTabelasGC)
            supLog(menuTabelasGC, "")

            Call frmMunicipio.Show(0, Nothing)

        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    Private Sub menuTabelasGE_Click() Handles menuTabelasGE.Click
        Try

            If Not supVerificaAutorizacao(menuTabelasGE, "") Then Exit Sub
            supLePermissoesFuncao(menuTabelasGE)
            supLog(menuTabelasGE, "")

            ' If the guard rejects the user, frmEstadoCivil is never loaded.
            Call frmEstadoCivil.Show(0, Nothing)

        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    Private Sub menuTabelasGF_Click() Handles menuTabelasGF.Click
        Try

            If Not supVerificaAutorizacao(menuTabelasGF, "") Then Exit Sub
            supLePermissoesFuncao(menuTabelasGF)
            supLog(menuTabelasGF, "")

            Call frmUnidadeFederacao.Show(0, Nothing)

        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try

    End Sub

    Private Sub menuTabelasGI_Click() Handles menuTabelasGI.Click
        Try

            If Not supVerificaAutorizacao(menuTabelasGI, "") Then Exit Sub
            supLePermissoesFuncao(menuTabelasGI)
            supLog(menuTabelasGI, "")
            ' This handler has no blank line before Show, but its order of steps is the same as in
            ' its siblings.
            Call frmIR.Show(0, Nothing)
        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    Private Sub menuTabelasGL_Click() Handles menuTabelasGL.Click
        Try

            If Not supVerificaAutorizacao(menuTabelasGL, "") Then Exit Sub
            supLePermissoesFuncao(menuTabelasGL)
            supLog(menuTabelasGL, "")

            Call frmTipologradouro.Show(0, Nothing)

        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    Private Sub menuTabelasGM_Click() Handles menuTabelasGM.Click
        Try

            If Not supVerificaAutorizacao(menuTabelasGM, "") Then Exit Sub
            supLePermissoesFuncao(menuTabelasGM)
            supLog(menuTabelasGM, "")

            Call frmMoeda.Show(0, Nothing)

        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    Private Sub menuTabelasGN_Click() Handles menuTabelasGN.Click
        Try

            If Not supVerificaAutorizacao(menuTabelasGN, "") Then Exit Sub
            supLePermissoesFuncao(menuTabelasGN)
            supLog(menuTabelasGN, "")

            ' An error raised while loading frmNacionalidade is reported through supTrataErro, as
            ' in every table handler.
            Call frmNacionalidade.Show(0, Nothing)

        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    Private Sub menuTabelasGO_Click() Handles menuTabelasGO.Click
        Try
            If Not supVerificaAutorizacao(menuTabelasGO, "") Then Exit Sub
            supLePermissoesFuncao(menuTabelasGO)
            supLog(menuTabelasGO, "")

            Call frmIndicadorEconomico.Show(0, Nothing)

        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    Private Sub menuTabelasGP_Click() Handles menuTabelasGP.Click
        Try
            If Not supVerificaAutorizacao(menuTabelasGP, "") Then Exit Sub
            supLePermissoesFuncao(menuTabelasGP)
            supLog(menuTabelasGP, "")

            ' frmPais is the last table form in this menu group, and it follows the same guard
            ' sequence as the others.
            Call frmPais.Show(0, Nothing)

        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub


#End Region
#Region " MENU eSOCIAL "
#End Region
End Class
