' Routes this form's events to a single clrAtoPessoalDePara controller, which holds the behaviour.
' The controller is built on first access and given the grid and button bar. Load, clear, save,
' delete, the grid's button click and its tooltip request each call the controller method of the
' same name.
Imports SULibrary

Partial Public Class frmAtoPessoalDePara
    Implements SULibrary.ISUFormControlado(Of Torravo.GP.clrAtoPessoalDePara)

	Private glfControlador As clrAtoPessoalDePara
	Public Overloads ReadOnly Property Controlador As clrAtoPessoalDePara Implements ISUFormControlado(Of clrAtoPessoalDePara).Controlador
		Get
			If glfControlador Is Nothing Then
				glfControlador = CriaAssociaControlador()
			End If
			Return glfControlador
		End Get
	End Property

	Public Overloads Function CriaAssociaControlador() As clrAtoPessoalDePara Implements ISUFormControlado(Of clrAtoPessoalDePara).CriaAssociaControlador
		' The grid and button bar are set after the constructor runs, so the constructor cannot
		' use them.
		Return New clrAtoPessoalDePara(Me) With {
			.trgAtoPessoalDePara = trgAtoPessoalDePara,
			.sbbButtonBar = sbbButtonBar
		}
	End Function

	Private Sub Form_Load() Handles MyBase.Load
		Controlador.Form_Load()
	End Sub

	Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
		Controlador.sbbButtonBar_Limpa()
	End Sub

	Private Sub trgAtoPessoalDePara_ButtonClick() Handles trgAtoPessoalDePara.ButtonClick
		Controlador.trgAtoPessoalDePara_ButtonClick()
	End Sub

	Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
		Controlador.sbbButtonBar_Grava()
	End Sub

	Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
		Controlador.sbbButtonBar_Exclui()
	End Sub

	''' <summary>
	''' Value is passed ByRef, so whatever the controller assigns to it goes back to the grid that
	''' raised the event.
	''' </summary>
	Private Sub trgAtoPessoalDePara_FetchToolTip(Row As Integer, col As Short, ColumnText As String, ByRef Value As String) Handles trgAtoPessoalDePara.FetchToolTip
		Controlador.trgAtoPessoalDePara_FetchToolTip(Row, col, ColumnText, Value)
	End Sub

    <DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        ObjectIsInitializing = True
        Me.InitializeComponent()
        ObjectIsInitializing = False
    End Sub
End Class
