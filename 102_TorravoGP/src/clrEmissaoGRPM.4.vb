' Builds a per-contract breakdown for the competence month held in locDtCompetencia, driven by the
' current row of snpRelatorio, which must already be positioned on an employee contract. A first
' query checks whether tpCalculo 1 or 2 entries exist for that month. The answer, together with
' locTpCalculo, decides which calculation type the main query reads from FichaFinanceira joined to
' GrpmVerbas, Verba and the work table named in locTabelaWork2. Each returned entry is printed as
' a detail line to file number 2. Its signed amount is added to locvlSalario, locVlContribuicao or
' LocVlEmpregado. The row is also passed to CalcularVlAliquotaSuplementar. None of these totals,
' nor locEmpregados, is reset here, so they accumulate across calls until the caller clears them.
Option Strict Off
Option Explicit On

Imports System
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6Methods

Partial Public Class clrEmissaoGRPM
	Inherits SULibrary.SUControlador

		''' <summary>
		''' Reads module-level state (locTpCalculo, locDtCompetencia, locTabelaWork2, optSeparado,
		''' mskcdFundo) and returns early, leaving the totals untouched, if either query cannot be
		''' opened.
		''' </summary>
		Private Sub AcumulaVerbasPersonalizadas2()
			Dim lcwhere As String
			Dim inFracionado As Object

			lcwhere = ""
			' Stays False unless the pre-check below finds tpCalculo 1 or 2 entries; it then
			' switches the main query away from tpCalculo 9.
			inFracionado = False

			' LocDtInicio and LocDtFim both receive the same competence date, formatted day-first
			' for display.
			LocDtInicio = Format6(locDtCompetencia, "dd/mm/yyyy", 0, 0)
			LocDtFim = Format6(locDtCompetencia, "dd/mm/yyyy", 0, 0)


			' The pre-check runs only when the calculation is not type 10 and the report row
			' carries a valid dtCalcRescisao. Otherwise inFracionado remains False.
			If locTpCalculo <> 10 And IsDate6(snpRelatorio("dtCalcRescisao").Value) Then
				lcwhere = "Select FichaFinanceira.cdVerba "
				lcwhere = lcwhere & " from FichaFinanceira where cdMatricula = " & snpRelatorio("cdMatricula").Value
				lcwhere = lcwhere & " AND sqContrato = " & snpRelatorio("sqContrato").Value
				lcwhere = lcwhere & " AND   ( tpCalculo = 1  or tpCalculo = 2) "
				' The date literal is wrapped in # and written month-first, so the database does
				' not swap day and month, independent of the dd/mm/yyyy display format used above.
				lcwhere = lcwhere & " AND DtCompetencia = #" & Format6(locDtCompetencia, "mm/dd/yyyy", 0, 0) & "#"

				If Not supCreateRecordset(lcwhere, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.OpenForwardOnlyLockReadOnly_CreateRecordset, glbPlataforma, snpWork) Then
					Exit Sub
				End If

				' Only existence matters here; any single row marks the contract as having
				' tpCalculo 1 or 2 entries in the month.
				If Not snpWork.EOF Then
					inFracionado = True
				End If

				' snpWork is closed before the main query runs so the recordset can be reused
				' elsewhere.
				snpWork.Close()

			End If

			lcwhere = "Select FichaFinanceira.cdMatricula,FichaFinanceira.sqContrato, FichaFinanceira.VlMensal, FichaFinanceira.VlIntegral, FichaFinanceira.inRetificacao, "
			lcwhere = lcwhere & " FichaFinanceira.tpCalculo, FichaFinanceira.dtCompetencia, "
			lcwhere = lcwhere & " GrpmVerbas.*,"
			lcwhere = lcwhere & " Verba.TpCategoria, verba.dsverba "

			' Joining the work table as WW limits the result to contracts present in that table
			' and supplies WW.cdMatricula and WW.sqContrato to the correlated subqueries further
			' down.
			lcwhere = lcwhere & " from FichaFinanceira, GrpmVerbas, verba, " & locTabelaWork2 & " as WW "

			lcwhere = lcwhere & " where (FichaFinanceira.cdMatricula = " & snpRelatorio("cdMatricula").Value
			lcwhere = lcwhere & "  AND FichaFinanceira.sqContrato = " & snpRelatorio("sqContrato").Value
			lcwhere = lcwhere & ") "

			lcwhere = lcwhere & " AND FichaFinanceira.cdMatricula = WW.cdmatricula "
			lcwhere = lcwhere & " AND FichaFinanceira.sqContrato = WW.sqContrato "
			lcwhere = lcwhere & " AND (Fichafinanceira.cdVerba = Verba.cdVerba) "

			' Calculation type selection: 6 reads only type 6, and 10 reads only type 10. Any
			' other value reads types 1 or 2 when the pre-check found them, and type 9 otherwise.
			' Example: locTpCalculo = 9, a rescission date is present and a type 1 entry exists,
			' so the filter becomes tpCalculo = 1 or tpCalculo = 2.
			If locTpCalculo = 6 Then
				lcwhere = lcwhere & " AND   (tpCalculo = " & locTpCalculo & ")"
			ElseIf locTpCalculo = 10 Then
				lcwhere = lcwhere & " AND   (tpCalculo = 10) "
			ElseIf inFracionado = True Then
				lcwhere = lcwhere & " AND   (tpCalculo = 1 or tpCalculo = 2) "
			Else
				lcwhere = lcwhere & " AND   (tpCalculo = 9) "
			End If

			lcwhere = lcwhere & " AND (DtCompetencia = #" & Format6(locDtCompetencia, "mm/dd/yyyy", 0, 0) & "#)"
			' Entries with sqHabilitacao of zero or less are excluded.
			lcwhere = lcwhere & " AND (sqHabilitacao > 0)"
			lcwhere = lcwhere & " and (FichaFinanceira.cdVerba = GrpmVerbas.CdVerba) "


			' Val returns 0 for a blank or non-numeric field, so the fund filter applies only when
			' the separated option is set and a positive fund code was typed.
			If (optSeparado.Value = True) And (Val(mskcdFundo.Text) > 0) Then
				lcwhere = lcwhere & " AND (cdFundo = " & Val(mskcdFundo.Text) & ")"
			End If

			' cdTipo 5 rows are read and printed, but only cdTipo 1, 2 and 3 feed the three totals
			' below; every row still reaches CalcularVlAliquotaSuplementar.
			lcwhere = lcwhere & " AND cdTipo in(1,2,3,5)"

			' cdTipoVerba 1 and 2 are always kept. The CASE yields 0 instead of 3, dropping type 3
			' verbas, when a tpCalculo 6 entry of the same contract and year has a payment date
			' not later than this entry's and falls in the same payment month. If no such entry
			' exists the subquery gives NULL, the comparison is not true, and type 3 is kept.
			If locTpCalculo <> 6 Then
				lcwhere = lcwhere & "       AND ( GrpmVerbas.cdTipoVerba IN ( 1, 2, "
				lcwhere = lcwhere & "               CASE WHEN (SELECT TOP 1 DTPAGAMENTO"
				lcwhere = lcwhere & "               FROM   FICHAFINANCEIRA FF"
				lcwhere = lcwhere & "               Where tpCalculo = 6"
				lcwhere = lcwhere & "               AND FF.cdMatricula = WW.cdMatricula"
				lcwhere = lcwhere & "               AND FF.sqContrato = WW.sqContrato"
				lcwhere = lcwhere & "               AND Year(FF.dtCompetencia) = Year(FICHAFINANCEIRA.DTCOMPETENCIA)) <= FichaFinanceira.dtPagamento " 'Adicionado em 01/12/2022 
				lcwhere = lcwhere & "               AND (SELECT TOP 1 moNTH(DTPAGAMENTO)" 'Adicionado em 01/12/2022 
				lcwhere = lcwhere & "               FROM   FICHAFINANCEIRA FF"
				lcwhere = lcwhere & "               Where tpCalculo = 6"
				lcwhere = lcwhere & "               AND FF.cdMatricula = WW.cdMatricula"
				lcwhere = lcwhere & "               AND FF.sqContrato = WW.sqContrato"
				lcwhere = lcwhere & "               AND Year(FF.dtCompetencia) = Year(FICHAFINANCEIRA.DTCOMPETENCIA)) = mONTH(FichaFinanceira.dtPagamento) " 'Adicionado em 01/12/2022
				lcwhere = lcwhere & "               THEN 0"
				lcwhere = lcwhere & "               ELSE 3"
				lcwhere = lcwhere & "               END ) )"
			End If




			' Unlike the pre-check failure, this path restores the default mouse pointer before
			' leaving.
			If Not supCreateRecordset(lcwhere, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.OpenForwardOnlyLockReadOnly_CreateRecordset, glbPlataforma, snpFicha) Then
				Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
				Exit Sub
			End If


			' Counts the contract once, and only when it has at least one qualifying entry.
			If Not snpFicha.EOF Then
				locEmpregados = locEmpregados + 1
			End If


			locdetalhe = Space(132)

			If Not snpFicha.EOF Then
				locdetalhe = Format6(snpFicha("cdMatricula").Value, "000000", 0, 0) & "/ " & Format6(snpFicha("sqContrato").Value, "00", 0, 0)
			End If


			Do Until snpFicha.EOF
				' Fixed-width layout: the registration number is right-aligned in 7 characters by
				' the @ pattern, then "/" and the contract number in 2, 6 spaces, the verba in 4,
				' 2 spaces, the amount with two decimals right-aligned in 10, 2 spaces and the
				' tpCalculo. Example: matricula 123, contract 1, verba 45, InValor "M", vlMensal
				' 1500 gives "    123/ 1      45     1500.00  " followed by the type.
				locdetalhe = Format6(Format6(snpFicha("cdMatricula").Value, "0", 0, 0), "@@@@@@@", 0, 0) & "/" & Format6(Format6(snpFicha("sqContrato").Value, "0", 0, 0), "@@", 0, 0) & Space(6) & Format6(Format6(snpFicha("cdverba").Value, "0", 0, 0), "@@@@", 0, 0) & Space(2) & If(snpFicha("InValor").Value = "M", Format6(Format6(snpFicha("vlMensal").Value, "0.00", 0, 0), "@@@@@@@@@@", 0, 0), Format6(Format6(snpFicha("vlIntegral").Value, "0.00", 0, 0), "@@@@@@@@@@", 0, 0)) & Space(2) & snpFicha("tpCalculo").Value
				' File number 2 must already be open for output by the caller.
				VB6FileMethods.FilePrintLine6(2, locdetalhe)
				locdetalhe = Space(132)


				' The amount is vlMensal when InValor is "M", otherwise vlIntegral. For categories
				' P and V, "+" adds, and inRetificacao "D" inverts that. For D, the same rule
				' applies with "C" as the inverting flag. For F, "+" subtracts unless
				' inRetificacao is "B". Any other category follows inOperacao directly. Example:
				' category P, "+", inRetificacao "D", vlMensal 100 lowers locvlSalario by 100.
				If snpFicha("cdTipo").Value = 1 Then
					Select Case snpFicha("TpCategoria").Value
						Case "P", "V"
							If snpFicha("inRetificacao").Value = "D" Then
								If snpFicha("inOperacao").Value = "+" Then
									locvlSalario = locvlSalario - If(snpFicha("InValor").Value = "M", snpFicha("vlMensal").Value, snpFicha("vlIntegral").Value)
								Else
									locvlSalario = locvlSalario + If(snpFicha("InValor").Value = "M", snpFicha("vlMensal").Value, snpFicha("vlIntegral").Value)
								End If
							Else
								If snpFicha("inOperacao").Value = "+" Then
									locvlSalario = locvlSalario + If(snpFicha("InValor").Value = "M", snpFicha("vlMensal").Value, snpFicha("vlIntegral").Value)
								Else
									locvlSalario = locvlSalario - If(snpFicha("InValor").Value = "M", snpFicha("vlMensal").Value, snpFicha("vlIntegral").Value)
								End If
							End If
						Case "D"
							If snpFicha("inRetificacao").Value = "C" Then
								If snpFicha("inOperacao").Value = "+" Then
									locvlSalario = locvlSalario - If(snpFicha("InValor").Value = "M", snpFicha("vlMensal").Value, snpFicha("vlIntegral").Value)
								Else
									locvlSalario = locvlSalario + If(snpFicha("InValor").Value = "M", snpFicha("vlMensal").Value, snpFicha("vlIntegral").Value)
								End If
							Else
								If snpFicha("inOperacao").Value = "+" Then
									locvlSalario = locvlSalario + If(snpFicha("InValor").Value = "M", snpFicha("vlMensal").Value, snpFicha("vlIntegral").Value)
								Else
									locvlSalario = locvlSalario - If(snpFicha("InValor").Value = "M", snpFicha("vlMensal").Value, snpFicha("vlIntegral").Value)
								End If
							End If
						Case "F"
							If snpFicha("inRetificacao").Value = "B" Then
								If snpFicha("inOperacao").Value = "+" Then
									locvlSalario = locvlSalario + If(snpFicha("InValor").Value = "M", snpFicha("vlMensal").Value, snpFicha("vlIntegral").Value)
								Else
									locvlSalario = locvlSalario - If(snpFicha("InValor").Value = "M", snpFicha("vlMensal").Value, snpFicha("vlIntegral").Value)
								End If
							Else
								If snpFicha("inOperacao").Value = "+" Then
									locvlSalario = locvlSalario - If(snpFicha("InValor").Value = "M", snpFicha("vlMensal").Value, snpFicha("vlIntegral").Value)
								Else
									locvlSalario = locvlSalario + If(snpFicha("InValor").Value = "M", snpFicha("vlMensal").Value, snpFicha("vlIntegral").Value)
								End If
							End If
						Case Else
							If snpFicha("inOperacao").Value = "+" Then
								locvlSalario = locvlSalario + If(snpFicha("InValor").Value = "M", snpFicha("vlMensal").Value, snpFicha("vlIntegral").Value)
							Else
								locvlSalario = locvlSalario - If(snpFicha("InValor").Value = "M", snpFicha("vlMensal").Value, snpFicha("vlIntegral").Value)
							End If
					End Select
				End If

				' Identical sign rules as for cdTipo 1, applied to locVlContribuicao.
				If snpFicha("cdTipo").Value = 2 Then
					Select Case snpFicha("TpCategoria").Value
						Case "P", "V"
							If snpFicha("inRetificacao").Value = "D" Then
								If snpFicha("inOperacao").Value = "+" Then
									locVlContribuicao = locVlContribuicao - If(snpFicha("InValor").Value = "M", snpFicha("vlMensal").Value, snpFicha("vlIntegral").Value)
								Else
									locVlContribuicao = locVlContribuicao + If(snpFicha("InValor").Value = "M", snpFicha("vlMensal").Value, snpFicha("vlIntegral").Value)
								End If
							Else
								If snpFicha("inOperacao").Value = "+" Then
									locVlContribuicao = locVlContribuicao + If(snpFicha("InValor").Value = "M", snpFicha("vlMensal").Value, snpFicha("vlIntegral").Value)
								Else
									locVlContribuicao = locVlContribuicao - If(snpFicha("InValor").Value = "M", snpFicha("vlMensal").Value, snpFicha("vlIntegral").Value)
								End If
							End If
						Case "D"
							If snpFicha("inRetificacao").Value = "C" Then
								If snpFicha("inOperacao").Value = "+" Then
									locVlContribuicao = locVlContribuicao - If(snpFicha("InValor").Value = "M", snpFicha("vlMensal").Value, snpFicha("vlIntegral").Value)
								Else
									locVlContribuicao = locVlContribuicao + If(snpFicha("InValor").Value = "M", snpFicha("vlMensal").Value, snpFicha("vlIntegral").Value)
								End If
							Else
								If snpFicha("inOperacao").Value = "+" Then
									locVlContribuicao = locVlContribuicao + If(snpFicha("InValor").Value = "M", snpFicha("vlMensal").Value, snpFicha("vlIntegral").Value)
								Else
									locVlContribuicao = locVlContribuicao - If(snpFicha("InValor").Value = "M", snpFicha("vlMensal").Value, snpFicha("vlIntegral").Value)
								End If
							End If
						Case "F"
							If snpFicha("inRetificacao").Value = "B" Then
								If snpFicha("inOperacao").Value = "+" Then
									locVlContribuicao = locVlContribuicao + If(snpFicha("InValor").Value = "M", snpFicha("vlMensal").Value, snpFicha("vlIntegral").Value)
								Else
									locVlContribuicao = locVlContribuicao - If(snpFicha("InValor").Value = "M", snpFicha("vlMensal").Value, snpFicha("vlIntegral").Value)
								End If
							Else
								If snpFicha("inOperacao").Value = "+" Then
									locVlContribuicao = locVlContribuicao - If(snpFicha("InValor").Value = "M", snpFicha("vlMensal").Value, snpFicha("vlIntegral").Value)
								Else
									locVlContribuicao = locVlContribuicao + If(snpFicha("InValor").Value = "M", snpFicha("vlMensal").Value, snpFicha("vlIntegral").Value)
								End If
							End If
						Case Else
							If snpFicha("inOperacao").Value = "+" Then
								locVlContribuicao = locVlContribuicao + If(snpFicha("InValor").Value = "M", snpFicha("vlMensal").Value, snpFicha("vlIntegral").Value)
							Else
								locVlContribuicao = locVlContribuicao - If(snpFicha("InValor").Value = "M", snpFicha("vlMensal").Value, snpFicha("vlIntegral").Value)
							End If
					End Select
				End If


				' Identical sign rules again, applied to LocVlEmpregado; the three blocks must be
				' kept in step when a rule changes.
				If snpFicha("cdTipo").Value = 3 Then
					Select Case snpFicha("TpCategoria").Value
						Case "P", "V"
							If snpFicha("inRetificacao").Value = "D" Then
								If snpFicha("inOperacao").Value = "+" Then
									LocVlEmpregado = LocVlEmpregado - If(snpFicha("InValor").Value = "M", snpFicha("vlMensal").Value, snpFicha("vlIntegral").Value)
								Else
									LocVlEmpregado = LocVlEmpregado + If(snpFicha("InValor").Value = "M", snpFicha("vlMensal").Value, snpFicha("vlIntegral").Value)
								End If
							Else
								If snpFicha("inOperacao").Value = "+" Then
									LocVlEmpregado = LocVlEmpregado + If(snpFicha("InValor").Value = "M", snpFicha("vlMensal").Value, snpFicha("vlIntegral").Value)
								Else
									LocVlEmpregado = LocVlEmpregado - If(snpFicha("InValor").Value = "M", snpFicha("vlMensal").Value, snpFicha("vlIntegral").Value)
								End If
							End If
						Case "D"
							If snpFicha("inRetificacao").Value = "C" Then
								If snpFicha("inOperacao").Value = "+" Then
									LocVlEmpregado = LocVlEmpregado - If(snpFicha("InValor").Value = "M", snpFicha("vlMensal").Value, snpFicha("vlIntegral").Value)
								Else
									LocVlEmpregado = LocVlEmpregado + If(snpFicha("InValor").Value = "M", snpFicha("vlMensal").Value, snpFicha("vlIntegral").Value)
								End If
							Else
								If snpFicha("inOperacao").Value = "+" Then
									LocVlEmpregado = LocVlEmpregado + If(snpFicha("InValor").Value = "M", snpFicha("vlMensal").Value, snpFicha("vlIntegral").Value)
								Else
									LocVlEmpregado = LocVlEmpregado - If(snpFicha("InValor").Value = "M", snpFicha("vlMensal").Value, snpFicha("vlIntegral").Value)
								End If
							End If
						Case "F"
							If snpFicha("inRetificacao").Value = "B" Then
								If snpFicha("inOperacao").Value = "+" Then
									LocVlEmpregado = LocVlEmpregado + If(snpFicha("InValor").Value = "M", snpFicha("vlMensal").Value, snpFicha("vlIntegral").Value)
								Else
									LocVlEmpregado = LocVlEmpregado - If(snpFicha("InValor").Value = "M", snpFicha("vlMensal").Value, snpFicha("vlIntegral").Value)
								End If
							Else
								If snpFicha("inOperacao").Value = "+" Then
									LocVlEmpregado = LocVlEmpregado - If(snpFicha("InValor").Value = "M", snpFicha("vlMensal").Value, snpFicha("vlIntegral").Value)
								Else
									LocVlEmpregado = LocVlEmpregado + If(snpFicha("InValor").Value = "M", snpFicha("vlMensal").Value, snpFicha("vlIntegral").Value)
								End If
							End If
						Case Else
							If snpFicha("inOperacao").Value = "+" Then
								LocVlEmpregado = LocVlEmpregado + If(snpFicha("InValor").Value = "M", snpFicha("vlMensal").Value, snpFicha("vlIntegral").Value)
							Else
								LocVlEmpregado = LocVlEmpregado - If(snpFicha("InValor").Value = "M", snpFicha("vlMensal").Value, snpFicha("vlIntegral").Value)
							End If
					End Select
				End If


				' Receives vlMensal whatever InValor says, and is called for every row, including
				' cdTipo 5.
				Call CalcularVlAliquotaSuplementar(snpFicha("cdTipo").Value, snpFicha("cdTipoProvidenciaSuplementar").Value, snpFicha("vlMensal").Value)


				' The recordset is forward-only, so each row is read exactly once, in query order.
				snpFicha.MoveNext()

			Loop

			snpFicha.Close()


		End Sub

End Class
