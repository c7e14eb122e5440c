' Event handlers for the trgMovimentoFuncao grid, which shows and edits the LocMovimento array of
' function-movement rows. Fetch maps each grid column to a field of the current row. Insert and
' delete hand off to IncluiNovaLinha and excluilinha. KeyPress and RowDelete block edits and
' deletion for rows whose start in campo8 falls before the payroll reference date glbDtRef. Leave
' rebuilds the value lists of columns 2 and 3 from the contract situation found in
' ArraySituacaoContrato, and RowChange passes the new row to CamposTitular. Each handler sends
' exceptions to supTrataErro.
Imports GP.Comum
Imports GP.Dominio
Imports SULibrary
Imports VBLibrary

Partial Public Class clrMovimentoFuncao
    Inherits SULibrary.SUControlador

	Public Sub trgMovimentoFuncao_fetch(ByRef Row As Integer, ByRef Col As Short, ByRef value As String) Handles trgMovimentoFuncao.Fetch
		
		Try

            ' An upper bound of 0 counts as an empty list, so the handler returns early and value
            ' keeps whatever the grid passed in.
            If VB6ArrayMethods.UBound6(LocMovimento, 1) = 0 Then
                Exit Sub
            End If

            ' Columns do not follow field order: column 5 reads campo1 and column 12 reads campo3.
            ' Only the text columns 6 to 12 are trimmed.
            Select Case Col
                Case 1
                    value = LocMovimento(Row).campo7
                Case 2
                    value = LocMovimento(Row).campo15
                Case 3
                    value = LocMovimento(Row).campo16
                Case 4
                    value = LocMovimento(Row).campo21
                Case 5
                    value = LocMovimento(Row).campo1
                Case 6
                    value = Trim(LocMovimento(Row).campo2)
                Case 7
                    value = Trim(LocMovimento(Row).campo18)
                Case 8
                    value = Trim(LocMovimento(Row).campo10)
                Case 9
                    value = Trim(LocMovimento(Row).campo12)
                Case 10
                    value = Trim(LocMovimento(Row).campo17)
                Case 11
                    value = Trim(LocMovimento(Row).campo13)
                Case 12
                    value = Trim(LocMovimento(Row).campo3)
                Case 13
                    value = LocMovimento(Row).campo4
                Case 14
                    value = LocMovimento(Row).campo14
                Case 15
                    value = LocMovimento(Row).campo11
                Case 16
                    value = LocMovimento(Row).campo5
                Case 17
                    value = LocMovimento(Row).campo6
                Case 18
                    value = LocMovimento(Row).campo8
                Case 19
                    value = LocMovimento(Row).campo9
                Case 20
                    ' Column 20 has no field of its own. It shows a single space only when campo7
                    ' is a nonzero number and locUtilizaAtoLegal is set. For example, campo7 "3"
                    ' with the flag off gives "". A non-numeric campo7 gives Val 0, so it also
                    ' yields "".
                    If (LocMovimento(Row).campo7 = "") Or Val(LocMovimento(Row).campo7) = 0 Then
                        value = ""
                    ElseIf locUtilizaAtoLegal Then
                        value = " "
                    Else
                        value = ""
                    End If
                Case 21
                    value = LocMovimento(Row).campo20
                Case 22
                    value = LocMovimento(Row).campo24
                Case 23
                    value = LocMovimento(Row).campo26
                Case 24
                    value = LocMovimento(Row).campo27
                Case 25
                    value = LocMovimento(Row).campo28
                Case 26
                    value = LocMovimento(Row).campo29
                Case 27
                    value = LocMovimento(Row).campo30
                Case 28
                    value = LocMovimento(Row).campo31
            End Select
			Exit Sub
		Catch ex As System.Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	Public Sub trgMovimentoFuncao_RowInsert(ByVal Row As Integer)
		
		Try
			
			IncluiNovaLinha()
			
		Catch ex As System.Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	Public Sub trgMovimentoFuncao_RowDelete(ByVal Row As Integer)
		
		Try
			
            ' Deletion goes ahead only while the toolbar's "Exclui" button is enabled.
            If Not sbbButtonBar.Buttons.Item("Exclui").Enabled Then Exit Sub

            ' The check uses the grid's current RowIndex, not the Row argument. An empty campo8
            ' skips the date check entirely.
            If LocMovimento(trgMovimentoFuncao.RowIndex).campo8 <> "" Then
                ' glbDtRef is formatted as dd/mm/yyyy and parsed again, which drops any time part
                ' before the comparison. For example, a reference date of 01/05 against a campo8
                ' of 15/04 blocks the deletion.
                If VB6Methods.CDate6(VB6Methods.Format6(glbDtRef, "dd/mm/yyyy", 0, 0)) > VB6Methods.CDate6(LocMovimento(trgMovimentoFuncao.RowIndex).campo8) Then
                    supSMsgBox("Não é permitido excluir Movimento Função com início anterior a data da folha.", MsgBoxStyle.Exclamation)
                    Exit Sub
                End If
            End If

            excluilinha()

        Catch ex As System.Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	Public Sub trgMovimentoFuncao_KeyPress(ByRef KeyAscii As Short)
		
		Try				
			
            ' For rows that start before the reference date, columns 14, 15 and 16 become
            ' read-only. Setting KeyAscii to 0 discards the typed key.
            If trgMovimentoFuncao.ColumnIndex = 14 Or (trgMovimentoFuncao.ColumnIndex = 15 Or trgMovimentoFuncao.ColumnIndex = 16) Then
                If LocMovimento(trgMovimentoFuncao.RowIndex).campo8 <> "" Then
                    If VB6Methods.CDate6(VB6Methods.Format6(glbDtRef, "dd/mm/yyyy", 0, 0)) > VB6Methods.CDate6(LocMovimento(trgMovimentoFuncao.RowIndex).campo8) Then
                        KeyAscii = 0
                    End If
                End If
            End If

            ' Column 20 never accepts typing. Column 26 accepts keys only when campo28 holds a
            ' nonzero number.
            If trgMovimentoFuncao.ColumnIndex = 20 Then
                KeyAscii = 0
            ElseIf trgMovimentoFuncao.ColumnIndex = 26 Then
                If Val(LocMovimento(trgMovimentoFuncao.RowIndex).campo28) = 0 Then KeyAscii = 0
            End If
			
			Exit Sub
		Catch ex As System.Exception
			supTrataErro(Err, Nothing)
		End Try
		
	End Sub
	
	Public Sub trgMovimentoFuncao_Leave()
		
		Try
			
            If supValidaCampo(trgMovimentoFuncao) = False Then Exit Sub

            ' Val of campo7 is the index into ArraySituacaoContrato. A value beyond its upper
            ' bound leaves the lists as they were.
            If Val(LocMovimento(trgMovimentoFuncao.RowIndex).campo7) > VB6ArrayMethods.UBound6(ArraySituacaoContrato, 1) Then Exit Sub

            ' When the situation's inSubstitui is "-1", columns 2 and 3 offer "N" and "O".
            ' Otherwise the second entry is a blank. VListColumn is set first to choose which
            ' column the following VListData entries fill.
            If ArraySituacaoContrato(CInt(Val(LocMovimento(trgMovimentoFuncao.RowIndex).campo7))).inSubstitui = "-1" Then
                trgMovimentoFuncao.VListColumn = 2
                trgMovimentoFuncao.VListData(1) = "N"
                trgMovimentoFuncao.VListData(2) = "O"
                trgMovimentoFuncao.VListColumn = 3
                trgMovimentoFuncao.VListData(1) = "N"
                trgMovimentoFuncao.VListData(2) = "O"
            Else
                trgMovimentoFuncao.VListColumn = 2
                trgMovimentoFuncao.VListData(1) = "N"
                trgMovimentoFuncao.VListData(2) = " "
                trgMovimentoFuncao.VListColumn = 3
                trgMovimentoFuncao.VListData(1) = "N"
                trgMovimentoFuncao.VListData(2) = " "
            End If

            Exit Sub

		Catch ex As System.Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	Public Sub trgMovimentoFuncao_RowChange() Handles trgMovimentoFuncao.RowChange
		
		Try
			
            ' RowIndex is narrowed to Short with CShort before the call.
            CamposTitular(CShort(trgMovimentoFuncao.RowIndex))
			
			Exit Sub
			
		Catch ex As System.Exception
			supTrataErro(Err, Nothing)
		End Try
		
	End Sub

End Class
