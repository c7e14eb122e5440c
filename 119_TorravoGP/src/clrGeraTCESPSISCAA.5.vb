' Builds fixed-width SISCAA text records for retired staff and pensioners, one employee at a time,
' from the current snpFuncionario row, and handles form load, unload and cancellation.
' GravaArquivoSISCAA reads an employee's transfer history and then calls either the pensioner
' builder or the retiree builder. Each builder writes into the shared LocRegistro string, looks up
' the employee's legal act and appends the finished line to locPensionista or locAposentado,
' setting locGerou. locDtCompetencia and locDtCompetenciaFinal must be set before these run,
' because the legal-act queries use them to filter by period. ConsisteData validates the
' competence entry before selection goes ahead.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports SULibrary
Imports SUControls

Partial Public Class clrGeraTCESPSISCAA
	Inherits SUControlador
	
	''' <summary>
	''' Returns -1 when every check passes. On the first check that fails it returns 0, shows a
	''' message and moves focus back to the Seleciona button. The month is taken from characters 1-2
	''' of the entry and the year from characters 4-7, so "05/2024" gives month 5 and year 2024.
	''' </summary>
	Private Function ConsisteData(ByVal ParNomeCampo As String) As Short
		ConsisteData = -1
		' Puts a day in front of the month/year entry so that it can be parsed as a complete date.
		If Not VB6Methods.IsDate6(("01/" & mskdtCompetencia.FormattedText)) Then
			supSMsgBox("Data Competência inválida!", vbExclamation)
			ConsisteData = 0
			supVoltaCampo(sbbButtonBar.Buttons("Seleciona"))
		ElseIf VB.Val(Mid(mskdtCompetencia.FormattedText, 1, 2)) > 13 Then 
			supSMsgBox("Mes Competência fora do limite", vbExclamation)
			ConsisteData = 0
			supVoltaCampo(sbbButtonBar.Buttons("Seleciona"))
		ElseIf VB.Val(Mid(mskdtCompetencia.FormattedText, 4, 4)) > VB.Year(VB.Now) Then 
			supSMsgBox("Ano Competência maior que ano corrente", vbExclamation)
			ConsisteData = 0
			supVoltaCampo(sbbButtonBar.Buttons("Seleciona"))
		ElseIf VB.Val(Mid(mskdtCompetencia.Text, 1, 2)) = 13 Then 
			If VB.Val(Mid(mskdtCompetencia.FormattedText, 4, 4)) < 1998 Then
				supSMsgBox("Para Mes Competência " & VB.Val(Mid(mskdtCompetencia.Text, 1, 2)) & ", ano deve ser igual ou superior a 1998", vbExclamation)
				ConsisteData = 0
				supVoltaCampo(sbbButtonBar.Buttons("Seleciona"))
			End If
		End If
	End Function
	
	''' <summary>
	''' Escape sets loccancela to -1 (VB True) only while pnlProcesso is visible. At any other time
	''' the key has no effect here.
	''' </summary>
	Public Sub Form_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
		Try
			If KeyCode = System.Windows.Forms.Keys.Escape Then
				If pnlProcesso.Visible = True Then
					loccancela = - 1
				End If
			End If
		Catch ex As Exception
			Call modROTINAS.supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	''' <summary>
	''' Builds a type "3" (pensioner) line from the employee row. The layout is: type, then "2",
	''' then the name in columns 4-63, the PIS number in 64-74, the admission date in 75-84, the act
	''' number and year plus 21 spaces, and finally a 50-character observation.
	''' </summary>
	Private Sub GravaPensionistaSISCAA()
		
		On Error GoTo erro_Renamed
		
		Dim locOBS As String
		
		locOBS = ""
		
		LocRegistro = "3" '01  ok
		LocRegistro = LocRegistro & 2 '02  ok
		' Cuts the name to 60 characters, pads it with spaces to exactly 60, then uppercases it.
		' For example, "Ana" becomes "ANA" followed by 57 spaces.
		LocRegistro = LocRegistro & UCase(Mid(snpFuncionario("nmFuncionario").Value, 1, 60) & Space(60 - VB6Methods.Len6(Mid(snpFuncionario("nmFuncionario").Value, 1, 60)))) '04 a 63   ok
		LocRegistro = LocRegistro & VB6Methods.Format6(snpFuncionario("nrPis").Value, "00000000000", 0, 0) '64 a 74   ok
		LocRegistro = LocRegistro & VB6Methods.Format6(snpFuncionario("dtAdmissao").Value, "DD/MM/YYYY", 0, 0) '75 a 84   ok
		
		' Finds the employee's legal act of movement type 19 together with its legal document. NOT
		' EXISTS removes the match if the contract has any FichaFinanceira entry between
		' locDtCompetencia and locDtCompetenciaFinal whose verba appears in TCSPSISVERBAS with
		' CDTIPO 2.
		glbSQL = "Select MovimentoAtoLegal.cdFundamentacaoLegal, MovimentoAtoLegal.dtInicioValidade,"
		glbSQL = glbSQL & " MovimentoAtoLegal.dtAnoDocumentoLegal, MovimentoAtoLegal.NrDocumentoLegal,  "
		glbSQL = glbSQL & " documentolegal.nrProtocolo"
		glbSQL = glbSQL & " FROM MovimentoAtoLegal, documentoLegal"
		glbSQL = glbSQL & " WHERE"
		glbSQL = glbSQL & " cdMatricula = " & snpFuncionario("cdMatricula").Value
		glbSQL = glbSQL & " AND MovimentoAtoLegal.sqContrato = " & snpFuncionario("Sqcontrato").Value
		glbSQL = glbSQL & " AND MovimentoAtoLegal.cdTipoMovimentoAto = 19"
		glbSQL = glbSQL & " AND MovimentoAtoLegal.dtAnoDocumentoLegal = documentoLegal.dtAnoDocumentoLegal"
		glbSQL = glbSQL & " AND MovimentoAtoLegal.nrDocumentoLegal = documentoLegal.nrDocumentoLegal"
		glbSQL = glbSQL & "  AND NOT EXISTS (  "
		glbSQL = glbSQL & "     SELECT *  "
		glbSQL = glbSQL & "     FROM FichaFinanceira  "
		glbSQL = glbSQL & "     WHERE FichaFinanceira.DtCompetencia BETWEEN #" & VB6Methods.Format6(locDtCompetencia, "MM/DD/YYYY", 0, 0) & "# AND #" & VB6Methods.Format6(locDtCompetenciaFinal, "MM/DD/YYYY", 0, 0) & "# "
		glbSQL = glbSQL & "     AND FichaFinanceira.cdMatricula = MovimentoAtoLegal.cdMatricula  "
		glbSQL = glbSQL & "     AND FichaFinanceira.sqContrato = MovimentoAtoLegal.sqContrato  "
		glbSQL = glbSQL & "     AND FichaFinanceira.cdVerba IN (  "
		glbSQL = glbSQL & "        SELECT CDVERBA  "
		glbSQL = glbSQL & "        FROM TCSPSISVERBAS  "
		glbSQL = glbSQL & "        WHERE CDTIPO = 2  "
		glbSQL = glbSQL & "     )  "
		glbSQL = glbSQL & "  )  "
		' If the query fails, the code jumps to the error label, which exits without adding a
		' line.
		If Not modSUSQL.supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TpForwardOnly, modSUSQL.glbPlataforma, snpAtoLegal) Then
			GoTo erro_Renamed
		End If
		
		' Only the first row of the forward-only result is used. If there is no row, nothing is
		' appended and locGerou is left unchanged.
		If Not snpAtoLegal.EOF Then
			
			' Act number 12 with year 2010 gives "0012/2010" followed by 21 spaces.
			LocRegistro = LocRegistro & VB6Methods.Format6(snpAtoLegal("NrDocumentoLegal").Value, "0000", 0, 0) & "/" & snpAtoLegal("DtAnoDocumentoLegal").Value & Space(21) 'NÚMERO E ANO DO ATO
			snpAtoLegal.Close()
			
			' Passes 3, the same digit as the record type, to fetch this contract's observation.
			' The result is cut or padded to 50 characters, or replaced by 50 spaces when it is
			' empty.
			locOBS = BuscaObservacao(3, snpFuncionario("cdMatricula").Value, snpFuncionario("Sqcontrato").Value)
			If locOBS <> "" Then
				LocRegistro = LocRegistro & Mid(locOBS, 1, 50) & Space(50 - VB6Methods.Len6(Mid(locOBS, 1, 50))) 'CÓDIGO DO EVENTO
			Else
				LocRegistro = LocRegistro & Space(50)
			End If
			' Grows the array by one and stores the finished line at the new upper bound.
			ReDim Preserve locPensionista(VB6ArrayMethods.UBound6(locPensionista, 1) + 1)
			locPensionista(VB6ArrayMethods.UBound6(locPensionista, 1)) = LocRegistro
			locGerou = True
		End If
		
		Exit Sub
		
