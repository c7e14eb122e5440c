' Prepares and writes fixed-layout SIPREV text exports from payroll data, one file per record
' type. Form_Load fills the remittance-type combo, sets the default employee-selection options and
' reference month, and reads the installation's cdSIAFI code, which every later record embeds.
' GeraCargo and GeraCarreiras each open a file through AbreArquivo, write a header, stream the
' cargo table through the shared snpWork recordset into locRegistro lines, and then write a
' trailer and close the file. They share locNroArquivo, locRegistro, LocTotalReg and locCancela,
' so one generator must finish before another starts.
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6FileMethods
Imports VBLibrary.VB6VariantMethods
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports GP.Comum
Partial Friend Class frmSiprevGera
	Inherits frmBase
		
	''' <summary>
	''' Runs once when the form opens. If the SiprevInstalacao query fails it leaves early, and an
	''' empty table leaves locCdSiafi unset.
	''' </summary>
	Private Sub Form_Load()
		
		Try
			
			Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
			
			ajustaPropriedadesPadrao(Me)
			
			cboTipoRemessa.AddItem("Normal", -1)
			cboTipoRemessa.AddItem("Complementar", -1)
			cboTipoRemessa.AddItem("Suplementar", -1)
			
			' Builds a temporary table name from the seconds since midnight, so 45296 seconds
			' gives TMP045296.
			LocNomeTabela = "TMP" & Format6(Timer6(), "000000", 0, 0)
			
			' Employee selection hides the dismissed, assignment, role, other-screen and
			' date-range options, but dismissed employees are still included.
			dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "N"
			dadosSelecaoFuncionario.inIncluiDemitidos.Value = "S"
			dadosSelecaoFuncionario.inMostraCedencia.Value = "N"
			dadosSelecaoFuncionario.inMostraFuncao.Value = "N"
			dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "N"
			dadosSelecaoFuncionario.inMostraDataDeAte.Value = "N"
			' The selection start date and the competence month both start from the global
			' reference date, and the mask shows it as month/year.
			dadosSelecaoFuncionario.dtDe = glbDtRef
			locDtCompetencia = glbDtRef
			mskdtCompetencia.Text = Format6(CDate6(glbDtRef), "mm/yyyy", 0, 0)
			
			glbSQL = "SELECT * FROM SiprevInstalacao"
			If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Forward_Only, glbPlataforma) Then
				Exit Sub
			End If
			
			' Only the first SiprevInstalacao row is read. Its cdSIAFI is zero-padded to six
			' digits in every generated record.
			If Not glbSnapShot.EOF Then
				locCdSiafi = glbSnapShot("cdSIAFI").Value
			End If
			
			glbSnapShot.Close()
			
			' Stores today's date as dd/mm/yyyy and the current working directory in form fields.
			locDtRef = Format6(Now, "dd/mm/yyyy", 0, 0)
			locNmDiretorio = CurDir6("")
			
			Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
			
		Catch ex As Exception
			' Any exception goes to the shared error handler with no context text.
			supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	Private Sub Form_Paint()
		
	End Sub
	
	''' <summary>
	''' Lets pending events run first, then closes snpWork while ignoring errors, because a
	''' generator may already have closed it.
	''' </summary>
	Private Sub Form_Unload(ByRef Cancel As Short)
		'UPGRADE_NOTE: DoEvents foi atualizado para DoEvents6. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
		DoEvents6()
		On Error Resume Next
		
		snpWork.Close()
		
	End Sub
	
	''' <summary>
	''' Returns an uppercase copy of pLinha with the same length. Accented vowels and Y, Ç and Ñ
	''' become their base capital, º becomes O, ª becomes A, printable ASCII passes through, and
	''' anything else becomes a space. For example, "São João nº1" becomes "SAO JOAO NO1", and an
	''' empty input gives an empty string.
	''' </summary>
	Private Function funTiraAcentuacao(ByVal pLinha As Object) As Object
		
		Dim strValorNovo As String
		Dim strValorNovoTotal As String
		Dim intContadorCaracter As Short
		
		strValorNovo = ""
		strValorNovoTotal = ""
		
		For intContadorCaracter = 1 To Len6(pLinha)
			
			On Error GoTo ErroNoArquivo
			
			On Error Resume Next
			strValorNovo = Mid(pLinha, intContadorCaracter, 1)
			Select Case strValorNovo
				
				Case "á"
					
					strValorNovo = "A"
					
				Case "à"
					
					strValorNovo = "A"
					
				Case "â"
					
					strValorNovo = "A"
					
				Case "ä"
					
					strValorNovo = "A"
					
				Case "ã"
					
					strValorNovo = "A"
					
				Case "Á"
					
					strValorNovo = "A"
					
				Case "À"
					
					strValorNovo = "A"
					
				Case "Â"
					
					strValorNovo = "A"
					
				Case "Ä"
					
					strValorNovo = "A"
					
				Case "Ã"
					
					strValorNovo = "A"
					
				Case "é"
					
					strValorNovo = "E"
					
				Case "è"
					
					strValorNovo = "E"
					
				Case "ê"
					
					strValorNovo = "E"
					
				Case "ë"
					
					strValorNovo = "E"
					
				Case "É"
					
					strValorNovo = "E"
					
				Case "È"
					
					strValorNovo = "E"
					
				Case "Ê"
					
					strValorNovo = "E"
					
				Case "Ë"
					
					strValorNovo = "E"
					
				Case "í"
					
					strValorNovo = "I"
					
				Case "ì"
					
					strValorNovo = "I"
					
				Case "î"
					
					strValorNovo = "I"
					
				Case "ï"
					
					strValorNovo = "I"
					
				Case "Í"
					
					strValorNovo = "I"
					
				Case "Ì"
					
					strValorNovo = "I"
					
				Case "Î"
					
					strValorNovo = "I"
					
				Case "Ï"
					
					strValorNovo = "I"
					
				Case "ó"
					
					strValorNovo = "O"
					
				Case "ò"
					
					strValorNovo = "O"
					
				Case "ô"
					
					strValorNovo = "O"
					
				Case "ö"
					
					strValorNovo = "O"
					
				Case "õ"
					
					strValorNovo = "O"
					
				Case "Ó"
					
					strValorNovo = "O"
					
				Case "Ò"
					
					strValorNovo = "O"
					
				Case "Ô"
					
					strValorNovo = "O"
					
				Case "Ö"
					
					strValorNovo = "O"
					
				Case "Õ"
					
					strValorNovo = "O"
					
				Case "ú"
					
					strValorNovo = "U"
					
				Case "ù"
					
					strValorNovo = "U"
					
				Case "û"
					
					strValorNovo = "U"
					
				Case "ü"
					
					strValorNovo = "U"
					
				Case "Ú"
					
					strValorNovo = "U"
					
				Case "Ù"
					
					strValorNovo = "U"
					
				Case "Û"
					
					strValorNovo = "U"
					
				Case "Ü"
					
					strValorNovo = "U"
					
				Case "ý"
					
					strValorNovo = "Y"
					
				Case "ÿ"
					
					strValorNovo = "Y"
					
				Case "Ý"
					
					strValorNovo = "Y"
					
				Case "ç"
					
					strValorNovo = "C"
					
				Case "Ç"
					
					strValorNovo = "C"
					
				Case "ñ"
					
					strValorNovo = "N"
					
				Case "Ñ"
					
					strValorNovo = "N"
					
				Case "º"
					
					strValorNovo = "O"
					
				Case "ª"
					
					strValorNovo = "A"
					
				Case Else
					
					' An unlisted character is kept only if its code is between 32 and 126. Tabs,
					' line breaks and other symbols become a single space each, so character
					' positions do not shift.
					If Asc(strValorNovo) > 31 And Asc(strValorNovo) < 127 Then
						' nao altera apenas copia para o valor novo
					Else
						strValorNovo = " "
					End If
					
			End Select
			strValorNovoTotal = strValorNovoTotal & strValorNovo
		Next 
		
		' Uppercasing at the end also turns plain lowercase ASCII letters into capitals.
		funTiraAcentuacao = UCase(strValorNovoTotal)
		
		Exit Function
		
