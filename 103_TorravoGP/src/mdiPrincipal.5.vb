' Runs the main MDI window's startup, shutdown, menu and status-bar handlers. Load sizes the
' window to the screen, records menus and fills the global company name, caption and reference
' date, sets up the status-bar panels, then creates tables. Menu handlers check authorization
' first, then read permissions or log before opening a form, help or a report preview. Unload
' closes the global connections that the startup path relies on.
Option Strict Off
Option Explicit On

Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports VBLibrary.VB6Methods
Imports VBLibrary.VBRUN

Imports Torravo.GP.modComum

Partial Friend Class mdiPrincipal
    Inherits SUControls.SUMdiForm

    'Required by the Windows Form Designer

    Private Sub MDIForm_Load()
        Try
        
            Screen6.MousePointer = MousePointerConstants.vbHourglass
            Top = 0
            Left = 0
            Width = Screen6.Width

            supFormHeight(Me, CType(160 + Screen6.Height, Integer))
          
            modMenuEspecifico.subGravaMenusEspecificos()

            'Preenche dados de Empresa, na tabela do SU
            glbnmSistema = "GPcetil - Gestão de Pessoal"

            If UCase(App6.EXEName) = "GP" Then
                glbCaption = Me.Caption
                glbNomeEmpresa = LeNomeEmpresa("Empresa")
            Else
                Me.Caption = glbCaption
                glbNomeEmpresa = LeNomeEmpresa("Empresa")
                glbDtRef = LeDataReferencia()
            End If

            'Sempre Será Ativos por Definição
            glbHabiltaConsultaDemAtivos = 0
            ' The flag starts at 0, so only the Admitidos panel shows, which matches the toggle in
            ' stbMDI_PanelClick.
            stbMDI.Panels("Admitidos").Visible = True
            stbMDI.Panels("Demitidos").Visible = False

            stbMDI.Panels("DataRef").Text = Format6(glbDtRef, "mm/yyyy")
            '---------------------------------------------------------
            '   CRIACAO LOGICA EM CODIGO PARA GERACAO DE TABELAS
            '   AO INCLUIR NOVA EMPRESA.
            Screen6.MousePointer = MousePointerConstants.vbDefault
            '---------------------------------------------------------
            CriaTabelas()

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    Private Sub MDIForm_Unload(ByRef Cancel As Short)

        ' Resume Next lets a failure closing one connection still allow the later ones to close.
        On Error Resume Next

        If glbPlataforma = TiposdePlataforma.teSinglePlace Then
            glbUsuarioXXX.Close()
        End If

        If glbDataBaseEmpresa IsNot Nothing Then
            glbDataBaseEmpresa.Close()
        End If

        If glbDatabase IsNot Nothing Then
            glbDatabase.Close()
        End If

        glbHierarquiaMenus = Nothing

    End Sub

    Private Sub menuGG_RMP_Click() Handles menuGG_RMP.Click

        ' Unauthorized users leave before permissions are read or the form opens.
        If Not supVerificaAutorizacao(menuGG_RMP, "") Then
            Exit Sub
        End If

        supLePermissoesFuncao(menuGG_RMP)

        frmRMIPGera.Show()

    End Sub

    Private Sub mnusobreajuda_RMP_Click() Handles mnusobreajuda_RMP.Click

        supLePermissoesFuncao(CType(mnusobreajuda_RMP, Object))

        'Apresenta help
        glbErro = WinHelp(Me.hWnd, App6.HelpFile, 3, 0)

    End Sub

    Private Sub mnuSupVisualiza_RMP_Click() Handles mnuSupVisualiza_RMP.Click

        Dim SupImpressao As New clsImpressao

        Try

            ' Authorization is checked before logging, so denied attempts are not logged here.
            If Not supVerificaAutorizacao(CType(mnuSupVisualiza_RMP, Object), "") Then
                Exit Sub
            End If

            supLog(CType(mnuSupVisualiza_RMP, Object), "")

            SupImpressao.ApresentaVisualizacaoRelatorio()

            'Deleta a instancia da classe criada
            SupImpressao = Nothing
        Catch exc As Exception

            supSMsgBox(supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical)
        End Try

    End Sub

    Private Sub stbMDI_PanelClick(ByVal parPanelName As String) Handles stbMDI.PanelClick

        Try

            Select Case parPanelName

                Case "Admitidos", "Demitidos"

                    ' Not on an integer is bitwise, so 0 becomes -1 and -1 becomes 0. The flag
                    ' alternates between these values and exactly one of the two panels is visible
                    ' after each click.
                    glbHabiltaConsultaDemAtivos = Not glbHabiltaConsultaDemAtivos

                    stbMDI.Panels("Admitidos").Visible = (Not glbHabiltaConsultaDemAtivos) <> 0
                    stbMDI.Panels("Demitidos").Visible = (glbHabiltaConsultaDemAtivos <> 0)

            End Select

        Catch exc As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    Private Sub TIDE_Click()

        Try

            If Not supVerificaAutorizacao(MenuPR_TIDE, "") Then
                Exit Sub
            End If

            supLePermissoesFuncao(MenuPR_TIDE)

            ' Unloading first makes each click open a fresh instance rather than reuse an existing
            ' one.
            Unload6(frmTIDE)
            frmTIDE.Show()


        Catch exc As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        Me.ObjectIsInitializing = True
        Me.InitializeComponent()
        Me.ObjectIsInitializing = False
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' Owned components are released only on explicit disposal. The Finally block still
            ' runs base disposal if that throws.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub
End Class
