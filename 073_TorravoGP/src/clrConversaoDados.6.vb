' Converts absence records from two fixed-width text files in the chosen directory into the
' HistoricoAfastamento table, and writes every rejected line to the ErrAfast.Rel report. First the
' history table is emptied and fichaf2.fpg is replayed into a temporary WORK table, so each line
' can open, close or extend a period by looking at rows written by earlier lines. The work rows
' then drive a per-employee refresh through Atualiza_dtAltFxaTpo_dtAltFer13s and are copied into
' the history inside one transaction. Only after that commit is cadfp2.fpg read, so its checks and
' inserts see the converted history, and the work table is dropped last.
Option Strict Off
Option Explicit On

Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary.modSUPRINT
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6FileMethods
Imports SUControls

Partial Class clrConversaoDados
	Inherits SULibrary.SUControlador
	
	''' <summary>
	''' Keeps state across the lines of fichaf2.fpg. lngMetatron and intAfastamento hold the
	''' matricula and contract of the current group, blnWarning marks that a conflict was reported
	''' for that group, and snpTemp holds the same-start lookup that proximo1 uses again. The labels
	''' proximo (skip the rest of the line), proximo1 (final checks and insert) and
	''' proximo4/proximo5 (skip a cadfp2 line) carry most of the control flow. File number 2 stays
	''' open for the report through both phases.
	''' </summary>
	Private Sub ConversaoAfastamento()
		
		Dim lngCont As Integer
		Dim snpTemp As DAORecordset
		Dim lngMetatron As Integer
		Dim intAfastamento As Short
		Dim strMensagem As String
		Dim strDataAfastIni As String
		Dim strDataAfastFim As String
		Dim strNumeroCarac As String
		Dim strNomeTabelaFunc As String
		Dim blnWarning As Boolean
		
		strMensagem = ""
		strDataAfastIni = ""
		strDataAfastFim = ""
		strNumeroCarac = ""
		
		' The name comes from the current Timer6 value padded to six digits, so a value of 3723
		' gives WORK003723. The leading space is harmless inside the SQL text.
		strNomeTabelaFunc = " WORK" & Format6(Timer6(), "000000", 0, 0)
		
		locArquivotxt = CType(dirArquivo, VB6DirListBox).List(CType(dirArquivo, VB6DirListBox).ListIndex) & "\fichaf2.fpg"
		
		FileOpen6(1, locArquivotxt, OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)
		
		' The report is opened for Output, so an earlier ErrAfast.Rel is replaced. Its length at
		' the end decides whether the user is shown the criticisms.
		FileOpen6(2, LocPathDataBase & "ErrAfast.Rel", OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)
		
		If FileLen(locArquivotxt) > 0 Then
			
			' The whole history is cleared first, so afterwards the table holds only rows built
			' from these two files.
			glbSQL = "DELETE FROM HistoricoAfastamento "
			
			If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then Exit Sub
			
			' SELECT INTO on the now empty table copies its column layout into a work table that
			' starts empty. This is what lets the final insert use select *.
			glbSQL = "Select * into " & strNomeTabelaFunc & " from HistoricoAfastamento"
			
			If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then Exit Sub
			
			' Each line is fixed width: matricula in columns 1-7, contract 8-9, reference year
			' 10-13 and month 14-15, start date 142-149, end date 150-157 and motive 158-159, with
			' dates as eight digits.
			Do While Not EOF6(1)
				
				DoEvents6()
				
				' DoEvents6 lets the form handle events between lines, so a cancel request shows
				' up in LocCancela on the next line. Both files are closed before leaving.
				If LocCancela Then
					FileClose6(1)
					FileClose6(2)
					Exit Sub
				End If
				
				lngCont = lngCont + 1
				CType(txtSequencia, ISUControl).Text = CStr(lngCont)
				
				strMensagem = FileLineInput6(1)
				
				' The first line seeds the group key, so the key-change test below sees no change
				' for it.
				If lngMetatron = 0 Then
					lngMetatron = CInt(Mid(strMensagem, 1, 7))
					intAfastamento = CShort(Mid(strMensagem, 8, 2))
				End If
				
				' A nonzero motive must exist in MotivoAfastamento. A zero or blank motive skips
				' this check.
				If Val(Mid(strMensagem, 158, 2)) > 0 Then
					
					glbSQL = "Select * from MotivoAfastamento"
					glbSQL = glbSQL & " where CdAfastamento = " & Val(Mid(strMensagem, 158, 2))
					
					If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma) Then Exit Sub
					
					' An unknown motive is reported with the matricula and contract, and the line
					' is skipped.
					If glbSnapShot.EOF Then
						FilePrintLine6(2, "Erro - Matr.= " & Format6(Mid(strMensagem, 1, 7), "0000000", 0, 0) & "/" & Mid(strMensagem, 8, 2) & "  Motivo Inválido = " & Mid(strMensagem, 158, 2))
						
						GoTo proximo
					End If
					
					glbSnapShot.Close()
					
				End If
				
				' Val returns a number, so the comparison is numeric. The empty Then branch lets
				' lines of the same group go on directly.
				If lngMetatron = Val(Mid(strMensagem, 1, 7)) And intAfastamento = Val(Mid(strMensagem, 8, 2)) Then
				Else
					' Before switching groups, a group that reported a conflict is trimmed. Only
					' its work rows with the latest start date are kept, and every earlier start
					' for that matricula and contract is deleted. For example, starts on 01/02 and
					' 10/05 of one year leave only the 10/05 row. Trimming runs only when a line
					' with a different key arrives.
					If blnWarning Then
						
						glbSQL = " select * from " & strNomeTabelaFunc
						glbSQL = glbSQL & " where CdMatricula = " & lngMetatron
						glbSQL = glbSQL & " and sqContrato = " & intAfastamento
						glbSQL = glbSQL & " order by  dtInicioAfastamento Desc"
						
						If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma) Then Exit Sub
						
						If Not glbSnapShot.EOF Then
							glbSQL = "Delete * from " & strNomeTabelaFunc
							glbSQL = glbSQL & " where cdMatricula =" & lngMetatron
							glbSQL = glbSQL & " and   sqContrato =" & intAfastamento
							glbSQL = glbSQL & " and   dtInicioAfastamento < #" & Format6(glbSnapShot("dtInicioAfastamento").Value, "mm/dd/yyyy", 0, 0) & "#"
							If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then Exit Sub
							
						End If
						
						glbSnapShot.Close()
						
					End If
					
					blnWarning = False
					
					lngMetatron = CInt(Mid(strMensagem, 1, 7))
					intAfastamento = CShort(Mid(strMensagem, 8, 2))
					
				End If
				
				' A line with both dates zero changes nothing and goes straight on to the next
				' line.
				If Not (Val(Mid(strMensagem, 142, 8)) = 0 And Val(Mid(strMensagem, 150, 8)) = 0) Then
					
					If Val(Mid(strMensagem, 142, 8)) > 0 Then
						' The mask only inserts slashes into the eight digits, so 15031999 becomes
						' 15/03/1999, and IsDate6 then decides whether that is a real date. A bad
						' date is reported and the line skipped.
						If Not IsDate6(Format6(Mid(strMensagem, 142, 8), "00/00/0000", 0, 0)) Then
							FilePrintLine6(2, "Erro - Matr.= " & Format6(Mid(strMensagem, 1, 7), "0000000", 0, 0) & "/" & Mid(strMensagem, 8, 2) & " " & Mid(strMensagem, 142, 8) & " Data Inválida ")
							GoTo proximo
						Else
							strDataAfastIni = DateValue(Format6(Mid(strMensagem, 142, 8), "00/00/0000", 0, 0))
						End If
					Else
						' A missing date becomes the text null, which IsDate6 rejects. Later code
						' relies on this to tell an open period from a dated one.
						strDataAfastIni = "null"
					End If
					
					If Val(Mid(strMensagem, 150, 8)) > 0 Then
						If Not IsDate6(Format6(Mid(strMensagem, 150, 8), "00/00/0000", 0, 0)) Then
							FilePrintLine6(2, "Erro - Matr.= " & Format6(Mid(strMensagem, 1, 7), "0000000", 0, 0) & "/" & Mid(strMensagem, 8, 2) & " " & Mid(strMensagem, 150, 8) & " Data Inválida")
							GoTo proximo
						Else
							strDataAfastFim = DateValue(Format6(Mid(strMensagem, 150, 8), "00/00/0000", 0, 0))
						End If
					Else
						strDataAfastFim = "null"
					End If
					
					' With a start date, the line is matched against a work row with the same key
					' and start. snpTemp keeps this result because proximo1 uses its EOF to decide
					' whether to insert.
					If Val(Mid(strMensagem, 142, 8)) > 0 Then
						
						glbSQL = " select * from " & strNomeTabelaFunc
						glbSQL = glbSQL & " where CdMatricula = " & Format6(Mid(strMensagem, 1, 7), "0000000", 0, 0)
						glbSQL = glbSQL & " and sqContrato = " & Val(Mid(strMensagem, 8, 2))
						glbSQL = glbSQL & " and dtInicioAfastamento = #" & Format6(strDataAfastIni, "mm/dd/yyyy", 0, 0) & "#"
						
						If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, snpTemp) Then Exit Sub
						
						' No row with this start exists yet, so the line is a new period and is
						' first checked against open or overlapping periods.
						If snpTemp.EOF Then
							If IsDate6(strDataAfastFim) Then
								
								' yyyy/mm/dd strings sort in date order, so text comparison works;
								' for example, 2001/02/10 < 2001/11/05. An end before the start is
								' read as closing an earlier period that is open or that contains
								' the new start.
								If Format6(strDataAfastFim, "yyyy/mm/dd", 0, 0) < Format6(strDataAfastIni, "yyyy/mm/dd", 0, 0) Then
									
									glbSQL = " select * from " & strNomeTabelaFunc
									glbSQL = glbSQL & " where CdMatricula = " & Format6(Mid(strMensagem, 1, 7), "0000000", 0, 0)
									glbSQL = glbSQL & " and sqContrato = " & Val(Mid(strMensagem, 8, 2))
									glbSQL = glbSQL & " and (dtFimAfastamento is null"
									glbSQL = glbSQL & "  or #" & Format6(strDataAfastIni, "mm/dd/yyyy", 0, 0) & "#"
									glbSQL = glbSQL & "  between dtInicioAfastamento and dtFimAfastamento)"
									
									If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma) Then Exit Sub
									
									' A matching earlier period takes this line's end date, and
									' the line adds nothing else.
									If Not glbSnapShot.EOF Then
										
										glbSQL = " update " & strNomeTabelaFunc
										glbSQL = glbSQL & " set DtFimAfastamento = #" & Format6(strDataAfastFim, "mm/dd/yyyy", 0, 0) & "#"
										glbSQL = glbSQL & " where CdMatricula = " & Format6(Mid(strMensagem, 1, 7), "0000000", 0, 0)
										glbSQL = glbSQL & " and sqContrato = " & Val(Mid(strMensagem, 8, 2))
										glbSQL = glbSQL & " and dtInicioAfastamento =#" & Format6(glbSnapShot("dtInicioAfastamento").Value, "mm/dd/yyyy", 0, 0) & "#"
										
										If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then Exit Sub
										
										snpTemp.Close()
										GoTo proximo
									Else
										
										' With no earlier period to close, the line is reported
										' and the group is flagged for trimming. proximo1 then
										' also reports the end before start and skips the insert.
										FilePrintLine6(2, "Erro - Matr.= " & Format6(Mid(strMensagem, 1, 7), "0000000", 0, 0) & "/" & Mid(strMensagem, 8, 2) & _
										"  Mês Ref. " & Mid(strMensagem, 10, 4) & "/" & Mid(strMensagem, 14, 2) & _
										" Data Início Afastamento sem Fim Ant. ou Fim Ant <= Início Atual")
										
										blnWarning = True
										
										glbSnapShot.Close()
										
										GoTo proximo1
									End If
								Else
									
									' The end is on or after the start. An open period, or one
									' covering the new start, counts as a conflict that is
									' reported and flagged, but proximo1 still inserts the new
									' period.
									glbSQL = " select * from  " & strNomeTabelaFunc
									glbSQL = glbSQL & " where CdMatricula = " & Format6(Mid(strMensagem, 1, 7), "0000000", 0, 0)
									glbSQL = glbSQL & " and sqContrato = " & Val(Mid(strMensagem, 8, 2))
									glbSQL = glbSQL & " and (dtFimAfastamento is null"
									glbSQL = glbSQL & "  or #" & Format6(strDataAfastIni, "mm/dd/yyyy", 0, 0) & "#"
									glbSQL = glbSQL & "  between dtInicioAfastamento and dtFimAfastamento)"
									
									If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma) Then Exit Sub
									
									If Not glbSnapShot.EOF Then
										
										FilePrintLine6(2, "Erro - Matr.= " & Format6(Mid(strMensagem, 1, 7), "0000000", 0, 0) & "/" & Mid(strMensagem, 8, 2) & " " & _
										" Início ant(" & glbSnapShot("dtInicioAfastamento").Value & ")" & " Mês Ref. " & Mid(strMensagem, 10, 4) & "/" & Mid(strMensagem, 14, 2) & _
										" Data Início Afastamento sem Fim Ant. ou Fim Ant <= Início Atual")
										
										blnWarning = True
										
									End If
									
									glbSnapShot.Close()
									
									GoTo proximo1
									
								End If
								
							Else
								
								' An open-ended new period gets the same overlap check as above,
								' then the insert at proximo1 with a null end.
								glbSQL = " select * from " & strNomeTabelaFunc
								glbSQL = glbSQL & " where CdMatricula = " & Format6(Mid(strMensagem, 1, 7), "0000000", 0, 0)
								glbSQL = glbSQL & " and sqContrato = " & Val(Mid(strMensagem, 8, 2))
								glbSQL = glbSQL & " and (dtFimAfastamento is null"
								glbSQL = glbSQL & "  or #" & Format6(strDataAfastIni, "mm/dd/yyyy", 0, 0) & "#"
								glbSQL = glbSQL & "  between dtInicioAfastamento and dtFimAfastamento)"
								
								If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma) Then Exit Sub
								
								If Not glbSnapShot.EOF Then
									
									FilePrintLine6(2, "Erro - Matr.= " & Format6(Mid(strMensagem, 1, 7), "0000000", 0, 0) & "/" & Mid(strMensagem, 8, 2) & " " & _
									" Início ant(" & glbSnapShot("dtInicioAfastamento").Value & ")" & " Mês Ref. " & Mid(strMensagem, 10, 4) & "/" & Mid(strMensagem, 14, 2) & _
									" Data Início Afastamento sem Fim Ant. ou Fim Ant <= Início Atual")
									
									blnWarning = True
									
								End If
								
								glbSnapShot.Close()
								
								GoTo proximo1
								
							End If
							
						Else
							
							' The same start is already stored. With no end date there is nothing
							' to change, and proximo1 skips the insert because snpTemp is not at
							' EOF.
							If Not IsDate6(strDataAfastFim) Then GoTo proximo1
							
							' Otherwise the stored row takes this line's end date, so a later line
							' can close a period opened earlier in the file.
							glbSQL = " update " & strNomeTabelaFunc
							glbSQL = glbSQL & " set DtFimAfastamento = #" & Format6(strDataAfastFim, "mm/dd/yyyy", 0, 0) & "#"
							glbSQL = glbSQL & " where CdMatricula = " & Format6(Mid(strMensagem, 1, 7), "0000000", 0, 0)
							glbSQL = glbSQL & " and sqContrato = " & Val(Mid(strMensagem, 8, 2))
							glbSQL = glbSQL & " and dtInicioAfastamento =#" & Format6(snpTemp("dtInicioAfastamento").Value, "mm/dd/yyyy", 0, 0) & "#"
							
							If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then Exit Sub
							
							snpTemp.Close()
							
							GoTo proximo
							
						End If
						
					Else
						
						' A line with an end date but no start closes the group's open period.
						' When several periods have a null end, the first one returned is closed.
						If Val(Mid(strMensagem, 150, 8)) > 0 Then
							
							glbSQL = " select * from " & strNomeTabelaFunc
							glbSQL = glbSQL & " where CdMatricula = " & Format6(Mid(strMensagem, 1, 7), "0000000", 0, 0)
							glbSQL = glbSQL & " and sqContrato = " & Val(Mid(strMensagem, 8, 2))
							glbSQL = glbSQL & " and dtFimAfastamento is null"
							glbSQL = glbSQL & " order by dtFimAfastamento"
							
							If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma) Then Exit Sub
							
							If Not glbSnapShot.EOF Then
								
								glbSQL = " update " & strNomeTabelaFunc
								glbSQL = glbSQL & " set DtFimAfastamento = #" & Format6(strDataAfastFim, "mm/dd/yyyy", 0, 0) & "#"
								glbSQL = glbSQL & " where CdMatricula = " & Format6(Mid(strMensagem, 1, 7), "0000000", 0, 0)
								glbSQL = glbSQL & " and sqContrato = " & Val(Mid(strMensagem, 8, 2))
								glbSQL = glbSQL & " and dtInicioAfastamento =#" & Format6(glbSnapShot("dtInicioAfastamento").Value, "mm/dd/yyyy", 0, 0) & "#"
								
								If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then Exit Sub
								
							Else
								
								' An end date with no open period to close is reported and flags
								' the group.
								FilePrintLine6(2, "Erro - Matr.= " & Format6(Mid(strMensagem, 1, 7), "0000000", 0, 0) & "/" & Mid(strMensagem, 8, 2) & _
								" Mês Ref. " & Mid(strMensagem, 10, 4) & "/" & Mid(strMensagem, 14, 2) & _
								" Data Fim Afastamento sem Início Ant.")
								
								blnWarning = True
								
							End If
							
							glbSnapShot.Close()
							
						End If
					End If
