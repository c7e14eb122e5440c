' Handles the events of three grids on a form, trgDevContServPens, trgDifContrib and trgRemBruta,
' each showing rows from its own array (LocVlDevServPens, LocVlDifContrib, LocRemunBruta) whose
' fields campo1 to campo4 hold a code, a looked-up description, a sign and a period indicator.
' Fetch handlers read the array by row and turn the stored "I"/"M" codes into the words the user
' sees. CellValidate handlers check typed text, fill the description through Procuraverba and
' store the codes back. Key, focus and row events go to shared sup* helpers, and row insertion and
' deletion go to the shared IncluiNovaLinha and excluilinha routines. Every handler sends runtime
' errors to supTrataErro.
Imports SULibrary
Imports VBLibrary

Partial Friend Class frmSiprevVerbas
    Inherits frmBase
	
	Private Sub trgDevContServPens_KeyPress(ByRef KeyAscii As Short) Handles trgDevContServPens.KeyPress
		
		' Every handler follows the same pattern: errors jump to ErrorHandler, and supTrataErro
		' receives the Err object with an empty message.
		On Error GoTo ErrorHandler
		
		supTGKeyPress(trgDevContServPens, KeyAscii)
		
		' Error trapping is switched off before the normal exit, so control never falls through
		' into the ErrorHandler label.
		On Error GoTo 0
		Exit Sub
		
ErrorHandler: 
		supTrataErro(Err, vbNullString)
	End Sub
	
	Private Sub trgDevContServPens_Leave() Handles trgDevContServPens.Leave

		On Error GoTo ErrorHandler

		' Only a helper result of 1 leads to any action. Every other result leaves focus where it
		' is.
		Select Case supTGLostFocus(trgDevContServPens)

			Case 1
				supVoltaCampoComSSTab(picTabs, trgDevContServPens, 5)

		End Select

		On Error GoTo 0
		Exit Sub

ErrorHandler:
		supTrataErro(Err, vbNullString)
	End Sub
	
	Private Sub trgDevContServPens_RowChange() Handles trgDevContServPens.RowChange

		On Error GoTo ErrorHandler

		supTGRowChange(trgDevContServPens)

		On Error GoTo 0
		Exit Sub

