' Routes the leave and lookup-button events of the three masked fields, the button bar actions and
' Form_Load to a controller. The controller is created on first use and receives the form plus
' references to these fields and the button bar, so it runs its field checks and saving against
' the same controls the user edits.
Partial Public Class frmUnidadeOrcamentaria
    Implements SULibrary.ISUFormControlado(Of Torravo.GP.clrUnidadeOrcamentaria)

    ''' <summary>
    ''' Backing field for Controlador; it stays Nothing until the first read.
    ''' </summary>
    Private glfControlador As Torravo.GP.clrUnidadeOrcamentaria

	Public ReadOnly Property Controlador() As Torravo.GP.clrUnidadeOrcamentaria Implements SULibrary.ISUFormControlado(Of Torravo.GP.clrUnidadeOrcamentaria).Controlador
		Get
			' Created once and cached, so every handler works with the same controller state.
			If glfControlador Is Nothing Then
				glfControlador = CriaAssociaControlador()
			End If
			Return glfControlador
		End Get
	End Property

	Public Function CriaAssociaControlador() As Torravo.GP.clrUnidadeOrcamentaria Implements SULibrary.ISUFormControlado(Of Torravo.GP.clrUnidadeOrcamentaria).CriaAssociaControlador
		' The four designer controls are handed over by reference; a control not assigned here
		' stays out of the controller's reach.
		Return New Torravo.GP.clrUnidadeOrcamentaria(Me) With {.mskcdFonteRecurso = Me.mskcdFonteRecurso, .mskCdUnidadeOrcamentaria = Me.mskCdUnidadeOrcamentaria, .mskNmUnidadeOrcamentaria = Me.mskNmUnidadeOrcamentaria, .sbbButtonBar = Me.sbbButtonBar}
	End Function

	Private Sub mskcdFonteRecurso_ButtonClick() Handles mskcdFonteRecurso.ButtonClick
		Controlador.mskcdFonteRecurso_ButtonClick()
	End Sub

	''' <summary>
	''' Leave fires each time focus exits the field, so the controller's handling runs per exit, not
	''' per keystroke.
	''' </summary>
	Private Sub mskcdFonteRecurso_Leave() Handles mskcdFonteRecurso.Leave
		Controlador.mskcdFonteRecurso_Leave()
	End Sub

	Private Sub mskCdUnidadeOrcamentaria_ButtonClick() Handles mskCdUnidadeOrcamentaria.ButtonClick
		Controlador.mskCdUnidadeOrcamentaria_ButtonClick()
	End Sub

	Private Sub mskCdUnidadeOrcamentaria_Leave() Handles mskCdUnidadeOrcamentaria.Leave
		Controlador.mskCdUnidadeOrcamentaria_Leave()
	End Sub

	Private Sub mskNmUnidadeOrcamentaria_Leave() Handles mskNmUnidadeOrcamentaria.Leave
		Controlador.mskNmUnidadeOrcamentaria_Leave()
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

	<System.Diagnostics.DebuggerNonUserCode()> _
	Protected Overrides Sub InitializeComponents()

		'This call is required by the Windows Form Designer.
		Me.ObjectIsInitializing = True
		InitializeComponent()
		Me.ObjectIsInitializing = False
	End Sub

End Class
