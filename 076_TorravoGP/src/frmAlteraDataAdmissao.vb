' Form for changing an employee's admission date that keeps no logic of its own. A
' clrAlteraDataAdmissao controller is created the first time Controlador is read, and it receives
' references to the form's input controls and button bar. Each form and control event is passed to
' the controller method of the same name.
Imports SULibrary

Partial Public Class frmAlteraDataAdmissao
	Inherits frmBase
	Implements ISUFormControlado(Of clrAlteraDataAdmissao)

#Region "Métodos implementados da interface ISUFormControlador"	
	Private glfControlador As clrAlteraDataAdmissao
	Public ReadOnly Property Controlador() As clrAlteraDataAdmissao Implements ISUFormControlado(Of clrAlteraDataAdmissao).Controlador
		Get
			' Built lazily, so the first event handled, usually Load, creates the controller, and
			' the controls must already exist at that point.
			If glfControlador Is Nothing Then glfControlador = CriaAssociaControlador()
			Return glfControlador
		End Get
	End Property

	Public Function CriaAssociaControlador() As clrAlteraDataAdmissao Implements ISUFormControlado(Of clrAlteraDataAdmissao).CriaAssociaControlador
		' A control that the controller must read or fill has to be passed here as well.
		Return New clrAlteraDataAdmissao(Me) With {.mskDtAdmissao = mskDtAdmissao,
			.mskDtInclusao = mskDtInclusao,
			.sbbButtonBar = sbbButtonBar,
			.txtNmFuncionario = txtNmFuncionario,
			.txtCdMatricula = txtCdMatricula,
			.mskSqContrato = mskSqContrato,
			.mskDtAdmissaoNova = mskDtAdmissaoNova
			}

	End Function
#End Region
#Region "Formulário Métodos"
	''' <summary>
	''' Cancel is passed by reference so the controller can stop the form from closing.
	''' </summary>
	Private Sub Form_QueryUnload(ByRef Cancel As Short, ByRef UnloadMode As Short) Handles Me.QueryUnload
		Controlador.Form_QueryUnload(Cancel, UnloadMode)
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

	Private Sub Form_Paint() Handles Me.Paint
		Controlador.Form_Paint()
	End Sub

	Private Sub Form_Unload(ByRef Cancel As Short) Handles Me.Unload
		Controlador.Form_Unload(Cancel)
	End Sub

	Private Sub mskDtAdmissaoNova_Leave() Handles mskDtAdmissaoNova.Leave
		Controlador.mskDtAdmissaoNova_Leave()
	End Sub
#End Region


End Class
