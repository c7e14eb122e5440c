''' <summary>
''' Hosts a form that passes its save click, key presses, load and paint on to a clrBac0031a
''' controller. The controller is built lazily through Controlador on first use and shared by every
''' handler.
''' </summary>
Public Class frmBac0031a
    Inherits frmBase
    Implements SULibrary.ISUFormControlado(Of clrBac0031a)

    Private gfControlador As clrBac0031a

    Public ReadOnly Property Controlador() As clrBac0031a Implements SULibrary.ISUFormControlado(Of clrBac0031a).Controlador
        Get
            If gfControlador Is Nothing Then gfControlador = CriaAssociaControlador()
            Return gfControlador
        End Get
    End Property

    Public Function CriaAssociaControlador() As clrBac0031a Implements SULibrary.ISUFormControlado(Of clrBac0031a).CriaAssociaControlador
        ' Only the save button is given to this controller, whereas clrBac0031C also receives an
        ' execution panel.
        Return New clrBac0031a(Me) With {.cmdGrava = cmdGrava}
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
