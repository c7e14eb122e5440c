' Event handlers for the trgMovimentoSeleciona grid, which reads and writes its cells through the
' LocMovimentoSeq array, indexed by grid row. Fetch maps each column number to a field of that
' row's record. FetchAttributes colours rows from the text of column 24. RowInsert hands new rows
' to IncluiNovaLinhaSeq. keyPress blocks typing in some columns, using glbDtRef and the row's
' fields.
Option Strict Off
Option Explicit On

Imports SUControls
Imports System.Windows.Forms
Imports VB = Microsoft.VisualBasic
Imports GP.Dominio
Imports GP.Comum
Imports VBLibrary
Imports SULibrary
Imports LayoutsEsocial
Imports GARMETIX.GP.Utils
Imports SUControls.Enumeradores

Partial Public Class clrMovimentoFuncao
	Inherits SUControlador
	
	Sub trgMovimentoSeleciona_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef value As String) Handles trgMovimentoSeleciona.Fetch
		
		Try
		
			' When the array's upper bound is zero, the handler returns without setting value.
			If VB6ArrayMethods.UBound6(LocMovimentoSeq, 1) = 0 Then
				Exit Sub
			End If
			
			Select Case Col
				Case 1
					value = LocMovimentoSeq(Row).campo1
				Case 2 
					value = LocMovimentoSeq(Row).campo2
				Case 3 
					value = LocMovimentoSeq(Row).campo3
				Case 4
					value = LocMovimentoSeq(Row).campo4
				Case 5
					value = LocMovimentoSeq(Row).campo5
				Case 6 
					value = LocMovimentoSeq(Row).campo6
				Case 7
					value = LocMovimentoSeq(Row).campo7
				Case 8
					' Columns 8 to 14 are trimmed before display, while the other columns pass
					' through unchanged.
					value = Trim(LocMovimentoSeq(Row).campo8)
				Case 9
					value = Trim(LocMovimentoSeq(Row).campo9)
				Case 10
					value = Trim(LocMovimentoSeq(Row).campo10)
				Case 11
					value = Trim(LocMovimentoSeq(Row).campo11)
				Case 12
					value = Trim(LocMovimentoSeq(Row).campo12)
				Case 13
					value = Trim(LocMovimentoSeq(Row).campo13)
				Case 14
					value = Trim(LocMovimentoSeq(Row).campo14)
				Case 15
					value = LocMovimentoSeq(Row).campo15
				Case 16
					value = LocMovimentoSeq(Row).campo16
				Case 17
					value = LocMovimentoSeq(Row).campo17
				Case 18
					value = LocMovimentoSeq(Row).campo18
				Case 19
					value = LocMovimentoSeq(Row).campo19
				Case 20 
					value = LocMovimentoSeq(Row).campo20
				Case 21
					value = LocMovimentoSeq(Row).campo21
				Case 22
					' Column 22 shows no stored field: it is "" when campo7 is empty or Val gives
					' 0 (for example "0"), and otherwise a single space, but only when
					' locUtilizaAtoLegal is set.
					If LocMovimentoSeq(Row).campo7 = "" Or Val(LocMovimentoSeq(Row).campo7) = 0 Then
						value = ""
					Else
						If locUtilizaAtoLegal Then
							value = " "
						Else
							value = ""
						End If
					End If
				Case 23
					value = LocMovimentoSeq(Row).campo23
				Case 24
					' Columns 24 and 25 take campo25 and campo24 in crossed order.
					value = LocMovimentoSeq(Row).campo25
				Case 25
					value = LocMovimentoSeq(Row).campo24
	            Case 26
	                value = LocMovimentoSeq(Row).campo26
	            Case 27
	                value = LocMovimentoSeq(Row).campo27
	            Case 28
	                value = LocMovimentoSeq(Row).campo28
	            Case 29
	                value = LocMovimentoSeq(Row).campo29
	            Case 30
	                value = LocMovimentoSeq(Row).campo30
	            Case 31
	                value = LocMovimentoSeq(Row).campo31
	        End Select
		
		Catch ex As Exception
			Call supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	Sub trgMovimentoSeleciona_FetchAttributes(ByVal Status As SUGridCellStatusFlags, ByVal Split As Short, ByVal Row As Integer, ByVal Col As Short, ByRef FgColor As Integer, ByRef BgColor As Integer, ByRef FontStyle As SUGridFontStyle)
		
		On Error GoTo trgMovimentoSeleciona_FetchAttributes_Error
		
		' ReferenceRow points ColumnText at the row being drawn, so the test below reads that
		' row's column 24.
		trgMovimentoSeleciona.ReferenceRow = Row
		trgMovimentoSeleciona.ReferenceRow = Row

        ' Rows whose column 24 reads "Sim" get a foreground of 0 and a fixed background colour,
        ' and other rows keep the colours passed in.
        If trgMovimentoSeleciona.ColumnText(24) = "Sim" Then
            FgColor = 0
            BgColor = &H80FFFF
        End If
		
' The error label sits at the end, so any error simply leaves the colours unchanged.
trgMovimentoSeleciona_FetchAttributes_Error: 
	End Sub
	

	Sub trgMovimentoSeleciona_RowInsert(ByVal Row As Integer)
		
		Try
		
			IncluiNovaLinhaSeq()
		
		Catch ex As Exception
			Call supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	Sub trgMovimentoSeleciona_keyPress(ByRef KeyAscii As Short)
		
		Try
		
			If trgMovimentoSeleciona.ColumnIndex = 14 Or trgMovimentoSeleciona.ColumnIndex = 15 Or trgMovimentoSeleciona.ColumnIndex = 16 Then
				If LocMovimentoSeq(trgMovimentoSeleciona.RowIndex).campo20 <> "" Then
					' Formatting glbDtRef as dd/mm/yyyy and converting it back drops any time
					' part. Keys in columns 14 to 16 are discarded when that date is later than
					' the row's campo20.
					If (VB6Methods.CDate6(VB6Methods.Format6(glbDtRef, "dd/mm/yyyy", 0, 0)) > VB6Methods.CDate6(LocMovimentoSeq(trgMovimentoSeleciona.RowIndex).campo20)) Then
						KeyAscii = 0
					End If
				End If
			End If
			
			' Column 29 accepts no keys while the row's campo28 is "0".
			If trgMovimentoSeleciona.ColumnIndex = 29 Then
				If LocMovimentoSeq(trgMovimentoSeleciona.RowIndex).campo28 = "0" Then
					KeyAscii = 0
				End If
			End If

		Catch ex As Exception
			Call supTrataErro(Err, Nothing)
		End Try
    End Sub


End Class
