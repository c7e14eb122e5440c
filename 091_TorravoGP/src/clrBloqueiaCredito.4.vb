' Saves the credit-block grid to the HistoricoCreditoBloqueado table. It first checks the header
' fields and hands off to GravaSeleciona in selection mode. Otherwise it validates each grid row
' and checks authorization before opening a transaction. It then writes EXC, INC and ALT audit
' entries by comparing the rows loaded earlier (ArrayAnterior) with the current grid rows
' (LocMovimento). Next it rewrites the table rows with DELETE and INSERT statements. Finally it
' commits and clears the form, and any failure after error handling is enabled jumps to
' Final_Erro.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports SULibrary
Imports SUControls

Partial Public Class clrBloqueiaCredito
	Inherits SUControlador
	
	Public Sub sbbButtonBar_Grava()
		Dim i, o, x As Short
		Dim verMatAnt, verMat As String
		
		' Resets the per-save state shared with the rest of the class before any validation runs.
		PrimeiraVez = - 1
		LocLog = ""
		LocmatriculaAnt = 0
		' The header check runs only when replace or generate is ticked. Replace needs a start
		' date, an end date, a motive or a cancel flag. Generate also accepts the competence month
		' alone.
		If chkSubstitui.Value = 1 Or chkgera.Value = 1 Then
			IsDate6("01/" & mskdtCompetencia.FormattedText)
			If chkSubstitui.Value = 1 Then
				If IsDate6((mskDtInicio.Text)) Or IsDate6((mskDtFim.Text)) Or Trim(txtDsMotivo_000.Text) <> "" Or chkCancela_000.Value = 1 Or chkCancela_001.Value = 1 Then
					'ok segue..
				Else
					' On a failed header check, the parameter frame is re-enabled and focus
					' returns to the start date so the user can correct it.
					supSMsgBox("Não informado nenhum dados PARA substituir ou Incluir.", MsgBoxStyle.Exclamation)
					frmPara.Enabled = True
					supVoltaCampo(mskDtInicio)
					Exit Sub
				End If
			Else
				If IsDate6("01/" & mskdtCompetencia.FormattedText) Or IsDate6((mskDtInicio.Text)) Or IsDate6((mskDtFim.Text)) Or Trim(txtDsMotivo_000.Text) <> "" Then
					'ok segue...
				Else
					supSMsgBox("Não informado nenhum dados PARA Incluir.", MsgBoxStyle.Exclamation)
					frmPara.Enabled = True
					supVoltaCampo(mskDtInicio)
					Exit Sub
				End If
			End If
		End If
		
		' Selection mode is fully handled by GravaSeleciona, so nothing below runs for it.
		If optSeleciona.Value Then 
			GravaSeleciona("Grava")
			Exit Sub
		End If
		
		' Grid rows are read until the first one whose matricula evaluates to zero or whose
		' competence date is invalid. In matricula mode, two rows with the same competence only
		' raise a warning, for example "Ocorrência 2 e 5", and the save continues.
		For i = 1 To UBound6(LocMovimento, 2)
			If Val(LocMovimento(1, i)) = 0 Then
				Exit For
			End If
			If Not IsDate6(LocMovimento(4, i)) Then
				Exit For
			End If
			
			If optMatricula.Value Then
				If UBound6(LocMovimento, 2) > i Then
					For o = i + 1 To UBound6(LocMovimento, 2)
						If LocMovimento(4, i) = LocMovimento(4, o) And o <> i Then
							supSMsgBox("Lançamento com Data Competência Duplicado! (Ocorrência " & i & " e " & o & ").", MsgBoxStyle.Exclamation)
						End If
					Next
				End If
			End If
		Next 
		' Loads the employee's admission and termination dates for each row before the interval
		' check. Saving is blocked by a bad start date, a start after the end, or a missing
		' motive.
		For i = 1 To UBound6(LocMovimento, 2)
			If Val(LocMovimento(1, i)) = 0 Then
				Exit For
			Else
				LocDtAdmissao = BuscaInformacaoFuncionario(CStr(LocMovimento(1, i)), CStr(LocMovimento(2, i)), "dtAdmissao")
				locdtRescisao = BuscaInformacaoFuncionario(CStr(LocMovimento(1, i)), CStr(LocMovimento(2, i)), "dtRescisao")
			End If
			
			If Not IsDate6(LocMovimento(4, i)) Then
				Exit For
			End If
			If optMatricula.Value Then
				' Verifica_Intervalos_Grid returns "OK" or a message text. Any other text is only
				' shown as information and does not stop the save.
				locmsg = Verifica_Intervalos_Grid((i))
				If locmsg <> "OK" Then
					supSMsgBox(locmsg, MsgBoxStyle.Information)
				End If
			End If
			
			' Array columns 11 and 12 hold the start and end dates. The grid column indexes set
			' for focus are numbered differently from the array columns.
			If IsDate6(LocMovimento(11, i)) Then
				If IsDate6(LocMovimento(12, i)) Then
					If CDate6(LocMovimento(11, i)) > CDate6(LocMovimento(12, i)) Then
						supSMsgBox("Data Início não deve ser Maior que Data Fim.", MsgBoxStyle.Exclamation)
						trgMovimento.RowIndex = i
						trgMovimento.ColumnIndex = 8
						supVoltaCampo(trgMovimento)
						Exit Sub
					End If
				End If
			Else
				supSMsgBox("Data Início inválida.", MsgBoxStyle.Exclamation)
				trgMovimento.RowIndex = i
				trgMovimento.ColumnIndex = 9
				supVoltaCampo(trgMovimento)
				Exit Sub
			End If
			If IsDate6(LocMovimento(12, i)) Then
				If CDate6(LocMovimento(12, i)) < CDate6(LocMovimento(11, i)) Then
					supSMsgBox("Data Fim não deve ser Menor que Data Início.", MsgBoxStyle.Exclamation)
					trgMovimento.RowIndex = i
					trgMovimento.ColumnIndex = 11
					supVoltaCampo(trgMovimento)
					Exit Sub
				End If
			End If
			
			If Trim(LocMovimento(8, i)) = "" Then
				supSMsgBox("Faltou informar o Motivo.", MsgBoxStyle.Exclamation)
				trgMovimento.RowIndex = i
				trgMovimento.ColumnIndex = 8
				supVoltaCampo(trgMovimento)
				Exit Sub
			End If
		Next
		Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
		
		' Authorization is checked before the transaction starts, so a refusal leaves nothing to
		' roll back.
		If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then Exit Sub
		supBeginTrans()
		
		' x classifies each comparison: 0 means matched and unchanged, 1 means new, 2 means
		' changed, and 3 means the previous row is gone.
		x = 0
		If optMatricula.Value Then
			'Para gravar Log
			For o = 1 To UBound6(ArrayAnterior, 2)
				x = 3
				For i = 1 To UBound6(LocMovimento, 2)
					verMatAnt = CStr(ArrayAnterior(1, o))
					verMat = CStr(LocMovimento(1, i))
					If verMatAnt = verMat And ArrayAnterior(2, o) = LocMovimento(2, i) And ArrayAnterior(4, o) = LocMovimento(4, i) And ArrayAnterior(11, o) = LocMovimento(11, i) Then
						x = 0
						Exit For
					End If
				Next i
				If x = 3 Then
					locDescricaoLog = "EXC MOVTO CREDITO BLOQUEADO- Matrícula:" & ArrayAnterior(1, o)
					locDescricaoLog &= " ;Contrato:" & ArrayAnterior(2, o)
					locDescricaoLog &= " ;DtCompetencia:" & ArrayAnterior(4, o)
					locDescricaoLog &= " ;dtInicioBloqueio:" & ArrayAnterior(11, o)
					locDescricaoLog &= " ;dtFimBloqueio:" & ArrayAnterior(12, o)
					supLogAtualizacao(sbbButtonBar.Menu, locDescricaoLog)
				End If
			Next
		End If
		' GoTo Sai jumps to the label just before Next, so it skips to the next grid row without
		' logging anything for this one.
		For i = 1 To UBound6(LocMovimento, 2)
			If optMatricula.Value Then
				If Trim(LocMovimento(1, i)) = "" Or Not IsDate6(LocMovimento(4, i)) Then
					GoTo Sai
				End If
			Else
				If Trim(LocMovimento(1, i)) = "" Then
					GoTo Sai
				End If
			End If
			
			' x starts at 1, so a row with no key match among the previous rows is logged as an
			' inclusion.
			x = 1
			For o = 1 To UBound6(ArrayAnterior, 2)
				If Trim(LocMovimento(1, o)) <> "" Then
					' Hitting a previous row flagged "Sim" or "Mov" ends the search and skips
					' logging for the current row i altogether.
					If ArrayAnterior(15, o) = "Sim" Or ArrayAnterior(15, o) = "Mov" Then
						GoTo Sai
					End If
					
					verMatAnt = CStr(ArrayAnterior(1, o))
					verMat = CStr(LocMovimento(1, i))
					' On a key match, the end date and motive decide between unchanged and
					' changed. For example, a previous end of 31/03 against a blank current end
					' gives x = 2.
					If verMatAnt = verMat And ArrayAnterior(2, o) = LocMovimento(2, i) And ArrayAnterior(4, o) = LocMovimento(4, i) And ArrayAnterior(11, o) = LocMovimento(11, i) Then
						x = 0
						If IsDate6(ArrayAnterior(12, o)) Then
							If IsDate6(LocMovimento(12, i)) Then
								If ArrayAnterior(12, o) <> LocMovimento(12, i) Then
									x = 2
								End If
							Else
								x = 2
							End If
						Else
							If IsDate6(LocMovimento(12, i)) Then
								x = 2
							Else
								' When neither value is a valid date, the raw texts are compared,
								' so differing non-date text still counts as a change.
								If ArrayAnterior(12, o) <> LocMovimento(12, i) Then
									x = 2
								End If
							End If
						End If
						' Both branches leave the loop at once, so o keeps pointing at the matched
						' previous row for the ALT log below.
						If ArrayAnterior(8, o) <> LocMovimento(8, i) Then
							x = 2
							Exit For
						End If
						Exit For
					End If
				End If
			Next 
			If x = 1 Then
				locDescricaoLog = "INC MOVTO CREDITO BLOQUEADO- Matrícula:" & LocMovimento(1, i)
				locDescricaoLog &= " ;Contrato:" & LocMovimento(2, i)
				locDescricaoLog &= " ;DtCompetencia:" & LocMovimento(4, i)
				locDescricaoLog &= " ;dtInicioBloqueio:" & LocMovimento(11, i)
				locDescricaoLog &= " ;dtFimBloqueio:" & LocMovimento(12, i)
				' The result of the log call is not acted on, so a failed INC log does not stop
				' the save.
				If Not supLogAtualizacao(sbbButtonBar.Menu, locDescricaoLog) Then
				End If
			Else
				If x = 2 Then
					' The ALT entry records the previous values, taken from ArrayAnterior at index
					' o.
					locDescricaoLog = "ALT MOVTO CREDITO BLOQUEADO- Matrícula:" & ArrayAnterior(1, o)
					locDescricaoLog &= " ;Contrato:" & ArrayAnterior(2, o)
					locDescricaoLog &= " ;DtCompetencia:" & ArrayAnterior(4, o)
					locDescricaoLog &= " ;dtInicioBloqueio:" & ArrayAnterior(11, o)
					locDescricaoLog &= " ;dtFimBloqueio:" & ArrayAnterior(12, o)
					supLogAtualizacao(sbbButtonBar.Menu, locDescricaoLog)
				End If
			End If
