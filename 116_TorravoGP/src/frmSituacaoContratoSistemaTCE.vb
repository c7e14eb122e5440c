''' <summary>
''' Forwards the form's Load, the button bar's delete, save and clear events, and the trgVinculo
''' grid's click, point-click and leave events to a clrSituacaoContratoSistemaTCE controller. The
''' controller is created the first time Controlador is read and cached in glfControlador, so all
''' handlers share one instance. CriaAssociaControlador gives it the form plus the sbbButtonBar and
''' trgVinculo controls; these two controls are assigned by an object initializer, after the
''' constructor runs.
''' </summary>
Public Class frmSituacaoContratoSistemaTCE
    Implements SULibrary.ISUFormControlado(Of clrSituacaoContratoSistemaTCE)

    Private Shadows glfControlador As clrSituacaoContratoSistemaTCE

    Public ReadOnly Property Controlador As clrSituacaoContratoSistemaTCE Implements SULibrary.ISUFormControlado(Of clrSituacaoContratoSistemaTCE).Controlador
        Get
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property

    Public Function CriaAssociaControlador() As clrSituacaoContratoSistemaTCE Implements SULibrary.ISUFormControlado(Of clrSituacaoContratoSistemaTCE).CriaAssociaControlador
        Return New clrSituacaoContratoSistemaTCE(Me) With {.sbbButtonBar = Me.sbbButtonBar, _
                                                            .trgVinculo = Me.trgVinculo}
    End Function
    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        Controlador.sbbButtonBar_Exclui()
    End Sub
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Controlador.sbbButtonBar_Grava()
    End Sub
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub
    Private Sub Form_Load() Handles Me.Load
        Controlador.Form_Load()
    End Sub
    Private Sub trgVinculo_Click() Handles trgVinculo.Click
        Controlador.trgVinculo_Click()
    End Sub
    ''' <summary>
    ''' Cancel is ByRef, so a cancellation set by the controller returns to the grid. Row, col and
    ''' Botao are passed by value.
    ''' </summary>
    Private Sub trgVinculo_ClickOnPoint(ByVal Row As Integer, ByVal col As Short, ByVal Botao As Short, ByRef Cancel As Boolean) Handles trgVinculo.ClickOnPoint
        Controlador.trgVinculo_ClickOnPoint(Row, col, Botao, Cancel)
    End Sub
    Private Sub trgVinculo_Leave() Handles trgVinculo.Leave
        Controlador.trgVinculo_Leave()
    End Sub

End Class
