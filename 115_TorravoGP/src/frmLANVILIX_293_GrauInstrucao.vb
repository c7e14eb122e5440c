' Connects a grid-based screen to its own controller, which carries the logic. The controller is
' built lazily, handed the form's grid and button bar, and then receives the load, paint, save,
' clear and cell-validation events, with each event's arguments forwarded in the same order.
Partial Public Class frmLANVILIX_293_GrauInstrucao
    Inherits frmBase
    Implements SULibrary.ISUFormControlado(Of clrLANVILIX_293_GrauInstrucao)
    Private glfControlador As clrLANVILIX_293_GrauInstrucao

    Public ReadOnly Property Controlador() As clrLANVILIX_293_GrauInstrucao Implements SULibrary.ISUFormControlado(Of clrLANVILIX_293_GrauInstrucao).Controlador
        Get
            ' Only the first access builds the controller; every later access returns the cached
            ' one.
            If glfControlador Is Nothing Then glfControlador = CriaAssociaControlador()
            Return glfControlador
        End Get
    End Property

    Public Function CriaAssociaControlador() As clrLANVILIX_293_GrauInstrucao Implements SULibrary.ISUFormControlado(Of clrLANVILIX_293_GrauInstrucao).CriaAssociaControlador
        Dim GLF As New clrLANVILIX_293_GrauInstrucao(Me)
        With GLF

            .trgGrade = Me.trgGrade
            .sbbButtonBar = Me.sbbButtonBar
        End With
        Return GLF
    End Function

    Private Sub Form_Load() Handles Me.Load
        Controlador.Form_Load()
    End Sub

    Private Sub Form_Paint() Handles Me.Paint
        Controlador.Form_Paint()
    End Sub

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Controlador.sbbButtonBar_Grava()
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub

    Private Sub trgGrade_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgGrade.CellValidate
        ' Row, column, value and Cancel all arrive by reference from the grid and are handed
        ' straight on, with no checks here.
        Controlador.trgGrade_CellValidate(Row, col, Value, Cancel)
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

End Class
