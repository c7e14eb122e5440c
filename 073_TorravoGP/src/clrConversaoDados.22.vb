' Imports a fixed-width events text file into the EventoFuncional table. Each line is checked
' field by field, and its event, occurrence, level and employee are looked up in the reference
' tables; the line becomes an INSERT only if nothing fails and no identical row already exists.
' Rejected lines go to ErrEvent.rel, with the line's sequence number in the file. The latest event
' month imported is kept in a class-level field that the method shares with the rest of the class.
Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.Compatibility
Imports SULibrary.modSUPRINT
Imports System.Data.SqlClient
Imports VBLibrary
Imports VBLibrary.VB6
Imports VBLibrary.VB6.ConvertEnums
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports Microsoft.VisualBasic.CompilerServices.Symbols
Imports Microsoft.VisualBasic.CompilerServices.ProjectData
Imports Microsoft.VisualBasic.CompilerServices
Imports SUControls

Partial Public Class clrConversaoDados
	Inherits SULibrary.SUControlador

	''' <summary>
	''' Expects dirArquivo to have a selected entry whose folder holds Eventos.txt. Record layout:
	''' columns 1-7 matrícula, 8-9 contract sequence, 10-19 event date, 20-23 event, 24-27
	''' occurrence, 28-31 level, 32-41 optional end date, 42 onward observation.
	''' </summary>
	Private Sub ConverteEventoFuncionario()
		
		Dim locSequencia As Integer
		
		Dim regFuncional As DAORecordset
		
		Dim RegDadosCodificacao As Object = Nothing
		
		Dim locdtEvento As String = ""
		
		VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
		
		locArquivotxt = dirArquivo.List(dirArquivo.ListIndex) & "\Eventos.txt"
		
		VB6FileMethods.FileOpen6(1, CStr(locArquivotxt), OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)
		
		' Output mode recreates the error report on every run, so it lists only this run's
		' rejections. File numbers 1 (input) and 2 (report) are used throughout the method.
		VB6FileMethods.FileOpen6(2, LocPathDataBase & "ErrEvent.rel", OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)
		
		' An empty input file skips all processing, but the files are still closed and the timing
		' message is still shown.
		If FileLen(locArquivotxt) > 0 Then
			' The purge runs only if the user answers Yes. Answering No keeps existing rows, and
			' the duplicate check further down then prevents re-inserting lines already present.
			If modSULIB.supFMsgBox("Exclui Tabela EventoFuncional(Exceto Grau de Instrução)?", vbQuestion + vbYesNo, 0) = vbYes Then
				
				glbSQL = "DELETE FROM EventoFuncional"
				' The company's instruction event code, looked up from Empresa, is kept out of the
				' delete.
				glbSQL = glbSQL & " where cdEvento <> " & modComum.BuscaDescricao("Empresa", CStr(CInt(modComum.glbCdEmpresa)), "cdEmpresa", "cdEventoInstrucao", "")
				
				If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adOpenDynamic, glbPlataforma) Then Exit Sub
			End If
			
			Do Until VB6FileMethods.EOF6(1)
				
				' Lets the form repaint the sequence counter and stay responsive during long
				' files.
				VB6Methods.DoEvents6()
				
				' locSequencia counts every line read, including rejected ones, so the numbers in
				' the report match line positions in Eventos.txt.
				locSequencia = locSequencia + 1
				
				txtSequencia.Text = CStr(locSequencia)
				
				RegDadosCodificacao = VB6FileMethods.FileLineInput6(1)
				
				' Checks run in column order, and the first failure ends the line. For example, a
				' line whose first seven characters are not numeric is reported only as an invalid
				' matrícula, even if later fields are also bad.
				If Not VB6Methods.IsNumeric6(Mid(RegDadosCodificacao, 1, 7)) Then
					VB6FileMethods.FilePrintLine6(2, "Erro - Matrícula Inválida = " & Mid(RegDadosCodificacao, 1, 7) & " seq. = " & locSequencia)
					GoTo ProximoRegEventoFuncionario
				ElseIf Not VB6Methods.IsNumeric6(Mid(RegDadosCodificacao, 8, 2)) Then
					VB6FileMethods.FilePrintLine6(2, "Erro - Seq. Contrato Inválida = " & Mid(RegDadosCodificacao, 8, 2) & " seq. = " & locSequencia)
					GoTo ProximoRegEventoFuncionario
				ElseIf Not VB6Methods.IsDate6(Mid(RegDadosCodificacao, 10, 10)) Then
					VB6FileMethods.FilePrintLine6(2, "Erro - Data Evento Inválida = " & Mid(RegDadosCodificacao, 1, 7) & "/" & Mid(RegDadosCodificacao, 8, 2) & " seq. = " & locSequencia & " => " & Mid(RegDadosCodificacao, 10, 10))
					GoTo ProximoRegEventoFuncionario
				Else
					locdtEvento = Mid(RegDadosCodificacao, 10, 10)
				End If
				
				' A blank event field skips the lookup but is then caught by the zero check below,
				' because Val of blanks is 0. A field of "0000" behaves the same way.
				If Trim(Mid(RegDadosCodificacao, 20, 4)) <> "" Then
					If Not VB6Methods.IsNumeric6(Mid(RegDadosCodificacao, 20, 4)) Then
						VB6FileMethods.FilePrintLine6(2, "Erro - Cód. Evento não numérico = " & Mid(RegDadosCodificacao, 1, 7) & "/" & Mid(RegDadosCodificacao, 8, 2) & " seq. = " & locSequencia)
						GoTo ProximoRegEventoFuncionario
					ElseIf Val(Mid(RegDadosCodificacao, 20, 4)) > 0 Then
						
						glbSQL = "Select * from Evento"
						glbSQL = glbSQL & " where cdEvento = " & Mid(RegDadosCodificacao, 20, 4)
						
						If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adOpenStatic, glbPlataforma) Then Exit Sub
						
						If glbSnapShot.EOF Then
							VB6FileMethods.FilePrintLine6(2, "Erro - Cód. Evento Inválido = " & Mid(RegDadosCodificacao, 1, 7) & "/" & Mid(RegDadosCodificacao, 8, 2) & " seq. = " & locSequencia)
							GoTo ProximoRegEventoFuncionario
						Else
							glbSnapShot.Close()
						End If
					End If
				End If
				
				' Val of a non-numeric field is 0, but such fields were already rejected above, so
				' reaching here means blank or zero.
				If Val(Mid(RegDadosCodificacao, 20, 4)) = 0 Then
					VB6FileMethods.FilePrintLine6(2, "Erro - Cód. Evento não informado = " & Mid(RegDadosCodificacao, 1, 7) & "/" & Mid(RegDadosCodificacao, 8, 2) & " seq. = " & locSequencia)
					GoTo ProximoRegEventoFuncionario
				End If
				
				If Trim(Mid(RegDadosCodificacao, 24, 4)) <> "" Then
					If Not VB6Methods.IsNumeric6(Mid(RegDadosCodificacao, 24, 4)) Then
						VB6FileMethods.FilePrintLine6(2, "Erro - Cód. Ocorrência não numérico = " & Mid(RegDadosCodificacao, 1, 7) & "/" & Mid(RegDadosCodificacao, 8, 2) & " seq. = " & locSequencia)
						GoTo ProximoRegEventoFuncionario
					ElseIf Val(Mid(RegDadosCodificacao, 24, 4)) > 0 Then
						
						glbSQL = "Select * from EventoOcorrencia"
						' The occurrence is validated together with its event code, so the same
						' occurrence number under another event does not count as a match.
						glbSQL = glbSQL & " where cdEvento =" & Mid(RegDadosCodificacao, 20, 4)
						glbSQL = glbSQL & " and cdOcorrencia =" & Mid(RegDadosCodificacao, 24, 4)
						
						If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adOpenStatic, glbPlataforma) Then Exit Sub
						
						If glbSnapShot.EOF Then
							VB6FileMethods.FilePrintLine6(2, "Erro - Cód. Ocorrência Inválido = " & Mid(RegDadosCodificacao, 1, 7) & "/" & Mid(RegDadosCodificacao, 8, 2) & " seq. = " & locSequencia)
							GoTo ProximoRegEventoFuncionario
						Else
							glbSnapShot.Close()
						End If
					End If
				End If
				
				' A zero occurrence is logged without a GoTo. The insert lives in the Else branch,
				' so the line is still skipped.
				If Val(Mid(RegDadosCodificacao, 24, 4)) = 0 Then
					VB6FileMethods.FilePrintLine6(2, "Erro - Cód. Ocorrência não informado = " & Mid(RegDadosCodificacao, 1, 7) & "/" & Mid(RegDadosCodificacao, 8, 2) & " seq. = " & locSequencia)
				Else
					' The level is optional. A blank or zero level is not looked up and is stored
					' as 0 by Val below.
					If Trim(Mid(RegDadosCodificacao, 28, 4)) <> "" Then
						If Not VB6Methods.IsNumeric6(Mid(RegDadosCodificacao, 28, 4)) Then
							VB6FileMethods.FilePrintLine6(2, "Erro - Cód. Nível não numérico = " & Mid(RegDadosCodificacao, 1, 7) & "/" & Mid(RegDadosCodificacao, 8, 2) & " seq. = " & locSequencia)
							GoTo ProximoRegEventoFuncionario
						ElseIf Val(Mid(RegDadosCodificacao, 28, 4)) > 0 Then
							
							glbSQL = "Select * from EventoOcorrenciaNivel"
							glbSQL = glbSQL & " where cdEvento =" & Mid(RegDadosCodificacao, 20, 4)
							glbSQL = glbSQL & " and cdOcorrencia =" & Mid(RegDadosCodificacao, 24, 4)
							glbSQL = glbSQL & " and cdNivel =" & Mid(RegDadosCodificacao, 28, 4)
							
							If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adOpenStatic, glbPlataforma) Then Exit Sub
							
							If glbSnapShot.EOF Then
								VB6FileMethods.FilePrintLine6(2, "Erro - Cód. Nível Inválido = " & Mid(RegDadosCodificacao, 1, 7) & "/" & Mid(RegDadosCodificacao, 8, 2) & " seq. = " & locSequencia)
								GoTo ProximoRegEventoFuncionario
							Else
								glbSnapShot.Close()
							End If
						End If
					End If
					
					glbSQL = "Select * from Funcionario"
					glbSQL = glbSQL & " where cdMatricula =" & Val(Mid(RegDadosCodificacao, 1, 7))
					glbSQL = glbSQL & " and   sqContrato  =" & Val(Mid(RegDadosCodificacao, 8, 2))
					
					' Passing regFuncional puts the employee row in its own recordset, so it stays
					' open while later queries reuse glbSnapShot. That is why it must be closed on
					' every exit path below.
					If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adOpenStatic, glbPlataforma, regFuncional) Then Exit Sub
					
					If regFuncional.EOF Then
						VB6FileMethods.FilePrintLine6(2, "Erro - Matrícula não Cadastrada = " & VB6Methods.Format6(Mid(RegDadosCodificacao, 1, 7), "0000000", 0, 0) & "/" & Mid(RegDadosCodificacao, 8, 2) & " seq. = " & locSequencia)
						regFuncional.Close()
						GoTo ProximoRegEventoFuncionario
					End If
					
					
					' Matches on every key field of the row about to be inserted. An existing
					' identical row makes the line a silent skip, with nothing written to the
					' report.
					glbSQL = "Select * from EventoFuncional"
					glbSQL = glbSQL & " where cdPessoa =" & regFuncional("cdPessoa").Value
					' The date is re-formatted to month/day/year inside # delimiters, whatever
					' day/month order it has in the file.
					glbSQL = glbSQL & " and dtEventoOcorrencia =#" & VB6Methods.Format6(locdtEvento, "mm/dd/yyyy", 0, 0) & "#"
					glbSQL = glbSQL & " and cdEvento =" & Val(Mid(RegDadosCodificacao, 20, 4))
					glbSQL = glbSQL & " and cdOcorrencia =" & Val(Mid(RegDadosCodificacao, 24, 4))
					glbSQL = glbSQL & " and cdNivel =" & Val(Mid(RegDadosCodificacao, 28, 4))
					glbSQL = glbSQL & " and cdMatricula =" & Mid(RegDadosCodificacao, 1, 7)
					glbSQL = glbSQL & " and sqContrato =" & Mid(RegDadosCodificacao, 8, 2)
					
					If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adOpenStatic, glbPlataforma) Then Exit Sub
					
					If Not glbSnapShot.EOF Then
						regFuncional.Close()
						GoTo ProximoRegEventoFuncionario
					End If
					
					glbSnapShot.Close()
					
					glbSQL = "INSERT INTO EventoFuncional "
					glbSQL = glbSQL & "(cdPessoa, dtEventoOcorrencia, cdEvento, cdOcorrencia, cdNivel, cdMatricula, sqContrato, dtFimOcorrencia, dsObservacao) VALUES ("
					
					' cdPessoa, cdMatricula and sqContrato come from the Funcionario row rather
					' than from the text, so stored values carry the database's own formatting.
					glbSQL = glbSQL & regFuncional("cdPessoa").Value & ", "
					glbSQL = glbSQL & "#" & VB6Methods.Format6(locdtEvento, "mm/dd/yyyy", 0, 0) & "#, "
					
					glbSQL = glbSQL & CStr(Val(Mid(RegDadosCodificacao, 20, 4))) & ", "
					glbSQL = glbSQL & CStr(Val(Mid(RegDadosCodificacao, 24, 4))) & ", "
					glbSQL = glbSQL & CStr(Val(Mid(RegDadosCodificacao, 28, 4))) & ", "
					
					glbSQL = glbSQL & regFuncional("cdMatricula").Value & ", "
					glbSQL = glbSQL & regFuncional("Sqcontrato").Value & ", "
					
					' An end date that is blank or unparseable becomes Null instead of rejecting
					' the line.
					If VB6Methods.IsDate6(Mid(RegDadosCodificacao, 32, 10)) Then
						glbSQL = glbSQL & "#" & VB6Methods.Format6(Mid(RegDadosCodificacao, 32, 10), "mm/dd/yyyy", 0, 0) & "#, "
					Else
						glbSQL = glbSQL & "Null,"
					End If
					
					' The observation is the whole rest of the line from column 42. Embedded
					' quotes are doubled so they do not end the string literal.
					glbSQL = glbSQL & """" & supDuplicaAspas(Mid(RegDadosCodificacao, 42)) & """"
					glbSQL = glbSQL & ")"
					
					If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adOpenDynamic, glbPlataforma) Then Exit Sub
					
					' Both sides are fixed six-digit yyyyMM strings, so string comparison follows
					' chronological order. The field is updated only when the event falls in a
					' later month, and it is stored as dd/mm/yyyy.
					If VB6Methods.Format6(locdtEvento, "YYYYMM", 0, 0) > VB6Methods.Format6(locdtCompetencia_Maior, "YYYYMM", 0, 0) Then locdtCompetencia_Maior = VB6Methods.Format6(locdtEvento, "dd/mm/yyyy", 0, 0)
					
					regFuncional.Close()
				End If
				
ProximoRegEventoFuncionario:
				
			Loop
		End If
		
		VB6FileMethods.FileClose6(1)
		
		VB6FileMethods.FileClose6(2)
		
		MostraMensagemTempoExecucao()
		' The report is shown only if at least one line was rejected; an empty ErrEvent.rel means
		' every line was inserted or skipped as a duplicate.
		If FileLen(LocPathDataBase & "ErrEvent.rel") > 0 Then
			supSMsgBox("Verifique críticas no arquivo " & LocPathDataBase & "ErrEvent.rel.", vbCritical)
			supVisualizacaoRelatorio(True, "ErrEvent.rel")
		End If
		
	End Sub
End Class
