' Generates up to three text export files from the company database after checking the target path
' and the calculation type chosen on the form. Gera splits the typed path into directory and file
' name and warns when ActRppsVerbas or ActRppsCargoProfessor lack rows. It then loads the verbs
' matching locTpCalculo into five arrays and turns each array into a SQL "cdVerba in" fragment
' kept in form fields. Next it calls GeraMovimento, GeraServidores and GeraDependentes for the
' ticked boxes, checking locCancela after each one, and offers to preview locUltimoGerado.
' LimpaForm returns the controls to their starting state.
Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports VBLibrary.ModuleConstants
Imports VBLibrary.VBRUN
Imports SULibrary

Partial Friend Class frmActRppsGera
	Inherits frmBase
#Region " Windows Form Designer generated code "
	
#End Region 
	
	'----------------------------
	'----------------------------
	
	Private Sub Gera()
		If Not supCampoPreenchido(txtNMArquivo) Then
			Exit Sub
		End If
		
		' The ".txt" test ignores case and matches anywhere in the text, so "saida.TXT" is left as
		' it is and nothing is appended.
		If InStr(1, txtNMArquivo.Text, ".txt", VB.CompareMethod.Text) <= 0 Then
			txtNMArquivo.Text = txtNMArquivo.Text & ".txt"
		End If
		
		' From here on any runtime error jumps to ErrorHandler, which re-enables the controls and
		' closes open files; the checks above run without that handler.
		On Error GoTo ErrorHandler
		
        ' Both start as a single space so the Trim tests below can tell whether the split found
        ' anything.
        locnmDiretorio = " "
		locNmArquivo = " "
		
		' InStr from position x finds a backslash at x or later, so walking x down from the end
		' stops at the last backslash; for example "C:\dados\saida.txt" gives directory
		' "C:\dados\" and name "saida.txt".
		x = Len(txtNMArquivo.Text)
		Do While x >= 1
			If InStr(x, txtNMArquivo.Text, "\", VB.CompareMethod.Text) > 0 Then
				locnmDiretorio = Mid(txtNMArquivo.Text, 1, InStr(x, txtNMArquivo.Text, "\", VB.CompareMethod.Text))
				locNmArquivo = Mid(txtNMArquivo.Text, Len(locnmDiretorio) + 1, Len(txtNMArquivo.Text))
				Exit Do
			End If
			x = x - 1
		Loop 
		
		' Reached when nothing follows the last backslash, or when there is no backslash at all;
		' in the second case the backslash InStr returns 0, so the directory becomes empty, the
		' whole text becomes the name, and the path check below rejects the input.
		If Trim(locNmArquivo) = "" Then
			x = Len(txtNMArquivo.Text)
			Do While x >= 1
				If InStr(x, txtNMArquivo.Text, ".", VB.CompareMethod.Text) > 0 Then
					locnmDiretorio = Mid(txtNMArquivo.Text, 1, InStr(x, txtNMArquivo.Text, "\", VB.CompareMethod.Text))
					locNmArquivo = Mid(txtNMArquivo.Text, Len(locnmDiretorio) + 1, Len(txtNMArquivo.Text))
					Exit Do
				End If
				x = x - 1
			Loop 
		End If
		
		If InStr(1, locNmArquivo, ".txt", VB.CompareMethod.Text) <= 0 Then
			locNmArquivo = locNmArquivo & ".txt"
		End If
		' locTxtNomeArq keeps the bare file name for the rest of the form; ErrorHandler and
		' LimpaForm clear it again.
		locTxtNomeArq = locNmArquivo
		' A name shorter than five characters is only the extension; for example, input
		' "C:\dados\" becomes "C:\dados\.txt", whose name ".txt" has length 4.
		If Len(locNmArquivo) < 5 Then
			Call supSMsgBox("Nome arquivo não informado.", vbCritical)
			supVoltaCampo(txtNMArquivo)
			Exit Sub
		End If
		
		If Trim(locnmDiretorio) = "" Then
			Call supSMsgBox("O caminho informado é inválido.", vbCritical)
			supVoltaCampo(txtNMArquivo)
			Exit Sub
		End If
		
		' Dir with the Directory attribute returns an empty string when nothing matches the path,
		' and that is taken to mean the directory is missing.
		If Dir(locnmDiretorio, FileAttribute.Directory) = "" Then
			Call supSMsgBox("O caminho informado é inválido.", vbCritical)
			supVoltaCampo(txtNMArquivo)
			Exit Sub
		End If
		
		If Not supCampoPreenchido(cboTipoCalculo) Then
			Exit Sub
		End If
		
		' When no box is ticked, the user may confirm generating all three files; declining ends
		' the run and leaves the boxes unchanged.
		If chkArquivo.Item(1).Value = 1 Or chkArquivo.Item(2).Value = 1 Or chkArquivo.Item(3).Value = 1 Then
		ElseIf supFMsgBox("Confirma geração de todos arquivos?", vbQuestion + vbYesNo, 0) = vbYes Then 
			chkArquivo.Item(1).Value = 1
			chkArquivo.Item(2).Value = 1
			chkArquivo.Item(3).Value = 1
		Else
			supVoltaCampo(chkArquivo.Item(1))
			Exit Sub
		End If
        
        ' These checks only warn: if there are no verb rows at all, or none of a given type from 1
        ' to 5, a message appears but the run goes on. Only a failure to open the recordset stops
        ' it. Each check uses snpWk and closes it before the next query.
        glbSQL = "Select * from ActRppsVerbas"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Instantâneo, glbPlataforma, snpWk) Then
            Exit Sub
        End If
        If snpWk.EOF Then
            supSMsgBox("Não existe Verba especificada para geração das informações, elas podem não saírem corretas ou nem geradas.", vbExclamation)
        End If
        snpWk.Close()

		glbSQL = "Select * from ActRppsVerbas where cdTipo = 1"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Instantâneo, glbPlataforma, snpWk) Then
            Exit Sub
        End If
        If snpWk.EOF Then
            supSMsgBox("Não existe Verba Salário de Contribuição especificada para geração das informações, elas podem não saírem corretas ou nem geradas.", vbExclamation)
        End If
        snpWk.Close()

		glbSQL = "Select * from ActRppsVerbas where cdTipo = 2"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Instantâneo, glbPlataforma, snpWk) Then
            Exit Sub
        End If
        If snpWk.EOF Then
            supSMsgBox("Não existe Verba Salário Total especificada para geração das informações, elas podem não saírem corretas ou nem geradas.", vbExclamation)
        End If
        snpWk.Close()

		glbSQL = "Select * from ActRppsVerbas where cdTipo = 3"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Instantâneo, glbPlataforma, snpWk) Then
            Exit Sub
        End If
        If snpWk.EOF Then
            supSMsgBox("Não existe Verba Contribuição do Ente especificada para geração das informações, elas podem não saírem corretas ou nem geradas.", vbExclamation)
        End If
        snpWk.Close()

		glbSQL = "Select * from ActRppsVerbas where cdTipo = 4"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Instantâneo, glbPlataforma, snpWk) Then
            Exit Sub
        End If
        If snpWk.EOF Then
            supSMsgBox("Não existe Verbas Contribuição do Servidor especificadas para geração das informações, elas podem não saírem corretas ou nem geradas.", vbExclamation)
        End If
        snpWk.Close()

		glbSQL = "Select * from ActRppsVerbas where cdTipo = 5"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Instantâneo, glbPlataforma, snpWk) Then
            Exit Sub
        End If
        If snpWk.EOF Then
            supSMsgBox("Não existe Verbas Salário dos Servidores Ativos especificadas para geração das informações, elas podem não saírem corretas ou nem geradas.", vbExclamation)
        End If
        snpWk.Close()
		
		'----------------------------------------------------------------------------------------------

		glbSQL = "Select * from ActRppsCargoProfessor"
        ' The professor position table gets the same warning-only check.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Instantâneo, glbPlataforma, snpWk) Then
            Exit Sub
        End If
        If snpWk.EOF Then
            supSMsgBox("Não existe Cargo de Professor especificada para geração das informações, elas podem não saírem corretas ou nem geradas.", vbExclamation)
        End If
        snpWk.Close()
		
		
		'============================================================================================
		
		If supFMsgBox("Confirma Processo?", vbQuestion + vbYesNo, 0) = vbYes Then
			
			' During generation the buttons, the combo and the frames are disabled so the settings
			' cannot change mid-run, and the cancel button is shown and given focus.
			pnlAviso.Caption = "Aguarde... Gerando Arquivo"
			pnlAviso.Visible = True
			
			cmdCancelaProcesso.Visible = True
			cmdCancelaProcesso.Enabled = True
			
			sbbButtonBar.set_ButtonEnabled("Gera", False)
			sbbButtonBar.set_ButtonEnabled("Limpa", False)
			sbbButtonBar.set_ButtonEnabled("Seleciona", False)
			
			cboTipoCalculo.Enabled = False
			
			frmDestino.Enabled = False
			frmArquivo.Enabled = False
			
			supVoltaCampo(cmdCancelaProcesso)
			
			' locCancela is cleared before the run and read after each generator; the totals start
			' at zero for this run.
			locCancela = False
			LocTotalArq = 0
			LocTotalReg = 0
			
			'----------------------------
			ReDim locVerbaSalCon(0)
			' Each array is reset to one empty slot 0; entries are appended from index 1, and the
			' empty slot is skipped when the SQL lists are built.
			ReDim locVerbaSalTot(0)
			ReDim locVerbaConEnt(0)
			ReDim locVerbaConSer(0)
			ReDim locVerbaConSer(0)
			ReDim locVerbaSerAtivo(0)
			
			
			' The rows are ordered by cdTipo and cdVerba, so each array receives its verbs in code
			' order; they are read from glbSnapShot.
			glbSQL = "SELECT * from ActRppsVerbas order by cdTipo, cdVerba"
			If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Instantâneo, glbPlataforma) Then
			End If
			Do While Not glbSnapShot.EOF
				
				' Calculation type 9 keeps only rows whose intpCalculo is "F", and any other type
				' keeps only rows with "D"; skipped rows go straight to L1 and MoveNext.
				If Val(locTpCalculo) = 9 Then
					If glbSnapShot.Item("intpCalculo").Value <> "F" Then
						GoTo L1
					End If
				Else
					If glbSnapShot.Item("intpCalculo").Value <> "D" Then
						GoTo L1
					End If
				End If
				
				' cdTipo picks the target array, and values other than 1 to 5 are ignored. Each
				' entry stores the verb code, operation, value and calculation type as strings in
				' campo1 to campo4.
				Select Case glbSnapShot.Item("cdTipo").Value
					Case 1
						ReDim Preserve locVerbaSalCon(UBound(locVerbaSalCon) + 1)
                        locVerbaSalCon(UBound(locVerbaSalCon)).campo1 = CStr(glbSnapShot.Item("cdverba").Value)
                        locVerbaSalCon(UBound(locVerbaSalCon)).campo2 = CStr(glbSnapShot.Item("inOperacao").Value)
                        locVerbaSalCon(UBound(locVerbaSalCon)).campo3 = CStr(glbSnapShot.Item("inValor").Value)
                        locVerbaSalCon(UBound(locVerbaSalCon)).campo4 = CStr(glbSnapShot.Item("intpCalculo").Value)
					Case 2
						ReDim Preserve locVerbaSalTot(UBound(locVerbaSalTot) + 1)
                        locVerbaSalTot(UBound(locVerbaSalTot)).campo1 = CStr(glbSnapShot.Item("cdverba").Value)
                        locVerbaSalTot(UBound(locVerbaSalTot)).campo2 = CStr(glbSnapShot.Item("inOperacao").Value)
                        locVerbaSalTot(UBound(locVerbaSalTot)).campo3 = CStr(glbSnapShot.Item("inValor").Value)
                        locVerbaSalTot(UBound(locVerbaSalTot)).campo4 = CStr(glbSnapShot.Item("intpCalculo").Value)
					Case 3
						ReDim Preserve locVerbaConEnt(UBound(locVerbaConEnt) + 1)
                        locVerbaConEnt(UBound(locVerbaConEnt)).campo1 = CStr(glbSnapShot.Item("cdverba").Value)
                        locVerbaConEnt(UBound(locVerbaConEnt)).campo2 = CStr(glbSnapShot.Item("inOperacao").Value)
                        locVerbaConEnt(UBound(locVerbaConEnt)).campo3 = CStr(glbSnapShot.Item("inValor").Value)
                        locVerbaConEnt(UBound(locVerbaConEnt)).campo4 = CStr(glbSnapShot.Item("intpCalculo").Value)
					Case 4
						ReDim Preserve locVerbaConSer(UBound(locVerbaConSer) + 1)
                        locVerbaConSer(UBound(locVerbaConSer)).campo1 = CStr(glbSnapShot.Item("cdverba").Value)
                        locVerbaConSer(UBound(locVerbaConSer)).campo2 = CStr(glbSnapShot.Item("inOperacao").Value)
                        locVerbaConSer(UBound(locVerbaConSer)).campo3 = CStr(glbSnapShot.Item("inValor").Value)
                        locVerbaConSer(UBound(locVerbaConSer)).campo4 = CStr(glbSnapShot.Item("intpCalculo").Value)
					Case 5
						ReDim Preserve locVerbaSerAtivo(UBound(locVerbaSerAtivo) + 1)
                        locVerbaSerAtivo(UBound(locVerbaSerAtivo)).campo1 = CStr(glbSnapShot.Item("cdverba").Value)
                        locVerbaSerAtivo(UBound(locVerbaSerAtivo)).campo2 = CStr(glbSnapShot.Item("inOperacao").Value)
                        locVerbaSerAtivo(UBound(locVerbaSerAtivo)).campo3 = CStr(glbSnapShot.Item("inValor").Value)
                        locVerbaSerAtivo(UBound(locVerbaSerAtivo)).campo4 = CStr(glbSnapShot.Item("intpCalculo").Value)
				End Select
