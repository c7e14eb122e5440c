' Main MDI window: its menu handlers open the application's forms and helper windows, its Load and
' Unload handlers set up and release shared global state, and a timer enforces an expiration date.
' Most menu handlers follow one sequence: supVerificaAutorizacao gates the action,
' supLePermissoesFuncao loads that function's permissions, supLog records the use, and only then
' is a form shown or a helper object called. Load fills globals such as glbCaption, glbNomeEmpresa
' and glbDtRef, which other code reads. Unload closes the global database connections. Status bar
' clicks switch glbHabiltaConsultaDemAtivos between admitted and dismissed consultation.
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports GP.Comum
Imports GP.Comum.modComum
Imports SUControls
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods

Partial Friend Class mdiPrincipal
    Inherits SUMdiForm

    ''' <summary>
    ''' The result of supMDIFormQueryUnload goes straight into Cancel, where a nonzero value keeps
    ''' the window open. On an exception, Cancel keeps its incoming value and the error goes to
    ''' supTrataErro.
    ''' </summary>
    Private Sub MDIForm_QueryUnload(ByRef Cancel As Short, ByRef UnloadMode As Short)
        Try
            Cancel = supMDIFormQueryUnload()
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub mnuCarPro_EDU_Click() Handles mnuCarPro_EDU.Click
        ' A failed authorization returns before permissions are read or the access is logged, so
        ' nothing else in the handler runs.
        If Not (supVerificaAutorizacao(mnuCarPro_EDU, "")) Then
            Exit Sub
        End If

        Call supLePermissoesFuncao(mnuCarPro_EDU)
        ' The log key is the menu item's Tag, converted to a string.
        Call supLog(CStr(mnuCarPro_EDU.Tag), "")
        frmEDUCargos.Show(0, Nothing)
    End Sub

    Private Sub mnuConExp_EDU_Click()
        Exit Sub
    End Sub

    Private Sub mnuEventos_EDU_Click() Handles mnuEventos_EDU.Click
        Dim objEvento As New clsEventos

        Try
            If Not (supVerificaAutorizacao(mnuEventos_EDU, "")) Then
                Exit Sub
            End If

            Call supLePermissoesFuncao(mnuEventos_EDU)
            ' The menu item itself is passed here rather than its Tag string, as the other
            ' form-opening handlers do.
            Call supLog(mnuEventos_EDU, "")

            ' When MostraJanela returns False, the handler ends early. Errors from any step are
            ' shown as a translated critical message instead of going through supTrataErro.
            If objEvento.MostraJanela = False Then
                Exit Sub
            End If

            objEvento = Nothing
        Catch ex As Exception
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub

    Private Sub mnuExpMenWeb_EDU_Click() Handles mnuExpMenWeb_EDU.Click
        If Not (supVerificaAutorizacao(mnuExpMenWeb_EDU, "")) Then
            Exit Sub
        End If

        Call supLePermissoesFuncao(mnuExpMenWeb_EDU)
        Call supLog(CStr(mnuExpMenWeb_EDU.Tag), "")
        frmExportacaoGPparaEDU.Show(0, Nothing)
    End Sub

    Private Sub mnuImpMenWeb_EDU_Click() Handles mnuImpMenWeb_EDU.Click
        If Not (supVerificaAutorizacao(mnuImpMenWeb_EDU, "")) Then
            Exit Sub
        End If

        Call supLePermissoesFuncao(mnuImpMenWeb_EDU)
        Call supLog(CStr(mnuImpMenWeb_EDU.Tag), "")
        frmImportacaoEDUSOFT.Show(0, Nothing)
    End Sub

    Private Sub mnuPamInt_EDU_Click() Handles mnuPamInt_EDU.Click
        If Not supVerificaAutorizacao(menuP_EDU, "") Then
            Exit Sub
        End If

        Call supLePermissoesFuncao(menuP_EDU)
        Call supLog(CStr(menuP_EDU.Tag), "")
        frmParametrizacaoIntegracao.Show(0, Nothing)
    End Sub

    Private Sub mnuRelFun_EDU_Click() Handles mnuRelFun_EDU.Click
        If Not (supVerificaAutorizacao(mnuRelFun_EDU, "")) Then
            Exit Sub
        End If

        Call supLePermissoesFuncao(mnuRelFun_EDU)
        Call supLog(CStr(mnuRelFun_EDU.Tag), "")
        frmEDURelatorio.Show(0, Nothing)
    End Sub

    Private Sub mnusaida_EDU_Click() Handles mnusaida_EDU.Click
        Unload6(Me)
    End Sub

    Private Sub mnusobresobre_EDU_Click() Handles mnusobresobre_EDU.Click
        If Not supVerificaAutorizacao(mnusobresobre_EDU, "") Then
            Exit Sub
        End If

        Call supLePermissoesFuncao(mnusobresobre_EDU)
        If Not supVerificaAutorizacao(mnusobresobre_EDU, "") Then
            Exit Sub
        End If

        Call supLePermissoesFuncao(mnusobresobre_EDU)
        Dim objSobre As New clsSobre

        Try
            Call supLog(mnusobresobre_EDU, "")
            Call objSobre.MostraJanelaSobre()

            objSobre = Nothing
        Catch ex As Exception
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub


    Private Sub mnuVerbHorAula_EDU_Click() Handles mnuVerbHorAula_EDU.Click
        If Not (supVerificaAutorizacao(mnuVerbHorAula_EDU, "")) Then
            Exit Sub
        End If

        Call supLePermissoesFuncao(mnuVerbHorAula_EDU)
        Call supLog(CStr(mnuVerbHorAula_EDU.Tag), "")
        frmParametrizacaoVerbas.Show(0, Nothing)
    End Sub

    ''' <summary>
    ''' Only the "Saída" event is acted on. Any other button bar event name falls through the Select
    ''' and is ignored.
    ''' </summary>
    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos
        Try
            Select Case parEvento
                Case "Saída"
                    Call cmdSaida_Click()
            End Select
        Catch ex As Exception
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub

    Private Sub cmdAjuda_MouseDown(ByVal Button As Short, ByVal Shift As Short, ByVal x As Single, ByVal Y As Single)
        Exit Sub
    End Sub

    ''' <summary>
    ''' The toolbar exit path unloads this form the same way as the exit menu item.
    ''' </summary>
    Private Sub cmdSaida_Click()
        Try
            Unload6(Me)
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub cmdSobre_Click()
        Exit Sub
    End Sub

    Private Sub MDIForm_Load()
        Try
            ' The hourglass is shown while sizing and global setup run, then reset at the end of
            ' the Try block.
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            Me.Top = 0
            Me.Left = 0
            Me.Width = Screen6.Width
            ' The requested height is the screen height plus 160, handed to supFormHeight rather
            ' than set directly.
            Call supFormHeight(Me, 160 + Screen6.Height)

            Call subGravaMenusEspecificos()
            glbnmSistema = "GPcetil - Gestão de Pessoal"
            ' The comparison ignores case through UCase. Under "GP" the designer caption is saved
            ' into glbCaption. Otherwise the window adopts glbCaption and also loads glbDtRef,
            ' which the "GP" branch leaves untouched.
            If UCase(App6.EXEName) = "GP" Then
                glbCaption = Me.Caption
                glbNomeEmpresa = LeNomeEmpresa("Empresa")
            Else
                Me.Caption = glbCaption
                glbNomeEmpresa = LeNomeEmpresa("Empresa")
                glbDtRef = LeDataReferencia()
            End If
            ' Zero means the admitted view, which matches the panel visibility set just below.
            glbHabiltaConsultaDemAtivos = 0

            stbMDI.Panels("Admitidos").Visible = True
            stbMDI.Panels("Demitidos").Visible = False
            ' Shows glbDtRef as month/year, for example a date in March 2024 becomes "03/2024".
            stbMDI.Panels("DataRef").Text = Format6(glbDtRef, "mm/yyyy", 0, 0)

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub MDIForm_Unload(ByRef Cancel As Short)
        ' Errors are ignored so that a failure closing one connection still lets the later Close
        ' calls and the menu cleanup run.
        On Error Resume Next

        ' The glbUsuarioXXX connection is closed only when glbPlataforma is 1.
        If glbPlataforma = 1 Then
            glbUsuarioXXX.Close()
        End If

        glbDataBaseEmpresa.Close()
        glbDatabase.Close()

        glbHierarquiaMenus = Nothing
    End Sub

    Private Sub mnusobreajuda_EDU_Click() Handles mnusobreajuda_EDU.Click
        Call supLePermissoesFuncao(mnusobreajuda_EDU)
        ' Opens the application's help file for this window, and the WinHelp return value is
        ' stored in glbErro.
        glbErro = WinHelp(hWnd, App6.HelpFile, &H3, 0)
        Exit Sub
    End Sub

    Private Sub mnuSupVisualiza_EDU_Click() Handles mnuSupVisualiza_EDU.Click
        Dim objImpressao As New clsImpressao


        Try
            If Not (supVerificaAutorizacao(mnuSupVisualiza_EDU, "")) Then
                Exit Sub
            End If

            Call supLog(mnuSupVisualiza_EDU, "")
            Call objImpressao.ApresentaVisualizacaoRelatorio()

            objImpressao = Nothing
        Catch ex As Exception
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub

    Private Sub timDataHora_Timer()
        Dim vlQtDia As Long
        Try
            ' The day count runs from now to glbDtExpiracao and turns negative once the expiration
            ' date has passed. For example, an expiration two days back gives -2, which triggers
            ' the message and exit.
            vlQtDia = DateDiff6("d", Now, glbDtExpiracao, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)
            If vlQtDia < 0 Then
                supSMsgBox("Data sistema expirada, favor requisitar outra senha", vbExclamation)
                ' After ApplicationExit6, End stops the process so no further timer ticks or
                ' handlers run.
                ApplicationExit6()
                End
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub stbMDI_PanelClick(ByVal parPanelName As String) Handles stbMDI.PanelClick
        Try
            Select Case parPanelName
                Case "Admitidos", "Demitidos"
                    ' Clicking either panel flips the flag: 0 becomes -1 (True) and back.
                    ' Admitidos is then shown only in the 0 state and Demitidos only in the
                    ' nonzero state, so the visible panel always names the current mode.
                    glbHabiltaConsultaDemAtivos = Not glbHabiltaConsultaDemAtivos
                    stbMDI.Panels("Admitidos").Visible = Not glbHabiltaConsultaDemAtivos
                    stbMDI.Panels("Demitidos").Visible = glbHabiltaConsultaDemAtivos
            End Select
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

End Class