ErrorHandler:
		supTrataErro(Err, vbNullString)
	End Sub
	
	''' <summary>
	''' Validates one edited cell and copies accepted text into LocVlDevServPens(Row). Setting
	''' Cancel to True rejects the edit, and sending {HOME} puts the caret back at the start of the
	''' cell so the user can retype. Column 2 has no case because its description is filled by the
	''' lookup in column 1.
	''' </summary>
	Private Sub trgDevContServPens_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgDevContServPens.CellValidate
		
		On Error GoTo ErrorHandler
		
		' When supValidaCampo returns False the handler leaves without setting Cancel, so none of
		' the column checks below run for that edit.
		If Not supValidaCampo(Me.trgDevContServPens) Then Exit Sub
		
		Select Case col
			Case 1 'Campo cadNome
				
				' A code of "0" is refused only if the sign, period or description of the row is
				' already non-Null. A "0" typed into an untouched row passes this check. Because
				' Or does not short-circuit, all three IsNull tests are evaluated.
				If Value = "0" AndAlso (Not IsNull(LocVlDevServPens(Row).campo2) Or Not IsNull(LocVlDevServPens(Row).campo3) Or Not IsNull(LocVlDevServPens(Row).campo4)) Then 
					supSMsgBox("Campo de Conteúdo Obrigatório!", vbExclamation)
					SendKeys("{HOME}", False)
					Cancel = True
					Exit Sub
				End If
				
				' A cleared code on any row before the last one (Row < UBound) accepts the edit
				' and calls excluilinha. On the last row the check is skipped, so the code falls
				' through and campo1 is set to "".
				If Value = "" Then
					If Row < VB6ArrayMethods.UBound6(LocVlDevServPens, 1) Then
						Cancel = False
						excluilinha()
						Exit Sub
					End If
				Else
					' The duplicate check compares numbers with Val, so leading zeros and trailing
					' text are ignored. For example, with campo1 "12" in row 1, typing "012" in
					' row 3 gives Val 12 = 12 at x = 1, and the edit is rejected. The row being
					' edited is skipped through x <> Row.
					For x = 1 To VB6ArrayMethods.UBound6(LocVlDevServPens, 1)
						If Val(LocVlDevServPens(x).campo1) = Val(Value) And x <> Row Then
							supSMsgBox("Verba já informada!", vbExclamation)
							SendKeys("{HOME}", False)
							Cancel = True
							Exit Sub
						End If
					Next 
					' The description is written before it is checked. An empty lookup result
					' therefore leaves campo2 as "" on that row and rejects the edit.
					LocVlDevServPens(Row).campo2 = Procuraverba(Val(Value), " ")
					If LocVlDevServPens(Row).campo2 = "" Then
						supSMsgBox("Verba não cadastrada!", vbExclamation)
						SendKeys("{HOME}", False)
						Cancel = True
						Exit Sub
					Else
						trgDevContServPens.Refresh(0)
					End If
				End If
				
				' campo1 is stored only after the duplicate and lookup checks pass, or for the
				' empty last-row case.
				LocVlDevServPens(Row).campo1 = Value
			Case 3 'Indicador Valor
				' An empty sign on a row before the last one is accepted without changing campo3.
				' On the last row an empty value goes on to the test below and is rejected.
				If Value = "" AndAlso Row < VB6ArrayMethods.UBound6(LocVlDevServPens, 1) Then
					Cancel = False
					Exit Sub
				Else
					' Only the exact one-character strings "+" and "-" are accepted. Surrounding
					' spaces make the value invalid.
					If Not (Value = "-" Or Value = "+") Then
						supSMsgBox("Valor da Operação inválido! Os valores aceitos são somente os caracteres ' + ' e ' - '  ", vbExclamation)
						SendKeys("{HOME}", False)
						Cancel = True
						Exit Sub
					Else
						LocVlDevServPens(Row).campo3 = Value
						trgDevContServPens.Refresh(0)
					End If
				End If
			Case 4 'Indicador Mensal
				If Value = "" AndAlso Row < VB6ArrayMethods.UBound6(LocVlDevServPens, 1) Then
					Cancel = False
					Exit Sub
				Else
					' Matching ignores case through UCase, so "mensal" and "INTEGRAL" are both
					' accepted.
					If Not (UCase(Value) = "MENSAL" Or UCase(Value) = "INTEGRAL") Then
						supSMsgBox("Indicador Valor inválido!", vbExclamation)
						SendKeys("{HOME}", False)
						Cancel = True
						Exit Sub
					Else
						' Only the single-letter code is stored. The Fetch handlers turn "I" and
						' "M" back into "Integral" and "Mensal" for display.
						If UCase(Value) = "INTEGRAL" Then
							LocVlDevServPens(Row).campo4 = "I"
						End If
						If UCase(Value) = "MENSAL" Then
							LocVlDevServPens(Row).campo4 = "M"
						End If
						trgDevContServPens.Refresh(0)
					End If
				End If
		End Select
		On Error GoTo 0
		Exit Sub
ErrorHandler: 
		supTrataErro(Err, vbNullString)
	End Sub

	Private Sub trgDifContrib_CellChange() Handles trgDifContrib.CellChange

		On Error GoTo ErrorHandler

		supTGCellChange(trgDifContrib)

		On Error GoTo 0
		Exit Sub

