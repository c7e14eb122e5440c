''' <summary>
''' Form whose button-bar and grid event handlers each forward to a clrGrauInstrucao controller,
''' which holds the form and references to its button bar and grid. The controller is created on
''' first access to Controlador and reused, so all handlers share one instance.
''' </summary>
Public Class frmGrauInstrucao

	Private glfControlador As clrGrauInstrucao

	Public ReadOnly Property Controlador() As clrGrauInstrucao Implements SULibrary.ISUFormControlado(Of clrGrauInstrucao).Controlador
		Get
			' The first caller creates the controller, so a handler that fires first still finds
			' one ready.
			If glfControlador Is Nothing Then
				glfControlador = CriaAssociaControlador()
			End If
			Return glfControlador
		End Get
	End Property

	Public Function CriaAssociaControlador() As clrGrauInstrucao Implements SULibrary.ISUFormControlado(Of clrGrauInstrucao).CriaAssociaControlador
		' Passes the same control instances these handlers listen to, so the controller can act on
		' them directly.
		Return New clrGrauInstrucao(Me) With
		{
			.sbbButtonBar = sbbButtonBar,
			.trgEstadoCivil = trgEstadoCivil
		}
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

	Private Sub Form_Load()
		Controlador.Form_Load()
	End Sub

	Private Sub trgEstadoCivil_CellChange() Handles trgEstadoCivil.CellChange
		Controlador.trgEstadoCivil_CellChange()
	End Sub

	Private Sub trgEstadoCivil_Click() Handles trgEstadoCivil.Click
		Controlador.trgEstadoCivil_Click()
	End Sub

	Private Sub trgEstadoCivil_Leave() Handles trgEstadoCivil.Leave
		Controlador.trgEstadoCivil_Leave()
	End Sub

	<System.Diagnostics.DebuggerNonUserCode()> _
	Protected Overrides Sub InitializeComponents()

		ObjectIsInitializing = True
		InitializeComponent()
		ObjectIsInitializing = False
	End Sub

End Class
