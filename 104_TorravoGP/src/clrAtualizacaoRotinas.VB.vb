' Builds twelve monthly hour totals in locVlHorasMes for the employee currently positioned in
' snpFunc, from topic 17 entries of the financial record recordset snpFicha, for base year
' locAnoBase. A first pass reads the tpCalculo 9 rows, or the tpCalculo 1 rows for an employee
' terminated in the base or previous year when no tpCalculo 9 row exists. A second pass refills
' months still at zero from tpCalculo 1 rows, up to the termination month. A last pass runs a
' joined query for the termination month. Each entry's value is signed by the category found in
' locArrayCategoria and the operation flag of the row. Errors go to supVerificaErro, which decides
' whether to retry or to clear the form.
Imports Microsoft.VisualBasic
Imports VBLibrary
Imports VBLibrary.clsConstanteFundamentos
Imports VBLibrary.clsConstanteInterface
Imports VBLibrary.clsDefTela
Imports VBLibrary.clsMenssagem
Imports VBLibrary.clrVersao
Imports VBLibrary.clsRotinasNET
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL

Partial Public Class clrAtualizacaoRotinas
	Inherits SUControlador
	''' <summary>
	''' Results are left only in the shared array locVlHorasMes, indexed by month 1 to 12, so
	''' callers must read it after this returns and before another call, because each call resets
	''' it.
	''' </summary>
	Private Sub ApuraHorasRais()
		'''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
		
		'Apura as Horas mensais para o setor do Ministerio do Trabalho
		'a partir da ficha financeira.
		'''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
		
		Dim locVlComplemento As Double
		' Index into GlbSituacao, the situation list filled by VerificaSituacao for one competence
		' month.
		Dim y As Short
		Dim locTempoRepouso As String = ""
		Dim locCicloRepouso As String = ""
		
		' Any runtime error jumps to Trata_Erro at the end, which may resume the failing
		' statement.
		On Error GoTo Trata_Erro
		
		' Gives indices 0 to 12, all zero; index 0 is never used because every write goes through
		' a month number from 1 to 12.
		ReDim locVlHorasMes(12)
		locVlComplemento = 0
		glbSQL = "  (cdTopico = 17) "
		glbSQL = glbSQL & " AND (tpCalculo = 9)"
		' In DAO a Filter only affects recordsets opened afterwards, so the filter must be set on
		' snpFicha before each OpenRecordset below.
		snpFicha.Filter = glbSQL
		snpWk = snpFicha.OpenRecordset(Nothing, DAOEnums.RecordsetTypeEnum.dbOpenSnapshot)
		If Not snpWk.EOF Then
			' Moving to the last row and back fully populates the snapshot and leaves the cursor
			' on the first row for the loop.
			snpWk.MoveLast(0)
			snpWk.MoveFirst()
		End If
		
		
		' Fallback source: with no tpCalculo 9 rows and a termination dated in locAnoBase or the
		' year before, tpCalculo 1 rows are used instead; otherwise the empty snapshot makes the
		' loop below do nothing.
		If snpWk.EOF Then
			If Not IsNull(snpFunc("dtRescisao").Value) Then
				If Year(snpFunc("dtRescisao").Value) = locAnoBase Or Year(snpFunc("dtRescisao").Value) = locAnoBase - 1 Then
					snpWk.Close()
					glbSQL = "  (cdTopico = 17) "
					glbSQL = glbSQL & " AND (tpCalculo = 1)" 
					snpFicha.Filter = glbSQL
					snpWk = snpFicha.OpenRecordset(Nothing, DAOEnums.RecordsetTypeEnum.dbOpenSnapshot)
					If Not snpWk.EOF Then
						snpWk.MoveLast(0)
						snpWk.MoveFirst()
					End If
				End If
			End If
		End If
		
		Do While Not snpWk.EOF
			locVlComplemento = 0
			' Entry 2200 gets its hours from QtMensal minus the rest hours of the work scale,
			' depending on the employee's situation in that month; every other entry takes its
			' hours from vlComplemento.
			If snpWk("cdVerba").Value = 2200 Then
				' Days in the competence month, counted from its date to the same date one month
				' later; for 01/02/2023 that is 28, passed on as "28/02/2023".
				glbItemSelect = VB6VariantMethods.DateDiff6("d", snpWk("DtCompetencia").Value, VB6VariantMethods.DateAdd6("m", 1, snpWk("DtCompetencia").Value), FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)
				Call VerificaSituacao(snpFunc("cdMatricula").Value, snpFunc("sqContrato").Value, snpWk("DtCompetencia").Value, glbItemSelect & "/" & VB6Methods.Format6(snpWk("DtCompetencia").Value, "mm/yyyy", 0, 0))
				' The scan stops at the first situation containing "Férias" or "Afast."; any other
				' situation recomputes the value and keeps scanning, so the last such one counts
				' when neither word appears.
				For y = 1 To VB6ArrayMethods.UBound6(GlbSituacao, 1)
					If InStr(1, GlbSituacao(y), "Férias") Then
						If snpWk("QtMensal").Value > 0 Then
							glbItemSelect = GlbSituacao(y)
							locTempoRepouso = supRetiraRetorno
							locCicloRepouso = supRetiraRetorno
							glbItemSelect = ApuraHorasRepousoRais(snpFunc("cdFilial").Value, snpFunc("cdEscalaTrabalho").Value, Month(snpWk("DtCompetencia").Value), locTempoRepouso, locCicloRepouso, True)
							locVlComplemento = snpWk("QtMensal").Value - glbItemSelect
							Exit For
						Else
							' Vacation with no positive QtMensal stores the fixed value 999, which
							' is then added or subtracted like any other value.
							locVlComplemento = 999
							Exit For
						End If
					ElseIf InStr(1, GlbSituacao(y), "Afast.") Then 
						locVlComplemento = 0
						Exit For
					Else
						' Without vacation, rest hours come from the branch's work scale for the
						' month with empty rest-time and cycle arguments and the flag False.
						glbItemSelect = ApuraHorasRepousoRais(snpFunc("cdFilial").Value, snpFunc("cdEscalaTrabalho").Value, Month(snpWk("DtCompetencia").Value), "", "", False)
						locVlComplemento = snpWk("QtMensal").Value - glbItemSelect
					End If
				Next 
			ElseIf VB6Methods.IsNumeric6(Trim(snpWk("vlComplemento").Value)) Then
				locVlComplemento = ConverteNumerico(Trim(snpWk("vlComplemento").Value))
			Else
				locVlComplemento = 0
			End If
			
			
			' A destination code of 0 and the listed 13th-salary destination codes select which
			' categories count below.
			loccdVerba = snpWk("cdverbaDestino").Value
			locTpCategoria.Value = locArrayCategoria(snpWk("cdVerba").Value).Value
			locMes = Month(snpWk("DtCompetencia").Value)
			' For a termination in locAnoBase or the year before, an entry dated after the
			' termination month is moved to the termination month, but only when dtCalcRescisao is
			' set and differs from dtRescisao; for a termination on 15/05 and a July entry, locMes
			' becomes 5.
			If Not IsNull(snpFunc("dtRescisao").Value) Then
				If Year(snpFunc("dtRescisao").Value) = locAnoBase Or Year(snpFunc("dtRescisao").Value) = locAnoBase - 1 Then
					If locMes > Month(snpFunc("dtRescisao").Value) Then
						If Not IsNull(snpFunc("dtCalcRescisao").Value) Then
							If VB6Methods.CDate6(snpFunc("dtRescisao").Value) = VB6Methods.CDate6(snpFunc("dtCalcRescisao").Value) Then
							Else
								locMes = Month(snpFunc("dtRescisao").Value)
							End If
						End If
					End If
				End If
			End If
			' With no destination code only categories P, F and D count; V is ignored here but
			' counted in the Else branch. Entries whose destination is one of the 13th-salary
			' codes add nothing.
			If loccdVerba = 0 Then
				' P and F add the value and D subtracts it; an inOperacao of "-" reverses the
				' sign, and any other category is ignored. For P with 8 hours, a null flag gives
				' +8 and "-" gives -8.
				Select Case locTpCategoria.Value
					Case "P", "F"
						If IsNull(snpWk("inOperacao").Value) Then
							locVlHorasMes(locMes) = locVlHorasMes(locMes) + locVlComplemento
						Else
							If snpWk("inOperacao").Value = "-" Then
								locVlHorasMes(locMes) = locVlHorasMes(locMes) - locVlComplemento
							Else
								locVlHorasMes(locMes) = locVlHorasMes(locMes) + locVlComplemento
							End If
						End If
					Case "D"
						If IsNull(snpWk("inOperacao").Value) Then
							locVlHorasMes(locMes) = locVlHorasMes(locMes) - locVlComplemento
						Else
							If snpWk("inOperacao").Value = "-" Then
								locVlHorasMes(locMes) = locVlHorasMes(locMes) + locVlComplemento
							Else
								locVlHorasMes(locMes) = locVlHorasMes(locMes) - locVlComplemento
							End If
						End If
				End Select
			ElseIf loccdVerba = locVerba13_134 Or loccdVerba = locVerba13_135 Or loccdVerba = locVerba13_136 Or loccdVerba = locVerba13_137 Or loccdVerba = locVerba13_138 Or loccdVerba = locVerba13_139 Or loccdVerba = locVerba13_142 Or loccdVerba = locVerba13_143 Or loccdVerba = locVerba13_144 Or loccdVerba = locVerba13_145 Or loccdVerba = locVerba13_151 Then
			Else
				
				Select Case locTpCategoria.Value
					Case "P", "V", "F"
						If IsNull(snpWk("inOperacao").Value) Then
							locVlHorasMes(locMes) = locVlHorasMes(locMes) + locVlComplemento
						Else
							If snpWk("inOperacao").Value = "-" Then
								locVlHorasMes(locMes) = locVlHorasMes(locMes) - locVlComplemento
							Else
								locVlHorasMes(locMes) = locVlHorasMes(locMes) + locVlComplemento
							End If
						End If
					Case "D"
						If IsNull(snpWk("inOperacao").Value) Then
							locVlHorasMes(locMes) = locVlHorasMes(locMes) - locVlComplemento
						Else
							If snpWk("inOperacao").Value = "-" Then
								locVlHorasMes(locMes) = locVlHorasMes(locMes) + locVlComplemento
							Else
								locVlHorasMes(locMes) = locVlHorasMes(locMes) - locVlComplemento
							End If
						End If
				End Select
			End If
			' Advancing here is required; a Do While on EOF without MoveNext would never end.
			snpWk.MoveNext()
		Loop 
		snpWk.Close()
		
		' Second pass: only months still at zero after the first pass are refilled, and the scan
		' ends at the first zero month after the termination month.
		For x = 1 To 12
			
			If locVlHorasMes(x) = 0 Then
				If Not IsNull(snpFunc("dtRescisao").Value) Then
					' A termination in a later year than locAnoBase, or no gap before the
					' termination month, ends the whole month loop through the Exit For statements
					' below.
					If Year(snpFunc("dtRescisao").Value) <= locAnoBase Then
						If x <= Month(snpFunc("dtRescisao").Value) Then
							glbSQL = "  (cdTopico = 17) "
							glbSQL = glbSQL & " AND (tpCalculo = 1)" 
							' The month is matched by number alone; the year scope comes only from
							' what snpFicha already holds.
							glbSQL = glbSQL & " AND (month(dtCompetencia) = " & x & ") "
							snpFicha.Filter = glbSQL
							snpWk = snpFicha.OpenRecordset(Nothing, DAOEnums.RecordsetTypeEnum.dbOpenSnapshot)
							If Not snpWk.EOF Then
								snpWk.MoveLast(0)
								snpWk.MoveFirst()
							End If
							Do While Not snpWk.EOF
								locVlComplemento = 0
								If snpWk("cdVerba").Value = 2200 Then
									glbItemSelect = VB6VariantMethods.DateDiff6("d", snpWk("DtCompetencia").Value, VB6VariantMethods.DateAdd6("m", 1, snpWk("DtCompetencia").Value), FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)
									Call VerificaSituacao(snpFunc("cdMatricula").Value, snpFunc("sqContrato").Value, snpWk("DtCompetencia").Value, glbItemSelect & "/" & VB6Methods.Format6(snpWk("DtCompetencia").Value, "mm/yyyy", 0, 0))
									For y = 1 To VB6ArrayMethods.UBound6(GlbSituacao, 1)
										' Here the vacation branches differ from the first pass: a
										' positive QtMensal is taken whole, and otherwise the rest
										' hours computed with the flag True are subtracted from
										' QtMensal.
										If InStr(1, GlbSituacao(y), "Férias") Then
											If snpWk("QtMensal").Value > 0 Then
												locVlComplemento = snpWk("QtMensal").Value
												Exit For
											Else
												glbItemSelect = GlbSituacao(y)
												locTempoRepouso = supRetiraRetorno
												locCicloRepouso = supRetiraRetorno
												glbItemSelect = ApuraHorasRepousoRais(snpFunc("cdFilial").Value, snpFunc("cdEscalaTrabalho").Value, Month(snpWk("DtCompetencia").Value), locTempoRepouso, locCicloRepouso, True)
												locVlComplemento = snpWk("QtMensal").Value - glbItemSelect
												Exit For
											End If
										ElseIf InStr(1, GlbSituacao(y), "Afast.") Then 
											locVlComplemento = 0
											Exit For
										Else
											glbItemSelect = ApuraHorasRepousoRais(snpFunc("cdFilial").Value, snpFunc("cdEscalaTrabalho").Value, Month(snpWk("DtCompetencia").Value), "", "", False)
											locVlComplemento = snpWk("QtMensal").Value - glbItemSelect
										End If
									Next 
								Else
									' Unlike the first pass, vlComplemento is converted without a
									' numeric check, so any error is left to Trata_Erro.
									locVlComplemento = ConverteNumerico(Trim(snpWk("vlComplemento").Value))
								End If
								loccdVerba = snpWk("cdverbaDestino").Value
								locTpCategoria.Value = locArrayCategoria(snpWk("cdVerba").Value).Value
								locMes = Month(snpWk("DtCompetencia").Value)
								' The filter above already limits rows to tpCalculo 1, so every
								' row here is moved to the termination month whenever
								' dtCalcRescisao is set and differs from dtRescisao, without
								' comparing months first.
								If snpWk("tpCalculo").Value = 1 Then
									If Not IsNull(snpFunc("dtCalcRescisao").Value) Then
										If VB6Methods.CDate6(snpFunc("dtRescisao").Value) = VB6Methods.CDate6(snpFunc("dtCalcRescisao").Value) Then
										Else
											locMes = Month(snpFunc("dtRescisao").Value)
										End If
									End If
								End If
								' Same sign and category rules as the first pass.
								If loccdVerba = 0 Then
									Select Case locTpCategoria.Value
										Case "P", "F"
											If IsNull(snpWk("inOperacao").Value) Then
												locVlHorasMes(locMes) = locVlHorasMes(locMes) + locVlComplemento
											Else
												If snpWk("inOperacao").Value = "-" Then
													locVlHorasMes(locMes) = locVlHorasMes(locMes) - locVlComplemento
												Else
													locVlHorasMes(locMes) = locVlHorasMes(locMes) + locVlComplemento
												End If
											End If
										Case "D"
											If IsNull(snpWk("inOperacao").Value) Then
												locVlHorasMes(locMes) = locVlHorasMes(locMes) - locVlComplemento
											Else
												If snpWk("inOperacao").Value = "-" Then
													locVlHorasMes(locMes) = locVlHorasMes(locMes) + locVlComplemento
												Else
													locVlHorasMes(locMes) = locVlHorasMes(locMes) - locVlComplemento
												End If
											End If
									End Select
								ElseIf loccdVerba = locVerba13_134 Or loccdVerba = locVerba13_135 Or loccdVerba = locVerba13_136 Or loccdVerba = locVerba13_137 Or loccdVerba = locVerba13_138 Or loccdVerba = locVerba13_139 Or loccdVerba = locVerba13_142 Or loccdVerba = locVerba13_143 Or loccdVerba = locVerba13_144 Or loccdVerba = locVerba13_145 Or loccdVerba = locVerba13_151 Then
								Else
									
									Select Case locTpCategoria.Value
										Case "P", "V", "F"
											If IsNull(snpWk("inOperacao").Value) Then
												locVlHorasMes(locMes) = locVlHorasMes(locMes) + locVlComplemento
											Else
												If snpWk("inOperacao").Value = "-" Then
													locVlHorasMes(locMes) = locVlHorasMes(locMes) - locVlComplemento
												Else
													locVlHorasMes(locMes) = locVlHorasMes(locMes) + locVlComplemento
												End If
											End If
										Case "D"
											If IsNull(snpWk("inOperacao").Value) Then
												locVlHorasMes(locMes) = locVlHorasMes(locMes) - locVlComplemento
											Else
												If snpWk("inOperacao").Value = "-" Then
													locVlHorasMes(locMes) = locVlHorasMes(locMes) + locVlComplemento
												Else
													locVlHorasMes(locMes) = locVlHorasMes(locMes) - locVlComplemento
												End If
											End If
									End Select
								End If
								snpWk.MoveNext()
							Loop 
							' Each month's snapshot is closed before the next month reopens snpWk.
							snpWk.Close()
						Else
							Exit For
						End If
					Else
						Exit For
					End If
				End If
			End If
		Next 
		
		
		' Third pass, for a termination whose calculation date differs from the termination date;
		' when both dates are equal the routine returns with the totals already built.
		If Not IsNull(snpFunc("dtRescisao").Value) Then
			If Not IsNull(snpFunc("dtCalcRescisao").Value) Then
				If VB6Methods.CDate6(snpFunc("dtRescisao").Value) = VB6Methods.CDate6(snpFunc("dtCalcRescisao").Value) Then
					Exit Sub
				Else
					' Runs only when the calculation date falls in or before locAnoBase and
					' dtReintegracao holds no date.
					If Year(snpFunc("dtCalcRescisao").Value) <= locAnoBase And Not VB6Methods.IsDate6(snpFunc("dtReintegracao").Value) Then
						glbSQL = "SELECT FichaFinanceira.dtCompetencia, FichaFinanceira.CdVerba, FichaFinanceira.qtMensal, "
						glbSQL = glbSQL & " RaisVerbaTopico.InOperacao "
						glbSQL = glbSQL & " FROM RaisVerbaTopico, FichaFinanceira "
						glbSQL = glbSQL & " Where (RaisVerbaTopico.cdVerba = FichaFinanceira.cdVerba) "
						glbSQL = glbSQL & " AND ((FichaFinanceira.tpCalculo = 1)"
						glbSQL = glbSQL & " AND  (FichaFinanceira.sqHabilitacao > 0)"
						' Matricula and contract are joined into the SQL text unquoted, so both
						' must be numeric for the query to parse.
						glbSQL = glbSQL & " AND (FichaFinanceira.cdmatricula = " & snpFunc("cdMatricula").Value & " And FichaFinanceira.SqContrato = " & snpFunc("sqContrato").Value & ") "
						glbSQL = glbSQL & " AND (RaisVerbaTopico.dtAnoBase = " & locAnoBase & ") "
						glbSQL = glbSQL & " AND (RaisVerbaTopico.cdTopico = 17)) "
						' A failed query creation ends the routine quietly, keeping the totals
						' from the first two passes.
						If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snpWk) Then
							Exit Sub
						End If
						Do While Not snpWk.EOF
							
							' The destination code is found by VerificaVinculoVerba from the
							' employment link, the entry and "D", and not from the row itself.
							loccdVerba = VerificaVinculoVerba(snpFunc("cdVinculoEmpregaticio").Value, snpWk("cdVerba").Value, "D")
							locTpCategoria.Value = locArrayCategoria(snpWk("cdVerba").Value).Value
							If loccdVerba = 0 Then
								Select Case locTpCategoria.Value
									Case "P", "F"
										If IsNull(snpWk("inOperacao").Value) Then
											' All amounts of this pass go to the month of
											' dtRescisao, whatever the row's competence date.
											locVlHorasMes(Month(snpFunc("dtRescisao").Value)) = locVlHorasMes(Month(snpFunc("dtRescisao").Value)) + locVlComplemento
										Else
											If snpWk("inOperacao").Value = "-" Then
												locVlHorasMes(Month(snpFunc("dtRescisao").Value)) = locVlHorasMes(Month(snpFunc("dtRescisao").Value)) - locVlComplemento
											Else
												locVlHorasMes(Month(snpFunc("dtRescisao").Value)) = locVlHorasMes(Month(snpFunc("dtRescisao").Value)) + locVlComplemento
											End If
										End If
									Case "D"
										If IsNull(snpWk("inOperacao").Value) Then
											locVlHorasMes(Month(snpFunc("dtRescisao").Value)) = locVlHorasMes(Month(snpFunc("dtRescisao").Value)) - locVlComplemento
										Else
											If snpWk("inOperacao").Value = "-" Then
												locVlHorasMes(Month(snpFunc("dtRescisao").Value)) = locVlHorasMes(Month(snpFunc("dtRescisao").Value)) + locVlComplemento
											Else
												locVlHorasMes(Month(snpFunc("dtRescisao").Value)) = locVlHorasMes(Month(snpFunc("dtRescisao").Value)) - locVlComplemento
											End If
										End If
								End Select
							ElseIf loccdVerba = locVerba13_134 Or loccdVerba = locVerba13_135 Or loccdVerba = locVerba13_136 Or loccdVerba = locVerba13_137 Or loccdVerba = locVerba13_138 Or loccdVerba = locVerba13_139 Or loccdVerba = locVerba13_142 Or loccdVerba = locVerba13_143 Or loccdVerba = locVerba13_144 Or loccdVerba = locVerba13_145 Or loccdVerba = locVerba13_151 Then
							Else
								
								Select Case locTpCategoria.Value
									Case "P", "V", "F"
										If IsNull(snpWk("inOperacao").Value) Then
											locVlHorasMes(Month(snpFunc("dtRescisao").Value)) = locVlHorasMes(Month(snpFunc("dtRescisao").Value)) + locVlComplemento
										Else
											If snpWk("inOperacao").Value = "-" Then
												locVlHorasMes(Month(snpFunc("dtRescisao").Value)) = locVlHorasMes(Month(snpFunc("dtRescisao").Value)) - locVlComplemento
											Else
												locVlHorasMes(Month(snpFunc("dtRescisao").Value)) = locVlHorasMes(Month(snpFunc("dtRescisao").Value)) + locVlComplemento
											End If
										End If
									Case "D"
										If IsNull(snpWk("inOperacao").Value) Then
											locVlHorasMes(Month(snpFunc("dtRescisao").Value)) = locVlHorasMes(Month(snpFunc("dtRescisao").Value)) - locVlComplemento
										Else
											If snpWk("inOperacao").Value = "-" Then
												locVlHorasMes(Month(snpFunc("dtRescisao").Value)) = locVlHorasMes(Month(snpFunc("dtRescisao").Value)) + locVlComplemento
											Else
												locVlHorasMes(Month(snpFunc("dtRescisao").Value)) = locVlHorasMes(Month(snpFunc("dtRescisao").Value)) - locVlComplemento
											End If
										End If
								End Select
							End If
							snpWk.MoveNext()
						Loop 
						snpWk.Close()
					End If
				End If
			End If
		End If
		
		' Keeps normal flow from falling into the error handler.
		Exit Sub
		
Trata_Erro: 
		' supVerificaErro decides the outcome; any value other than 1 or 2 leaves the Select and
		' ends the routine.
		Select Case supVerificaErro(Err)
			Case 1
				' Runs the failing statement again, so a lasting error repeats for as long as
				' supVerificaErro keeps returning 1.
				Resume 
				
			Case 2
				' The owning form is cleared before leaving, without finishing the totals.
				Call supLimpaForm(MyBase.Form)
				Exit Sub
		End Select
	End Sub
End Class
