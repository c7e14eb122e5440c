' A form that forwards its button-bar, masked-field and grid events to a controller object, which
' holds the screen's logic. The controller is created lazily on first use and receives references
' to the grid, the masked field and the button bar. The form itself only positions itself on load
' and picks a help context for the grid column being edited.
Option Strict Off
Option Explicit On

Partial Public Class frmTORSATECUnidadeOrcamentaria
	Inherits frmBase
	Implements SULibrary.ISUFormControlado(Of clrTORSATECUnidadeOrcamentaria)

    Private glfControlador As clrTORSATECUnidadeOrcamentaria

	Public ReadOnly Property Controlador() As clrTORSATECUnidadeOrcamentaria Implements SULibrary.ISUFormControlado(Of clrTORSATECUnidadeOrcamentaria).Controlador
		Get
			' The controls are captured when the controller is first created, so reaching it
			' before they exist would store empty references.
			If glfControlador Is Nothing Then
				glfControlador = CriaAssociaControlador()
			End If
			Return glfControlador
		End Get
	End Property

	Public Function CriaAssociaControlador() As clrTORSATECUnidadeOrcamentaria Implements SULibrary.ISUFormControlado(Of clrTORSATECUnidadeOrcamentaria).CriaAssociaControlador
		Return New clrTORSATECUnidadeOrcamentaria(Me) With {.trgOrgao = trgOrgao, .mskCdNivel = mskCdNivel, .sbbButtonBar = sbbButtonBar}
	End Function
	
	Private Sub mskCdNivel_ButtonClick() Handles mskCdNivel.ButtonClick
		Controlador.mskCdNivel_ButtonClick()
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
		Me.Top = 0
		Me.Left = 0
		' If the main window is 12000 wide, this form gets 11800.
		Me.Width = modGPLIB.mdiPrincipal.Width - 200
		Controlador.Form_Load()
	End Sub
	
	Private Sub mskcdNivel_Leave() Handles mskCdNivel.Leave
		Controlador.mskcdNivel_Leave()
	End Sub
	
	Private Sub trgOrgao_Click() Handles trgOrgao.Click
		Controlador.trgOrgao_Click()
	End Sub

	Private Sub trgOrgao_ButtonClick() Handles trgOrgao.ButtonClick
		Controlador.trgOrgao_ButtonClick()
	End Sub
	
	Private Sub trgOrgao_ColumnChange() Handles trgOrgao.ColumnChange
		' Any other column keeps whatever help ID was set last.
		Select Case trgOrgao.ColumnIndex
			Case 3
                trgOrgao.HelpContextID = 311060
			Case 4
                trgOrgao.HelpContextID = 311070
		End Select
	End Sub
	
	''' <summary>
	''' The parameters are ByRef so the controller can write the cell's Value back.
	''' </summary>
	Private Sub trgOrgao_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String)
		Controlador.trgOrgao_Fetch(Row, col, Value)
	End Sub
	
	Private Sub trgOrgao_Leave() Handles trgOrgao.Leave
		Controlador.trgOrgao_Leave()
	End Sub
	
	''' <summary>
	''' Setting Cancel lets the controller reject the edited value.
	''' </summary>
	Private Sub trgOrgao_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean)
		Controlador.trgOrgao_CellValidate(Row, col, Value, Cancel)
	End Sub

	<System.Diagnostics.DebuggerNonUserCode()> _
	Protected Overrides Sub InitializeComponents()
		MyBase.ObjectIsInitializing = True
		InitializeComponent()
		MyBase.ObjectIsInitializing = False
	End Sub
End Class