ErrorHandler:
		supTrataErro(Err, vbNullString)
	End Sub
	
	Private Sub trgDifContrib_Click() Handles trgDifContrib.Click
		
		On Error GoTo ErrorHandler
		
		' Column 2 holds the looked-up description, so a click on it moves the current column back
		' to the code column.
		If Me.trgDifContrib.ColumnIndex = 2 Then
			Me.trgDifContrib.ColumnIndex = 1
		End If
		
		' Any click in the grid enables the "Grava" button on sbbButtonBar.
		sbbButtonBar.ButtonEnabled("Grava") = True
		
		On Error GoTo 0
		Exit Sub
		
ErrorHandler: 
		supTrataErro(Err, vbNullString)
	End Sub
	
	Private Sub trgDifContrib_ButtonClick() Handles trgDifContrib.ButtonClick
		
		On Error GoTo ErrorHandler
		
		VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
		' The hourglass is shown while ConsultaTabela runs its "Verba" query. A non-empty
		' glbItemSelect afterwards means an item was picked.
		Call ConsultaTabela("Verba", "")
		
		If glbItemSelect <> "" Then
			supTGItemSelect(trgDifContrib)
			' TAB moves focus past the filled cell. glbItemSelect is then reset to Null so a later
			' lookup cannot reuse the old pick.
			SendKeys("{TAB}", False)
			glbItemSelect = VB6VariantMethods.Null6
		End If
		
		VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
		
		On Error GoTo 0
		Exit Sub
		
ErrorHandler: 
		supTrataErro(Err, vbNullString)
	End Sub
	
	Private Sub trgDifContrib_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles trgDifContrib.Fetch
		
		On Error GoTo ErrorHandler
		
		' When RowIndex is 0 no value is supplied for any column.
		If trgDifContrib.RowIndex = 0 Then Exit Sub
		
		Select Case col
			
			Case 1
				Value = LocVlDifContrib(Row).campo1
			Case 2
				Value = LocVlDifContrib(Row).campo2
			Case 3
				Value = LocVlDifContrib(Row).campo3
			Case 4
				' Column 4 maps the stored code to display text: "I" gives "Integral" and "M"
				' gives "Mensal". Any other stored value leaves Value unchanged.
				If LocVlDifContrib(Row).campo4 = "I" Then
					Value = "Integral"
				End If
				If LocVlDifContrib(Row).campo4 = "M" Then
					Value = "Mensal"
				End If
				' A campo4 that already holds the full word is shown as stored, so both the code
				' form and the word form display the same.
				If LocVlDifContrib(Row).campo4 = "Integral" Or LocVlDifContrib(Row).campo4 = "Mensal" Then
					Value = LocVlDifContrib(Row).campo4
				End If
		End Select
		
		On Error GoTo 0
		Exit Sub
		
ErrorHandler: 
		supTrataErro(Err, vbNullString)
	End Sub
	
	Private Sub trgDifContrib_Enter() Handles trgDifContrib.Enter
		
		On Error GoTo ErrorHandler
		
		supTGGotFocus(trgDifContrib)
		
		On Error GoTo 0
		Exit Sub
		
ErrorHandler: 
		supTrataErro(Err, vbNullString)
	End Sub
	
	Private Sub trgDifContrib_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles trgDifContrib.KeyDown

		On Error GoTo ErrorHandler

		' IncluiNovaLinha and excluilinha take no grid argument. LocControle is the only per-grid
		' value this handler sets before the return code picks an action.
		LocControle = "VlDifContrib"
		' Return codes: 800 sends focus back to the "Limpa" button, 900 to the button bar, 1000
		' adds a row, 1100 removes a row, and 1200 runs the same lookup as the cell button. Any
		' other code does nothing.
		Select Case supTGKeyDown(trgDifContrib, KeyCode, Shift)

			Case 800
				supVoltaCampo((sbbButtonBar.Buttons("Limpa")))

			Case 900
				supVoltaCampo((sbbButtonBar))

			Case 1000
				IncluiNovaLinha()
			Case 1100
				excluilinha()

			Case 1200
				trgDifContrib_ButtonClick()

		End Select

		On Error GoTo 0
		Exit Sub

