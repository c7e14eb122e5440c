' Forwards the button bar's delete, save and clear events and the sequence control's button click
' to a controller, which is created on first access and given this form plus both controls.
Option Strict On
Option Explicit On

Imports SULibrary

Partial Public Class frmAvaliacaoSituacao
    Implements ISUFormControlado(Of clrAvaliacaoSituacao)

    Private glfControlador As clrAvaliacaoSituacao
    Public ReadOnly Property Controlador As clrAvaliacaoSituacao Implements ISUFormControlado(Of clrAvaliacaoSituacao).Controlador
        Get
            ' Built lazily and cached in the field, so every handler below works against the same
            ' controller instance.
            If (glfControlador Is Nothing) Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property

#Region "Criação associação do formulário com o controlador"
    Public Function CriaAssociaControlador() As clrAvaliacaoSituacao Implements ISUFormControlado(Of clrAvaliacaoSituacao).CriaAssociaControlador
        ' The initializer sets the controller's control references right after construction, so
        ' they are in place before any forwarded handler runs.
        Return New clrAvaliacaoSituacao(Me) With _
            {.sbbButtonBar = Me.sbbButtonBar, _
             .trgSequencia = Me.trgSequencia}
    End Function
#End Region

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
    
    Private Sub trgSequencia_ButtonClick() Handles trgSequencia.ButtonClick
        Controlador.trgSequencia_ButtonClick()
    End Sub

End Class
