' Routes this form's events to a single clrAtoPessoal controller, which holds the behaviour. The
' controller is built on first access and given the button bar, both masked fields and the combo
' box. Each handler (load, clear, delete, save, lookup button, field exits) then calls the
' controller method of the same name.
Imports SULibrary

Partial Public Class frmAtoPessoal
    Implements SULibrary.ISUFormControlado(Of Torravo.GP.clrAtoPessoal)

	Private glfControlador As clrAtoPessoal
	Public Overloads ReadOnly Property Controlador As clrAtoPessoal Implements ISUFormControlado(Of clrAtoPessoal).Controlador
		Get
			' The controller is cached after it is first created, so all handlers share one
			' instance. The first access must come after InitializeComponent, or the control
			' references copied into the controller would be Nothing.
			If glfControlador Is Nothing Then
				glfControlador = CriaAssociaControlador()
			End If
			Return glfControlador
		End Get
	End Property

	Public Overloads Function CriaAssociaControlador() As clrAtoPessoal Implements ISUFormControlado(Of clrAtoPessoal).CriaAssociaControlador
		' The object initializer assigns the controls only after the constructor returns, so the
		' constructor itself sees only the form.
		Return New clrAtoPessoal(Me) With {
			.sbbButtonBar = sbbButtonBar,
			.mskCdAtoPessoal = mskCdAtoPessoal,
			.mskdsAtoPessoal = mskdsAtoPessoal,
			.cboCdTipoMovimentoAto = cboCdTipoMovimentoAto
		}
	End Function

	Private Sub Form_Load() Handles MyBase.Load
		Controlador.Form_Load()
	End Sub

	Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
		Controlador.sbbButtonBar_Limpa()
	End Sub

	Private Sub mskCdAtoPessoal_ButtonClick() Handles mskCdAtoPessoal.ButtonClick
		Controlador.mskCdAtoPessoal_ButtonClick()
	End Sub

	Private Sub mskCdAtoPessoal_Leave() Handles mskCdAtoPessoal.Leave
		Controlador.mskCdAtoPessoal_Leave()
	End Sub

	Private Sub cboCdTipoMovimentoAto_Leave() Handles cboCdTipoMovimentoAto.Leave
		Controlador.cboCdTipoMovimentoAto_Leave()
	End Sub

	Private Sub mskdsAtoPessoal_Leave() Handles mskdsAtoPessoal.Leave
		Controlador.mskdsAtoPessoal_Leave()
	End Sub

	Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
		Controlador.sbbButtonBar_Exclui()
	End Sub

	Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
		Controlador.sbbButtonBar_Grava()
	End Sub

    <DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        ObjectIsInitializing = True
        Me.InitializeComponent()
        ObjectIsInitializing = False
    End Sub
End Class
