' Collects payroll totals and a Siprev employment-bond code for the employee contract currently
' selected in snpWork. BuscaValorFicha reads that contract's FichaFinanceira rows joined to Verba
' and filters them with locSqlFicha. For each row, it passes every matching entry of the
' configured verba arrays to CalculaValor, which accumulates into the shared locvalor fields.
' Negative totals are then floored at zero. BuscaVinculo separately translates an employment-bond
' code through SiprevVinculoEmpregaticio.
Imports GP.Comum
Imports SULibrary.modSULIB
Imports VBLibrary
Imports SULibrary

Partial Friend Class frmSiprevGeraXML
	Inherits frmBase
	
	
	Private Sub BuscaValorFicha()
		
		' Every accumulator is reset first, so totals from the previously processed contract never
		' carry over; if the query fails, all of them stay at zero.
		locvalor9 = 0
		locvalor10 = 0
		locvalor11 = 0
		locvalor12 = 0
		locvalor13 = 0
		locvalor14 = 0
		locvalor15 = 0
		locvalor16 = 0
		locvalor116 = 0
		locvalor17 = 0
		locvalor18 = 0
		locvalor19 = 0
		locvalor20 = 0
		glbSQL = "SELECT FichaFinanceira.*, Verba.TpCategoria "
		glbSQL = glbSQL & " FROM FichaFinanceira, verba"
		glbSQL = glbSQL & " WHERE (cdMatricula = " & snpWork("cdMatricula").Value
		glbSQL = glbSQL & " AND sqContrato = " & snpWork("Sqcontrato").Value & ")"
		glbSQL = glbSQL & " AND (Fichafinanceira.cdVerba = Verba.cdVerba) "
		' locSqlFicha is appended straight after the join condition, so it must be empty or begin
		' with its own connector, for example " AND ...".
		glbSQL = glbSQL & locSqlFicha
		If Not supCreateRecordset(glbSQL, 0,  _
					glbDataBaseEmpresa, glbDatabaseEmpresaODBC,  _
					dkOpenSnapshot, glbPlataforma) Then Exit Sub
		Do Until glbSnapShot.EOF
			'' Então agora eu preciso saber qual é o campo que esta sendo utilizado
			'' para saber qual será o valor informado
			
			locFolhaPagamento = VB6Methods.Format6(glbSnapShot("DtCompetencia").Value, "MMYYYY", 0, 0)
			' A verba appearing in several arrays contributes to each of those totals, and a
			' duplicate entry within one array calls CalculaValor once per occurrence.
			For x = 0 To VB6ArrayMethods.UBound6(Array9, 1)
				If Array9(x).campo1 = glbSnapShot("cdVerba").Value Then
					CalculaValor(9, Array9(x).campo2, Array9(x).campo3)
				End If
			Next x
			
			For x = 0 To VB6ArrayMethods.UBound6(Array10, 1)
				If Array10(x).campo1 = glbSnapShot("cdVerba").Value Then
					CalculaValor(10, Array10(x).campo2, Array10(x).campo3)
				End If
			Next x
			For x = 0 To VB6ArrayMethods.UBound6(Array11, 1)
				If Array11(x).campo1 = glbSnapShot("cdVerba").Value Then
					CalculaValor(11, Array11(x).campo2, Array11(x).campo3)
				End If
			Next x
			For x = 0 To VB6ArrayMethods.UBound6(Array12, 1)
				If Array12(x).campo1 = glbSnapShot("cdVerba").Value Then
					CalculaValor(12, Array12(x).campo2, Array12(x).campo3)
				End If
			Next x
			For x = 0 To VB6ArrayMethods.UBound6(Array13, 1)
				If Array13(x).campo1 = glbSnapShot("cdVerba").Value Then
					CalculaValor(13, Array13(x).campo2, Array13(x).campo3)
				End If
			Next x
			For x = 0 To VB6ArrayMethods.UBound6(Array15, 1)
				If Array15(x).campo1 = glbSnapShot("cdVerba").Value Then
					CalculaValor(14, Array15(x).campo2, Array15(x).campo3)
				End If
			Next x
			For x = 0 To VB6ArrayMethods.UBound6(Array16, 1)
				If Array16(x).campo1 = glbSnapShot("cdVerba").Value Then
					CalculaValor(15, Array16(x).campo2, Array16(x).campo3)
				End If
			Next x
			For x = 0 To VB6ArrayMethods.UBound6(Array116, 1)
				If Array116(x).campo1 = glbSnapShot("cdVerba").Value Then
					CalculaValor(116, Array116(x).campo2, Array116(x).campo3)
				End If
			Next x
			For x = 0 To VB6ArrayMethods.UBound6(Array17, 1)
				If Array17(x).campo1 = glbSnapShot("cdVerba").Value Then
					CalculaValor(17, Array17(x).campo2, Array17(x).campo3)
				End If
			Next x
			For x = 0 To VB6ArrayMethods.UBound6(Array18, 1)
				If Array18(x).campo1 = glbSnapShot("cdVerba").Value Then
					CalculaValor(18, Array18(x).campo2, Array18(x).campo3)
				End If
			Next x
			For x = 0 To VB6ArrayMethods.UBound6(Array19, 1)
				If Array19(x).campo1 = glbSnapShot("cdVerba").Value Then
					CalculaValor(19, Array19(x).campo2, Array19(x).campo3)
				End If
			Next x
			For x = 0 To VB6ArrayMethods.UBound6(Array20, 1)
				If Array20(x).campo1 = glbSnapShot("cdVerba").Value Then
					CalculaValor(20, Array20(x).campo2, Array20(x).campo3)
				End If
			Next x
			
			' Advancing before the next EOF test is what ends the loop; without it the same row
			' would be processed forever.
			glbSnapShot.MoveNext()
		Loop 
		glbSnapShot.Close()
		' A total that ends up negative, for example discounts of 150 against earnings of 100
		' giving -50, is reported as 0.
		If locvalor9 < 0 Then
			locvalor9 = 0
		End If
		If locvalor10 < 0 Then
			locvalor10 = 0
		End If
		If locvalor11 < 0 Then
			locvalor11 = 0
		End If
		If locvalor12 < 0 Then
			locvalor12 = 0
		End If
		If locvalor13 < 0 Then
			locvalor13 = 0
		End If
		If locvalor14 < 0 Then
			locvalor14 = 0
		End If
		If locvalor15 < 0 Then
			locvalor15 = 0
		End If
		If locvalor16 < 0 Then
			locvalor16 = 0
		End If
		If locvalor116 < 0 Then
			locvalor116 = 0
		End If
		If locvalor17 < 0 Then
			locvalor17 = 0
		End If
		If locvalor18 < 0 Then
			locvalor18 = 0
		End If
		If locvalor19 < 0 Then
			locvalor19 = 0
		End If
		If locvalor20 < 0 Then
			locvalor20 = 0
		End If
	End Sub
	
	''' <summary>
	''' Returns "" when the query cannot be opened or no mapping row exists, so callers must handle
	''' an empty code.
	''' </summary>
	Private Function BuscaVinculo(ByVal PVinculo As Object) As String
		BuscaVinculo = ""
		
		' PVinculo is concatenated as is, so it must be the bare numeric code.
		glbSQL = "Select cdVinculoEmpregaticioSiprev from SiprevVinculoEmpregaticio where cdVinculoEmpregaticio = " & PVinculo

		Dim snpSiprev As DAORecordset = Nothing
		If Not supCreateRecordset(glbSQL, 0,  _
					glbDataBaseEmpresa, glbDatabaseEmpresaODBC,  _
					dkOpenSnapshot, glbPlataforma, snpSiprev) Then Exit Function
		
		If Not snpSiprev.EOF Then
			' A mapped value of 9 is returned as "99"; any other value is converted to its string
			' form unchanged.
			If snpSiprev("cdVinculoEmpregaticioSiprev").Value = 9 Then
				BuscaVinculo = "99"
			Else
				BuscaVinculo = snpSiprev("cdVinculoEmpregaticioSiprev").Value
			End If
		End If
		snpSiprev.Close()

	End Function
End Class