Sai: 
		Next 
		' From here on, any runtime error while building or running SQL is sent to Final_Erro.
		On Error GoTo Final_Erro
		If optMatricula.Value Then
			' Removes a hyphen assumed to sit just before the last character. For example,
			' "1234-5" becomes "1234" & "5" = "12345" before CInt.
			If InStr(txtCdMatricula.Text, "-") <> 0 Then
				LocCdMatricula = Mid(txtCdMatricula.Text, 1, Len6(txtCdMatricula.Text) - 2) & Mid(txtCdMatricula.Text, Len6(txtCdMatricula.Text), 1)
			Else
				LocCdMatricula = txtCdMatricula.Text
			End If
			
			' In matricula mode, every history row for this matricula and contract is deleted, and
			' the valid grid rows are inserted again. The grid therefore replaces the stored set
			' as a whole.
			glbSQL = "DELETE from HistoricoCreditoBloqueado" & " where cdMatricula = " & CInt(LocCdMatricula) & " and sqContrato = " & Val(mskSqContrato.Text)
			
			' Statements run through supCreateRecordset. A False result is handled like a runtime
			' error.
			If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteLeitura, glbPlataforma) Then
				GoTo Final_Erro
			End If
			
			' Inserts stop at the first row without a valid competence date, matching the row
			' limit used during validation.
			For i = 1 To UBound6(LocMovimento, 2)
				If Not IsDate6(LocMovimento(4, i)) Then Exit For
				LocFuncDuplicado = 0
				
				If LocMovimento(4, i) = "" Then
					Exit For
				End If
				
				If IsDate6(LocMovimento(4, i)) Then
					glbSQL = "INSERT INTO HistoricoCreditoBloqueado ("
					glbSQL = glbSQL & "CdMatricula, "
					glbSQL = glbSQL & "SqContrato, "
					glbSQL = glbSQL & "DtCompetencia, "
					glbSQL = glbSQL & "dtInicioBloqueio, "
					glbSQL = glbSQL & "dtFimBloqueio, "
					glbSQL = glbSQL & "NrDias, "
					glbSQL = glbSQL & "DsMotivo, "
					glbSQL = glbSQL & "dtEnvio, "
					glbSQL = glbSQL & "inBloqueado, "
					glbSQL = glbSQL & "inCancelado, "
					glbSQL = glbSQL & "DtGravacao "
					glbSQL = glbSQL & ") VALUES ("
					glbSQL = glbSQL & CInt(LocCdMatricula)
					glbSQL = glbSQL & ", " & Val(mskSqContrato.Text)
					' Dates are written as #mm/dd/yyyy# literals. Start, end and send dates that
					' are not valid dates become Null.
					glbSQL = glbSQL & ", #" & Format6(LocMovimento(4, i), "mm/dd/yyyy", 0, 0) & "#"
					glbSQL = glbSQL & ", " & If(IsDate6(LocMovimento(11, i)) = True, "#" & Format6(LocMovimento(11, i), "mm/dd/yyyy", 0, 0) & "#", "Null")
					glbSQL = glbSQL & ", " & If(IsDate6(LocMovimento(12, i)) = True, "#" & Format6(LocMovimento(12, i), "mm/dd/yyyy", 0, 0) & "#", "Null")
					glbSQL = glbSQL & ", " & Val(LocMovimento(13, i))
					' The motive is trimmed, put in double quotes, and has any embedded quote
					' doubled, so ab"c is written as "ab""c".
					glbSQL = glbSQL & ", """ & Replace(Trim(LocMovimento(8, i)), """", """""") & """"
					glbSQL = glbSQL & ", " & If(IsDate6(LocMovimento(9, i)) = True, "#" & Format6(LocMovimento(9, i), "mm/dd/yyyy", 0, 0) & "#", "Null")
					' inBloqueado is 0 when a valid end date exists and 1 when the block is
					' open-ended.
					If IsDate6(LocMovimento(12, i)) Then
						glbSQL = glbSQL & ", 0"
					Else
						glbSQL = glbSQL & ", 1"
					End If
					glbSQL = glbSQL & ", " & Val(LocMovimento(16, i))
					' DtGravacao stores only today's date, because the format has no time part.
					glbSQL = glbSQL & ", #" & Format6(Now, "mm/dd/yyyy", 0, 0) & "#"
					glbSQL = glbSQL & ")"
					If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteLeitura, glbPlataforma) Then
						GoTo Final_Erro
					End If
				End If
			Next
		Else
			' Outside matricula mode, each grid row is replaced on its own by a targeted DELETE
			' followed by an INSERT.
			For i = 1 To UBound6(LocMovimento, 2)
				
				If optMatricula.Value Then
					If Trim(LocMovimento(1, i)) = "" Then
						Exit For
					End If
				Else
					If Not IsDate6(LocMovimento(4, i)) Then
						Exit For
					End If
				End If
				' Rows whose status column holds "Sim", "Mov" or "Dup" are not written.
				If LocMovimento(15, i) = "Sim" Or LocMovimento(15, i) = "Mov" Or LocMovimento(15, i) = "Dup" Then
				Else
					' Rows with a blank matricula or one equal to "0" are skipped.
					If Trim(LocMovimento(1, i)) <> "" And LocMovimento(1, i) <> "0" Then
						If optSeleciona.Value Then
							glbSQL = "DELETE " & "FROM HistoricoCreditoBloqueado " & "WHERE "
							
							If InStr(LocMovimento(1, i), "-") <> 0 Then
								glbSQL = glbSQL & "CdMatricula = " & CInt((Mid(LocMovimento(1, i), 1, Len6(LocMovimento(1, i)) - 2) & Mid(LocMovimento(1, i), Len6(LocMovimento(1, i)), 1)))
								LocCdMatricula = Mid(LocMovimento(1, i), 1, Len6(LocMovimento(1, i)) - 2) & Mid(LocMovimento(1, i), Len6(LocMovimento(1, i)), 1)
							Else
								glbSQL = glbSQL & "CdMatricula = " & CInt(LocMovimento(1, i))
								LocCdMatricula = LocMovimento(1, i)
							End If
							
							' The contract goes through CShort, so a non-numeric or too-large
							' value raises an error and reaches Final_Erro.
							glbSQL = glbSQL & " AND SqContrato = " & CShort(LocMovimento(2, i))
							glbSQL = glbSQL & " AND DtCompetencia = #" & Format6(LocMovimento(4, i), "mm/dd/yyyy", 0, 0) & "#"
							' In this branch the DELETE adds start and end date conditions only
							' when those columns hold valid dates.
							If IsDate6(LocMovimento(11, i)) Then
								glbSQL = glbSQL & " AND dtInicioBloqueio = #" & Format6(LocMovimento(11, i), "mm/dd/yyyy", 0, 0) & "#"
							End If
							If IsDate6(LocMovimento(12, i)) Then
								glbSQL = glbSQL & " AND dtFimBloqueio = #" & Format6(LocMovimento(12, i), "mm/dd/yyyy", 0, 0) & "#"
							End If
							If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteLeitura, glbPlataforma) Then
								GoTo Final_Erro
							End If
							glbSQL = "INSERT INTO HistoricoCreditoBloqueado ("
							glbSQL = glbSQL & "CdMatricula, "
							glbSQL = glbSQL & "SqContrato, "
							glbSQL = glbSQL & "DtCompetencia, "
							glbSQL = glbSQL & "dtInicioBloqueio, "
							glbSQL = glbSQL & "dtFimBloqueio, "
							glbSQL = glbSQL & "NrDias, "
							glbSQL = glbSQL & "DsMotivo, "
							glbSQL = glbSQL & "dtEnvio, "
							glbSQL = glbSQL & "inBloqueado, "
							glbSQL = glbSQL & "inCancelado, "
							glbSQL = glbSQL & "DtGravacao "
							glbSQL = glbSQL & ") VALUES ("
							If InStr(LocMovimento(1, i), "-") <> 0 Then
								glbSQL = glbSQL & CInt(Mid(LocMovimento(1, i), 1, Len6(LocMovimento(1, i)) - 2) & Mid(LocMovimento(1, i), Len6(LocMovimento(1, i)), 1))
								LocCdMatricula = Mid(LocMovimento(1, i), 1, Len6(LocMovimento(1, i)) - 2) & Mid(LocMovimento(1, i), Len6(LocMovimento(1, i)), 1)
							Else
								glbSQL = glbSQL & CInt(LocMovimento(1, i))
								LocCdMatricula = LocMovimento(1, i)
							End If
							glbSQL = glbSQL & ", " & CShort(LocMovimento(2, i))
							glbSQL = glbSQL & ", #" & Format6(LocMovimento(4, i), "mm/dd/yyyy", 0, 0) & "#"
							glbSQL = glbSQL & ", " & If(IsDate6(LocMovimento(11, i)) = True, "#" & Format6(LocMovimento(11, i), "mm/dd/yyyy", 0, 0) & "#", "Null")
							glbSQL = glbSQL & ", " & If(IsDate6(LocMovimento(12, i)) = True, "#" & Format6(LocMovimento(12, i), "mm/dd/yyyy", 0, 0) & "#", "Null")
							glbSQL = glbSQL & ", " & Val(LocMovimento(13, i))
							glbSQL = glbSQL & ", """ & Replace(Trim(LocMovimento(8, i)), """", """""") & """"
							glbSQL = glbSQL & ", " & If(IsDate6(LocMovimento(9, i)) = True, "#" & Format6(LocMovimento(9, i), "mm/dd/yyyy", 0, 0) & "#", "Null")
							If IsDate6(LocMovimento(12, i)) Then
								glbSQL = glbSQL & ", 0"
							Else
								glbSQL = glbSQL & ", 1"
							End If
							glbSQL = glbSQL & ", " & Val(LocMovimento(16, i))
							glbSQL = glbSQL & ", #" & Format6(Now, "mm/dd/yyyy", 0, 0) & "#"
							glbSQL = glbSQL & ")"
						Else
							' This DELETE always matches on the start date as well as on
							' matricula, contract and competence.
							glbSQL = "DELETE " & "FROM HistoricoCreditoBloqueado " & "WHERE "
							
							If InStr(LocMovimento(1, i), "-") <> 0 Then
								glbSQL = glbSQL & "CdMatricula = " & CInt((Mid(LocMovimento(1, i), 1, Len6(LocMovimento(1, i)) - 2) & Mid(LocMovimento(1, i), Len6(LocMovimento(1, i)), 1)))
								LocCdMatricula = Mid(LocMovimento(1, i), 1, Len6(LocMovimento(1, i)) - 2) & Mid(LocMovimento(1, i), Len6(LocMovimento(1, i)), 1)
							Else
								glbSQL = glbSQL & "CdMatricula = " & CInt(LocMovimento(1, i))
								LocCdMatricula = LocMovimento(1, i)
							End If
							glbSQL = glbSQL & " AND SqContrato = " & CShort(LocMovimento(2, i))
							glbSQL = glbSQL & " AND dtInicioBloqueio = #" & Format6(LocMovimento(11, i), "mm/dd/yyyy", 0, 0) & "#"
							glbSQL = glbSQL & " AND DtCompetencia = #" & Format6(LocMovimento(4, i), "mm/dd/yyyy", 0, 0) & "#"
							If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteLeitura, glbPlataforma) Then
								GoTo Final_Erro
							End If
							
							glbSQL = "INSERT INTO HistoricoCreditoBloqueado ("
							glbSQL = glbSQL & "CdMatricula, "
							glbSQL = glbSQL & "SqContrato, "
							glbSQL = glbSQL & "DtCompetencia, "
							glbSQL = glbSQL & "dtInicioBloqueio, "
							glbSQL = glbSQL & "dtFimBloqueio, "
							glbSQL = glbSQL & "NrDias, "
							glbSQL = glbSQL & "DsMotivo, "
							glbSQL = glbSQL & "dtEnvio, "
							glbSQL = glbSQL & "inBloqueado, "
							glbSQL = glbSQL & "inCancelado, "
							glbSQL = glbSQL & "DtGravacao "
							glbSQL = glbSQL & ") VALUES ("
							If InStr(LocMovimento(1, i), "-") <> 0 Then
								glbSQL = glbSQL & CInt(Mid(LocMovimento(1, i), 1, Len6(LocMovimento(1, i)) - 2) & Mid(LocMovimento(1, i), Len6(LocMovimento(1, i)), 1))
								LocCdMatricula = Mid(LocMovimento(1, i), 1, Len6(LocMovimento(1, i)) - 2) & Mid(LocMovimento(1, i), Len6(LocMovimento(1, i)), 1)
							Else
								glbSQL = glbSQL & CInt(LocMovimento(1, i))
								LocCdMatricula = LocMovimento(1, i)
							End If
							
							glbSQL = glbSQL & ", " & CShort(LocMovimento(2, i))
							glbSQL = glbSQL & ", #" & Format6(LocMovimento(4, i), "mm/dd/yyyy", 0, 0) & "#"
							glbSQL = glbSQL & ", " & If(IsDate6(LocMovimento(11, i)) = True, "#" & Format6(LocMovimento(11, i), "mm/dd/yyyy", 0, 0) & "#", "Null")
							glbSQL = glbSQL & ", " & If(IsDate6(LocMovimento(12, i)) = True, "#" & Format6(LocMovimento(12, i), "mm/dd/yyyy", 0, 0) & "#", "Null")
							glbSQL = glbSQL & ", " & Val(LocMovimento(13, i))
							glbSQL = glbSQL & ", """ & Replace(Trim(LocMovimento(8, i)), """", """""") & """"
							glbSQL = glbSQL & ", " & If(IsDate6(LocMovimento(9, i)) = True, "#" & Format6(LocMovimento(9, i), "mm/dd/yyyy", 0, 0) & "#", "Null")
							If IsDate6(LocMovimento(12, i)) Then
								glbSQL = glbSQL & ", 0"
							Else
								glbSQL = glbSQL & ", 1"
							End If
							glbSQL = glbSQL & ", " & Val(LocMovimento(16, i))
							glbSQL = glbSQL & ", #" & Format6(Now, "mm/dd/yyyy", 0, 0) & "#"
							glbSQL = glbSQL & ")"
						End If
						' Runs the INSERT built by whichever branch ran above. The DELETE has
						' already run inside that branch.
						If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteLeitura, glbPlataforma) Then
							GoTo Final_Erro
						End If
					End If
				End If
			Next
		End If
		
		' The commit happens only after every DELETE and INSERT has succeeded. The form is then
		' cleared.
		supCommitTrans()
		
		Call Limpa_form()
		
		Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
		Exit Sub
Final_Erro: 
		' supVerificaErro decides what happens next. 1 retries the failing statement with Resume.
		' 2 falls through to clear the form and restore the pointer. Any other value leaves at
		' once.
		Select Case supVerificaErro(Err)
			Case 1
				Resume
			Case 2
			Case Else
				Exit Sub
		End Select
		
		supLimpaForm(Form)
		Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
		
	End Sub
	
End Class
