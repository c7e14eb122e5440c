' Builds fixed-width text lines of record types 041 and 042 and writes them, uppercased, to the
' open file numbered locNroArquivo. All three routines share the class-level buffer locRegistro
' and the running counter LocTotalReg, which numbers every line written. The 041 line takes
' amounts passed in by the caller plus fields of the current snpProcesso row. The 042 lines come
' from daily-allowance movements selected by date range, principal organogram and the lotacao
' prefix of the current snpWk row. GeraRegistro42 takes movements at the header's work location,
' while GeraRegistro42OutrosLocais takes movements elsewhere and calls GeraRegistro30_42 and
' GeraRegistro40_42 before each 042 line.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports VBLibrary.VB6FileMethods
Imports SULibrary


Partial Public Class clrTORSATECGera
	Inherits SULibrary.SUControlador
	
	
	
	''' <summary>
	''' Returns True only when a line was written. TipoPagamento is ByRef: it is set from
	''' locTpCalculo (9 or 10 gives 1, 5 gives 2, 6 or 7 gives 3), and any other locTpCalculo leaves
	''' the caller's value in place. That value is both written and handed back to the caller.
	''' </summary>
	Private Function Imprime_Registro_41_gosub(ByVal LocBase As Double, ByVal LocFuncao As Double, ByVal LocOutras As Double, ByVal LocDesconto As Double, ByVal LocPrevidencia As Double, ByVal LocDiarias As Double, ByRef TipoPagamento As Short, ByVal locVlcampo11 As Double, ByVal locVlcampo12 As Short) As Boolean
		Imprime_Registro_41_gosub = False
		' Nothing is written when all six amounts are zero. LocDiarias counts only in this test;
		' it is never written to the line.
		If LocBase = 0 And LocFuncao = 0 And LocOutras = 0 And LocDesconto = 0 And LocPrevidencia = 0 And LocDiarias = 0 Then GoTo Sair
		locRegistro = "041"
		' The counter is raised before it is formatted, so a counter of 41 yields sequence
		' "0000000042".
		LocTotalReg = LocTotalReg + 1
		locRegistro = locRegistro & VB6Methods.Format6(LocTotalReg, "0000000000")
		locRegistro = locRegistro & Space(1) 'branco
		If locTpCalculo = 9 Or locTpCalculo = 10 Then
			TipoPagamento = 1
		ElseIf locTpCalculo = 5 Then 
			TipoPagamento = 2
		ElseIf locTpCalculo = 6 Or locTpCalculo = 7 Then 
			TipoPagamento = 3
		End If 
		' The Short is concatenated as plain digits, so the field is one character wide for the
		' values 1 to 3 set above.
		locRegistro = locRegistro & TipoPagamento
		' locDtControle comes from outside these routines; both 042 generators reset it to "0".
		locRegistro = locRegistro & VB6Methods.Format6(locDtControle, "ddmmyyyy")
		' Amounts are written as 12-digit whole cents, e.g. 1234.56 * 100 gives "000000123456".
		locRegistro = locRegistro & VB6Methods.Format6(LocBase * 100, "000000000000")
		locRegistro = locRegistro & VB6Methods.Format6(LocFuncao * 100, "000000000000")
		locRegistro = locRegistro & VB6Methods.Format6(LocOutras * 100, "000000000000")
		locRegistro = locRegistro & VB6Methods.Format6(LocDesconto * 100, "000000000000")
		locRegistro = locRegistro & VB6Methods.Format6(LocPrevidencia * 100, "000000000000")
		' Only a positive value is written here; zero or a negative value becomes twelve zeros.
		If locVlcampo11 > 0 Then
			locRegistro = locRegistro & VB6Methods.Format6(locVlcampo11 * 100, "000000000000")
		Else
			locRegistro = locRegistro & "000000000000"
		End If 
		locRegistro = locRegistro & VB6Methods.Format6(Val(locVlcampo12), "00")
		' An InFundef of 1 writes "2"; any other value, blank included, writes "1".
		If Val(snpProcesso.Item("InFundef").Value) = 1 Then
			locRegistro = locRegistro & "2"
		Else
			locRegistro = locRegistro & "1"
		End If 
		locRegistro = locRegistro & Space(1)
		' A blank situation code becomes "00" instead of being formatted.
		If Trim(snpProcesso.Item("cdSituacaoFuncional").Value) <> "" Then
			Dim argvalue As Object = snpProcesso.Item("cdSituacaoFuncional").Value
			locRegistro = locRegistro & VB6Methods.Format6(argvalue, "00")
		Else
			locRegistro = locRegistro & "00"
		End If 
		Dim argvalue2 As Object = snpProcesso.Item("cdCargo").Value
		locRegistro = locRegistro & VB6Methods.Format6(argvalue2, "00000")
		' glbItemSelect is cleared first, so it holds "" after the call whenever TPCARGO is not
		' positive.
		modSULIB.glbItemSelect = ""
		If snpProcesso.Item("TPCARGO").Value > 0 Then
			' Of the two assignments, only the nrProcesso value is left in glbItemSelect and
			' formatted into the 12-digit field.
			modSULIB.glbItemSelect = CStr(snpProcesso.Item("cdTpCargoTC").Value)
			modSULIB.glbItemSelect = CStr(snpProcesso.Item("nrProcesso").Value)
			locRegistro = locRegistro & VB6Methods.Format6(Val(CStr(glbItemSelect)), "000000000000")
		Else
			locRegistro = locRegistro & "000000000000"
		End If 
		' Every line ends with "*". TiraEnter runs before the uppercased buffer is printed as one
		' line.
		locRegistro = locRegistro & "*"
		TiraEnter()
		FilePrintLine6(locNroArquivo, UCase(locRegistro))
		Imprime_Registro_41_gosub = True
Sair: 
	End Function
	
	
	
	''' <summary>
	''' For each selected movement row it first calls GeraRegistro30_42 with that row's matricula
	''' and contract, then GeraRegistro40_42, then writes a 042 line. These calls repeat even when
	''' consecutive rows belong to the same employee. Rows are ordered by cargo, payment date and
	''' sqMovimento.
	''' </summary>
	Private Sub GeraRegistro42OutrosLocais(ByVal pcdCargo As Object)
		
		Dim snp2 As DAORecordset
		
		
		' The shared date field is reset to "0" before any 042 lines are produced.
		locDtControle = "0"
		glbSQL = " SELECT TORSATECMovimentoDiaria.*, nmMunicipio, cdCargo from Lotacao LT, FichaFinanceiraHeader FH, TORSATECMovimentoDiaria  "
		glbSQL = glbSQL & " INNER JOIN Municipio ON ( TORSATECMovimentoDiaria.cdPais = Municipio.cdPais"
		glbSQL = glbSQL & "     and TORSATECMovimentoDiaria.cdUF = Municipio.cdUF"
		glbSQL = glbSQL & "     and TORSATECMovimentoDiaria.cdMunicipio = Municipio.cdMunicipio )  "
		' The bounds use #MM/DD/YYYY# date literals, and BETWEEN includes both ends of the range.
		glbSQL = glbSQL & " Where TORSATECMovimentoDiaria.dtPagamento between " & "#" & VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "MM/DD/YYYY") & "# AND " & "#" & VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "MM/dd/YYYY") & "#"
		glbSQL = glbSQL & " and   LT.cdOrganograma = " & CStr(glbcdOrganogramaPrincipal)
		glbSQL = glbSQL & " and   LT.cdLocal = TORSATECMovimentoDiaria.cdLocal"
		glbSQL = glbSQL & "        and FH.cdMatricula = TORSATECMovimentoDiaria.cdMatricula"
		glbSQL = glbSQL & "        and FH.Sqcontrato = TORSATECMovimentoDiaria.Sqcontrato"
		glbSQL = glbSQL & "        and month(dtPagamento) = month(dtCompetencia)"
		glbSQL = glbSQL & "        and year(dtPagamento) = year(dtCompetencia)"
		' Among the headers in the payment's month and year, the one with the highest tpRegistro
		' is joined.
		glbSQL = glbSQL & "        and FH.tpRegistro = "
		glbSQL = glbSQL & "(Select max(tpRegistro) from FichaFinanceiraHeader FFH"
		glbSQL = glbSQL & " where FFH.cdMatricula = TORSATECMovimentoDiaria.cdMatricula"
		glbSQL = glbSQL & " and FFH.Sqcontrato = TORSATECMovimentoDiaria.Sqcontrato"
		glbSQL = glbSQL & " and month(dtPagamento) = month(FFH.dtCompetencia)"
		glbSQL = glbSQL & " and year(dtPagamento) = year(FFH.dtCompetencia))"
		' A movement qualifies here only if its local differs from the header's cdLocalTrabalho.
		' This is the opposite of the condition GeraRegistro42 uses.
		glbSQL = glbSQL & " and cdLocalTrabalho <> TORSATECMovimentoDiaria.cdLocal"
		glbSQL = glbSQL & " AND LT.cdlocal  = TORSATECMovimentoDiaria.cdLocal"
		' The lotacao code is used as a prefix with the '*' wildcard, and quotes inside it are
		' doubled.
		glbSQL = glbSQL & " AND LT.cdlotacao like '" & Replace(CStr(snpWk.Item("cdLotacao").Value), "'", "''") & "*'"
		glbSQL = glbSQL & " AND FH.cdCargo =" & pcdCargo
		glbSQL = glbSQL & " AND LT.cdlocal > 0"
		glbSQL = glbSQL & " ORDER BY"
		glbSQL = glbSQL & " cdCargo, TORSATECMovimentoDiaria.dtpagamento, sqMovimento"
		
		' If the recordset cannot be created, the routine returns without writing anything.
		If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpTipoSnapShot, glbPlataforma, snp2) Then Exit Sub
		
		Do Until snp2.EOF
			GeraRegistro30_42(snp2.Item("cdMatricula").Value, snp2.Item("sqContrato").Value)
			GeraRegistro40_42()
			'======================Gera Registros 42
			
			locRegistro = "042"
			LocTotalReg = LocTotalReg + 1
			locRegistro = locRegistro & VB6Methods.Format6(LocTotalReg, "0000000000")
			locRegistro = locRegistro & Space(1) 'branco
			' The 042 line holds payment date, 12-digit value in cents, 10-character document, act
			' date, 100-character motive, 50-character municipality, start date and end date.
			locRegistro = locRegistro & VB6Methods.Format6(snp2.Item("DtPagamento").Value, "ddmmyyyy")
			locRegistro = locRegistro & VB6Methods.Format6(snp2.Item("vlMovimento").Value * 100, "000000000000")
			' A positive legal document number is written as number/year, e.g. 123 and 2020 give
			' "123/2020  ". Otherwise NrDocumentoAto is used.
			If Val(snp2.Item("nrDocumentoLegal").Value) > 0 Then
				Dim argvalue As Object = snp2.Item("nrDocumentoLegal").Value & "/" & snp2.Item("dtAnoDocumentoLegal").Value
				glbItemSelect = UCase(Trim(Mid(CStr(argvalue), 1, 10)))
			Else
				Dim argvalue2 As Object = snp2.Item("NrDocumentoAto").Value
				glbItemSelect = UCase(Trim(Mid(CStr(argvalue2), 1, 10)))
			End If 
			' The text is cut to 10 characters before trimming, so the padding length is never
			' negative.
			locRegistro = locRegistro & Trim(glbItemSelect) & Space(10 - VB6Methods.Len6(Trim(glbItemSelect)))
			
			' A missing or non-date value is written as eight zeros so the columns after it do not
			' shift.
			If VB6Methods.IsDate6(snp2.Item("DtAto").Value) Then
				locRegistro = locRegistro & VB6Methods.Format6(snp2.Item("DtAto").Value, "ddmmyyyy")
			Else
				locRegistro = locRegistro & "00000000"
			End If 
			glbItemSelect = UCase(Trim(Mid(CStr(snp2.Item("DsMotivo").Value), 1, 100)))
			' Motive and municipality are cut and then right-padded to exactly 100 and 50
			' characters.
			locRegistro = locRegistro & Trim(glbItemSelect) & Space(100 - VB6Methods.Len6(Trim(glbItemSelect)))
			'Munícipio de Localização do cargo em outros locais
			glbItemSelect = UCase(Trim(Mid(CStr(snp2.Item("nmMunicipio").Value), 1, 50)))
			locRegistro = locRegistro & Trim(glbItemSelect) & Space(50 - VB6Methods.Len6(Trim(glbItemSelect)))
			If VB6Methods.IsDate6(snp2.Item("DtInicioDiaria").Value) Then
				locRegistro = locRegistro & VB6Methods.Format6(snp2.Item("DtInicioDiaria").Value, "ddmmyyyy")
			Else
				locRegistro = locRegistro & "00000000"
			End If 
			If VB6Methods.IsDate6(snp2.Item("dtFimDiaria").Value) Then
				locRegistro = locRegistro & VB6Methods.Format6(snp2.Item("dtFimDiaria").Value, "ddmmyyyy")
			Else
				locRegistro = locRegistro & "00000000"
			End If 
			locRegistro = locRegistro & "*"
			TiraEnter()
			FilePrintLine6(locNroArquivo, UCase(locRegistro))
			snp2.MoveNext()
		Loop 
		' The snapshot is closed only after EOF; it is not closed when the routine exits because
		' recordset creation failed.
		snp2.Close()
		
	End Sub
	
	''' <summary>
	''' Writes only 042 lines, with no 030 or 040 calls, for the employee and contract of the
	''' current snpProcesso row.
	''' </summary>
	Private Sub GeraRegistro42()
		
		Dim snp2 As DAORecordset
		
		locDtControle = "0"
		glbSQL = " SELECT TORSATECMovimentoDiaria.*, nmMunicipio from Lotacao LT, FichaFinanceiraHeader FH, TORSATECMovimentoDiaria  "
		glbSQL = glbSQL & " INNER JOIN Municipio ON ( TORSATECMovimentoDiaria.cdPais = Municipio.cdPais"
		glbSQL = glbSQL & "     and TORSATECMovimentoDiaria.cdUF = Municipio.cdUF"
		glbSQL = glbSQL & "     and TORSATECMovimentoDiaria.cdMunicipio = Municipio.cdMunicipio )  "
		' Unlike GeraRegistro42OutrosLocais, this query is filtered by one matricula and contract
		' instead of by cargo.
		glbSQL = glbSQL & " where TORSATECMovimentoDiaria.cdmatricula = " & snpProcesso.Item("cdMatricula").Value
		glbSQL = glbSQL & " and   TORSATECMovimentoDiaria.sqcontrato = " & snpProcesso.Item("sqContrato").Value
		glbSQL = glbSQL & " and TORSATECMovimentoDiaria.dtPagamento between " & "#" & VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "MM/DD/YYYY") & "# AND " & "#" & VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "MM/dd/YYYY") & "#"
		glbSQL = glbSQL & " and   LT.cdOrganograma = " & CStr(glbcdOrganogramaPrincipal)
		glbSQL = glbSQL & " and   LT.cdLocal = TORSATECMovimentoDiaria.cdLocal"
		' Here the movement's local must equal the header's work location.
		glbSQL = glbSQL & " and   TORSATECMovimentoDiaria.cdLocal = FH.cdLocalTrabalho"
		glbSQL = glbSQL & "        and FH.cdMatricula = TORSATECMovimentoDiaria.cdMatricula"
		glbSQL = glbSQL & "        and FH.Sqcontrato = TORSATECMovimentoDiaria.Sqcontrato"
		glbSQL = glbSQL & "        and month(dtPagamento) = month(dtCompetencia)"
		glbSQL = glbSQL & "        and year(dtPagamento) = year(dtCompetencia)"
		glbSQL = glbSQL & "        and FH.tpRegistro = "
		glbSQL = glbSQL & "(Select max(tpRegistro) from FichaFinanceiraHeader FFH"
		glbSQL = glbSQL & " where FFH.cdMatricula = TORSATECMovimentoDiaria.cdMatricula"
		glbSQL = glbSQL & " and FFH.Sqcontrato = TORSATECMovimentoDiaria.Sqcontrato"
		glbSQL = glbSQL & " and month(dtPagamento) = month(FFH.dtCompetencia)"
		glbSQL = glbSQL & " and year(dtPagamento) = year(FFH.dtCompetencia))"
		glbSQL = glbSQL & " AND LT.cdlotacao like '" & Replace(CStr(snpWk.Item("cdLotacao").Value), "'", "''") & "*'"
		glbSQL = glbSQL & " AND LT.cdlocal > 0"
		glbSQL = glbSQL & " ORDER BY"
		glbSQL = glbSQL & " TORSATECMovimentoDiaria.dtpagamento, sqMovimento"
		
		' A failed recordset creation leaves the file untouched.
		If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpTipoSnapShot, glbPlataforma, snp2) Then Exit Sub
		
		Do Until snp2.EOF
			
			'======================Gera Registros 42
			locRegistro = "042"
			LocTotalReg = LocTotalReg + 1
			locRegistro = locRegistro & VB6Methods.Format6(LocTotalReg, "0000000000")
			locRegistro = locRegistro & Space(1) 'branco
			locRegistro = locRegistro & VB6Methods.Format6(snp2.Item("DtPagamento").Value, "ddmmyyyy")
			' The layout and padding below match those in GeraRegistro42OutrosLocais field for
			' field, so any change to the 042 layout has to be made in both routines.
			locRegistro = locRegistro & VB6Methods.Format6(snp2.Item("vlMovimento").Value * 100, "000000000000")
			If Val(snp2.Item("nrDocumentoLegal").Value) > 0 Then
				Dim argvalue As Object = snp2.Item("nrDocumentoLegal").Value & "/" & snp2.Item("dtAnoDocumentoLegal").Value
				glbItemSelect = UCase(Trim(Mid(CStr(argvalue), 1, 10)))
			Else
				Dim argvalue2 As Object = snp2.Item("NrDocumentoAto").Value
				glbItemSelect = UCase(Trim(Mid(CStr(argvalue2), 1, 10)))
			End If 
			locRegistro = locRegistro & Trim(glbItemSelect) & Space(10 - VB6Methods.Len6(Trim(glbItemSelect)))
			
			If VB6Methods.IsDate6(snp2.Item("DtAto").Value) Then
				locRegistro = locRegistro & VB6Methods.Format6(snp2.Item("DtAto").Value, "ddmmyyyy")
			Else
				locRegistro = locRegistro & "00000000"
			End If 
			glbItemSelect = UCase(Trim(Mid(CStr(snp2.Item("DsMotivo").Value), 1, 100)))
			locRegistro = locRegistro & Trim(glbItemSelect) & Space(100 - VB6Methods.Len6(Trim(glbItemSelect)))
			'Munícipio de Localização do cargo em outros locais
			glbItemSelect = UCase(Trim(Mid(CStr(snp2.Item("nmMunicipio").Value), 1, 50)))
			locRegistro = locRegistro & Trim(glbItemSelect) & Space(50 - VB6Methods.Len6(Trim(glbItemSelect)))
			If VB6Methods.IsDate6(snp2.Item("DtInicioDiaria").Value) Then
				locRegistro = locRegistro & VB6Methods.Format6(snp2.Item("DtInicioDiaria").Value, "ddmmyyyy")
			Else
				locRegistro = locRegistro & "00000000"
			End If 
			If VB6Methods.IsDate6(snp2.Item("dtFimDiaria").Value) Then
				locRegistro = locRegistro & VB6Methods.Format6(snp2.Item("dtFimDiaria").Value, "ddmmyyyy")
			Else
				locRegistro = locRegistro & "00000000"
			End If 
			locRegistro = locRegistro & "*"
			TiraEnter()
			FilePrintLine6(locNroArquivo, UCase(locRegistro))
			' Each movement row yields exactly one 042 line, numbered in turn from LocTotalReg.
			snp2.MoveNext()
		Loop 
		snp2.Close()
		
	End Sub
End Class
