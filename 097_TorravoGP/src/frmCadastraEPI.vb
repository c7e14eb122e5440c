' Routes the form's load, button-bar and grid events to a controller that receives the form, the
' grid and the button bar. The controller is created on first access and cached, so all handlers
' share one instance for the form's lifetime.
Imports SUControls
Imports SULibrary

<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class frmCadastraEPI
	Inherits frmBase
	Implements ISUFormControlado(Of clrCadastraEPI)

	Private glfControlador As clrCadastraEPI

	Public ReadOnly Property Controlador As clrCadastraEPI Implements ISUFormControlado(Of clrCadastraEPI).Controlador
		Get
			If glfControlador Is Nothing Then
				glfControlador = CriaAssociaControlador()
			End If

			Return glfControlador
		End Get
	End Property

	Public Function CriaAssociaControlador() As clrCadastraEPI Implements ISUFormControlado(Of clrCadastraEPI).CriaAssociaControlador
		' The current grid and button bar references are copied into the controller when it is
		' built, so those controls must already exist the first time Controlador is read.
		Return New clrCadastraEPI(Me) With {
			.trgEPI = trgEPI,
			.sbbButtonBar = sbbButtonBar
		}
	End Function

	Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
		Controlador.sbbButtonBar_Grava()
	End Sub

	Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos
		Controlador.sbbButtonBar_OutrosEventos(parEvento)
	End Sub

	Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
		Controlador.sbbButtonBar_Limpa()
	End Sub

	Private Sub Form_Load() Handles MyBase.Load
		Controlador.Form_Load()
	End Sub

	Private Sub trgEPI_CellChange() Handles trgEPI.CellChange
		Controlador.trgEPI_CellChange()
	End Sub

	Private Sub trgEPI_Click() Handles trgEPI.Click
		Controlador.trgEPI_Click()
	End Sub

	Private Sub trgEPI_ColumnChange() Handles trgEPI.ColumnChange
		' Sets the help context for the newly selected column before the controller reacts;
		' columns other than 1 and 2 keep whatever context was last set.
		Select Case trgEPI.ColumnIndex
			Case 1
				trgEPI.HelpContextID = 473014
			Case 2
				trgEPI.HelpContextID = 473015
		End Select

		Controlador.trgEPI_ColumnChange()
	End Sub

	Private Sub trgEPI_FetchAttributes(ByVal Status As SUControls.SUGridCellStatusFlags, ByVal Split As Short, ByVal Row As Integer, ByVal col As Short, ByRef FgColor As Integer, ByRef BgColor As Integer, ByRef FontStyle As SUControls.SUGridFontStyle) Handles trgEPI.FetchAttributes
		Controlador.trgEPI_FetchAttributes(Status, Split, Row, col, FgColor, BgColor, FontStyle)
	End Sub

	Private Sub trgEPI_RowInsert(ByVal Row As Integer) Handles trgEPI.RowInsert
		Controlador.trgEPI_RowInsert(Row)
	End Sub

	Private Sub trgEPI_RowDelete(ByVal Row As Integer) Handles trgEPI.RowDelete
		Controlador.trgEPI_RowDelete(Row)
	End Sub
End Class
