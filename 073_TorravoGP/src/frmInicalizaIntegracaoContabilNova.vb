' Forwards the form's load, unload, save, clear and grid-click events to a controller object that
' is created on first use and holds the form, its grid and its button bar.
Partial Public Class frmInicalizaIntegracaoContabilNova
    Implements SULibrary.ISUFormControlado(Of clrInicalizaIntegracaoContabilNova)

    Private glfControlador As clrInicalizaIntegracaoContabilNova
    Public ReadOnly Property Controlador() As clrInicalizaIntegracaoContabilNova Implements SULibrary.ISUFormControlado(Of clrInicalizaIntegracaoContabilNova).Controlador
        Get
            ' The controller is built once and cached, so every later event reuses the same
            ' instance; a direct call to CriaAssociaControlador would create a separate, uncached
            ' one.
            If glfControlador Is Nothing Then glfControlador = CriaAssociaControlador()
            Return glfControlador
        End Get
    End Property

    Public Function CriaAssociaControlador() As clrInicalizaIntegracaoContabilNova Implements ISUFormControlado(Of clrInicalizaIntegracaoContabilNova).CriaAssociaControlador
        ' The grid and button bar are read at creation time, so the first access to Controlador
        ' must come after InitializeComponents has set them.
        Return New clrInicalizaIntegracaoContabilNova(Me) With {.trgGrade = trgGrade, .sbbButtonBar = sbbButtonBar}
    End Function
    Private Sub Form_Load()
        Controlador.Form_Load()
    End Sub
    Private Sub Form_QueryUnload(ByRef Cancel As Short, ByRef UnloadMode As Short)
        Controlador.Form_QueryUnload(Cancel, UnloadMode)
    End Sub
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Controlador.sbbButtonBar_Grava()
    End Sub
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub
    Private Sub trgGrade_ClickOnPoint(Row As Integer, col As Short, Botao As Short, ByRef Cancel As Boolean) Handles trgGrade.ClickOnPoint
        ' Cancel is passed by reference, so the controller can cancel the grid click.
        Controlador.trgGrade_ClickOnPoint(Row, col, Botao, Cancel)
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        ObjectIsInitializing = True
        InitializeComponent()
        ObjectIsInitializing = False
    End Sub

End Class
