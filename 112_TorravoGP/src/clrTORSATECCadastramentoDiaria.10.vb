' Links the trgMovimento grid to the two-dimensional array LocMovimento, indexed as
' LocMovimento(field, row), where each grid row has its own set of fields. The Fetch handler maps
' each grid column to an array field for display. ColumnChange fills an empty cell with a default
' taken from the previous row, from form controls or from lookups, then refreshes and exits, so at
' most one default is applied per column change. Enter, RowInsert, RowDelete and Leave pass their
' work to other routines of the class, and every handler sends exceptions to supTrataErro.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports SULibrary
Imports GP.Comum
Imports SUControls

Partial Public Class clrTORSATECCadastramentoDiaria
	Inherits SUControlador
	
	''' <summary>
	''' Grid columns and array fields do not match one to one (column 5 is field 17, 7 is 9, 9 is
	''' 11, 10 is 16, 11 is 12, 14 is 19, 16 is 20), so each default writes the field that Fetch
	''' reads for that column. The checks run in order and each one exits after acting.
	''' </summary>
	Public Sub trgMovimento_ColumnChange()
		Try

			VB6Methods.DoEvents6()

			' Column 2 can be entered only after field 1 has a value; otherwise focus goes back to
			' column 1. An empty field 2 defaults to "1".
			If trgMovimento.ColumnIndex = 2 Then
				If LocMovimento(1, trgMovimento.RowIndex) <> "" Then
					If LocMovimento(2, trgMovimento.RowIndex) = "" Then
						LocMovimento(2, trgMovimento.RowIndex) = "1"
						trgMovimento.Refresh(0)
						Exit Sub
					End If
				Else
					trgMovimento.ColumnIndex = 1
					Exit Sub
				End If
			End If

			' Without locUtilizaAtoLegal, Fetch shows column 12 as blank, so entering it sends
			' focus to column 4 when optMatricula is selected and to column 1 otherwise.
			If trgMovimento.ColumnIndex = 12 And Not locUtilizaAtoLegal Then
				If optMatricula.Value Then
					trgMovimento.ColumnIndex = 4
				Else
					trgMovimento.ColumnIndex = 1
				End If
				Exit Sub
			End If

			' Columns 10 and 11 show the day count and end date, which depend on the start date in
			' field 11, so focus returns to column 9 until that date is set.
			If trgMovimento.ColumnIndex = 10 Or trgMovimento.ColumnIndex = 11 Then
				If LocMovimento(11, trgMovimento.RowIndex) = "" Then
					trgMovimento.ColumnIndex = 9
					Exit Sub
				End If
			End If

			' Valor
			If trgMovimento.ColumnIndex = 5 Then
				' An empty value becomes "0" when optMatricula is selected; otherwise it takes
				' txtValor only if that is positive, so a txtValor of "0" or "" also gives "0".
				If trgMovimento.ColumnText(5) = "" Then
					If optMatricula.Value Then
						LocMovimento(17, trgMovimento.RowIndex) = "0"
					Else

						If txtValor.Text <> "" And Val(txtValor.Text) > 0 Then
							LocMovimento(17, trgMovimento.RowIndex) = txtValor.Text
						Else
							LocMovimento(17, trgMovimento.RowIndex) = "0"
						End If
					End If
					trgMovimento.Text = LocMovimento(17, trgMovimento.RowIndex)
					trgMovimento.Refresh(0)
					Exit Sub
				End If
			End If

			If trgMovimento.ColumnIndex = 6 Then
				If Trim(trgMovimento.ColumnText(6)) = "" Then
					' The first row has no previous row to copy from, so column 6 stays empty
					' there.
					If trgMovimento.RowIndex > 1 Then
						LocMovimento(6, trgMovimento.RowIndex) = LocMovimento(6, trgMovimento.RowIndex - 1)
						trgMovimento.Text = LocMovimento(6, trgMovimento.RowIndex)
						trgMovimento.Refresh(0)
						Exit Sub
					End If
				End If
			End If

			' Municipio
			If trgMovimento.ColumnIndex = 7 Then
				' Country, state, municipality code and name (fields 7 to 10) are copied together
				' from the row above. In the first row they come from the loccd defaults, and
				' ProcuraMunicipio supplies the name.
				If Val(trgMovimento.ColumnText(7)) = 0 Or Trim(trgMovimento.ColumnText(7)) = "" Then
					If trgMovimento.RowIndex > 1 Then
						LocMovimento(9, trgMovimento.RowIndex) = LocMovimento(9, trgMovimento.RowIndex - 1)
						LocMovimento(7, trgMovimento.RowIndex) = LocMovimento(7, trgMovimento.RowIndex - 1)
						LocMovimento(8, trgMovimento.RowIndex) = LocMovimento(8, trgMovimento.RowIndex - 1)
						LocMovimento(10, trgMovimento.RowIndex) = LocMovimento(10, trgMovimento.RowIndex - 1)
						trgMovimento.Text = LocMovimento(9, trgMovimento.RowIndex)
					Else
						LocMovimento(7, trgMovimento.RowIndex) = loccdPais
						LocMovimento(8, trgMovimento.RowIndex) = loccdUF
						LocMovimento(9, trgMovimento.RowIndex) = loccdMunicipio
						LocMovimento(10, trgMovimento.RowIndex) = ProcuraMunicipio(loccdPais, loccdUF, loccdMunicipio)
					End If

					trgMovimento.Refresh(0)
					Exit Sub
				End If
			End If

			' Data Inicial
			If trgMovimento.ColumnIndex = 9 Then
				' If mskDtInicio holds a date, the period comes from the form and field 16 counts
				' both ends, so the 1st to the 5th gives DateDiff 4 + 1 = 5 days. Otherwise, when
				' field 4 equals the previous row's start date, the whole period is copied; if
				' not, the start becomes the day after field 4 in dd/mm/yyyy, so the 10th gives
				' the 11th.
				If trgMovimento.ColumnText(9) = "" Or Val(trgMovimento.ColumnText(9)) = 0 Then
					If VB6Methods.IsDate6(mskDtInicio.Text) Then
						LocMovimento(11, trgMovimento.RowIndex) = mskDtInicio.Text
						LocMovimento(12, trgMovimento.RowIndex) = mskDtFim.Text
						LocMovimento(16, trgMovimento.RowIndex) = VB6VariantMethods.DateDiff6("d", LocMovimento(11, trgMovimento.RowIndex), LocMovimento(12, trgMovimento.RowIndex), FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1
					Else
						If trgMovimento.RowIndex > 1 Then
							If LocMovimento(4, trgMovimento.RowIndex) = LocMovimento(11, trgMovimento.RowIndex - 1) Then
								LocMovimento(11, trgMovimento.RowIndex) = LocMovimento(11, trgMovimento.RowIndex - 1)
								LocMovimento(12, trgMovimento.RowIndex) = LocMovimento(12, trgMovimento.RowIndex - 1)
								LocMovimento(16, trgMovimento.RowIndex) = LocMovimento(16, trgMovimento.RowIndex - 1)
							Else
								LocMovimento(11, trgMovimento.RowIndex) = VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", 1, LocMovimento(4, trgMovimento.RowIndex)), "dd/mm/yyyy", 0, 0)
							End If
						Else
							LocMovimento(11, trgMovimento.RowIndex) = VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", 1, LocMovimento(4, trgMovimento.RowIndex)), "dd/mm/yyyy", 0, 0)
						End If
					End If

					trgMovimento.Text = LocMovimento(11, trgMovimento.RowIndex)
					trgMovimento.Refresh(0)
					Exit Sub
				End If
			End If

			' The column that copies from the row above depends on locUtilizaAtoLegal: column 14
			' copies fields 18 and 19 without it, and column 12 copies fields 13, 14 and 18 with
			' it.
			If Not locUtilizaAtoLegal Then
				If trgMovimento.ColumnIndex = 14 Then
					If Trim(trgMovimento.ColumnText(14)) = "" Then
						If trgMovimento.RowIndex > 1 Then
							LocMovimento(18, trgMovimento.RowIndex) = LocMovimento(18, trgMovimento.RowIndex - 1)
							LocMovimento(19, trgMovimento.RowIndex) = LocMovimento(19, trgMovimento.RowIndex - 1)
							trgMovimento.Text = LocMovimento(19, trgMovimento.RowIndex)
							trgMovimento.Refresh(0)
							Exit Sub
						End If
					End If
				End If
			Else
				If trgMovimento.ColumnIndex = 12 Then
					If Trim(trgMovimento.ColumnText(12)) = "" Then
						If trgMovimento.RowIndex > 1 Then
							LocMovimento(13, trgMovimento.RowIndex) = LocMovimento(13, trgMovimento.RowIndex - 1)
							LocMovimento(14, trgMovimento.RowIndex) = LocMovimento(14, trgMovimento.RowIndex - 1)
							LocMovimento(18, trgMovimento.RowIndex) = LocMovimento(18, trgMovimento.RowIndex - 1)
							trgMovimento.Text = LocMovimento(13, trgMovimento.RowIndex)
							trgMovimento.Refresh(0)
							Exit Sub
						End If
					End If
				End If
			End If

			If trgMovimento.ColumnIndex = 16 Then
				If Val(trgMovimento.ColumnText(16)) = 0 Or Trim(trgMovimento.ColumnText(16)) = "" Then
					If trgMovimento.RowIndex > 1 Then
						LocMovimento(20, trgMovimento.RowIndex) = LocMovimento(20, trgMovimento.RowIndex - 1)
						LocMovimento(21, trgMovimento.RowIndex) = LocMovimento(21, trgMovimento.RowIndex - 1)
						trgMovimento.Text = LocMovimento(20, trgMovimento.RowIndex)
						trgMovimento.Refresh(0)
						Exit Sub
					Else
						' In the first row the local code is read for this employee and the field
						' 2 value, and ProcuraLocal turns it into the name shown in column 17.
						LocMovimento(20, trgMovimento.RowIndex) = BuscaInformacaoFuncionario(LoccdMatricula, LocMovimento(2, trgMovimento.RowIndex), "cdLocal")
						LocMovimento(21, trgMovimento.RowIndex) = ProcuraLocal(LocMovimento(20, trgMovimento.RowIndex))
					End If
					trgMovimento.Refresh(0)
					Exit Sub
				End If
			End If

			' These checks run only when no default above has exited. A non-empty dtRescisao
			' clears fields 1 to 3 so the row cannot keep that employee.
			If LoccdMatricula Then
				If LocMovimento(3, trgMovimento.RowIndex) <> "" Then
					If BuscaInformacaoFuncionario(LoccdMatricula, glbSqContrato, "dtRescisao") <> "" Then
						supSMsgBox("Funcionário demitido!", vbExclamation + vbOKOnly)
						LocMovimento(1, trgMovimento.RowIndex) = "" 'Matricula
						LocMovimento(2, trgMovimento.RowIndex) = ""
						LocMovimento(3, trgMovimento.RowIndex) = "" 'Nome
						trgMovimento.Refresh(0)
					End If

					If LocMovimento(3, trgMovimento.RowIndex) <> "" And trgMovimento.ColumnIndex = 2 Then
						' A return of 0 from VerificaFuncAfastamento only shows a warning, and the
						' row data is kept.
						If VerificaFuncAfastamento(LoccdMatricula, glbSqContrato, glbDtRef, glbDtRef) = 0 Then
							supSMsgBox("Funcionário afastado!", vbExclamation + vbOKOnly)
							trgMovimento.Refresh(0)
						End If
					End If
				End If
			End If
		Catch
			supTrataErro(Err, Nothing)
		End Try

	End Sub

	''' <summary>
	''' The grid calls this for each displayed cell. Column 7 is trimmed, and columns 12 and 13 come
	''' out empty unless locUtilizaAtoLegal is on, to match the focus rule in ColumnChange.
	''' </summary>
	Public Sub trgMovimento_fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles trgMovimento.Fetch
		Try
			
			Select Case col
				
				Case 1
					Value = LocMovimento(1, Row)
				Case 2
					Value = LocMovimento(2, Row)
				Case 3
					Value = LocMovimento(3, Row)
				Case 4
					Value = LocMovimento(4, Row)
				Case 5
					Value = LocMovimento(17, Row)
				Case 6
					Value = LocMovimento(6, Row)
				Case 7
					Value = Trim(CStr(LocMovimento(9, Row)))
				Case 8
					Value = LocMovimento(10, Row)
				Case 9
					Value = LocMovimento(11, Row)
				Case 10
					Value = LocMovimento(16, Row)
				Case 11
					Value = LocMovimento(12, Row)
				Case 12
					If locUtilizaAtoLegal Then
						Value = LocMovimento(13, Row)
					Else
						Value = ""
					End If
				Case 13
					If locUtilizaAtoLegal Then
						Value = LocMovimento(14, Row)
					Else
						Value = ""
					End If
				Case 14
					Value = LocMovimento(19, Row)
				Case 15
					Value = LocMovimento(18, Row)
				Case 16
					Value = LocMovimento(20, Row)
				Case 17
					Value = LocMovimento(21, Row)
				
			End Select

		Catch 
			supTrataErro(Err, Nothing)
		End Try
	End Sub

	Public Sub trgMovimento_Enter()
		Try
			
			' With optMatricula selected, column 1 is skipped and entry starts at column 4, the
			' same target ColumnChange uses.
			If trgMovimento.ColumnIndex = 1 And optMatricula.Value Then
				trgMovimento.ColumnIndex = 4
			End If
		Catch 
			supTrataErro(Err, Nothing)
		End Try
	End Sub

	Public Sub trgMovimento_RowInsert(ByVal Row As Integer)
		Try
			
			' Row creation is left to IncluiNovaLinha, which gets no row number from this handler.
			IncluiNovaLinha()
		Catch 
			supTrataErro(Err, Nothing)
		End Try
	End Sub

	Public Sub trgMovimento_RowDelete(ByVal Row As Integer)
		Try

			' Row removal is left to excluilinha, which also gets no row number from this handler.
			excluilinha()

		Catch
			supTrataErro(Err, Nothing)
		End Try
	End Sub

	Public Sub trgMovimento_KeyPress(ByRef KeyAscii As Short)
		Try
			
			VB6ArrayMethods.UBound6(LocMovimento, 2)
		Catch 
			supTrataErro(Err, Nothing)
		End Try
	End Sub

	Public Sub trgMovimento_Leave()
		Try
			
			' Leaving the grid passes it to supValidaCampo for validation.
			supValidaCampo(trgMovimento)
		Catch 
			supTrataErro(Err, Nothing)
		End Try
	End Sub
End Class