ErroNoArquivo: 
		supSMsgBox("Ocorreu um erro na conversão da acentuação!", 16)
		
	End Function
	
	''' <summary>
	''' Returns 0 when the file cannot be opened or a query fails. Once the trailer is written and
	''' the file closed, it returns True, which is stored as -1 in a Short.
	''' </summary>
	Private Function GeraCargo() As Short
		
		On Error GoTo ErrGeraCargo
		
		pnlAviso.Caption = "Aguarde...Gerando Cargo "
		GeraCargo = 0
		
		locNroArquivo = AbreArquivo("CRG")
		If locNroArquivo = -1 Then
			Exit Function
		End If
		
		Call GravaHeader("CRG")
		
		glbSQL = "SELECT * from cargo order by cdCargo"
		If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Forward_Only, glbPlataforma, snpWork) Then
			Exit Function
		End If
		
		Do While Not snpWork.EOF
			' Cancellation stops reading rows but still falls through to the trailer and close, so
			' a cancelled run produces a shorter file and still returns True.
			If locCancela Then
				Exit Do
			End If
			'UPGRADE_NOTE: DoEvents foi atualizado para DoEvents6. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
			DoEvents6()
			
			' Each line is space-separated. With cdSIAFI 123, cdCargo 10 and name "Professor", the
			' line starts " I 000123 10 10 PROFESSOR": the code appears twice, followed by the
			' retirement type and the fixed " A".
			locRegistro = " I"
			locRegistro = locRegistro & " " & Format6(locCdSiafi, "000000", 0, 0)
			locRegistro = locRegistro & " " & snpWork("cdCargo").Value
			locRegistro = locRegistro & " " & snpWork("cdCargo").Value
			
			locNome = funTiraAcentuacao(snpWork("dscargo").Value)
			locNome = UCase(LimpaDados(locNome, 0))
			locRegistro = locRegistro & " " & locNome
			
			
			' Looks up the retirement type for this cargo's TpCargo. The value is concatenated
			' without quotes, so TpCargo must be numeric. A failed lookup ends the function with
			' 0.
			glbSQL = "SELECT TpAposentadoria "
			glbSQL = glbSQL & " From SiprevCgTpAposentadoria"
			
			glbSQL = glbSQL & " Where cdTipoCargo = " & snpWork("TpCargo").Value
			
			If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Forward_Only, glbPlataforma, snpWork2) Then
				Exit Function
			End If
			
			' A missing row or an empty TpAposentadoria still appends a separator, so the trailing
			' " A" stays in the same field position.
			If Not snpWork2.EOF Then
				If snpWork2("TpAposentadoria").Value = "" Then
					locRegistro = locRegistro & " "
				Else
					locRegistro = locRegistro & " " & snpWork2("TpAposentadoria").Value
				End If
			Else
				locRegistro = locRegistro & " "
			End If
			
			locRegistro = locRegistro & " A"
			
			Call TiraEnter()
			'UPGRADE_WARNING: Impressco em arquivo detectada. Clique aqui para obter mais informaçços: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
			FilePrintLine6(locNroArquivo, locRegistro)
			' LocTotalReg is not reset here. It counts the lines written and drives the progress
			' caption; for example, 42 is shown as 00042.
			LocTotalReg = LocTotalReg + 1
			pnlAviso.Caption = "Aguarde...Gerando Cargo " & Format6(LocTotalReg, "00000", 0, 0)
			snpWork.MoveNext()
		Loop 
		snpWork.Close()
		
		' The trailer is written after the loop and before the close, whether the loop ended at
		' EOF or by cancellation.
		Call GravaTrailler()
		
		'UPGRADE_ISSUE: Comando Close locNroArquivo nco teve seu comportamento expresso pelo GPNF e pode ser inválido. Clique aqui para obter mais informaçços: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A432153D-5B5B-48B9-A742-120AAB17CE0E"'
		FileClose6(locNroArquivo)
		
		GeraCargo = True
		
		Exit Function
		
