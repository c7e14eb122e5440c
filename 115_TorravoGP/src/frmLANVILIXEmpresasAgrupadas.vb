' Forwards every handled event of this grid-and-button-bar form, from Load to the grid's cell
' callbacks, to a clrLANVILIXEmpresasAgrupadas controller that holds the behaviour. The controller
' is created on first access to Controlador, given the form, button bar and grid, and then reused.
Partial Public Class frmLANVILIXEmpresasAgrupadas
    Implements SULibrary.ISUFormControlado(Of Torravo.GP.clrLANVILIXEmpresasAgrupadas)

    Private glfControlador As clrLANVILIXEmpresasAgrupadas

    Public ReadOnly Property Controlador() As clrLANVILIXEmpresasAgrupadas Implements SULibrary.ISUFormControlado(Of Torravo.GP.clrLANVILIXEmpresasAgrupadas).Controlador
        Get
            ' Cached after first creation; calling CriaAssociaControlador directly yields a second
            ' controller that the handlers never use.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property

    Public Function CriaAssociaControlador() As clrLANVILIXEmpresasAgrupadas Implements SULibrary.ISUFormControlado(Of Torravo.GP.clrLANVILIXEmpresasAgrupadas).CriaAssociaControlador

        ' The initializer sets the controls after the constructor runs and copies the fields as
        ' they stand, so it must follow InitializeComponent or the controller gets Nothing.
        Return New clrLANVILIXEmpresasAgrupadas(Me) With _
                           {.sbbButtonBar = sbbButtonBar, .tgrnrCampo = tgrnrCampo}

    End Function

    Private Sub Form_Load() Handles MyBase.Load
        Controlador.Form_Load()
    End Sub
    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        Controlador.sbbButtonBar_Exclui()
    End Sub
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Controlador.sbbButtonBar_Grava()
    End Sub
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub

    Private Sub tgrnrCampo_ButtonClick() Handles tgrnrCampo.ButtonClick
        Controlador.tgrnrCampo_ButtonClick()
    End Sub
    Private Sub tgrnrCampo_RowDelete(ByVal Row As Integer) Handles tgrnrCampo.RowDelete
        Controlador.tgrnrCampo_RowDelete(Row)
    End Sub
    Private Sub tgrnrCampo_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles tgrnrCampo.Fetch
        ' Changes to Row, col or Value reach the grid only if the controller's parameters are
        ' ByRef too; CellValidate's Cancel works the same way.
        Controlador.tgrnrCampo_Fetch(Row, col, Value)
    End Sub
    Private Sub tgrnrCampo_RowInsert(ByVal Row As Integer) Handles tgrnrCampo.RowInsert
        Controlador.tgrnrCampo_RowInsert(Row)
    End Sub
    Private Sub tgrnrCampo_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles tgrnrCampo.CellValidate
        Controlador.tgrnrCampo_CellValidate(Row, col, Value, Cancel)
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub
End Class
