''' <summary>
''' Hosts a form that passes its save click, key presses, load and paint on to a clrBac0031C
''' controller. The controller is built on first use of Controlador and gets the form itself, the
''' pnlExecucao panel and the cmdGrava button.
''' </summary>
Public Class frmBac0031C
    Inherits frmBase
    Implements SULibrary.ISUFormControlado(Of clrBac0031C)

    Private gfControlador As clrBac0031C

    Public ReadOnly Property Controlador() As clrBac0031C Implements SULibrary.ISUFormControlado(Of clrBac0031C).Controlador
        Get
            ' The controller is created only once, so every handler below works on the same
            ' instance and shares its state.
            If gfControlador Is Nothing Then gfControlador = CriaAssociaControlador()
            Return gfControlador
        End Get
    End Property

    Public Function CriaAssociaControlador() As clrBac0031C Implements SULibrary.ISUFormControlado(Of clrBac0031C).CriaAssociaControlador
        Return New clrBac0031C(Me) With {.pnlExecucao = pnlExecucao, _
                                         .cmdGrava = cmdGrava}
    End Function

    Private Sub cmdGrava_Click() Handles cmdGrava.Click
        Controlador.cmdGrava_Click()
    End Sub

    Private Sub Form_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
        Controlador.Form_KeyDown(KeyCode, Shift)
    End Sub

    Private Sub Form_Load()
        Controlador.Form_Load()
    End Sub

    Private Sub Form_Paint()
        Controlador.Form_Paint()
    End Sub

End Class
