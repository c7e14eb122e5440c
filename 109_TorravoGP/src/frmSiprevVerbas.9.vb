' Handles grid events on a form derived from frmBase for three grids of verbas: trgRemBruta
' (validation only here), trgRemCargo and trgRemContr. Each grid is virtual: Fetch reads cell text
' from the form arrays LocRemunBruta, LocRemunCargo and LocRemunContr, and CellValidate checks the
' typed value and writes it back to the same row. Column 4 is stored as the code "I" or "M" but
' shown as Integral or Mensal. Key, focus, row and cell events go through the SULibrary grid
' helpers, whose KeyDown return codes select insert, delete or lookup actions. Every handler
' catches exceptions and passes the VB Err object to supTrataErro.
Option Strict Off
Option Explicit On

Imports SUControls
Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports VBLibrary.VBRUN
Imports SULibrary.modSULIB
Imports SULibrary.modSUGRID
Imports GP.Comum.modGERAL
Partial Class frmSiprevVerbas
	Inherits frmBase

	'esta rotina é requerida pelo Windows Form Designer
	Private components As ComponentModel.IContainer

	''' <summary>
	''' Validates one edited cell by column: 1 is the verba code, 3 the operation sign and 4 the
	''' value indicator. A value is rejected by setting Cancel, showing a message and sending HOME
	''' so the caret returns to the start of the cell.
	''' </summary>
	Private Sub trgRemBruta_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgRemBruta.CellValidate

		Try

			' When supValidaCampo returns False, no column check runs and Cancel keeps whatever
			' value the grid passed in.
			If Not supValidaCampo(trgRemBruta) Then Exit Sub

			Select Case col

				Case 1
					' A code of "0" is refused only when campo2, campo3 or campo4 of the row with
					' the same index in LocRemuneracao is not null.
					If Value = "0" AndAlso (Not IsNull(LocRemuneracao(Row).campo2) _
                    Or Not IsNull(LocRemuneracao(Row).campo3) _
                    Or Not IsNull(LocRemuneracao(Row).campo4)) Then
						supSMsgBox("Campo de Conteúdo Obrigatório!", vbExclamation)
						SendKeys("{HOME}", False)
						Cancel = True
						Exit Sub
					ElseIf Value = "" Then
						' A blank code on a row below the array's upper bound deletes that row
						' through excluilinha and accepts the edit. On the last row it falls
						' through and stores "" in campo1. For example, with UBound 5, row 3 is
						' deleted and row 5 keeps a blank code.
						If Row < VB6ArrayMethods.UBound6(LocRemunBruta, 1) Then
							Cancel = False
							excluilinha()
							Exit Sub
						End If
					Else
						' Codes are compared with Val, so "007" and "7" count as the same verba.
						' The row being edited is skipped, so re-entering its own code passes.
						For x = 1 To VB6ArrayMethods.UBound6(LocRemunBruta, 1)
							If Val(LocRemunBruta(x).campo1) = Val(Value) And x <> Row Then
								supSMsgBox("Verba já informada!", vbExclamation)
								SendKeys("{HOME}", False)
								Cancel = True
								Exit Sub
							End If
						Next x
						' campo2 receives the description before the check, so an unknown code
						' leaves campo2 as "" even though the edit is rejected. Refresh(0) redraws
						' the grid so column 2 shows the new description.
						LocRemunBruta(Row).campo2 = modComum.Procuraverba(Val(Value), " ")
						If LocRemunBruta(Row).campo2 = "" Then
							supSMsgBox("Verba não cadastrada!", vbExclamation)
							SendKeys("{HOME}", False)
							Cancel = True
							Exit Sub
						End If
						trgRemBruta.Refresh(0)
					End If
					' Reached only after the checks pass, or for a blank code on the last row.
					LocRemunBruta(Row).campo1 = Value
				Case 3
					' A blank sign is accepted without storing anything on rows below the upper
					' bound. On the last row a blank fails the sign check below.
					If Value = "" Then
						If Row < VB6ArrayMethods.UBound6(LocRemunBruta, 1) Then
							Cancel = False
							Exit Sub
						End If
					End If
					If Not ((Value = "-") Or (Value = "+")) Then
						supSMsgBox("Valor da Operação inválido! Os valores aceitos são somente os caracteres ' + ' e ' - '  ", vbExclamation)
						SendKeys("{HOME}", False)
						Cancel = True
						Exit Sub
					End If
					LocRemunBruta(Row).campo3 = Value
					trgRemBruta.Refresh(0)
				Case 4
					If Value = "" Then
						If Row < VB6ArrayMethods.UBound6(LocRemunBruta, 1) Then
							Cancel = False
							Exit Sub
						End If
					End If
					' The check ignores case, so "mensal" is accepted. Only the letter is kept,
					' and Fetch turns it back into the full word.
					If Not ((UCase(Value) = "MENSAL") Or (UCase(Value) = "INTEGRAL")) Then
						supSMsgBox("Indicador Valor inválido!", vbExclamation)
						SendKeys("{HOME}", False)
						Cancel = True
						Exit Sub
					Else
						If UCase(Value) = "INTEGRAL" Then LocRemunBruta(Row).campo4 = "I"
						If UCase(Value) = "MENSAL" Then LocRemunBruta(Row).campo4 = "M"
					End If
					trgRemBruta.Refresh(0)
			End Select


		Catch ex As Exception
			' supTrataErro receives the VB Err object, not the caught exception.
			supTrataErro(Err, Nothing)

		End Try

	End Sub

	''' <summary>
	''' Cell changes are handled only by the shared supTGCellChange helper.
	''' </summary>
	Private Sub trgRemCargo_CellChange() Handles trgRemCargo.CellChange

		Try

			SULibrary.modSUGRID.supTGCellChange(Me.trgRemCargo)

		Catch ex As Exception
			supTrataErro(Err, Nothing)

		End Try

	End Sub

	Private Sub trgRemCargo_Click() Handles trgRemCargo.Click

		Try

			' Column 2 holds the description filled in by the lookup, so a click there moves the
			' cursor to the code in column 1. Any click enables the Grava button.
			If trgRemCargo.ColumnIndex = 2 Then trgRemCargo.ColumnIndex = 1

			sbbButtonBar.ButtonEnabled("Grava") = True

		Catch ex As Exception
			supTrataErro(Err, Nothing)

		End Try

	End Sub

	''' <summary>
	''' Opens the lookup on the "Verba" table. A non-empty glbItemSelect afterwards means an item
	''' was chosen: it goes into the current cell, TAB moves on, and glbItemSelect is reset to Null
	''' so a later lookup does not reuse it.
	''' </summary>
	Private Sub trgRemCargo_ButtonClick() Handles trgRemCargo.ButtonClick

		Try

			VB6Methods.Screen6.MousePointer = MousePointerConstants.vbHourglass

			ConsultaTabela("Verba", "")

			If glbItemSelect <> "" Then
				supTGItemSelect(Me.trgRemCargo)
				SendKeys("{TAB}", False)
				glbItemSelect = VB6VariantMethods.Null6
			End If

			VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault

		Catch ex As Exception
			supTrataErro(Err, Nothing)

		End Try

	End Sub

	''' <summary>
	''' Row deletion uses excluilinha, the same routine called for a blank code and for key code
	''' 1100.
	''' </summary>
	Private Sub trgRemCargo_RowDelete(ByVal Row As Integer) Handles trgRemCargo.RowDelete

		Try

			excluilinha()

		Catch ex As Exception
			supTrataErro(Err, Nothing)

		End Try

	End Sub

	''' <summary>
	''' Supplies cell text from LocRemunCargo. Column 2 shows the description stored at validation.
	''' </summary>
	Private Sub trgRemCargo_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles trgRemCargo.Fetch

		Try

			'--- Se o GRID está vazio, então retorna sem fazer nada
			If Me.trgRemCargo.RowIndex = 0 Then Exit Sub

			Select Case col
				Case 1
					Value = LocRemunCargo(Row).campo1
				Case 2
					Value = LocRemunCargo(Row).campo2
				Case 3
					Value = LocRemunCargo(Row).campo3
				Case 4
					' campo4 may hold the code ("I"/"M") or the full word. Both appear as the
					' word, and any other content leaves Value as the grid passed it.
					If LocRemunCargo(Row).campo4 = "I" Then
						Value = "Integral"
					End If
					If LocRemunCargo(Row).campo4 = "M" Then
						Value = "Mensal"
					End If
					If LocRemunCargo(Row).campo4 = "Integral" Or LocRemunCargo(Row).campo4 = "Mensal" Then
						Value = LocRemunCargo(Row).campo4
					End If
			End Select

		Catch ex As Exception
			supTrataErro(Err, Nothing)

		End Try

	End Sub

	''' <summary>
	''' Focus handling goes through supTGGotFocus.
	''' </summary>
	Private Sub trgRemCargo_Enter() Handles trgRemCargo.Enter

		Try

			supTGGotFocus(trgRemCargo)

		Catch ex As Exception
			supTrataErro(Err, Nothing)

		End Try

	End Sub

	''' <summary>
	''' New rows are created by IncluiNovaLinha, also used for key code 1000.
	''' </summary>
	Private Sub trgRemCargo_RowInsert(ByVal Row As Integer) Handles trgRemCargo.RowInsert

		Try
			IncluiNovaLinha()

		Catch ex As Exception
			supTrataErro(Err, Nothing)

		End Try

	End Sub

	''' <summary>
	''' LocControle is set to "RemCargo" before supTGKeyDown decides the action. Its return codes
	''' map as follows: 800 sends focus to the Limpa button, 900 to the button bar, 1000 adds a row,
	''' 1100 deletes one and 1200 opens the same lookup as the cell button. Any other code does
	''' nothing here.
	''' </summary>
	Private Sub trgRemCargo_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles trgRemCargo.KeyDown

		Try

			LocControle = "RemCargo"

			Select Case supTGKeyDown(trgRemCargo, KeyCode, Shift)
				Case 800 'Copia Linha
					supVoltaCampo(sbbButtonBar.Buttons("Limpa"))
				Case 900 'Retorno
					supVoltaCampo(sbbButtonBar)
				Case 1000    'Inclusão que não seja CTRL+I e SHIFT+F3
					IncluiNovaLinha()
				Case 1100    'Exclui Linha
					excluilinha()
				Case 1200  'consulta tabela externa
					trgRemCargo_ButtonClick()
			End Select

		Catch ex As Exception
			supTrataErro(Err, Nothing)

		End Try

	End Sub

	''' <summary>
	''' Keystrokes are passed by reference to supTGKeyPress, which may change KeyAscii.
	''' </summary>
	Private Sub trgRemCargo_keyPress(ByRef KeyAscii As Short) Handles trgRemCargo.KeyPress

		Try

			supTGKeyPress(trgRemCargo, KeyAscii)

		Catch ex As Exception
			supTrataErro(Err, Nothing)

		End Try

	End Sub

	Private Sub trgRemCargo_Leave() Handles trgRemCargo.Leave

		Try

			' Focus moves on with supVoltaCampoComSSTab only when supTGLostFocus returns vbOK. The
			' 10 is passed unchanged to that helper.
			If supTGLostFocus(trgRemCargo) = vbOK Then _
			supVoltaCampoComSSTab(picTabs, trgRemCargo, 10)

		Catch ex As Exception
			supTrataErro(Err, Nothing)

		End Try

	End Sub

	''' <summary>
	''' Row changes are handled only by supTGRowChange.
	''' </summary>
	Private Sub trgRemCargo_RowChange() Handles trgRemCargo.RowChange

		Try

			supTGRowChange(trgRemCargo)

		Catch ex As Exception
			supTrataErro(Err, Nothing)

		End Try

	End Sub

	''' <summary>
	''' Applies the same column rules as trgRemBruta_CellValidate to LocRemunCargo: numeric
	''' duplicate check, description lookup, sign "+"/"-" and indicator stored as "I"/"M".
	''' </summary>
	Private Sub trgRemCargo_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgRemCargo.CellValidate

		Try

			If Not SULibrary.modSULIB.supValidaCampo(trgRemCargo) Then Exit Sub

			Select Case col

				Case 1
					' As in the other grids, the zero-code test reads LocRemuneracao and not
					' LocRemunCargo.
					If Value = "0" AndAlso (Not IsNull(LocRemuneracao(Row).campo2) _
                    Or Not IsNull(LocRemuneracao(Row).campo3) _
                    Or Not IsNull(LocRemuneracao(Row).campo4)) Then
						SULibrary.modSULIB.supSMsgBox("Campo de Conteúdo Obrigatório!", vbExclamation)
						SendKeys("{HOME}", False)
						Cancel = True
						Exit Sub
					ElseIf Value = "" Then
						If Row < VB6ArrayMethods.UBound6(LocRemunCargo, 1) Then
							Cancel = False
							excluilinha()
							Exit Sub
						End If
					Else
						For x = 1 To VB6ArrayMethods.UBound6(LocRemunCargo, 1)
							If Val(LocRemunCargo(x).campo1) = Val(Value) And x <> Row Then
								SULibrary.modSULIB.supSMsgBox("Verba já informada!", vbExclamation)
								SendKeys("{HOME}", False)
								Cancel = True
								Exit Sub
							End If
						Next x
						LocRemunCargo(Row).campo2 = modComum.Procuraverba(Val(Value), " ")
						If LocRemunCargo(Row).campo2 = "" Then
							SULibrary.modSULIB.supSMsgBox("Verba não cadastrada!", vbExclamation)
							SendKeys("{HOME}", False)
							Cancel = True
							Exit Sub
						End If
						trgRemCargo.Refresh(0)
					End If
					LocRemunCargo(Row).campo1 = Value
				Case 3
					If Value = "" Then
						If Row < VB6ArrayMethods.UBound6(LocRemunCargo, 1) Then
							Cancel = False
							Exit Sub
						End If
					End If
					If Not ((Value = "-") Or (Value = "+")) Then
						SULibrary.modSULIB.supSMsgBox("Valor da Operação inválido! Os valores aceitos são somente os caracteres ' + ' e ' - '  ", vbExclamation)
						SendKeys("{HOME}", False)
						Cancel = True
						Exit Sub
					End If
					LocRemunCargo(Row).campo3 = Value
					trgRemCargo.Refresh(0)
				Case 4
					If Value = "" Then
						If Row < VB6ArrayMethods.UBound6(LocRemunCargo, 1) Then
							Cancel = False
							Exit Sub
						End If
					End If
					If Not ((UCase(Value) = "MENSAL") Or (UCase(Value) = "INTEGRAL")) Then
						SULibrary.modSULIB.supSMsgBox("Indicador Valor inválido!", vbExclamation)
						SendKeys("{HOME}", False)
						Cancel = True
						Exit Sub
					Else
						If UCase(Value) = "INTEGRAL" Then LocRemunCargo(Row).campo4 = "I"
						If UCase(Value) = "MENSAL" Then LocRemunCargo(Row).campo4 = "M"
					End If
					trgRemCargo.Refresh(0)
			End Select


		Catch ex As Exception
			supTrataErro(Err, Nothing)

		End Try

	End Sub

	''' <summary>
	''' The trgRemContr handlers repeat the trgRemCargo ones on LocRemunContr. Only LocControle
	''' ("RemContr") and the tab value passed on Leave (11) differ.
	''' </summary>
	Private Sub trgRemContr_CellChange() Handles trgRemContr.CellChange

		Try

			SULibrary.modSUGRID.supTGCellChange(Me.trgRemContr)

		Catch ex As Exception
			supTrataErro(Err, Nothing)

		End Try

	End Sub

	Private Sub trgRemContr_Click() Handles trgRemContr.Click

		Try

			' Redirects clicks on the description column to the code column and enables Grava.
			If trgRemContr.ColumnIndex = 2 Then trgRemContr.ColumnIndex = 1

			sbbButtonBar.ButtonEnabled("Grava") = True

		Catch ex As Exception
			supTrataErro(Err, Nothing)

		End Try

	End Sub

	''' <summary>
	''' Same "Verba" lookup flow as trgRemCargo_ButtonClick, writing the choice into trgRemContr.
	''' </summary>
	Private Sub trgRemContr_ButtonClick() Handles trgRemContr.ButtonClick

		Try

			VB6Methods.Screen6.MousePointer = MousePointerConstants.vbHourglass

			ConsultaTabela("Verba", "")

			If glbItemSelect <> "" Then
				supTGItemSelect(Me.trgRemContr)
				SendKeys("{TAB}", False)
				glbItemSelect = VB6VariantMethods.Null6
			End If

			VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault

		Catch ex As Exception
			supTrataErro(Err, Nothing)

		End Try

	End Sub

	Private Sub trgRemContr_RowDelete(ByVal Row As Integer) Handles trgRemContr.RowDelete

		Try

			excluilinha()

		Catch ex As Exception
			supTrataErro(Err, Nothing)

		End Try

	End Sub

	''' <summary>
	''' Two passes fill Value: the first copies the raw fields, and the second overwrites them and
	''' translates column 4. With campo4 = "I", Value is "I" after the first pass and "Integral"
	''' after the second. With campo4 = "X", Value stays "X".
	''' </summary>
	Private Sub trgRemContr_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles trgRemContr.Fetch

		Try

			If Me.trgRemContr.RowIndex = 0 Then Exit Sub

			Select Case col
				Case 1 : Value = LocRemunContr(Row).campo1
				Case 2 : Value = LocRemunContr(Row).campo2
				Case 3 : Value = LocRemunContr(Row).campo3
				Case 4 : Value = LocRemunContr(Row).campo4
			End Select

			'--- Se o GRID está vazio, então retorna sem fazer nada
			If Me.trgRemContr.RowIndex = 0 Then Exit Sub

			Select Case col
				Case 1
					Value = LocRemunContr(Row).campo1
				Case 2
					Value = LocRemunContr(Row).campo2
				Case 3
					Value = LocRemunContr(Row).campo3
				Case 4
					If LocRemunContr(Row).campo4 = "I" Then
						Value = "Integral"
					End If
					If LocRemunContr(Row).campo4 = "M" Then
						Value = "Mensal"
					End If
					If LocRemunContr(Row).campo4 = "Integral" Or LocRemunContr(Row).campo4 = "Mensal" Then
						Value = LocRemunContr(Row).campo4
					End If
			End Select

		Catch ex As Exception
			supTrataErro(Err, Nothing)

		End Try

	End Sub

	Private Sub trgRemContr_Enter() Handles trgRemContr.Enter

		Try

			supTGGotFocus(trgRemContr)

		Catch ex As Exception
			supTrataErro(Err, Nothing)

		End Try

	End Sub

	Private Sub trgRemContr_RowInsert(ByVal Row As Integer) Handles trgRemContr.RowInsert

		Try
			IncluiNovaLinha()

		Catch ex As Exception
			supTrataErro(Err, Nothing)

		End Try

	End Sub


	''' <summary>
	''' Records "RemContr" in LocControle, then maps supTGKeyDown codes exactly as the trgRemCargo
	''' handler does.
	''' </summary>
	Private Sub trgRemContr_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles trgRemContr.KeyDown

		Try

			LocControle = "RemContr"

			Select Case supTGKeyDown(trgRemContr, KeyCode, Shift)
				Case 800 'Copia Linha
					supVoltaCampo(sbbButtonBar.Buttons("Limpa"))
				Case 900 'Retorno
					supVoltaCampo(sbbButtonBar)
				Case 1000    'Inclusão que não seja CTRL+I e SHIFT+F3
					IncluiNovaLinha()
				Case 1100    'Exclui Linha
					excluilinha()
				Case 1200  'consulta tabela externa
					trgRemContr_ButtonClick()
			End Select

		Catch ex As Exception
			supTrataErro(Err, Nothing)

		End Try

	End Sub

	Private Sub trgRemContr_keyPress(ByRef KeyAscii As Short) Handles trgRemContr.KeyPress

		Try

			supTGKeyPress(trgRemContr, KeyAscii)

		Catch ex As Exception
			supTrataErro(Err, Nothing)

		End Try

	End Sub

	''' <summary>
	''' When supTGLostFocus returns vbOK, passes 11 to supVoltaCampoComSSTab where trgRemCargo
	''' passes 10.
	''' </summary>
	Private Sub trgRemContr_Leave() Handles trgRemContr.Leave

		Try

			If supTGLostFocus(trgRemContr) = vbOK Then _
			supVoltaCampoComSSTab(picTabs, trgRemContr, 11)

		Catch ex As Exception
			supTrataErro(Err, Nothing)

		End Try

	End Sub

	Private Sub trgRemContr_RowChange() Handles trgRemContr.RowChange

		Try

			supTGRowChange(trgRemContr)

		Catch ex As Exception
			supTrataErro(Err, Nothing)

		End Try

	End Sub

	''' <summary>
	''' Applies the same column rules to LocRemunContr. A blank code below the upper bound deletes
	''' the row, and a blank on the last row is stored.
	''' </summary>
	Private Sub trgRemContr_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgRemContr.CellValidate

		Try

			If Not SULibrary.modSULIB.supValidaCampo(trgRemContr) Then Exit Sub

			Select Case col

				Case 1
					If Value = "0" AndAlso (Not IsNull(LocRemuneracao(Row).campo2) _
					 Or Not IsNull(LocRemuneracao(Row).campo3) _
					 Or Not IsNull(LocRemuneracao(Row).campo4)) Then
						SULibrary.modSULIB.supSMsgBox("Campo de Conteúdo Obrigatório!", vbExclamation)
						SendKeys("{HOME}", False)
						Cancel = True
						Exit Sub
					ElseIf Value = "" Then
						If Row < VB6ArrayMethods.UBound6(LocRemunContr, 1) Then
							Cancel = False
							excluilinha()
							Exit Sub
						End If
					Else
						' The duplicate check scans indexes 1 to UBound of LocRemunContr and skips
						' the edited row.
						For x = 1 To VB6ArrayMethods.UBound6(LocRemunContr, 1)
							If Val(LocRemunContr(x).campo1) = Val(Value) And x <> Row Then
								SULibrary.modSULIB.supSMsgBox("Verba já informada!", vbExclamation)
								SendKeys("{HOME}", False)
								Cancel = True
								Exit Sub
							End If
						Next x
						LocRemunContr(Row).campo2 = modComum.Procuraverba(Val(Value), " ")
						If LocRemunContr(Row).campo2 = "" Then
							SULibrary.modSULIB.supSMsgBox("Verba não cadastrada!", vbExclamation)
							SendKeys("{HOME}", False)
							Cancel = True
							Exit Sub
						End If
						trgRemContr.Refresh(0)
					End If
					LocRemunContr(Row).campo1 = Value
				Case 3
					If Value = "" Then
						If Row < VB6ArrayMethods.UBound6(LocRemunContr, 1) Then
							Cancel = False
							Exit Sub
						End If
					End If
					If Not ((Value = "-") Or (Value = "+")) Then
						SULibrary.modSULIB.supSMsgBox("Valor da Operação inválido! Os valores aceitos são somente os caracteres ' + ' e ' - '  ", vbExclamation)
						SendKeys("{HOME}", False)
						Cancel = True
						Exit Sub
					End If
					LocRemunContr(Row).campo3 = Value
					trgRemContr.Refresh(0)
				Case 4
					If Value = "" Then
						If Row < VB6ArrayMethods.UBound6(LocRemunContr, 1) Then
							Cancel = False
							Exit Sub
						End If
					End If
					If Not ((UCase(Value) = "MENSAL") Or (UCase(Value) = "INTEGRAL")) Then
						SULibrary.modSULIB.supSMsgBox("Indicador Valor inválido!", vbExclamation)
						SendKeys("{HOME}", False)
						Cancel = True
						Exit Sub
					Else
						If UCase(Value) = "INTEGRAL" Then LocRemunContr(Row).campo4 = "I"
						If UCase(Value) = "MENSAL" Then LocRemunContr(Row).campo4 = "M"
					End If
					trgRemContr.Refresh(0)
			End Select

		Catch ex As Exception
			supTrataErro(Err, Nothing)

		End Try

	End Sub

	<DebuggerNonUserCode()>
	Protected Overrides Sub InitializeComponents()
		MyBase.ObjectIsInitializing = True
		InitializeComponent()
		MyBase.ObjectIsInitializing = False
	End Sub

	''' <summary>
	''' Disposes the designer components only when disposing is True. The base Dispose runs in
	''' Finally, so it is reached even if that call throws.
	''' </summary>
	<DebuggerNonUserCode()>
	Protected Overrides Sub Dispose(ByVal disposing As Boolean)
		Try
			If disposing AndAlso components IsNot Nothing Then
				components.Dispose()
			End If
		Finally
			MyBase.Dispose(disposing)
		End Try
	End Sub

End Class
