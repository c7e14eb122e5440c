' Wires this form's controls to a controller object that handles the screen's events. The
' Controlador property builds the controller on first read through CriaAssociaControlador, which
' passes the form and its two combo boxes, button bar and grid, then caches it in glfControlador
' so later reads share one instance; calling CriaAssociaControlador directly makes a new, uncached
' one. Each control handler and Form_Load pass their arguments unchanged to the same-named
' controller method, so ByRef values such as Cancel and the grid's colours and font style return
' as the controller sets them. InitializeComponents holds ObjectIsInitializing true only while
' InitializeComponent runs.
Partial Class frmPortalInicializaSenha
    Implements SULibrary.ISUFormControlado(Of clrPortalInicializaSenha)

#Region "coisas de controlador"
    Private glfControlador As clrPortalInicializaSenha

    Public ReadOnly Property Controlador As clrPortalInicializaSenha Implements SULibrary.ISUFormControlado(Of clrPortalInicializaSenha).Controlador
        Get
            If (glfControlador Is Nothing) Then glfControlador = CriaAssociaControlador()
            Return glfControlador
        End Get
    End Property

    Public Function CriaAssociaControlador() As clrPortalInicializaSenha Implements SULibrary.ISUFormControlado(Of clrPortalInicializaSenha).CriaAssociaControlador
        Return New clrPortalInicializaSenha(Me) With {
            .cboAlterarSituacao = cboAlterarSituacao,
            .cboFiltroSituacao = cboFiltroSituacao,
            .sbbButtonBar = sbbButtonBar,
            .trgGrade = trgGrade
        }
    End Function

    Private Sub cboAlterarSituacao_Click() Handles cboAlterarSituacao.Click
        Controlador.cboAlterarSituacao_Click()
    End Sub

    Private Sub cboFiltroSituacao_Click() Handles cboFiltroSituacao.Click
        Controlador.cboFiltroSituacao_Click()
    End Sub

    Private Sub Form_Load()
        Controlador.Form_Load()
    End Sub

    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime
        Controlador.sbbButtonBar_Imprime()
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Controlador.sbbButtonBar_Grava()
    End Sub

    Private Sub sbbButtonBar_OutrosEventos(parEvento As String) Handles sbbButtonBar.OutrosEventos
        Controlador.sbbButtonBar_OutrosEventos(parEvento)
    End Sub

    Private Sub trgGrade_ClickOnPoint(Row As Integer, Col As Short, Button As Short, ByRef Cancel As Boolean) Handles trgGrade.ClickOnPoint
        Controlador.trgGrade_ClickOnPoint(Row, Col, Button, Cancel)
    End Sub

    Private Sub trgGrade_FetchAttributes(Status As SUControls.SUGridCellStatusFlags, NotUsed As Short, Row As Integer, Col As Short, ByRef FgColor As Integer, ByRef BgColor As Integer, ByRef FontStyle As SUControls.SUGridFontStyle) Handles trgGrade.FetchAttributes
        Controlador.trgGrade_FetchAttributes(Status, NotUsed, Row, Col, FgColor, BgColor, FontStyle)
    End Sub

#End Region

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

End Class
