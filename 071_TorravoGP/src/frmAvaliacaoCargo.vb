''' <summary>
''' Forwards each control event of the form to a clrAvaliacaoCargo controller and keeps no logic of
''' its own. The controller is built on first access to Controlador and reused after that, so every
''' handler works with the same instance. It gets the form itself and the code mask, factor grid and
''' button bar controls, which it reads and updates.
''' </summary>
Public Class frmAvaliacaoCargo
    Implements SULibrary.ISUFormControlado(Of clrAvaliacaoCargo)

    Private glfControlador As clrAvaliacaoCargo

    Public ReadOnly Property Controlador() As clrAvaliacaoCargo Implements SULibrary.ISUFormControlado(Of clrAvaliacaoCargo).Controlador
        Get
            ' The first caller to reach Controlador creates the controller; later calls return the
            ' cached instance.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If

            Return glfControlador
        End Get
    End Property

    Public Function CriaAssociaControlador() As clrAvaliacaoCargo Implements SULibrary.ISUFormControlado(Of clrAvaliacaoCargo).CriaAssociaControlador
        ' Each call builds a new controller, and only the Controlador getter caches one. Calling
        ' this directly gives an instance separate from the one the handlers use.
        Return New clrAvaliacaoCargo(Me) With {.mskcdAvaliacao = Me.mskcdAvaliacao, .trgFator = Me.trgFator, .sbbButtonBar = Me.sbbButtonBar}
    End Function

    Private Sub Form_Load()
        Controlador.Form_Load()
    End Sub

    Private Sub Form_Unload(ByRef Cancel As Short)
        Controlador.Form_Unload(Cancel)
    End Sub

    Private Sub mskcdAvaliacao_ButtonClick() Handles mskcdAvaliacao.ButtonClick
        Controlador.mskcdAvaliacao_ButtonClick()
    End Sub

    Private Sub mskcdAvaliacao_Leave() Handles mskcdAvaliacao.Leave
        Controlador.mskcdAvaliacao_Leave()
    End Sub

    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        Controlador.sbbButtonBar_Exclui()
    End Sub

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Controlador.sbbButtonBar_Grava()
    End Sub

    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime
        Controlador.sbbButtonBar_Imprime()
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub

    Private Sub trgFator_ButtonClick() Handles trgFator.ButtonClick
        Controlador.trgFator_ButtonClick()
    End Sub

    Private Sub trgFator_RowDelete(ByVal Row As Integer) Handles trgFator.RowDelete
        Controlador.trgFator_RowDelete(Row)
    End Sub

    Private Sub trgFator_FetchToolTip(ByVal Row As Integer, ByVal col As Short, ByVal ColumnText As String, ByRef Value As String) Handles trgFator.FetchToolTip
        Controlador.trgFator_FetchToolTip(Row, col, ColumnText, Value)
    End Sub

    Private Sub trgFator_RowInsert(ByVal Row As Integer) Handles trgFator.RowInsert
        Controlador.trgFator_RowInsert(Row)
    End Sub
End Class