L1: 
				glbSnapShot.MoveNext()
			Loop 
			glbSnapShot.Close()
			
			' Each list starts with 0 so the IN clause is never empty. After the trailing comma is
			' removed, codes 10 and 25 give " and cdVerba in ( 0,10,25)", and no codes give " and
			' cdVerba in ( 0)".
			locSqlSalCon = " and cdVerba in ( 0,"
			For x = 0 To UBound(locVerbaSalCon)
				If Trim(locVerbaSalCon(x).campo1) <> "" Then
					locSqlSalCon = locSqlSalCon & locVerbaSalCon(x).campo1 & ","
				End If
			Next 
			locSqlSalCon = Mid(locSqlSalCon, 1, Len(locSqlSalCon) - 1)
			locSqlSalCon = locSqlSalCon & ")"
			
			locSqlSalTot = " and cdVerba in ( 0,"
			For x = 0 To UBound(locVerbaSalTot)
				If Trim(locVerbaSalTot(x).campo1) <> "" Then
					locSqlSalTot = locSqlSalTot & locVerbaSalTot(x).campo1 & ","
				End If
			Next 
			locSqlSalTot = Mid(locSqlSalTot, 1, Len(locSqlSalTot) - 1)
			locSqlSalTot = locSqlSalTot & ")"
			
			locSqlConEnt = " and cdVerba in ( 0,"
			For x = 0 To UBound(locVerbaConEnt)
				If Trim(locVerbaConEnt(x).campo1) <> "" Then
					locSqlConEnt = locSqlConEnt & locVerbaConEnt(x).campo1 & ","
				End If
			Next 
			locSqlConEnt = Mid(locSqlConEnt, 1, Len(locSqlConEnt) - 1)
			locSqlConEnt = locSqlConEnt & ")"
			
			locSqlConSer = " and cdVerba in ( 0,"
			For x = 0 To UBound(locVerbaConSer)
				If Trim(locVerbaConSer(x).campo1) <> "" Then
					locSqlConSer = locSqlConSer & locVerbaConSer(x).campo1 & ","
				End If
			Next 
			locSqlConSer = Mid(locSqlConSer, 1, Len(locSqlConSer) - 1)
			locSqlConSer = locSqlConSer & ")"
			
			locSqlSerAtivo = " and cdVerba in ( 0,"
			For x = 0 To UBound(locVerbaSerAtivo)
				If Trim(locVerbaSerAtivo(x).campo1) <> "" Then
                    locSqlSerAtivo = locSqlSerAtivo & locVerbaSerAtivo(x).campo1 & ","
				End If
			Next 
			locSqlSerAtivo = Mid(locSqlSerAtivo, 1, Len(locSqlSerAtivo) - 1)
			locSqlSerAtivo = locSqlSerAtivo & ")"
			
			'----------------------------
			
			If chkArquivo.Item(1).Value = 1 Then
				pnlAviso.Caption = "Aguarde... Gerando Salários e Contribuições."
				' A False result with locCancela unset is reported as an error. With locCancela
				' set it counts as a cancel and goes to cleanup without a message.
				If Not GeraMovimento() Then
					If Not locCancela Then
						Call supSMsgBox("Ocorreu erro na geração dos Salários e Contribuições." & Chr(13) & "Processo Cancelado.", vbCritical)
						GoTo ErrorHandler
					End If
				End If
			End If
			
			' This check runs after every step, so a cancel during one generator skips the ones
			' after it.
			If locCancela Then GoTo ErrorHandler
			
			If chkArquivo.Item(2).Value = 1 Then
				pnlAviso.Caption = "Aguarde... Gerando Servidores."
				If Not GeraServidores() Then
					If Not locCancela Then
						Call supSMsgBox("Ocorreu erro na geração de Servidores." & Chr(13) & "Processo Cancelado.", vbCritical)
						GoTo ErrorHandler
					End If
				End If
			End If
			
			If locCancela Then GoTo ErrorHandler
			
			If chkArquivo.Item(3).Value = 1 Then
				pnlAviso.Caption = "Aguarde... Gerando Dependentes."
				If Not GeraDependentes() Then
					If Not locCancela Then
						Call supSMsgBox("Ocorreu erro na geração de Dependentes." & Chr(13) & "Processo Cancelado.", vbCritical)
						GoTo ErrorHandler
					End If
				End If
			End If
			
			If locCancela Then GoTo ErrorHandler
			
			pnlAviso.Visible = False
			cmdCancelaProcesso.Visible = False
			
			'============================================================================================
			
			If Trim(locUltimoGerado) <> "" Then
				If supFMsgBox("Processo concluído. Deseja Visualizar Arquivo?", vbQuestion + vbYesNo, 0) = vbYes Then
					
					glbNomeArquivoDisco = locUltimoGerado
					supVisualizacaoRelatorio(True, glbNomeArquivoDisco)
					MyBase.SetFocus()
					VB6Methods.DoEvents6()
				End If
			Else
				Call supSMsgBox("Não foi encontrado dados para a geração.", vbExclamation)
			End If
			
			pnlAviso.Visible = False
			cmdCancelaProcesso.Visible = False
			
			sbbButtonBar.set_ButtonEnabled("Gera", True)
			sbbButtonBar.set_ButtonEnabled("Limpa", True)
			sbbButtonBar.set_ButtonEnabled("Seleciona", True)
			
			cboTipoCalculo.Enabled = True
			frmDestino.Enabled = True
			frmArquivo.Enabled = True
			
			' Cleared so the next run does not offer a stale file.
			locUltimoGerado = ""
			
		End If
		
		Exit Sub
