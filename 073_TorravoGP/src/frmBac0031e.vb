' Form that passes its save click, key presses, load and paint events to a clrBac0031e controller,
' created on first use with the execution panel and save button. On load it lets the controller
' run first and then fixes the form's position.
Partial Public Class frmBac0031e
    Inherits frmBase
    Implements SULibrary.ISUFormControlado(Of clrBac0031e)


    Private glfControlador As clrBac0031e

    Public ReadOnly Property Controlador() As clrBac0031e Implements SULibrary.ISUFormControlado(Of clrBac0031e).Controlador
        Get
            If glfControlador Is Nothing Then glfControlador = CriaAssociaControlador()
            Return glfControlador
        End Get
    End Property

    Public Function CriaAssociaControlador() As clrBac0031e Implements SULibrary.ISUFormControlado(Of clrBac0031e).CriaAssociaControlador
        Return New clrBac0031e(Me) With {.pnlExecucao = pnlExecucao, .cmdGrava = cmdGrava}
    End Function


    Private Sub cmdGrava_Click() Handles cmdGrava.Click
        Controlador.cmdGrava_Click()
    End Sub

    Private Sub Form_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
        ' Key code and shift state are forwarded unchanged for the controller to interpret.
        Controlador.Form_KeyDown(KeyCode, Shift)
    End Sub

    Private Sub Form_Load()
        Controlador.Form_Load()

        ' Set after the controller's load logic, so this placement near the top-left wins over any
        ' position chosen there.
        Me.Top = 1
        Me.Left = 25

    End Sub

    Private Sub Form_Paint()
        Controlador.Form_Paint()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub
End Class
