' Wires a grid and button-bar screen to a separate controller object that holds its behaviour. The
' controller is created on first use, given references to the form's grid and button bar, and then
' receives every load, paint, save, clear and grid event the form handles, with the event
' arguments passed through unchanged.
Partial Public Class frmLANVILIX_277_Verba
    Inherits Torravo.GP.frmBase
    Implements SULibrary.ISUFormControlado(Of clrLANVILIX_277_Verba)

    Private glfControlador As clrLANVILIX_277_Verba

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

    Public ReadOnly Property Controlador() As clrLANVILIX_277_Verba Implements SULibrary.ISUFormControlado(Of clrLANVILIX_277_Verba).Controlador
        Get
            ' Whichever handler runs first creates the controller; every later call reuses the
            ' same instance.
            If glfControlador Is Nothing Then glfControlador = CriaAssociaControlador()
            Return glfControlador
        End Get
    End Property

    Public Function CriaAssociaControlador() As clrLANVILIX_277_Verba Implements SULibrary.ISUFormControlado(Of clrLANVILIX_277_Verba).CriaAssociaControlador
        ' The grid and button bar are assigned only after the constructor returns, so the
        ' constructor itself sees neither. Calling this method directly yields a fresh controller
        ' that is not stored in glfControlador.
        Dim GLF As New clrLANVILIX_277_Verba(Me)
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

    Private Sub trgGrade_ButtonClick() Handles trgGrade.ButtonClick
        Controlador.trgGrade_ButtonClick()
    End Sub

    Private Sub trgGrade_ClickExt(ByVal Row As Integer, ByVal Col As Short, ByVal Button As Short) Handles trgGrade.ClickExt
        Controlador.trgGrade_ClickExt(Row, Col, Button)
    End Sub

    Private Sub trgGrade_RowDelete(ByVal Row As Integer) Handles trgGrade.RowDelete
        Controlador.trgGrade_RowDelete(Row)
    End Sub

    Private Sub trgGrade_ClickOnPoint(ByVal Row As Integer, ByVal Col As Short, ByVal Button As Short, ByRef Cancel As Boolean) Handles trgGrade.ClickOnPoint
        Controlador.trgGrade_ClickOnPoint(Row, Col, Button, Cancel)
    End Sub

End Class
