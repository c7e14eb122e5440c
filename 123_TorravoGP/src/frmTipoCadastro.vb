' Hands all of this form's behaviour to a clrTipoCadastro controller, leaving the form to hold
' only the controls and event wiring. The Controlador property creates the controller on first use
' and gives it references to the form and its controls. Each handler then calls the controller
' method of the same name. The controls must exist before Controlador is first read, since their
' references are copied at that moment.
Option Strict Off
Option Explicit On
Imports SULibrary.clsGeral
Imports System.Data.SqlClient
Imports System.Data.Sql
Imports GP.clsComum

Partial Public Class frmTipoCadastro
	Inherits frmBase
	Implements SULibrary.ISUFormControlado(Of clrTipoCadastro)

	''' <summary>
	''' Caches the controller; stays Nothing until Controlador is first read.
	''' </summary>
	Dim glfControlador As clrTipoCadastro

	Public ReadOnly Property Controlador As clrTipoCadastro Implements SULibrary.ISUFormControlado(Of clrTipoCadastro).Controlador
		Get
			' Lazy creation means the first event to fire builds the controller; later reads
			' return that same instance, so any state the controller keeps lasts for the life of
			' the form.
			If glfControlador Is Nothing Then
				glfControlador = CriaAssociaControlador()
			End If
			Return glfControlador
		End Get
	End Property

	''' <summary>
	''' Reached through Controlador only once; calling it directly would build a second controller
	''' that glfControlador never stores.
	''' </summary>
	Public Function CriaAssociaControlador() As clrTipoCadastro Implements ISUFormControlado(Of clrTipoCadastro).CriaAssociaControlador
		CriaAssociaControlador = New clrTipoCadastro(Me)
		CriaAssociaControlador.mskcdtipocadastro = mskcdtipocadastro
		CriaAssociaControlador.cboTipoTabela = cboTipoTabela
		CriaAssociaControlador.txtdstipocadastro = txtdstipocadastro
		CriaAssociaControlador.sbbButtonBar = sbbButtonBar
		CriaAssociaControlador.chkinManutencaoCadastro = chkinManutencaoCadastro
		CriaAssociaControlador.ocxdsAbreviado = ocxdsAbreviado
		CriaAssociaControlador.txtnmficha3 = txtnmficha3
		CriaAssociaControlador.txtnmficha1 = txtnmficha1
		CriaAssociaControlador.txtnmficha2 = txtnmficha2
		CriaAssociaControlador.txtnmficha5 = txtnmficha5
		CriaAssociaControlador.txtnmficha6 = txtnmficha6
		CriaAssociaControlador.txtnmficha4 = txtnmficha4
	End Function

	Private Sub chkinManutencaoCadastro_Leave() Handles chkinManutencaoCadastro.Leave
		Controlador.chkinManutencaoCadastro_Leave()
	End Sub

	Private Sub mskcdtipocadastro_ButtonClick() Handles mskcdtipocadastro.ButtonClick
		Controlador.mskcdtipocadastro_ButtonClick()
	End Sub

	Private Sub ocxdsAbreviado_Enter() Handles ocxdsAbreviado.Enter
		Controlador.ocxdsAbreviado_Enter()
	End Sub

	Private Sub ocxdsAbreviado_Leave() Handles ocxdsAbreviado.Leave
		Controlador.ocxdsAbreviado_Leave()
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

	''' <summary>
	''' KeyCode and Shift are ByRef, so the caller sees any value assigned to them during this call.
	''' </summary>
	Private Sub Form_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
		Controlador.Form_KeyDown(KeyCode, Shift)
	End Sub

	''' <summary>
	''' Like Form_KeyDown and Form_Paint, this has no Handles clause here.
	''' </summary>
	Private Sub Form_Load()
		Controlador.Form_Load()
	End Sub

	Private Sub Form_Paint()
		Controlador.Form_Paint()
	End Sub

	''' <summary>
	''' VB names are case-insensitive, so this handles the same mskcdtipocadastro control's Leave
	''' event.
	''' </summary>
	Private Sub mskcdTipoCadastro_Leave() Handles mskcdtipocadastro.Leave
		Controlador.mskcdTipoCadastro_Leave()
	End Sub

	Private Sub txtdstipocadastro_Leave() Handles txtdstipocadastro.Leave
		Controlador.txtdstipocadastro_Leave()
	End Sub

	''' <summary>
	''' Each of the six ficha boxes forwards to its own controller method, keeping the check for
	''' every field separate.
	''' </summary>
	Private Sub txtnmficha1_Leave() Handles txtnmficha1.Leave
		Controlador.txtnmficha1_Leave()
	End Sub

	Private Sub txtnmficha2_Leave() Handles txtnmficha2.Leave
		Controlador.txtnmficha2_Leave()
	End Sub

	Private Sub txtnmficha3_Leave() Handles txtnmficha3.Leave
		Controlador.txtnmficha3_Leave()
	End Sub

	Private Sub txtnmficha4_Leave() Handles txtnmficha4.Leave
		Controlador.txtnmficha4_Leave()
	End Sub

	Private Sub txtnmficha5_Leave() Handles txtnmficha5.Leave
		Controlador.txtnmficha5_Leave()
	End Sub

	Private Sub txtnmficha6_Leave() Handles txtnmficha6.Leave
		Controlador.txtnmficha6_Leave()
	End Sub
End Class
