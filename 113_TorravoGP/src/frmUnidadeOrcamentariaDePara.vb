' Hosts a budget-unit mapping screen and passes its load, activate, button-bar and grid handlers
' straight to one controller object, which holds all the behavior. The controller is built on
' first use and then reused. It receives the form itself along with the button bar and grid.
Imports SULibrary
Partial Public Class frmUnidadeOrcamentariaDePara
    Implements ISUFormControlado(Of clrUnidadeOrcamentariaDePara)
    Private glfControlador As clrUnidadeOrcamentariaDePara

    Public ReadOnly Property Controlador() As clrUnidadeOrcamentariaDePara Implements ISUFormControlado(Of clrUnidadeOrcamentariaDePara).Controlador
        Get

            ' The first handler that runs creates the controller. Later calls reuse the same
            ' instance, so state kept in the controller lasts between events.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If

            Return (glfControlador)

        End Get

    End Property

    Public Function CriaAssociaControlador() As clrUnidadeOrcamentariaDePara Implements ISUFormControlado(Of clrUnidadeOrcamentariaDePara).CriaAssociaControlador
        ' The With initializer assigns the button bar and grid after the constructor runs, so the
        ' constructor cannot yet rely on them.
        Return New clrUnidadeOrcamentariaDePara(Me) With _
            {.sbbButtonBar = sbbButtonBar, _
             .trgUnidadeOrcamentariaDePara = trgUnidadeOrcamentariaDePara}
    End Function

    Private Sub Form_Activate()
        Controlador.Form_Activate()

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

    Private Sub Form_Load()
        Controlador.Form_Load()

    End Sub

    Private Sub trgUnidadeOrcamentariaDePara_Click() Handles trgUnidadeOrcamentariaDePara.Click
        Controlador.trgUnidadeOrcamentariaDePara_Click()

    End Sub

    ''' <summary>
    ''' The arguments are passed by reference, so a Value set by the controller reaches the grid
    ''' cell.
    ''' </summary>
    Private Sub trgUnidadeOrcamentariaDePara_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles trgUnidadeOrcamentariaDePara.Fetch
        Controlador.trgUnidadeOrcamentariaDePara_Fetch(Row, col, Value)

    End Sub

    Private Sub trgUnidadeOrcamentariaDePara_Leave() Handles trgUnidadeOrcamentariaDePara.Leave
        Controlador.trgUnidadeOrcamentariaDePara_Leave()
    End Sub

    ''' <summary>
    ''' If the controller sets Cancel, the change flows back to the grid through the ByRef
    ''' parameter.
    ''' </summary>
    Private Sub trgUnidadeOrcamentariaDePara_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgUnidadeOrcamentariaDePara.CellValidate
        Controlador.trgUnidadeOrcamentariaDePara_CellValidate(Row, col, Value, Cancel)

    End Sub

End Class