ErrorHandler:
		supTrataErro(Err, vbNullString)
	End Sub
	
	Private Sub trgDifContrib_RowInsert(ByVal Row As Integer) Handles trgDifContrib.RowInsert
		
		On Error GoTo ErrorHandler
		
		' LocControle is not set here, so the value left by the most recent KeyDown handler is in
		' effect when IncluiNovaLinha runs. The Row argument is not used.
		IncluiNovaLinha()
		
		On Error GoTo 0
		Exit Sub
		
ErrorHandler: 
		supTrataErro(Err, vbNullString)
	End Sub
	
	Private Sub trgDifContrib_RowDelete(ByVal Row As Integer) Handles trgDifContrib.RowDelete
		
		On Error GoTo ErrorHandler
		
		' The same applies to row deletion: excluilinha runs with whatever LocControle currently
		' holds, and Row is ignored.
		excluilinha()
		
		On Error GoTo 0
		Exit Sub
		
ErrorHandler: 
		supTrataErro(Err, vbNullString)
	End Sub
	
	Private Sub trgDifContrib_KeyPress(ByRef KeyAscii As Short) Handles trgDifContrib.KeyPress
		
		On Error GoTo ErrorHandler
		
		supTGKeyPress(trgDifContrib, KeyAscii)
		
		On Error GoTo 0
		Exit Sub
		
ErrorHandler: 
		supTrataErro(Err, vbNullString)
	End Sub
	
	Private Sub trgDifContrib_Leave() Handles trgDifContrib.Leave
		
		On Error GoTo ErrorHandler
		
		Select Case supTGLostFocus(trgDifContrib)
			
			Case 1
				' On a result of 1, the helper receives trgDevContServPens and the value 5, the
				' same arguments used in that grid's own Leave handler.
				supVoltaCampoComSSTab(picTabs, trgDevContServPens, 5)
				
		End Select
		
		On Error GoTo 0
		Exit Sub
		
ErrorHandler: 
		supTrataErro(Err, vbNullString)
	End Sub
	
	Private Sub trgDifContrib_RowChange() Handles trgDifContrib.RowChange
		
		On Error GoTo ErrorHandler
		supTGRowChange(trgDifContrib)
		
		On Error GoTo 0
		Exit Sub
		
