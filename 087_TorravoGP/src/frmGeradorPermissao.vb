' Routes every event of the user permission form to a controller that holds the form's logic. The
' controller is built once, on first use, and is given the form and three of its controls: the
' user code field, the button bar and the grid. Each handler below only forwards its event to that
' one instance, so any state the controller keeps carries from one event to the next.
Imports SULibrary, Torravo.Comum
Partial Public Class frmGeradorPermissao
    Inherits frmBase
    Implements ISUFormControlado(Of clrGeradorPermissao)

    ' ===== Objeto Controlador =========================================================
    Private glfControlador As clrGeradorPermissao

    ''' <summary>
    ''' Indica o Objeto que controla o Form
    ''' </summary>
    Public ReadOnly Property Controlador() As clrGeradorPermissao Implements ISUFormControlado(Of clrGeradorPermissao).Controlador
        Get
            ' The first read creates and caches the controller, and later reads return the same
            ' object, so all handlers share it.
            If glfControlador Is Nothing Then glfControlador = _
              CriaAssociaControlador()

            Return glfControlador
        End Get
    End Property

    ''' <summary>
    ''' Cria um objeto da classe controladora associado a este form.
    ''' </summary>
    Public Function CriaAssociaControlador() As clrGeradorPermissao Implements ISUFormControlado(Of clrGeradorPermissao).CriaAssociaControlador
        ' Only these three controls are handed to the controller, so any other control it must
        ' drive has to be added to this initializer.
        Return New clrGeradorPermissao(Me) With {.mskcdUsuario = mskcdUsuario, _
                                               .sbbButtonBar = sbbButtonBar, _
                                               .tgrGerador = tgrGerador}
    End Function
    ' -----------------------------------------------------------------------------------

    Private Sub mskcdUsuario_ButtonClick() _
    Handles mskcdUsuario.ButtonClick
        Controlador.mskcdUsuario_ButtonClick()
    End Sub

    ''' <summary>
    ''' The delete, save and clear actions of the button bar are each passed to the controller
    ''' method of the same name.
    ''' </summary>
    Private Sub sbbButtonBar_Exclui() _
    Handles sbbButtonBar.Exclui
        Controlador.sbbButtonBar_Exclui()
    End Sub

    Private Sub sbbButtonBar_Grava() _
    Handles sbbButtonBar.Grava
        Controlador.sbbButtonBar_Grava()
    End Sub

    Private Sub sbbButtonBar_Limpa() _
    Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub

    Private Sub Form_Load()
        Controlador.Form_Load()
    End Sub

    Private Sub Form_Paint()
        Controlador.Form_Paint()
    End Sub

    Private Sub mskcdUsuario_Leave() _
    Handles mskcdUsuario.Leave
        Controlador.mskcdUsuario_Leave()
    End Sub

    Private Sub tgrGerador_CellChange() _
    Handles tgrGerador.CellChange
        Controlador.tgrGerador_CellChange()
    End Sub

    Private Sub tgrGerador_DblClick() _
    Handles tgrGerador.DblClick
        Controlador.tgrGerador_DblClick()
    End Sub

    Private Sub tgrGerador_Enter() _
    Handles tgrGerador.Enter
        Controlador.tgrGerador_Enter()
    End Sub

    ''' <summary>
    ''' KeyCode and Shift are ByRef, so a change made to them during this call reaches the code that
    ''' raised the event.
    ''' </summary>
    Private Sub tgrGerador_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) _
    Handles tgrGerador.KeyDown
        Controlador.tgrGerador_KeyDown(KeyCode, Shift)
    End Sub

    Private Sub tgrGerador_Leave() _
    Handles tgrGerador.Leave
        Controlador.tgrGerador_Leave()
    End Sub
End Class
