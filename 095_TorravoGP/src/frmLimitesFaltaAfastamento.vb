' The form keeps no logic of its own: the first call that needs the controller creates it with the
' form and its button bar and two masked inputs, and load, save and clear events are then
' forwarded to that same instance.
Imports Torravo.SUWorkflow
Imports SULibrary
Imports SUControls
Imports VBLibrary.VB6
Imports VBLibrary.Events
Imports VBLibrary.Extensibility
Imports VBLibrary.VBRUN

Partial Public Class frmLimitesFaltaAfastamento
	Inherits frmBase

	Implements ISUFormControlado(Of clrLimitesFaltaAfastamento)

	Private glfControlador As clrLimitesFaltaAfastamento

	Public ReadOnly Property Controlador() As clrLimitesFaltaAfastamento Implements ISUFormControlado(Of clrLimitesFaltaAfastamento).Controlador
		Get
			' Whichever handler runs first creates the controller, and later calls reuse it.
			If (glfControlador Is Nothing) Then
				glfControlador = CriaAssociaControlador()
			End If
			Return glfControlador
		End Get
	End Property

	Public Function CriaAssociaControlador() As clrLimitesFaltaAfastamento Implements ISUFormControlado(Of clrLimitesFaltaAfastamento).CriaAssociaControlador
		' The initializer sets the control references only after the constructor has run, so the
		' constructor cannot use them.
		Return New clrLimitesFaltaAfastamento(Me) With {
				.sbbButtonBar = sbbButtonBar,
				.msknrLimiteFalta = msknrLimiteFalta,
				.msknrLimiteAfast = msknrLimiteAfast
		}
	End Function

	Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
		Controlador.sbbButtonBar_Grava()
	End Sub

	Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
		Controlador.sbbButtonBar_Limpa()
	End Sub

	Private Sub Form_Load() Handles MyBase.Load
		Controlador.Form_Load()
	End Sub

End Class
