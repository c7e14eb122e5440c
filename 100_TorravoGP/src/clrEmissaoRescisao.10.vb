' Prints the financial items of a termination statement in three blocks, categories 'P', 'D' and
' 'V', for the employee row in SnpRelatorio, the date in locdtFichaRescisao and the calculation
' type in locTpCalculo. Each block queries FichaFinanceira joined to Verba into the shared
' snpVerba recordset and prints two items per line. The running line count is kept in locQtLinhas.
' Once it passes 39, ImpressaoNormalContinua, ImpressaoNormalRodape and ImpressaoNormalCabecalho
' are called in that order to close the page and start a new one. Four totals are read before any
' item is printed, then shown in one summary line at the end, after which the page is padded with
' blank lines.
Option Strict Off
Option Explicit On

Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary.modSUPRINT
Imports VBLibrary.VB6Methods

Partial Public Class clrEmissaoRescisao
	Inherits SULibrary.SUControlador

	Private Sub ImpressaoNormalVerbas()
		'******* IMPRESSAO DAS VERBAS


		glbSQL = "SELECT * from FichaFinanceira "
		glbSQL = glbSQL & " INNER JOIN Verba ON FichaFinanceira.cdVerba = Verba.CdVerba"
		glbSQL = glbSQL & " where cdMatricula = " & SnpRelatorio("cdMatricula").Value
		glbSQL = glbSQL & " and sqContrato = " & SnpRelatorio("Sqcontrato").Value
		' The date is written month-first between # delimiters, so the day and month cannot be
		' swapped in the SQL text.
		glbSQL = glbSQL & " and dtCompetencia = #" & Format6(locdtFichaRescisao, "mm/dd/yyyy", 0, 0) & "#"
		glbSQL = glbSQL & " and tpCalculo = " & locTpCalculo
		glbSQL = glbSQL & " and tpCategoria = 'P'"
		glbSQL = glbSQL & " and sqHabilitacao > 0"
		glbSQL = glbSQL & " order by FichaFinanceira.cdVerba"
		' If the recordset cannot be opened, the routine returns at once. No totals are printed,
		' and locQtLinhas keeps whatever it had reached.
		If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpVerba) Then
			Exit Sub
		End If
		locQtVerba = 0
		' The totals are read once, up front, for the same employee, contract, date and
		' calculation type. The item code for each one comes from funVerbaPersonalizada with
		' "155", "156", "13" and "157", in that order.
		LocBruto = BuscaValorFicha("B", "VM", SnpRelatorio("cdMatricula").Value, SnpRelatorio("Sqcontrato").Value, locdtFichaRescisao, locTpCalculo, 1, funVerbaPersonalizada("P", "155", "V"), " ")
		locDesconto = BuscaValorFicha("B", "VM", SnpRelatorio("cdMatricula").Value, SnpRelatorio("Sqcontrato").Value, locdtFichaRescisao, locTpCalculo, 1, funVerbaPersonalizada("P", "156", "V"), " ")
		LocLiquido = BuscaValorFicha("B", "VM", SnpRelatorio("cdMatricula").Value, SnpRelatorio("Sqcontrato").Value, locdtFichaRescisao, locTpCalculo, 1, funVerbaPersonalizada("P", "13", "V"), " ")
		locVantagem = BuscaValorFicha("B", "VM", SnpRelatorio("cdMatricula").Value, SnpRelatorio("Sqcontrato").Value, locdtFichaRescisao, locTpCalculo, 1, funVerbaPersonalizada("P", "157", "V"), " ")
		locLinha = ""
		Do While Not snpVerba.EOF
			' The page check runs before every record, but a line is printed only on every second
			' record. So a break can fall between the two items that will share one line.
			If locQtLinhas > 39 Then
				ImpressaoNormalContinua()
				ImpressaoNormalRodape()
				ImpressaoNormalCabecalho()
			End If
			locComplemento.Value = snpVerba("vlComplemento").Value
			' A flag of "B" prints as a blank; any other value prints unchanged.
			LocInRetificacao.Value = If(snpVerba("inRetificacao").Value = "B", " ", snpVerba("inRetificacao").Value)
			' The amount is truncated, not rounded, to two decimals before it is formatted and
			' right-aligned in 13 characters. For example, 1234.567 prints with cents 56, not 57.
			locValor.Value = Format6(Format6(CStr(TruncaDecimal(snpVerba("vlMensal").Value, 2)), "##,###,##0.00", 0, 0), "@@@@@@@@@@@@@", 0, 0)
			' The first item of a pair starts the buffer. Its description is cut or space-padded
			' to exactly 26 characters, followed by the complement, the flag and the value.
			If locLinha = "" Then
				locLinha = Mid(snpVerba("DsVerba").Value, 1, 26) & Space(26 - Len6(Mid(snpVerba("DsVerba").Value, 1, 26))) & locComplemento.Value & " " & LocInRetificacao.Value & " " & locValor.Value
			Else
				' The second item is appended after 30 spaces, and the two-column line is printed.
				' The counter rises once per pair, so 5 items give 2 lines here plus 1 leftover.
				locLinha = locLinha & String6(30, " ") & Mid(snpVerba("DsVerba").Value, 1, 26) & Space(26 - Len6(Mid(snpVerba("DsVerba").Value, 1, 26))) & locComplemento.Value & " " & LocInRetificacao.Value & " " & locValor.Value
				supImprimeLinha(locLinha, "")
				locQtLinhas = locQtLinhas + 1
				locLinha = ""
			End If
			snpVerba.MoveNext()
		Loop 
		' A single leftover item from an odd count is printed alone in the left column.
		If locLinha <> "" Then
			supImprimeLinha(locLinha, "")
			locQtLinhas = locQtLinhas + 1
		End If

        ' The header for the next block uses fixed gaps so its labels line up over the
        ' 26-character description and 13-character value columns.
        locCabecalho.Value = "DESCRIÇÃO" & String6(26, " ") & "R         VALOR" & String6(9, " ") & "DESCONTOS" & String6(13, " ") & "DESCRIÇÃO" & String6(26, " ") & "R         VALOR"

        ' The two blank lines and this header are printed, and 3 added to the count, only when the
        ' page has room. On a full page the break routines run instead.
        If locQtLinhas > 39 Then
            ImpressaoNormalContinua()
            ImpressaoNormalRodape()
            ImpressaoNormalCabecalho()
        Else
            supImprimeLinha("", "")
            supImprimeLinha("", "")
            supImprimeLinha(locCabecalho.Value, "")
            locQtLinhas = locQtLinhas + 3
        End If

        '******* IMPRESSAO DAS DESCONTOS

        glbSQL = "SELECT * from FichaFinanceira "
		glbSQL = glbSQL & " INNER JOIN Verba ON FichaFinanceira.cdVerba = Verba.CdVerba"
		glbSQL = glbSQL & " where cdMatricula = " & SnpRelatorio("cdMatricula").Value
		glbSQL = glbSQL & " and sqContrato = " & SnpRelatorio("Sqcontrato").Value
		glbSQL = glbSQL & " and dtCompetencia = #" & Format6(locdtFichaRescisao, "mm/dd/yyyy", 0, 0) & "#"
		glbSQL = glbSQL & " and tpCalculo = " & locTpCalculo
		glbSQL = glbSQL & " and tpCategoria = 'D'"
		glbSQL = glbSQL & " and sqHabilitacao > 0"
		glbSQL = glbSQL & " order by FichaFinanceira.cdVerba"
		If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpVerba) Then
			Exit Sub
		End If
		' The buffer is cleared so that no text from the previous block is carried into this one.
		locLinha = ""
		Do While Not snpVerba.EOF
			If locQtLinhas > 39 Then
				ImpressaoNormalContinua()
				ImpressaoNormalRodape()
				ImpressaoNormalCabecalho()
			End If
			locComplemento.Value = snpVerba("vlComplemento").Value
			LocInRetificacao.Value = If(snpVerba("inRetificacao").Value = "B", " ", snpVerba("inRetificacao").Value)
			locValor.Value = Format6(Format6(CStr(TruncaDecimal(snpVerba("vlMensal").Value, 2)), "##,###,##0.00", 0, 0), "@@@@@@@@@@@@@", 0, 0)
			If locLinha = "" Then
				locLinha = Mid(snpVerba("DsVerba").Value, 1, 26) & Space(26 - Len6(Mid(snpVerba("DsVerba").Value, 1, 26))) & locComplemento.Value & " " & LocInRetificacao.Value & " " & locValor.Value
			Else
				locLinha = locLinha & String6(30, " ") & Mid(snpVerba("DsVerba").Value, 1, 26) & Space(26 - Len6(Mid(snpVerba("DsVerba").Value, 1, 26))) & locComplemento.Value & " " & LocInRetificacao.Value & " " & locValor.Value
				supImprimeLinha(locLinha, "")
				locQtLinhas = locQtLinhas + 1
				locLinha = ""
			End If
			snpVerba.MoveNext()
		Loop 
		If locLinha <> "" Then
			supImprimeLinha(locLinha, "")
			locLinha = ""
			locQtLinhas = locQtLinhas + 1
		End If
		If locQtLinhas > 39 Then
			ImpressaoNormalContinua()
			ImpressaoNormalRodape()
			ImpressaoNormalCabecalho()
		End If
		' The header for the 'V' block uses 36-space gaps, wider than the 26 used in the header
		' above.
		locCabecalho.Value = "DESCRIÇÃO" & String6(36, " ") & "VALOR" & String6(9, " ") & "VANTAGENS" & String6(13, " ") & "DESCRIÇÃO" & String6(36, " ") & "VALOR"

        If locQtLinhas > 39 Then
            ImpressaoNormalContinua()
            ImpressaoNormalRodape()
            ImpressaoNormalCabecalho()
        Else
            supImprimeLinha("", "")
            supImprimeLinha("", "")
            supImprimeLinha(locCabecalho.Value, "")
            locQtLinhas = locQtLinhas + 3
        End If

        '******* IMPRESSAO DAS VANTAGENS

        glbSQL = "SELECT * from FichaFinanceira "
		glbSQL = glbSQL & " INNER JOIN Verba ON FichaFinanceira.cdVerba = Verba.CdVerba"
		glbSQL = glbSQL & " where cdMatricula = " & SnpRelatorio("cdMatricula").Value
		glbSQL = glbSQL & " and sqContrato = " & SnpRelatorio("Sqcontrato").Value
		glbSQL = glbSQL & " and dtCompetencia = #" & Format6(locdtFichaRescisao, "mm/dd/yyyy", 0, 0) & "#"
		glbSQL = glbSQL & " and tpCalculo = " & locTpCalculo
		glbSQL = glbSQL & " and tpCategoria = 'V'"
		glbSQL = glbSQL & " and sqHabilitacao > 0"
		glbSQL = glbSQL & " order by FichaFinanceira.cdVerba"
		' On failure here, the 'P' and 'D' blocks are already printed, but the summary line is
		' not.
		If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpVerba) Then
			Exit Sub
		End If
		locLinha = ""
		Do While Not snpVerba.EOF
			If locQtLinhas > 39 Then
				ImpressaoNormalContinua()
				ImpressaoNormalRodape()
				ImpressaoNormalCabecalho()
			End If
			locComplemento.Value = snpVerba("vlComplemento").Value
			LocInRetificacao.Value = If(snpVerba("inRetificacao").Value = "B", " ", snpVerba("inRetificacao").Value)
			locValor.Value = Format6(Format6(CStr(TruncaDecimal(snpVerba("vlMensal").Value, 2)), "##,###,##0.00", 0, 0), "@@@@@@@@@@@@@", 0, 0)
			If locLinha = "" Then
				locLinha = Mid(snpVerba("DsVerba").Value, 1, 26) & Space(26 - Len6(Mid(snpVerba("DsVerba").Value, 1, 26))) & locComplemento.Value & " " & LocInRetificacao.Value & " " & locValor.Value
			Else
				locLinha = locLinha & String6(30, " ") & Mid(snpVerba("DsVerba").Value, 1, 26) & Space(26 - Len6(Mid(snpVerba("DsVerba").Value, 1, 26))) & locComplemento.Value & " " & LocInRetificacao.Value & " " & locValor.Value
				supImprimeLinha(locLinha, "")
				locQtLinhas = locQtLinhas + 1
				locLinha = ""
			End If
			snpVerba.MoveNext()
		Loop 
		If locLinha <> "" Then
			supImprimeLinha(locLinha, "")
			locLinha = ""
			locQtLinhas = locQtLinhas + 1
		End If
		If locQtLinhas > 39 Then
			ImpressaoNormalContinua()
			ImpressaoNormalRodape()
			ImpressaoNormalCabecalho()
		End If
		supImprimeLinha("", "")
		' The totals are the values read at the start, not sums of the printed items. The
		' deductions field is narrower, 12 characters instead of 16.
		supImprimeLinha("TOTAL PROVENTOS........: " & Format6(Format6(LocBruto, "#,###,###,##0.00", 0, 0), "@@@@@@@@@@@@@@@@", 0, 0) & " TOTAL VANTAGENS: " & Format6(Format6(locVantagem, "#,###,###,##0.00", 0, 0), "@@@@@@@@@@@@@@@@", 0, 0) & " TOTAL DESCONTOS: " & Format6(Format6(locDesconto, "#,###,##0.00", 0, 0), "@@@@@@@@@@@@", 0, 0) & " LÍQUIDO: " & Format6(Format6(LocLiquido, "#,###,###,##0.00", 0, 0), "@@@@@@@@@@@@@@@@", 0, 0), "")
        locQtLinhas = locQtLinhas + 2
        ' The loop uses locQtLinhas itself as its counter and prints a blank line for each value
        ' up to 38. For example, starting at 30 it prints 9 lines and leaves the count at 39. If
        ' the count is already above 38, nothing is printed and the count is unchanged.
        For locQtLinhas = locQtLinhas To 38
			supImprimeLinha(" ", "")
		Next 
	End Sub
	
	
End Class
