''' <summary>
''' The screen of clrLANVILIX_293_Cargo (in no file until now): frmLANVILIX_277_Cargo, the same grid for
''' the earlier deliberation, over the 293 controller (whose clsGridData takes the grid's other events).
''' </summary>
Imports SULibrary

Partial Public Class frmLANVILIX_293_Cargo
    Implements SULibrary.ISUFormControlado(Of clrLANVILIX_293_Cargo)
    ''' <summary>
    ''' Nothing until Controlador first builds the controller.
    ''' </summary>
    Private glfControlador As clrLANVILIX_293_Cargo

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

    ''' <summary>
    ''' Creates the controller on the first read and returns that instance afterwards, so every
    ''' handler shares one controller.
    ''' </summary>
    Public ReadOnly Property Controlador As clrLANVILIX_293_Cargo Implements SULibrary.ISUFormControlado(Of clrLANVILIX_293_Cargo).Controlador
        Get
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property
    ''' <summary>
    ''' Each call makes a new controller, and only Controlador keeps one. The grid and button bar
    ''' are set after the constructor returns, so the constructor sees only the form.
    ''' </summary>
    Public Function CriaAssociaControlador() As clrLANVILIX_293_Cargo Implements SULibrary.ISUFormControlado(Of clrLANVILIX_293_Cargo).CriaAssociaControlador
        Return New clrLANVILIX_293_Cargo(Me) With {
            .trgGrade = trgGrade,
            .sbbButtonBar = sbbButtonBar
        }
    End Function

    Private Sub Form_Load()
        Call Controlador.Form_Load()
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Call Controlador.sbbButtonBar_Limpa()
    End Sub

    Private Sub Form_Paint()
        Call Controlador.Form_Paint()
    End Sub

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Call Controlador.sbbButtonBar_Grava()
    End Sub

    ''' <summary>
    ''' The parameters are ByRef, so values left in Value or Cancel go back to the grid's
    ''' CellValidate.
    ''' </summary>
    Private Sub trgGrade_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgGrade.CellValidate
        Call Controlador.trgGrade_CellValidate(Row, Col, Value, Cancel)
    End Sub

End Class