' Reached by runtime errors and by the explicit jumps for failure or cancel, so the controls are
' restored on every early exit once the run has started.
ErrorHandler: 
		
		' snpFuncionario is closed only when locSelecionou says it was opened.
		If locSelecionou Then
			snpFuncionario.Close()
		End If
		
		pnlAviso.Visible = False
		cmdCancelaProcesso.Visible = False
		
		sbbButtonBar.set_ButtonEnabled("Gera", True)
		sbbButtonBar.set_ButtonEnabled("Limpa", True)
		sbbButtonBar.set_ButtonEnabled("Seleciona", True)
		
		cboTipoCalculo.Enabled = True
		frmDestino.Enabled = True
		frmArquivo.Enabled = True
		
        ' Errors are ignored here so that closing a handle that is not open does not raise again;
        ' both locNroArquivo and file number 1 are closed.
        On Error Resume Next
        VB6FileMethods.FileClose6(locNroArquivo)
        VB6FileMethods.FileClose6(1)
		
		locUltimoGerado = ""
		locTxtNomeArq = ""
		
	End Sub
	
	
	''' <summary>
	''' Gera stays disabled while Limpa and Seleciona are enabled; the combo is set to no selection,
	''' and the file name, counters and boxes are cleared.
	''' </summary>
	Public Sub LimpaForm()
		sbbButtonBar.set_ButtonEnabled("Gera", False)
		sbbButtonBar.set_ButtonEnabled("Limpa", True)
		sbbButtonBar.set_ButtonEnabled("Seleciona", True)
		
		cboTipoCalculo.Enabled = True
		frmDestino.Enabled = True
		frmArquivo.Enabled = True
		
		cboTipoCalculo.ListIndex = -1
		
		LocTotalReg = 0
		locRegProcesso = 0
		
		locTxtNomeArq = ""
		txtNMArquivo.Text = ""
		
		chkArquivo.Item(1).Value = 0
		chkArquivo.Item(2).Value = 0
		chkArquivo.Item(3).Value = 0
	End Sub
End Class