' Any runtime error in the steps above ends up here and leaves silently, so the partly built
' LocRegistro is never appended.
erro_Renamed: 
		Exit Sub
	End Sub
	
	''' <summary>
	''' Builds a type "1" (retiree) line. It has the same prefix as the pensioner line but no
	''' admission date. After the PIS number come the act start date, a 60-character legal basis,
	''' the act number and year, a 9-digit protocol number and a 50-character observation.
	''' </summary>
	Private Sub GravaAposentadoSISCAA()
		
		On Error GoTo erro_Renamed
		Dim locOBS As String
		Dim locCDFundLegal As String
		
		locOBS = ""
		locCDFundLegal = ""
		
		LocRegistro = "1" '01 ok
		LocRegistro = LocRegistro & 2 '02 ok
		LocRegistro = LocRegistro & UCase(Mid(snpFuncionario("nmFuncionario").Value, 1, 60) & Space(60 - VB6Methods.Len6(Mid(snpFuncionario("nmFuncionario").Value, 1, 60)))) '04 a 63 ok
		LocRegistro = LocRegistro & VB6Methods.Format6(snpFuncionario("nrPis").Value, "00000000000", 0, 0) '64 a 74 ok
		
		' Same query shape as the pensioner query, but it matches movement type 4 and excludes
		' contracts that have financial entries in the period for TCSPSISVERBAS type 1.
		glbSQL = "Select MovimentoAtoLegal.cdFundamentacaoLegal, MovimentoAtoLegal.dtInicioValidade,"
		glbSQL = glbSQL & " MovimentoAtoLegal.dtAnoDocumentoLegal, MovimentoAtoLegal.NrDocumentoLegal,  "
		glbSQL = glbSQL & " documentolegal.nrProtocolo"
		glbSQL = glbSQL & " FROM MovimentoAtoLegal, documentoLegal"
		glbSQL = glbSQL & " WHERE"
		glbSQL = glbSQL & " MovimentoAtoLegal.cdMatricula = " & snpFuncionario("cdMatricula").Value
		glbSQL = glbSQL & " AND MovimentoAtoLegal.sqContrato = " & snpFuncionario("Sqcontrato").Value
		glbSQL = glbSQL & " AND MovimentoAtoLegal.cdTipoMovimentoAto = 4"
		glbSQL = glbSQL & " AND MovimentoAtoLegal.dtAnoDocumentoLegal = documentoLegal.dtAnoDocumentoLegal"
		glbSQL = glbSQL & " AND MovimentoAtoLegal.nrDocumentoLegal = documentoLegal.nrDocumentoLegal"
		glbSQL = glbSQL & "  AND NOT EXISTS (  "
		glbSQL = glbSQL & "     SELECT *  "
		glbSQL = glbSQL & "     FROM FichaFinanceira  "
		glbSQL = glbSQL & "     WHERE FichaFinanceira.DtCompetencia BETWEEN #" & VB6Methods.Format6(locDtCompetencia, "MM/DD/YYYY", 0, 0) & "# AND #" & VB6Methods.Format6(locDtCompetenciaFinal, "MM/DD/YYYY", 0, 0) & "# "
		glbSQL = glbSQL & "     AND FichaFinanceira.cdMatricula = MovimentoAtoLegal.cdMatricula  "
		glbSQL = glbSQL & "     AND FichaFinanceira.sqContrato = MovimentoAtoLegal.sqContrato  "
		glbSQL = glbSQL & "     AND FichaFinanceira.cdVerba IN (  "
		glbSQL = glbSQL & "        SELECT CDVERBA  "
		glbSQL = glbSQL & "        FROM TCSPSISVERBAS  "
		glbSQL = glbSQL & "        WHERE CDTIPO = 1  "
		glbSQL = glbSQL & "     )  "
		glbSQL = glbSQL & "  )  "
		If Not modSUSQL.supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TpForwardOnly, modSUSQL.glbPlataforma, snpAtoLegal) Then
			GoTo erro_Renamed
		End If
		
		If Not snpAtoLegal.EOF Then
			
			LocRegistro = LocRegistro & VB6Methods.Format6(snpAtoLegal("DtInicioValidade").Value, "DD/MM/YYYY", 0, 0)  'DATA INÍCIO DE VIGÊNCIA DO ATO LEGAL
			
			' Passes the FundamentacaoLegal table, its key column and dsFundamentacaoLegal. The
			' returned text is then cut or padded to fill the 60-character field.
			locCDFundLegal = BuscaDescricao("FundamentacaoLegal", snpAtoLegal("cdFundamentacaoLegal").Value, "cdFundamentacaoLegal", "dsFundamentacaoLegal", "")
			LocRegistro = LocRegistro & Mid(locCDFundLegal, 1, 60) & Space(60 - VB6Methods.Len6(Mid(locCDFundLegal, 1, 60))) 'FUNDAMENTO LEGAL
			
			LocRegistro = LocRegistro & VB6Methods.Format6(snpAtoLegal("NrDocumentoLegal").Value, "0000", 0, 0) & "/" & snpAtoLegal("DtAnoDocumentoLegal").Value & Space(21) 'NÚMERO E ANO DO ATO
			' Pads the protocol to 9 digits, so 1234 becomes "000001234".
			LocRegistro = LocRegistro & VB6Methods.Format6(snpAtoLegal("nrProtocolo").Value, "000000000", 0, 0) 'NÚMERO DO PROTOCOLO
			
			locOBS = BuscaObservacao(1, snpFuncionario("cdMatricula").Value, snpFuncionario("Sqcontrato").Value)
			If locOBS <> "" Then
				LocRegistro = LocRegistro & Mid(locOBS, 1, 50) & Space(50 - VB6Methods.Len6(Mid(locOBS, 1, 50))) 'CÓDIGO DO EVENTO
			Else
				LocRegistro = LocRegistro & Space(50)
			End If
			snpAtoLegal.Close()
			
			ReDim Preserve locAposentado(VB6ArrayMethods.UBound6(locAposentado, 1) + 1)
			locAposentado(VB6ArrayMethods.UBound6(locAposentado, 1)) = LocRegistro
			locGerou = True
		End If
		
		Exit Sub
		
erro_Renamed: 
		Exit Sub
	End Sub
	
	''' <summary>
	''' Chooses which builder runs for the current employee, or skips the employee. On Error Resume
	''' Next means failing statements are passed over rather than stopping the routine.
	''' </summary>
	Private Sub GravaArquivoSISCAA()
		
		On Error Resume Next
		
		' LocDtInicio holds the competence date as dd/mm/yyyy and is compared with the transfer
		' date below.
		LocDtInicio = VB6Methods.Format6(locDtCompetencia, "dd/mm/yyyy", 0, 0)
		LocDtFim = VB6Methods.Format6(locDtCompetencia, "dd/mm/yyyy", 0, 0)
		
		' Looks for this contract's transfer history rows with TpTransferencia "E" and
		' inTransferencia "O".
		glbSQL = "SELECT  DtTransferencia, inTransferencia "
		glbSQL = glbSQL & " FROM HistoricoLotacao "
		glbSQL = glbSQL & " WHERE HistoricoLotacao.cdmatricula = " & snpFuncionario("cdMatricula").Value
		glbSQL = glbSQL & " AND HistoricoLotacao.sqContrato = " & snpFuncionario("Sqcontrato").Value
		glbSQL = glbSQL & " AND HistoricoLotacao.TpTransferencia = ""E"""
		glbSQL = glbSQL & " AND HistoricoLotacao.inTransferencia = ""O"""
		
		If Not modSUSQL.supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TpForwardOnly, modSUSQL.glbPlataforma) Then
			GoTo erro_Renamed
		End If
		
		If glbSnapShot.EOF = False Then
			' If the first row's transfer date is later than the competence date, the employee is
			' skipped. For example, competence 01/03/2020 with a transfer on 15/05/2020 produces
			' no record.
			If VB6Methods.CDate6(LocDtInicio) < VB6Methods.CDate6(glbSnapShot("DtTransferencia").Value) Then
				glbSnapShot.Close()
				Exit Sub
			End If
		End If
		glbSnapShot.Close()
		
		' Clears the beneficiary dates for each employee so that values from a previous pensioner
		' do not carry over.
		locDtNascimentoBen = ""
		locDtInclusaoBen = ""
		
		' Situation 3 selects the pensioner path and copies the birth and admission dates first.
		' Because the retiree branch is an ElseIf, situation 3 takes priority even when a
		' retirement date exists.
		If snpFuncionario("inSituacaoFuncional").Value = 3 Then
			locDtNascimentoBen = snpFuncionario("DtNascimento").Value
			locDtInclusaoBen = snpFuncionario("dtAdmissao").Value
			Call GravaPensionistaSISCAA()
			
		ElseIf snpFuncionario("inSituacaoFuncional").Value = 2 Or Not modROTINAS.IsNull(snpFuncionario("DtAposentadoria").Value) Then 
			Call GravaAposentadoSISCAA()
		End If
		
		Exit Sub
		
erro_Renamed: 
		Exit Sub
	End Sub
	
	Public Sub Form_Load()
		
		Try
			VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
			
			Call modGPLIB.ajustaPropriedadesPadrao(CType(MyBase.Form, VB6Form))
			
			Call Limpa_form()
			
			' Both the selection end date and locDtCompetencia start from glbDtRef, and the
			' competence field shows that date's year.
			dadosSelecaoFuncionario.dtAte = glbDtRef
			locDtCompetencia = glbDtRef
			mskdtCompetencia.Text = VB6Methods.Format6(VB6Methods.CDate6(glbDtRef), "yyyy", 0, 0)
			
			VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
		Catch ex As Exception
			Call modROTINAS.supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	Public Sub Form_Paint()
		
		
	End Sub
	
	''' <summary>
	''' On Error Resume Next lets the remaining Close calls run even if one recordset raises an
	''' error while closing.
	''' </summary>
	Public Sub Form_Unload(ByRef Cancel As Short)
		
		On Error Resume Next
		
		snpInstalacao.Close()
		snpFicha.Close()
		snpFuncionario.Close()
		snpBeneficiario.Close()
		snpConjuge.Close()
		snpDependente.Close()
		
		snpWork.Close()
		
	End Sub
End Class