ErrorHandler: 
		supTrataErro(Err, vbNullString)
	End Sub
	
	''' <summary>
	''' Applies the same rules as trgDevContServPens_CellValidate to LocVlDifContrib: "0" is refused
	''' on a filled row, a cleared code deletes non-last rows, codes must be unique by Val and found
	''' by Procuraverba, the sign must be "+" or "-", and the period must be Mensal or Integral,
	''' stored as "M" or "I".
	''' </summary>
	Private Sub trgDifContrib_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgDifContrib.CellValidate
		
		On Error GoTo ErrorHandler
		
		If Not supValidaCampo(Me.trgDifContrib) Then Exit Sub
		
		Select Case col
			Case 1 'Campo cadNome
				
				If Value = "0" AndAlso (Not IsNull(LocVlDifContrib(Row).campo2) Or Not IsNull(LocVlDifContrib(Row).campo3) Or Not IsNull(LocVlDifContrib(Row).campo4)) Then 
					supSMsgBox("Campo de Conteúdo Obrigatório!", vbExclamation)
					SendKeys("{HOME}", False)
					Cancel = True
					Exit Sub
				End If
				
				If Value = "" Then
					If Row < VB6ArrayMethods.UBound6(LocVlDifContrib, 1) Then
						Cancel = False
						' excluilinha is called here without setting LocControle, so the grid it
						' acts on depends on the last KeyDown handler that ran.
						excluilinha()
						Exit Sub
					End If
				Else
					For x = 1 To VB6ArrayMethods.UBound6(LocVlDifContrib, 1)
						If Val(LocVlDifContrib(x).campo1) = Val(Value) And x <> Row Then
							supSMsgBox("Verba já informada!", vbExclamation)
							SendKeys("{HOME}", False)
							Cancel = True
							Exit Sub
						End If
					Next 
					LocVlDifContrib(Row).campo2 = Procuraverba(Val(Value), " ")
					If LocVlDifContrib(Row).campo2 = "" Then
						supSMsgBox("Verba não cadastrada!", vbExclamation)
						SendKeys("{HOME}", False)
						Cancel = True
						Exit Sub
					Else 
						trgDifContrib.Refresh(0)
					End If
				End If
				
				LocVlDifContrib(Row).campo1 = Value
			Case 3 'Indicador Valor
				If Value = "" AndAlso Row < VB6ArrayMethods.UBound6(LocVlDifContrib, 1) Then
					Cancel = False
					Exit Sub
				Else
					If Not (Value = "-" Or Value = "+") Then
						supSMsgBox("Valor da Operação inválido! Os valores aceitos são somente os caracteres ' + ' e ' - '  ", vbExclamation)
						SendKeys("{HOME}", False)
						Cancel = True
						Exit Sub
					Else
						LocVlDifContrib(Row).campo3 = Value
						trgDifContrib.Refresh(0)
					End If
				End If
			Case 4 'Indicador Mensal
				If Value = "" AndAlso Row < VB6ArrayMethods.UBound6(LocVlDifContrib, 1) Then
					Cancel = False
					Exit Sub
				Else
					If Not (UCase(Value) = "MENSAL" Or UCase(Value) = "INTEGRAL") Then
						supSMsgBox("Indicador Valor inválido!", vbExclamation)
						SendKeys("{HOME}", False)
						Cancel = True
						Exit Sub
					Else
						If UCase(Value) = "INTEGRAL" Then
							LocVlDifContrib(Row).campo4 = "I"
						End If
						If UCase(Value) = "MENSAL" Then
							LocVlDifContrib(Row).campo4 = "M"
						End If
						trgDifContrib.Refresh(0)
					End If
				End If
		End Select
		On Error GoTo 0
		Exit Sub
ErrorHandler: 
		supTrataErro(Err, vbNullString)
	End Sub

	Private Sub trgRemBruta_CellChange() Handles trgRemBruta.CellChange

		On Error GoTo ErrorHandler

		supTGCellChange(trgRemBruta)

		On Error GoTo 0
		Exit Sub

ErrorHandler:
		supTrataErro(Err, vbNullString)
	End Sub
	
	Private Sub trgRemBruta_Click() Handles trgRemBruta.Click
		
		On Error GoTo ErrorHandler
		
		' As in the other grids, a click on the description column moves the current column back
		' to column 1, and the save button is enabled.
		If Me.trgRemBruta.ColumnIndex = 2 Then
			Me.trgRemBruta.ColumnIndex = 1
		End If
		
		sbbButtonBar.ButtonEnabled("Grava") = True
		
		On Error GoTo 0
		Exit Sub
		
ErrorHandler: 
		supTrataErro(Err, vbNullString)
	End Sub
	
	Private Sub trgRemBruta_ButtonClick() Handles trgRemBruta.ButtonClick
		
		On Error GoTo ErrorHandler
		
		VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
		Call ConsultaTabela("Verba", "")
		
		' Same lookup flow as the other grids: the pick is copied into trgRemBruta, TAB moves on,
		' and glbItemSelect is cleared.
		If glbItemSelect <> "" Then
			supTGItemSelect(trgRemBruta)
			SendKeys("{TAB}", False)
			glbItemSelect = VB6VariantMethods.Null6
		End If
		
		VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
		
		On Error GoTo 0
		Exit Sub
		
ErrorHandler: 
		supTrataErro(Err, vbNullString)
	End Sub
	
	Private Sub trgRemBruta_RowDelete(ByVal Row As Integer) Handles trgRemBruta.RowDelete
		
		On Error GoTo ErrorHandler
		
		excluilinha()
		
		On Error GoTo 0
		Exit Sub
		
