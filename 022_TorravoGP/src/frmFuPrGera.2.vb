' Works out gross and net pension and gross and net remuneration totals for the employee in the
' current snpFuncionario row. Each total runs a query over FichaFinanceira joined to Verba with
' its own extra filter. It then walks the rows into the shared glbSnapShot and calls CalculaValor
' for each row whose cdVerba appears in the matching configured array. Totals are reset first and
' clamped at zero after.
Imports VB = Microsoft.VisualBasic
Imports VBLibrary.CTLibrary
Imports VBLibrary.DAOLibrary
Imports SULibrary.modSUGeral
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports GP.Comum.Consultores
Imports GP.Comum.Provedores
Imports SUControls.ctlWizard
Imports SUControls.ControleFontes
Imports System.Windows.Forms


Partial Friend Class frmFuPrGera
	Inherits frmBase
	
	''' <summary>
	''' Gross pension uses locSqlPenBru, locVerbaPenBru and code 11, and net uses locSqlPenLiq,
	''' locVerbaPenLiq and code 12.
	''' </summary>
	Private Sub BuscaVlPensao()
		' Both totals are reset before any query, so a failed query leaves them at zero rather
		' than at the previous employee's values.
		locVlPenBru = 0
		locVlPenLiq = 0
		
		'-- Achar o Valor de Renda Bruta
		glbSQL = "SELECT FichaFinanceira.*, Verba.TpCategoria "
		glbSQL = glbSQL & " FROM FichaFinanceira, verba"
		glbSQL = glbSQL & " WHERE (cdMatricula = " & snpFuncionario("cdMatricula").Value
		glbSQL = glbSQL & " AND sqContrato = " & snpFuncionario("sqContrato").Value & ")"
		glbSQL = glbSQL & " AND (Fichafinanceira.cdVerba = Verba.cdVerba) "
		' The filter fragment is appended right after the join condition, so it must continue the
		' WHERE clause, for example starting with AND, or be empty.
		glbSQL = glbSQL & locSqlPenBru
		' If the gross query fails, the method exits and the net query never runs, so both totals
		' stay at zero.
		If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, vbOpenStatic, glbPlataforma) Then Exit Sub
		
		Do While Not glbSnapShot.EOF
			' Each row is compared with every array entry, so a verba code listed twice calls
			' CalculaValor twice for that row.
			For x = 0 To VBLibrary.VB6ArrayMethods.UBound6(locVerbaPenBru, 1)
				If locVerbaPenBru(x).campo1 = glbSnapShot("cdVerba").Value Then
					With locVerbaPenBru(x)
						Call CalculaValor(11, .campo2, .campo3, 0)
					End With
				End If
			Next 
			glbSnapShot.MoveNext()
		Loop 
		
		glbSnapShot.Close()
		
		' A negative sum, for example -50 from deductions, becomes 0.
		If locVlPenBru < 0 Then locVlPenBru = 0
		
		'-- Achar o Valor de Renda Líquida
		glbSQL = "SELECT FichaFinanceira.*, Verba.TpCategoria "
		glbSQL = glbSQL & " FROM FichaFinanceira, verba"
		glbSQL = glbSQL & " WHERE (cdMatricula = " & snpFuncionario("cdMatricula").Value
		glbSQL = glbSQL & " AND sqContrato = " & snpFuncionario("sqContrato").Value & ")"
		glbSQL = glbSQL & " AND (Fichafinanceira.cdVerba = Verba.cdVerba) "
		glbSQL = glbSQL & locSqlPenLiq
		' A failure here keeps the gross total already computed and leaves the net total at zero.
		If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, vbOpenStatic, glbPlataforma) Then Exit Sub
		
		Do While Not glbSnapShot.EOF
			For x = 0 To VBLibrary.VB6ArrayMethods.UBound6(locVerbaPenLiq, 1)
				If locVerbaPenLiq(x).campo1 = glbSnapShot("cdVerba").Value Then
					With locVerbaPenLiq(x)
						Call CalculaValor(12, .campo2, .campo3, 0)
					End With
				End If
			Next 
			glbSnapShot.MoveNext()
		Loop 
		
		glbSnapShot.Close()
		
		If locVlPenLiq < 0 Then locVlPenLiq = 0
	End Sub
	
	''' <summary>
	''' Works like BuscaVlPensao, but uses the remuneration filters and arrays, with code 9 for
	''' gross and code 10 for net.
	''' </summary>
	Private Sub BuscaVlRendimento()
		
		locVlRemBru = 0
		locVlRemLiq = 0
		
		'-- Achar o Valor de Renda Bruta
		glbSQL = "SELECT FichaFinanceira.*, Verba.TpCategoria "
		glbSQL = glbSQL & " FROM FichaFinanceira, verba"
		glbSQL = glbSQL & " WHERE (cdMatricula = " & snpFuncionario("cdMatricula").Value
		glbSQL = glbSQL & " AND sqContrato = " & snpFuncionario("sqContrato").Value & ")"
		glbSQL = glbSQL & " AND (Fichafinanceira.cdVerba = Verba.cdVerba) "
		glbSQL = glbSQL & locSqlRemBru
		' Failure skips the net step, so both remuneration totals stay at zero.
		If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, vbOpenStatic, glbPlataforma) Then Exit Sub
		
		Do While Not glbSnapShot.EOF
			For x = 0 To VBLibrary.VB6ArrayMethods.UBound6(locVerbaRemBru, 1)
				If locVerbaRemBru(x).campo1 = glbSnapShot("cdVerba").Value Then
					With locVerbaRemBru(x)
						Call CalculaValor(9, .campo2, .campo3, 0)
					End With
				End If
			Next 
			glbSnapShot.MoveNext()
		Loop 
		
		glbSnapShot.Close()
		
		If locVlRemBru < 0 Then locVlRemBru = 0
		
		'-- Achar o Valor de Renda Líquida
		glbSQL = "SELECT FichaFinanceira.*, Verba.TpCategoria "
		glbSQL = glbSQL & " FROM FichaFinanceira, verba"
		glbSQL = glbSQL & " WHERE (cdMatricula = " & snpFuncionario("cdMatricula").Value
		glbSQL = glbSQL & " AND sqContrato = " & snpFuncionario("sqContrato").Value & ")"
		glbSQL = glbSQL & " AND (Fichafinanceira.cdVerba = Verba.cdVerba) "
		glbSQL = glbSQL & locSqlRemLiq
		If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, vbOpenStatic, glbPlataforma) Then Exit Sub
		
		Do While Not glbSnapShot.EOF
			For x = 0 To VBLibrary.VB6ArrayMethods.UBound6(locVerbaRemLiq, 1)
				If locVerbaRemLiq(x).campo1 = glbSnapShot("cdVerba").Value Then
					With locVerbaRemLiq(x)
						Call CalculaValor(10, .campo2, .campo3, 0)
					End With
				End If
			Next 
			glbSnapShot.MoveNext()
		Loop 
		
		glbSnapShot.Close()
		
		' Net remuneration is clamped the same way, so it never drops below zero.
		If locVlRemLiq < 0 Then locVlRemLiq = 0
		
	End Sub
End Class
