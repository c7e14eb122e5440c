' Writes records of a delimited, fixed-width RMIP text file, one line per record: type 5 lines
' carry pay-item data for an employee, and a type 9 trailer closes the file with the running line
' count. Gera checks each RMIP parameter table, warns when a table is empty but keeps going, asks
' for confirmation, stores the organ code in RMIPParametros, and then calls GeraArquivoRMIP while
' a wait panel and cancel button are shown. The record builders share form-level state:
' LocRegistro holds the line being built, LocSeparador splits fields, locNroArquivo is the open
' file and LocTotalReg counts lines written. snpFuncionario, snpVerba and locVlProcesso must
' already hold the current employee, pay item and amount before GeraRegistroTipo5 runs.
Imports VB = Microsoft.VisualBasic
Imports VB6 = VBLibrary.VB6Declarações
Imports SULib = SULibrary.modSULIB
Imports SUSQL = SULibrary.modSUSQL
Imports SUPrint = SULibrary.modSUPRINT
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary.modSUPRINT
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6FileMethods
Partial Friend Class frmRMIPGera
	Inherits frmBase
	'=========================================================================================
	'frmRMIPGera     Geração layout RMIP  - RS
	'=========================================================================================
	' Variáveis do módulo
	'-----------------------------------------------------------------------------------------

	Private Sub GeraRegistroTipo5()
		'-----------------------------------------------------------------------------------------
		On Error Resume Next
		' Starts the type 5 line with its record type. With On Error Resume Next active, a
		' statement that raises an error is skipped, so its field and separator are left out of
		' the line.
		LocRegistro = "5" & LocSeparador
		' Identity number, uppercased, cut to 12 characters and right-padded to exactly 12; for
		' example "1234567" gets five trailing spaces.
		LocRegistro = LocRegistro & UCase(Mid(snpFuncionario("nrIdentidade").Value, 1, 12)) & Space(12 - Len6(Mid(snpFuncionario("nrIdentidade").Value, 1, 12))) & LocSeparador
		' The comparison binds before And, so the lookup runs only when cdPais is nonzero and cdUF
		' And True is nonzero; otherwise two blanks fill the state field.
		If snpFuncionario("cdUF").Value And snpFuncionario("cdPais").Value <> 0 Then
			glbSQL = "SELECT  sgUF "
			glbSQL = glbSQL & "FROM UnidadeFederacao "
			glbSQL = glbSQL & "Where cdPais = " & snpFuncionario("cdPais").Value
			glbSQL = glbSQL & " And cdUF = " & snpFuncionario("cdUF").Value
			' Fills snpWk with the UnidadeFederacao row for this country and state, which is read
			' just below.
			If Not SUSQL.supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpdDynaset, glbPlataforma, snpWk) Then
			End If
			If Not snpWk.EOF Then
				LocRegistro = LocRegistro & snpWk("sgUF").Value & LocSeparador
			Else
				' Two spaces keep the state field two characters wide when no row matches.
				LocRegistro = LocRegistro & "  " & LocSeparador
			End If
			' snpWk is closed here because the next query reuses it.
			snpWk.Close()
		Else
			LocRegistro = LocRegistro & "  " & LocSeparador
		End If
		' Joins the employee's contract to its employment bond to read tpRegimeContrato.
		glbSQL = "SELECT A.cdVinculoEmpregaticio, B.tpRegimeContrato "
		glbSQL = glbSQL & "FROM Funcionario A, VinculoEmpregaticio B "
		glbSQL = glbSQL & "Where A.cdMatricula = " & snpFuncionario("cdMatricula").Value
		glbSQL = glbSQL & " And A.sqContrato = " & snpFuncionario("Sqcontrato").Value
		glbSQL = glbSQL & " And A.cdVinculoEmpregaticio = B.cdVinculoEmpregaticio"
		If Not SUSQL.supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpdDynaset, glbPlataforma, snpWk) Then
		End If
		If Not snpWk.EOF Then
			' The regime code is kept in LocTpRegime.
			LocTpRegime = snpWk("tpRegimeContrato").Value
			' Every branch writes "01": regime C, regime E, any other regime and a missing row all
			' give the same field.
			If snpWk("tpRegimeContrato").Value = "C" Then
				LocRegistro = LocRegistro & "01" & LocSeparador
			ElseIf snpWk("tpRegimeContrato").Value = "E" Then
				LocRegistro = LocRegistro & "01" & LocSeparador
			Else
				LocRegistro = LocRegistro & "01" & LocSeparador
			End If
		Else
			LocRegistro = LocRegistro & "01" & LocSeparador
		End If
		snpWk.Close()
		' Category V or P writes 1 and D writes 2; any other category appends nothing, not even a
		' separator.
		If Not snpVerba.EOF Then
			If snpVerba("TpCategoria").Value = "V" Or snpVerba("TpCategoria").Value = "P" Then
				LocRegistro = LocRegistro & 1 & LocSeparador
			ElseIf snpVerba("TpCategoria").Value = "D" Then
				LocRegistro = LocRegistro & 2 & LocSeparador
			End If
		End If
		If Not snpVerba.EOF Then
			' Pay item code is cut and padded to 10 characters, or is 10 spaces when there is no
			' pay item row.
			LocRegistro = LocRegistro & Mid(snpVerba("cdVerba").Value, 1, 10) & Space(10 - Len6(Mid(snpVerba("cdVerba").Value, 1, 10))) & LocSeparador
		Else
			LocRegistro = LocRegistro & Space(10) & LocSeparador
		End If
		If Not snpVerba.EOF Then
			' Description is uppercased and fitted to 50 characters.
			LocRegistro = LocRegistro & Mid(UCase(snpVerba("dsVerba").Value), 1, 50) & Space(50 - Len6(Mid(snpVerba("dsVerba").Value, 1, 50))) & LocSeparador
		Else
			LocRegistro = LocRegistro & Space(50) & LocSeparador
		End If
		' Calculation base is "0" for category D and when there is no row; otherwise cdBaseCalculo
		' is written as is, without padding.
		If snpVerba("TpCategoria").Value = "D" Then
			LocRegistro = LocRegistro & "0" & LocSeparador
		ElseIf Not snpVerba.EOF Then
			LocRegistro = LocRegistro & snpVerba("cdBaseCalculo").Value & LocSeparador
		Else
			LocRegistro = LocRegistro & "0" & LocSeparador
		End If
		' Correction indicator: for P or V, inRetificacao "D" gives 4; for D, inRetificacao "C"
		' gives 3; any other value gives 1. Other categories append nothing.
		Select Case snpVerba("TpCategoria").Value
			Case "P", "V"
				Select Case snpVerba("inRetificacao").Value
					Case "D"
						LocRegistro = LocRegistro & "4" & LocSeparador
					Case Else
						LocRegistro = LocRegistro & "1" & LocSeparador
				End Select
			Case "D"
				Select Case snpVerba("inRetificacao").Value
					Case "C"
						LocRegistro = LocRegistro & "3" & LocSeparador
					Case Else
						LocRegistro = LocRegistro & "1" & LocSeparador
				End Select
		End Select
		' Amount in cents, zero-padded to 13 digits: 1234.56 becomes 123456, written as
		' "0000000123456". Zero or negative amounts write 13 zeros.
		If locVlProcesso > 0 Then
			LocRegistro = LocRegistro & Format6(locVlProcesso * 100, "0000000000000", 0, 0) & LocSeparador
		Else
			LocRegistro = LocRegistro & "0000000000000" & LocSeparador
		End If
		' Clearing glbItemSelect first means a lookup that raises an error leaves it empty, so the
		' field falls back to "00".
		SULib.glbItemSelect = ""
		' Looks up cdRecursoRMIP in RMIP2Recurso, matched on cdverba against this pay item's code.
		SULib.glbItemSelect = BuscaDescricao("RMIP2Recurso", snpVerba("cdVerba").Value, "cdverba", "cdRecursoRMIP", "")
		If Trim(SULib.glbItemSelect) <> "" Then
			' Resource code as two digits, for example "7" becomes "07".
			LocRegistro = LocRegistro & Format6(Val(CStr(SULib.glbItemSelect)), "00", 0, 0) & LocSeparador
		Else
			LocRegistro = LocRegistro & "00" & LocSeparador
		End If
		' Ninety-three trailing spaces fill the rest of the record.
		LocRegistro = LocRegistro & Space(93)
		Call TiraEnter()
		FilePrintLine6(locNroArquivo, LocRegistro)
		' The trailer reports this count, so it must be incremented after each line is written.
		LocTotalReg = LocTotalReg + 1
	End Sub

	''' <summary>
	''' Writes the closing type 9 line with the organ code and the line count. It then sets the
	''' count back to zero so the next file starts from zero.
	''' </summary>
	Private Sub GravaTrailer()
		'-----------------------------------------------------------------------------------------
		On Error Resume Next
		LocRegistro = "9" & LocSeparador
		' Organ code from the masked box, as five digits.
		LocRegistro = LocRegistro & Format6(mskcdOrgao.Text, "00000", 0, 0) & LocSeparador
		LocRegistro = LocRegistro & "9999" & LocSeparador
		' The same count is written in two fields, as five digits each; 37 lines give "00037"
		' twice.
		LocRegistro = LocRegistro & Format6(LocTotalReg, "00000", 0, 0) & LocSeparador
		LocRegistro = LocRegistro & Format6(LocTotalReg, "00000", 0, 0) & LocSeparador
		' One hundred sixty-eight spaces pad the trailer.
		LocRegistro = LocRegistro & Space(168)
		Call TiraEnter()
		FilePrintLine6(locNroArquivo, LocRegistro)
		LocTotalReg = 0
	End Sub

	''' <summary>
	''' Runs a full generation: screen validation, parameter table checks, user confirmation, saving
	''' the organ code, writing the file and an optional preview.
	''' </summary>
	Private Sub Gera()
		'-----------------------------------------------------------------------------------------

		If Not ValidaTela() Then Exit Sub

		' Each check below exits only when the query fails. An empty result (EOF on glbSnapShot)
		' shows a warning and the checks go on.
		glbSQL = "Select * from RMIPVerbas "
		If Not SUSQL.supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpdDynaset, glbPlataforma) Then
			Exit Sub
		End If
		If SUSQL.glbSnapShot.EOF Then
			Call SULib.supSMsgBox("Verbas Proventos e Encargos não parametrizadas.", vbExclamation)
		End If

		' Columns 14 to 16 are checked as charges, and columns below 14 as earnings.
		glbSQL = "Select * from RMIPVerbas where cdcoluna in(14,15,16)"
		If Not SUSQL.supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpdDynaset, glbPlataforma) Then
			Exit Sub
		End If
		If SUSQL.glbSnapShot.EOF Then
			Call SULib.supSMsgBox("Verbas Encargos não parametrizadas.", vbExclamation)
		End If

		glbSQL = "Select * from RMIPVerbas where cdcoluna < 14"
		If Not SUSQL.supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpdDynaset, glbPlataforma) Then
			Exit Sub
		End If
		If SUSQL.glbSnapShot.EOF Then
			Call SULib.supSMsgBox("Verbas Proventos não parametrizadas.", vbExclamation)
		End If

		glbSQL = "Select * from RMIPVerbasProcesso"
		If Not SUSQL.supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpdDynaset, glbPlataforma) Then
			Exit Sub
		End If
		If SUSQL.glbSnapShot.EOF Then
			Call SULib.supSMsgBox("Verbas Descontos e Vantagens não parametrizadas.", vbExclamation)
		End If

		glbSQL = "Select * from RMIP2GrauInstrucao"
		If Not SUSQL.supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpdDynaset, glbPlataforma) Then
			Exit Sub
		End If
		If SUSQL.glbSnapShot.EOF Then
			Call SULib.supSMsgBox("Cargo – Cargo (4.3-Tipo 2) não cadastrado.", vbExclamation)
		End If

		glbSQL = "Select * from RMIP2CargoComConf"
		If Not SUSQL.supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpdDynaset, glbPlataforma) Then
			Exit Sub
		End If
		If SUSQL.glbSnapShot.EOF Then
			Call SULib.supSMsgBox("Cargo – Cargo Comissão/Confiança (4.4-Tipo 2) não cadastrado.", vbExclamation)
		End If

		glbSQL = "Select * from RMIP2Estadocivil"
		If Not SUSQL.supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpdDynaset, glbPlataforma) Then
			Exit Sub
		End If
		If SUSQL.glbSnapShot.EOF Then
			Call SULib.supSMsgBox("Estado Civil – Estado Civil (4.22-Tipo 3) não cadastrado.", vbExclamation)
		End If

		glbSQL = "Select * from RMIP2MotivoAfastamento"
		If Not SUSQL.supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpdDynaset, glbPlataforma) Then
			Exit Sub
		End If
		If SUSQL.glbSnapShot.EOF Then
			Call SULib.supSMsgBox("Motivo Afastamento – Situação Funcionário (4.28 Tipo 4) não cadastrado.", vbExclamation)
		End If

		glbSQL = "Select * from RMIP2Vinculo"
		If Not SUSQL.supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpdDynaset, glbPlataforma) Then
			Exit Sub
		End If
		If SUSQL.glbSnapShot.EOF Then
			Call SULib.supSMsgBox("Vínculo Cargo – Vínculo Empresa (4.27 Tipo 4,5) não cadastrado.", vbExclamation)
		End If

		glbSQL = "Select * from RMIP2NivelEscolad"
		If Not SUSQL.supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpdDynaset, glbPlataforma) Then
			Exit Sub
		End If
		If SUSQL.glbSnapShot.EOF Then
			Call SULib.supSMsgBox("Nível Escolaridade – Cargo (4.37 Tipo 4) não cadastrado.", vbExclamation)
		End If

		glbSQL = "Select * from RMIP2Localizacao"
		If Not SUSQL.supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpdDynaset, glbPlataforma) Then
			Exit Sub
		End If
		If SUSQL.glbSnapShot.EOF Then
			Call SULib.supSMsgBox("Localização - Municipio (4.5 Tipo 2) não cadastrado.", vbExclamation)
		End If

		glbSQL = "Select * from RMIP2Quadro"
		If Not SUSQL.supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpdDynaset, glbPlataforma) Then
			Exit Sub
		End If
		If SUSQL.glbSnapShot.EOF Then
			Call SULib.supSMsgBox("Quadro - Cargo (4.33 Tipo 4) não cadastrado.", vbExclamation)
		End If

		glbSQL = "Select * from RMIP2Carreira"
		If Not SUSQL.supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpdDynaset, glbPlataforma) Then
			Exit Sub
		End If
		If SUSQL.glbSnapShot.EOF Then
			Call SULib.supSMsgBox("Carreira - Cargo (4.34 Tipo 4) não cadastrado.", vbExclamation)
		End If

		glbSQL = "Select * from RMIP2Recurso"
		If Not SUSQL.supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpdDynaset, glbPlataforma) Then
			Exit Sub
		End If
		If SUSQL.glbSnapShot.EOF Then
			Call SULib.supSMsgBox("Recurso - Verba (4.51 Tipo 5) não cadastrado.", vbExclamation)
		End If

		' After all warnings, any answer other than Yes stops before anything is saved or written.
		If SULib.supFMsgBox("Prosseguir o processo de geração?", vbQuestion + vbYesNo, 0) <> vbYes Then Exit Sub

		glbSQL = "SELECT * from RMIPParametros  "
		If Not SUSQL.supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpdDynaset, glbPlataforma) Then
			Exit Sub
		End If
		' Inserts a row when RMIPParametros is empty. Otherwise the UPDATE, which has no WHERE,
		' sets cdOrgao on every row. Val turns non-numeric text into 0.
		If SUSQL.glbSnapShot.EOF Then
			glbSQL = " INSERT INTO RMIPParametros (cdOrgao)"
			glbSQL = glbSQL & " values (" & Val(mskcdOrgao.Text) & ")"
			If Not SUSQL.supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpdUpDate, glbPlataforma) Then
			End If
		Else
			glbSQL = "UPDATE RMIPParametros SET "
			glbSQL = glbSQL & "cdOrgao = " & Val(mskcdOrgao.Text)

			If Not SUSQL.supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpdUpDate, glbPlataforma) Then
			End If
		End If

		' Processes pending window events so the wait panel below is drawn before the long run
		' starts.
		DoEvents6()
		pnlAviso.Caption = "Aguarde... Gerando Arquivo."
		pnlAviso.Visible = True
		pnlAviso.Refresh()
		cmdCancelaProcesso.Visible = True
		' Clears the cancel flag so an earlier cancellation does not carry over into this run.
		locCancela = False
		If locCancela Then
			GoTo Processo_Cancelado
		End If

		' The error message and the cancel path run only when generation fails with locCancela
		' set. A failure without it goes on to the completion prompt.
		If Not GeraArquivoRMIP() Then
			If locCancela Then
				Call SULib.supSMsgBox("Ocorreu erro na geração do Arquivo RMIP." & vbCr & "Processo cancelado.", vbExclamation)
				GoTo Processo_Cancelado
			End If
		End If
		DoEvents6()
		pnlAviso.Visible = False
		cmdCancelaProcesso.Visible = False
		' Shows the file named in txtNMArquivo if the user chooses to view it.
		If SULib.supFMsgBox("Processo concluído. Deseja visualizar o arquivo?", vbQuestion + vbYesNo, 0) = vbYes Then
			glbNomeArquivoDisco = txtNMArquivo.Text
			Call SUPrint.supVisualizacaoRelatorio(True, glbNomeArquivoDisco)
		End If
		Exit Sub

' Cancel path: hides the wait panel and the cancel button and leaves the Sub without the
' completion prompt.
Processo_Cancelado:
		pnlAviso.Visible = False
		cmdCancelaProcesso.Visible = False
		On Error Resume Next
	End Sub
End Class