ErrorHandler: 
		supTrataErro(Err, vbNullString)
	End Sub
	
	Private Sub trgRemBruta_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles trgRemBruta.Fetch
		
		On Error GoTo ErrorHandler
		
		' LocRemunBruta supplies the cells. Column 4 is shown with the same I/M-to-word mapping
		' used by trgDifContrib_Fetch.
		If Me.trgRemBruta.RowIndex = 0 Then Exit Sub
		
		Select Case col
			Case 1
				Value = LocRemunBruta(Row).campo1
			Case 2
				Value = LocRemunBruta(Row).campo2
			Case 3
				Value = LocRemunBruta(Row).campo3
			Case 4
				If LocRemunBruta(Row).campo4 = "I" Then
					Value = "Integral"
				End If
				If LocRemunBruta(Row).campo4 = "M" Then
					Value = "Mensal"
				End If
				If LocRemunBruta(Row).campo4 = "Integral" Or LocRemunBruta(Row).campo4 = "Mensal" Then
					Value = LocRemunBruta(Row).campo4
				End If
		End Select
		
		On Error GoTo 0
		Exit Sub
		
ErrorHandler: 
		supTrataErro(Err, vbNullString)
	End Sub
	
	Private Sub trgRemBruta_Enter() Handles trgRemBruta.Enter
		
		On Error GoTo ErrorHandler
		
		supTGGotFocus(trgRemBruta)
		
		On Error GoTo 0
		Exit Sub
		
ErrorHandler: 
		supTrataErro(Err, vbNullString)
	End Sub

	Private Sub trgRemBruta_RowInsert(ByVal Row As Integer) Handles trgRemBruta.RowInsert

		On Error GoTo ErrorHandler

		IncluiNovaLinha()

		On Error GoTo 0
		Exit Sub

ErrorHandler:
		supTrataErro(Err, vbNullString)
	End Sub

	Private Sub trgRemBruta_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles trgRemBruta.KeyDown

		On Error GoTo ErrorHandler

		' "RemBruta" is stored in LocControle before the shared row routines can be reached
		' through the return codes below.
		LocControle = "RemBruta"
		Select Case supTGKeyDown(trgRemBruta, KeyCode, Shift)

			Case 800
				supVoltaCampo((sbbButtonBar.Buttons("Limpa")))

			Case 900
				supVoltaCampo((sbbButtonBar))

			Case 1000
				IncluiNovaLinha()
			Case 1100
				excluilinha()

			Case 1200
				trgRemBruta_ButtonClick()

		End Select

		On Error GoTo 0
		Exit Sub

ErrorHandler:
		supTrataErro(Err, vbNullString)
	End Sub

	Private Sub trgRemBruta_keyPress(ByRef KeyAscii As Short) Handles trgRemBruta.KeyPress

		On Error GoTo ErrorHandler

		supTGKeyPress(trgRemBruta, KeyAscii)

		On Error GoTo 0
		Exit Sub

ErrorHandler:
		supTrataErro(Err, vbNullString)
	End Sub

	Private Sub trgRemBruta_Leave() Handles trgRemBruta.Leave

		On Error GoTo ErrorHandler

		Select Case supTGLostFocus(trgRemBruta)

			Case 1
				' Unlike the other two Leave handlers, this one passes its own grid and the value
				' 9 to the helper.
				supVoltaCampoComSSTab(picTabs, trgRemBruta, 9)

		End Select

		On Error GoTo 0
		Exit Sub

ErrorHandler:
		supTrataErro(Err, vbNullString)
	End Sub

	Private Sub trgRemBruta_RowChange() Handles trgRemBruta.RowChange

		On Error GoTo ErrorHandler

		supTGRowChange(trgRemBruta)

		On Error GoTo 0
		Exit Sub

ErrorHandler:
		supTrataErro(Err, vbNullString)
	End Sub
End Class