' Every dated line that was not skipped arrives here, including end-only lines. Those insert
' nothing because their start is zero.
proximo1:
					' Both texts must be real dates. The null marker makes IsDate6 false, which
					' skips the comparison.
					If IsDate6(strDataAfastIni) And IsDate6(strDataAfastFim) Then
						If CDate6(strDataAfastFim) < CDate6(strDataAfastIni) Then
							FilePrintLine6(2, "Erro - Matr.= " & Format6(Mid(strMensagem, 1, 7), "0000000", 0, 0) & "/" & Mid(strMensagem, 8, 2) & _
							" Início = " & strDataAfastIni & " Fim = " & strDataAfastFim & _
							" Data Final menor que Início")
							
							GoTo proximo
						End If
					End If
					
					If Val(Mid(strMensagem, 142, 8)) > 0 Then
						' A row is inserted only when no work row had this key and start, so later
						' lines with the same start never replace the first row's motive.
						If snpTemp.EOF Then
							
							glbSQL = "INSERT INTO " & strNomeTabelaFunc & "("
							glbSQL = glbSQL & "CdMatricula, "
							glbSQL = glbSQL & "sqContrato, "
							glbSQL = glbSQL & "dtInicioAfastamento, "
							glbSQL = glbSQL & "dtFimAfastamento, "
							glbSQL = glbSQL & "CdMotivoAfastamento) "
							glbSQL = glbSQL & "VALUES ("
							glbSQL = glbSQL & Format6(Mid(strMensagem, 1, 7), "0000000", 0, 0)
							glbSQL = glbSQL & ", " & Format6(Mid(strMensagem, 8, 2), "00", 0, 0)
							glbSQL = glbSQL & ", #" & Format6(strDataAfastIni, "mm/dd/yyyy", 0, 0) & "#"
							' An open period is stored with a null end date.
							glbSQL = glbSQL & ", " & If(IsDate6(strDataAfastFim), "#" & Format6(strDataAfastFim, "mm/dd/yyyy", 0, 0) & "#", "null")
							glbSQL = glbSQL & ", " & Format6(Mid(strMensagem, 158, 2), "00", 0, 0)
							glbSQL = glbSQL & ")"
							
							If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then Exit Sub
							
						End If
						
						snpTemp.Close()
						
					End If
					
				End If