ErrGeraCargo: 
		' On error the return value stays 0, as set at the start.
		supTrataErro(Err, "frmFolhaGeraArquivo - GeraCargo()")
	End Function
	
	''' <summary>
	''' Follows the same flow as GeraCargo over the same cargo rows. Each line holds only the SIAFI
	''' code, cdCargo once and the cleaned name, with no retirement lookup and no closing " A"; for
	''' example, " I 000123 10 PROFESSOR".
	''' </summary>
	Private Function GeraCarreiras() As Short
		
		On Error GoTo ErrGeraCarreiras
		
		pnlAviso.Caption = "Aguarde...Gerando Carreiras "
		GeraCarreiras = 0
		
		locNroArquivo = AbreArquivo("CRR")
		If locNroArquivo = -1 Then
			Exit Function
		End If
		
		Call GravaHeader("CRR")
		
		glbSQL = "SELECT * from cargo order by cdCargo"
		If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Forward_Only, glbPlataforma, snpWork) Then
			Exit Function
		End If
		
		Do While Not snpWork.EOF
			' As in GeraCargo, cancelling skips the remaining rows but still writes the trailer,
			' closes the file and returns True.
			If locCancela Then
				Exit Do
			End If
			'UPGRADE_NOTE: DoEvents foi atualizado para DoEvents6. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
			DoEvents6()
			
			locRegistro = " I"
			locRegistro = locRegistro & " " & Format6(locCdSiafi, "000000", 0, 0)
			locRegistro = locRegistro & " " & snpWork("cdCargo").Value
			
			locNome = funTiraAcentuacao(snpWork("dscargo").Value)
			locNome = UCase(LimpaDados(locNome, 0))
			locRegistro = locRegistro & " " & locNome
			
			Call TiraEnter()
			'UPGRADE_WARNING: Impressco em arquivo detectada. Clique aqui para obter mais informaçços: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
			FilePrintLine6(locNroArquivo, locRegistro)
			LocTotalReg = LocTotalReg + 1
			pnlAviso.Caption = "Aguarde...Gerando Carreira " & Format6(LocTotalReg, "00000", 0, 0)
			snpWork.MoveNext()
		Loop 
		snpWork.Close()
		
		Call GravaTrailler()
		
		'UPGRADE_ISSUE: Comando Close locNroArquivo nco teve seu comportamento expresso pelo GPNF e pode ser inválido. Clique aqui para obter mais informaçços: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A432153D-5B5B-48B9-A742-120AAB17CE0E"'
		FileClose6(locNroArquivo)
		
		GeraCarreiras = True
		
		Exit Function
		
ErrGeraCarreiras: 
		' The error path leaves the return value at 0 and passes a context label to the shared
		' handler.
		supTrataErro(Err, "frmFolhaGeraArquivo - GeraCarreiras()")
	End Function
	
End Class
