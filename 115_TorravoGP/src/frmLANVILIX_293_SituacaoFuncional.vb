' Puts the behaviour of this grid-and-button-bar screen in a controller object created on demand.
' On first access the controller is constructed with the form, given its grid and button bar, and
' cached; the load, paint, save, clear and cell-validation handlers then only forward their calls
' and arguments to it.
Partial Public Class frmLANVILIX_293_SituacaoFuncional
    Inherits frmBase
    Implements SULibrary.ISUFormControlado(Of clrLANVILIX_293_SituacaoFuncional)
    Private glfControlador As clrLANVILIX_293_SituacaoFuncional

    Public ReadOnly Property Controlador() As clrLANVILIX_293_SituacaoFuncional Implements SULibrary.ISUFormControlado(Of clrLANVILIX_293_SituacaoFuncional).Controlador
        Get
            If glfControlador Is Nothing Then glfControlador = CriaAssociaControlador()
            Return glfControlador
        End Get
    End Property

    Public Function CriaAssociaControlador() As clrLANVILIX_293_SituacaoFuncional Implements SULibrary.ISUFormControlado(Of clrLANVILIX_293_SituacaoFuncional).CriaAssociaControlador
        ' The grid and button bar are set only after construction, so they are still unset while
        ' the controller's constructor runs.
        Dim GLF As New clrLANVILIX_293_SituacaoFuncional(Me)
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
        Controlador.trgGrade_CellValidate(Row, col, Value, Cancel)
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

End Class