proximo:
			Loop
			
		End If
		
		' Only the input file is closed; the report stays open for the second phase.
		FileClose6(1)
		
		Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
		
		' The employee refresh and the copy into HistoricoAfastamento run in one transaction,
		' committed after both succeed.
		SupBeginTrans()
		
		' Joins each work row to its employee. An employee with several periods appears once per
		' period and is refreshed that many times.
		glbSQL = "select Funcionario.cdPessoa, Funcionario.cdMatricula, Funcionario.sqContrato "
		glbSQL = glbSQL & " from Funcionario, " & strNomeTabelaFunc
		glbSQL = glbSQL & " where Funcionario.cdMatricula = " & strNomeTabelaFunc & ".cdMatricula"
		glbSQL = glbSQL & "   and Funcionario.sqContrato = " & strNomeTabelaFunc & ".sqContrato"
		
		If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma) Then Exit Sub
		
		While Not glbSnapShot.EOF
			' A failed refresh leaves the routine before the copy and commit below.
			If Not Atualiza_dtAltFxaTpo_dtAltFer13s(glbSnapShot("cdPessoa").Value, glbSnapShot("cdMatricula").Value, glbSnapShot("Sqcontrato").Value) Then Exit Sub
			
			glbSnapShot.MoveNext()
			
		End While
		
		glbSnapShot.Close()
		
		' select * fits because the work table was created from HistoricoAfastamento with the same
		' columns in the same order.
		glbSQL = "insert into HistoricoAfastamento"
		glbSQL = glbSQL & " select * from " & strNomeTabelaFunc
		
		If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then Exit Sub
		
		supCommitTrans()
		
		' The second phase reads cadfp2.fpg, which has a different layout: contract in columns
		' 23-24, end date 312-319, start date 320-327 and motive 329-330.
		locArquivotxt = CType(dirArquivo, VB6DirListBox).List(CType(dirArquivo, VB6DirListBox).ListIndex) & "\cadfp2.fpg"
		FileOpen6(1, locArquivotxt, OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)
		
		If FileLen(locArquivotxt) > 0 Then
			
			Do While Not EOF6(1)
				
				DoEvents6()
				
				If LocCancela Then
					FileClose6(1)
					FileClose6(2)
					Exit Sub
				End If
				
				lngCont = lngCont + 1
				CType(txtSequencia, ISUControl).Text = CStr(lngCont)
				
				strMensagem = FileLineInput6(1)
				
				' Lines whose first six characters are all 9 or all 0 are skipped.
				If Mid(strMensagem, 1, 6) = "999999" Or Mid(strMensagem, 1, 6) = "000000" Then GoTo proximo5
				
				' A valid start date here is checked for a known motive. The absence is then added
				' only if the history has no open period and none covering that start.
				If IsDate6(Format6(Mid(strMensagem, 320, 8), "00/00/0000", 0, 0)) Then
					
					glbSQL = "Select * from MotivoAfastamento"
					glbSQL = glbSQL & " where CdAfastamento = " & Val(Mid(strMensagem, 329, 2))
					
					If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma) Then Exit Sub
					
					If glbSnapShot.EOF Then
						FilePrintLine6(2, "Erro - Matr.= " & Format6(Mid(strMensagem, 1, 7), "0000000", 0, 0) & "/" & Mid(strMensagem, 8, 2) & "  Motivo Inválido = " & Mid(strMensagem, 329, 2))
						GoTo proximo5
					End If
					
					glbSnapShot.Close()
					
					' The start date is required on this path. A missing end leaves an empty text,
					' which becomes a null end in both inserts.
					strDataAfastIni = AchaDataValida(Format6(Mid(strMensagem, 320, 8), "00/00/0000", 0, 0))
					If IsDate6(Format6(Mid(strMensagem, 312, 8), "00/00/0000", 0, 0)) Then
						strDataAfastFim = AchaDataValida(Format6(Mid(strMensagem, 312, 8), "00/00/0000", 0, 0))
					Else
						strDataAfastFim = ""
					End If
					
					' HistoricoAfastamento now holds the committed rows from the first phase, so
					' an absence already converted there is matched and not inserted twice.
					glbSQL = " select * from HistoricoAfastamento"
					glbSQL = glbSQL & " where CdMatricula = " & Format6(Mid(strMensagem, 1, 7), "0000000", 0, 0)
					glbSQL = glbSQL & " and sqContrato = " & Val(Mid(strMensagem, 23, 2))
					glbSQL = glbSQL & " and (dtFimAfastamento is null"
					glbSQL = glbSQL & "  or #" & Format6(strDataAfastIni, "mm/dd/yyyy", 0, 0) & "#"
					glbSQL = glbSQL & "  between dtInicioAfastamento and dtFimAfastamento)"
					
					If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma) Then Exit Sub
					
					If glbSnapShot.EOF Then
						
						glbSQL = "INSERT INTO HistoricoAfastamento ("
						glbSQL = glbSQL & "CdMatricula, "
						glbSQL = glbSQL & "sqContrato, "
						glbSQL = glbSQL & "dtInicioAfastamento, "
						glbSQL = glbSQL & "dtFimAfastamento, "
						glbSQL = glbSQL & "CdMotivoAfastamento) "
						glbSQL = glbSQL & "VALUES ("
						glbSQL = glbSQL & Format6(Mid(strMensagem, 1, 7), "0000000", 0, 0)
						glbSQL = glbSQL & ", " & Format6(Mid(strMensagem, 23, 2), "00", 0, 0)
						glbSQL = glbSQL & ", #" & Format6(strDataAfastIni, "mm/dd/yyyy", 0, 0) & "#"
						glbSQL = glbSQL & ", " & If(IsDate6(strDataAfastFim), "#" & Format6(strDataAfastFim, "mm/dd/yyyy", 0, 0) & "#", "null")
						glbSQL = glbSQL & ", " & Format6(Mid(strMensagem, 329, 2), "00", 0, 0)
						glbSQL = glbSQL & ")"
						
						If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then Exit Sub
						
						' Each inserted absence also gets one interval row: number 1, covering day
						' 1 to day 9999, with the same start and end as the period.
						glbSQL = "INSERT INTO HistoricoAfastamentoIntervalo ("
						glbSQL = glbSQL & "cdMatricula,"
						glbSQL = glbSQL & "sqContrato,"
						glbSQL = glbSQL & "dtInicioAfastamento,"
						glbSQL = glbSQL & "cdAfastamento,"
						glbSQL = glbSQL & "sqIntervalo,"
						glbSQL = glbSQL & "nrDiasDe,"
						glbSQL = glbSQL & "nrDiasAte,"
						glbSQL = glbSQL & "dtInicioIntervalo,"
						glbSQL = glbSQL & "dtFimIntervalo"
						glbSQL = glbSQL & ") VALUES ("
						glbSQL = glbSQL & Format6(Mid(strMensagem, 1, 7), "0000000", 0, 0)
						glbSQL = glbSQL & ", " & Format6(Mid(strMensagem, 23, 2), "00", 0, 0)
						glbSQL = glbSQL & ", #" & Format6(strDataAfastIni, "mm/dd/yyyy", 0, 0) & "#"
						glbSQL = glbSQL & ", " & Format6(Mid(strMensagem, 329, 2), "00", 0, 0)
						glbSQL = glbSQL & ",1"
						glbSQL = glbSQL & ",1"
						glbSQL = glbSQL & ",9999"
						glbSQL = glbSQL & ", #" & Format6(strDataAfastIni, "mm/dd/yyyy", 0, 0) & "#"
						glbSQL = glbSQL & ", " & If(IsDate6(strDataAfastFim), "#" & Format6(strDataAfastFim, "mm/dd/yyyy", 0, 0) & "#", "null")
						glbSQL = glbSQL & ")"
						
						If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then Exit Sub
						
					End If
					
					glbSnapShot.Close()
					
					GoTo proximo4
				End If
				
				' Without a start date, the latest stored period for the employee is checked. If
				' it has no end date, the history shows an open absence that this line lacks, and
				' that is reported.
				glbSQL = " select * from HistoricoAfastamento"
				glbSQL = glbSQL & " where CdMatricula = " & Format6(Mid(strMensagem, 1, 7), "0000000", 0, 0)
				glbSQL = glbSQL & " and sqContrato = " & Val(Mid(strMensagem, 23, 2))
				glbSQL = glbSQL & " order by dtInicioAfastamento Desc"
				
				If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma) Then Exit Sub
				
				If Not glbSnapShot.EOF Then
					If Not IsDate6(glbSnapShot("dtFimAfastamento").Value) Then
						FilePrintLine6(2, "Erro - Matr.= " & Format6(Mid(strMensagem, 1, 7), "0000000", 0, 0) & "/" & Mid(strMensagem, 8, 2) & _
						" Mês Ref. " & Mid(strMensagem, 10, 4) & "/" & Mid(strMensagem, 23, 2) & _
						" Afastamento sem Retorno e sem Afastamento no Cad. Funcionário ")
					End If
				End If
				
				glbSnapShot.Close()
proximo4:
proximo5:
			Loop
			
		End If
		
		FileClose6(1)
		
		FileClose6(2)
		
		Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
		
		' A nonempty report means at least one line was criticized, so the user is told and shown
		' the file.
		If FileLen(LocPathDataBase & "ErrAfast.Rel") > 0 Then
			
			supSMsgBox("Verifique críticas no arquivo " & LocPathDataBase & "ErrAfast.Rel.", 16)
			
			supVisualizacaoRelatorio(True, "ErrAfast.Rel")
			
		End If
		
		MostraMensagemTempoExecucao()
		
		' The work table is dropped here, after both phases and the report.
		glbSQL = "Drop Table " & strNomeTabelaFunc
		
		If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then Exit Sub
		
	End Sub
End Class
