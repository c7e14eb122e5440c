Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.Compatibility
Imports System.Windows.Forms
Imports GP.Comum.Extensao
Imports GP.Comum.Calculo
Imports GARMETIX.GP.Utils
Imports GARMETIX.GP.AcessoDados
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods

Partial Public Module modCALCULO

	' Variáveis Internas

	Public Sub HabilitaParcial()

		' Stays empty unless the calculation-type-7 lookup below finds an alternative date; every
		' later use re-checks it with IsDate6 before passing it to BuscaValorFicha.
		Dim locDtGrInicial As String = "" 'UPGRADE_WARNING: Dim has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
		' Calcula dependente em Folha Mensal
		If IsDate6(locDtPagtoFolha) Then
			' É necessário efetuar o teste com apenas uma data?
			If GlcTipoCalculo = 3 Then 'Férias
				' With GlcTipoCalculo 3 the payroll block uses the vacation payment date, so both
				' this block and the vacation block below query the same date.
				locDtEncargoIRRF = locDtPagtoFerias
			Else
				locDtEncargoIRRF = locDtPagtoFolha
			End If
			' locDtEncargoIRRF is assigned before each call and locVlDependente is tested right
			' after it, so each of the three blocks depends on this set-then-call order; the later
			' blocks overwrite the date left by earlier ones.
			Call LeituraDependenteIRRF()
			If locVlDependente > 0 Then
				' Quantities are zeroed and the dependent amount goes only into vlIntegral; the
				' paired entry 1158 is just flagged, with no value set here.
				arrayVerbaFicha(arrayVerbaApontador(1183).Apontador).qtIntegral = 0
				arrayVerbaFicha(arrayVerbaApontador(1183).Apontador).QtMensal = 0
				arrayVerbaFicha(arrayVerbaApontador(1183).Apontador).vlIntegral = locVlDependente
				arrayVerbaFicha(arrayVerbaApontador(1183).Apontador).inGravaFicha.Value = "S"
				arrayVerbaFicha(arrayVerbaApontador(1183).Apontador).InHabilitadoMovto.Value = "S"
				arrayVerbaFicha(arrayVerbaApontador(1183).Apontador).inHabilitadoProcesso.Value = "N"
				arrayVerbaFicha(arrayVerbaApontador(1158).Apontador).inGravaFicha.Value = "S"
				arrayVerbaFicha(arrayVerbaApontador(1158).Apontador).InHabilitadoMovto.Value = "S"
				arrayVerbaFicha(arrayVerbaApontador(1158).Apontador).inHabilitadoProcesso.Value = "N"
			End If
		End If
		' Calcula dependente em Férias
		If IsDate6(locDtPagtoFerias) Then
			locDtEncargoIRRF = locDtPagtoFerias
			Call LeituraDependenteIRRF()
			If locVlDependente > 0 Then
				' Same pattern as the payroll block, for the vacation pair 1196/1197; it runs
				' independently, so both pairs can be enabled in one pass.
				arrayVerbaFicha(arrayVerbaApontador(1196).Apontador).qtIntegral = 0
				arrayVerbaFicha(arrayVerbaApontador(1196).Apontador).QtMensal = 0
				arrayVerbaFicha(arrayVerbaApontador(1196).Apontador).vlIntegral = locVlDependente
				arrayVerbaFicha(arrayVerbaApontador(1196).Apontador).inGravaFicha.Value = "S"
				arrayVerbaFicha(arrayVerbaApontador(1196).Apontador).InHabilitadoMovto.Value = "S"
				arrayVerbaFicha(arrayVerbaApontador(1196).Apontador).inHabilitadoProcesso.Value = "N"
				arrayVerbaFicha(arrayVerbaApontador(1197).Apontador).inGravaFicha.Value = "S"
				arrayVerbaFicha(arrayVerbaApontador(1197).Apontador).InHabilitadoMovto.Value = "S"
				arrayVerbaFicha(arrayVerbaApontador(1197).Apontador).inHabilitadoProcesso.Value = "N"
			End If
		End If
		' Calcula dependente em 13o. Salario
		If IsDate6(locDtPagto13Slr) Then
			locDtEncargoIRRF = locDtPagto13Slr
			Call LeituraDependenteIRRF()
			If locVlDependente > 0 Then
				' Same pattern again, for the 13th salary pair 1298/1299.
				arrayVerbaFicha(arrayVerbaApontador(1298).Apontador).qtIntegral = 0
				arrayVerbaFicha(arrayVerbaApontador(1298).Apontador).QtMensal = 0
				arrayVerbaFicha(arrayVerbaApontador(1298).Apontador).vlIntegral = locVlDependente
				arrayVerbaFicha(arrayVerbaApontador(1298).Apontador).inGravaFicha.Value = "S"
				arrayVerbaFicha(arrayVerbaApontador(1298).Apontador).InHabilitadoMovto.Value = "S"
				arrayVerbaFicha(arrayVerbaApontador(1298).Apontador).inHabilitadoProcesso.Value = "N"
				arrayVerbaFicha(arrayVerbaApontador(1299).Apontador).inGravaFicha.Value = "S"
				arrayVerbaFicha(arrayVerbaApontador(1299).Apontador).InHabilitadoMovto.Value = "S"
				arrayVerbaFicha(arrayVerbaApontador(1299).Apontador).inHabilitadoProcesso.Value = "N"
			End If
		End If

		' Contagem em anos
		locAnosIdade = TruncaDecimal(DateDiff6("m", sncFuncionario("DtNascimento").Value, DateAdd6("d", -1, DateAdd6("m", 1, glcDataCalculo)), FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) / 12, 0)

		' The truncated age goes into all four quantity/value fields, so any of them can be read
		' downstream. For example, a month difference of 407 gives 407/12 = 33.92, truncated to
		' 33.
		arrayVerbaFicha(arrayVerbaApontador(1398).Apontador).qtIntegral = locAnosIdade
		arrayVerbaFicha(arrayVerbaApontador(1398).Apontador).QtMensal = locAnosIdade
		arrayVerbaFicha(arrayVerbaApontador(1398).Apontador).vlIntegral = locAnosIdade
		arrayVerbaFicha(arrayVerbaApontador(1398).Apontador).vlMensal = locAnosIdade
		arrayVerbaFicha(arrayVerbaApontador(1398).Apontador).inGravaFicha.Value = "S"
		arrayVerbaFicha(arrayVerbaApontador(1398).Apontador).InHabilitadoMovto.Value = "S"
		arrayVerbaFicha(arrayVerbaApontador(1398).Apontador).inHabilitadoProcesso.Value = "N"
		arrayVerbaFicha(arrayVerbaApontador(1398).Apontador).tpHabilitacao.Value = "B"

		'96359 - dias maternidade
		If sncFuncionario("TemAfastMatDecimo").Value > 0 Then
			'Seta dias a estaticamente para somente calcular o decimo de maternidade em fevereiro
			arrayVerbaFicha(arrayVerbaApontador(1399).Apontador).qtIntegral = 360 'Diferença
			' Only the monthly fields carry the actual maternity day count; the integral fields
			' keep the fixed 360.
			arrayVerbaFicha(arrayVerbaApontador(1399).Apontador).QtMensal = locDiasMaternidade    'Diferença
			arrayVerbaFicha(arrayVerbaApontador(1399).Apontador).vlIntegral = 360 'Diferença
			arrayVerbaFicha(arrayVerbaApontador(1399).Apontador).vlMensal = locDiasMaternidade    'Diferença
			arrayVerbaFicha(arrayVerbaApontador(1399).Apontador).inGravaFicha.Value = "S"
			arrayVerbaFicha(arrayVerbaApontador(1399).Apontador).InHabilitadoMovto.Value = "S"
			arrayVerbaFicha(arrayVerbaApontador(1399).Apontador).inHabilitadoProcesso.Value = "N"
			arrayVerbaFicha(arrayVerbaApontador(1399).Apontador).tpHabilitacao.Value = "B"

			' Requires maternity days and a positive monthly quantity in entry 1172 or 1173; with
			' the non-short-circuit And/Or every operand is evaluated.
			If (locDiasMaternidade > 0 And (arrayVerbaFicha(arrayVerbaApontador(1172).Apontador).QtMensal > 0 Or arrayVerbaFicha(arrayVerbaApontador(1173).Apontador).QtMensal > 0)) Then
				arrayVerbaFicha(arrayVerbaApontador(1400).Apontador).inGravaFicha.Value = "S"
				arrayVerbaFicha(arrayVerbaApontador(1400).Apontador).InHabilitadoMovto.Value = "S"
				arrayVerbaFicha(arrayVerbaApontador(1400).Apontador).inHabilitadoProcesso.Value = "N"
				arrayVerbaFicha(arrayVerbaApontador(1400).Apontador).tpHabilitacao.Value = "B"

				' The whole 13th-salary lookup is skipped only when the calculation type is 9 and
				' the installation flag inNaoTransita13Folha is set.
				If (Not CBool(GlcTipoCalculo = 9 And snpInstalacaoGeral("inNaoTransita13Folha").Value)) Then
					'pode ja estar calculado 13
					glbParametro1 = "0"
					' The "0" default means any calculation type other than 1 or 7 goes straight
					' to enabling 1404/1405 without a lookup.
					If GlcTipoCalculo = 1 Or GlcTipoCalculo = 7 Then
						' Looks up the value already stored for entry 1400 at the calculation
						' date. The result is compared as text, so only the exact string "0"
						' counts as nothing found.
						glbParametro1 = BuscaValorFicha("B", "VM", sncFuncionario("cdMatricula").Value, sncFuncionario("Sqcontrato").Value, glcDataCalculo, 6, 1, 1400, " ")
						If glbParametro1 = "0" And GlcTipoCalculo = 7 Then
							' For type 7 with nothing found at the calculation date,
							' funBuscaDataDecimo supplies another date and the 1400 lookup is
							' repeated there.
							locDtGrInicial = funBuscaDataDecimo(CInt(sncFuncionario("cdMatricula").Value), sncFuncionario("Sqcontrato").Value, glcDataCalculo)
							If IsDate6(locDtGrInicial) Then
								glbParametro1 = BuscaValorFicha("B", "VM", sncFuncionario("cdMatricula").Value, sncFuncionario("Sqcontrato").Value, locDtGrInicial, 6, 1, 1400, " ")
							End If
						End If
					End If
					' With no stored 1400 value, 1404 and 1405 are enabled. Their complement text
					' shows the day count (45 days gives "45 dias"), and both quantity fields copy
					' the qtIntegral of entry 1172.
					If glbParametro1 = "0" Then
						arrayVerbaFicha(arrayVerbaApontador(1404).Apontador).inGravaFicha.Value = "S"
						arrayVerbaFicha(arrayVerbaApontador(1404).Apontador).InHabilitadoMovto.Value = "S"
						arrayVerbaFicha(arrayVerbaApontador(1404).Apontador).inHabilitadoProcesso.Value = "N"
						arrayVerbaFicha(arrayVerbaApontador(1404).Apontador).tpHabilitacao.Value = "B"
						arrayVerbaFicha(arrayVerbaApontador(1404).Apontador).vlComplemento.Value = CStr(locDiasMaternidade) & " dias" 'Diferença
						arrayVerbaFicha(arrayVerbaApontador(1404).Apontador).qtIntegral = arrayVerbaFicha(arrayVerbaApontador(1172).Apontador).qtIntegral
						arrayVerbaFicha(arrayVerbaApontador(1404).Apontador).QtMensal = arrayVerbaFicha(arrayVerbaApontador(1172).Apontador).qtIntegral
						arrayVerbaFicha(arrayVerbaApontador(1405).Apontador).inGravaFicha.Value = "S"
						arrayVerbaFicha(arrayVerbaApontador(1405).Apontador).InHabilitadoMovto.Value = "S"
						arrayVerbaFicha(arrayVerbaApontador(1405).Apontador).inHabilitadoProcesso.Value = "N"
						arrayVerbaFicha(arrayVerbaApontador(1405).Apontador).tpHabilitacao.Value = "B"
						arrayVerbaFicha(arrayVerbaApontador(1405).Apontador).vlComplemento.Value = CStr(locDiasMaternidade) & " dias" 'Diferença
						arrayVerbaFicha(arrayVerbaApontador(1405).Apontador).qtIntegral = arrayVerbaFicha(arrayVerbaApontador(1172).Apontador).qtIntegral
						arrayVerbaFicha(arrayVerbaApontador(1405).Apontador).QtMensal = arrayVerbaFicha(arrayVerbaApontador(1172).Apontador).qtIntegral
					End If
				End If 'Fim If Not (GlcTipoCalculo = 9 And snpInstalacaoGeral("inNaoTransita13Folha").Value)
				' Type 7 with a positive stored 1400 value takes the other path, 1428/1429,
				' instead of 1404/1405. CDbl converts the looked-up text.
				If GlcTipoCalculo = 7 And CDbl(glbParametro1) > 0 Then
					arrayVerbaFicha(arrayVerbaApontador(1428).Apontador).inGravaFicha.Value = "S"
					arrayVerbaFicha(arrayVerbaApontador(1428).Apontador).InHabilitadoMovto.Value = "S"
					arrayVerbaFicha(arrayVerbaApontador(1428).Apontador).inHabilitadoProcesso.Value = "N"
					arrayVerbaFicha(arrayVerbaApontador(1428).Apontador).tpHabilitacao.Value = "B"
					arrayVerbaFicha(arrayVerbaApontador(1428).Apontador).vlComplemento.Value = CStr(locDiasMaternidade) & " dias" 'Diferença
					arrayVerbaFicha(arrayVerbaApontador(1428).Apontador).qtIntegral = arrayVerbaFicha(arrayVerbaApontador(1172).Apontador).qtIntegral
					arrayVerbaFicha(arrayVerbaApontador(1428).Apontador).QtMensal = arrayVerbaFicha(arrayVerbaApontador(1172).Apontador).qtIntegral
					arrayVerbaFicha(arrayVerbaApontador(1429).Apontador).inGravaFicha.Value = "S"
					arrayVerbaFicha(arrayVerbaApontador(1429).Apontador).InHabilitadoMovto.Value = "S"
					arrayVerbaFicha(arrayVerbaApontador(1429).Apontador).inHabilitadoProcesso.Value = "N"
					If IsDate6(locDtGrInicial) Then
						' When the alternative date exists, the value stored for 1405 there is
						' read. A positive result switches 1429's InHabilitadoMovto from the "S"
						' set just above to "I" and places that value in vlIntegral, so the order
						' of these assignments matters.
						glbParametro1 = BuscaValorFicha("B", "VM", sncFuncionario("cdMatricula").Value, sncFuncionario("Sqcontrato").Value, locDtGrInicial, 6, 1, 1405, " ")
						If CDbl(glbParametro1) > 0 Then
							arrayVerbaFicha(arrayVerbaApontador(1429).Apontador).InHabilitadoMovto.Value = "I"
							arrayVerbaFicha(arrayVerbaApontador(1429).Apontador).vlIntegral = CDbl(glbParametro1)
						End If
					End If
					arrayVerbaFicha(arrayVerbaApontador(1429).Apontador).tpHabilitacao.Value = "B"
					arrayVerbaFicha(arrayVerbaApontador(1429).Apontador).vlComplemento.Value = CStr(locDiasMaternidade) & " dias" 'Diferença
					arrayVerbaFicha(arrayVerbaApontador(1429).Apontador).qtIntegral = arrayVerbaFicha(arrayVerbaApontador(1172).Apontador).qtIntegral
					arrayVerbaFicha(arrayVerbaApontador(1429).Apontador).QtMensal = arrayVerbaFicha(arrayVerbaApontador(1172).Apontador).qtIntegral
				End If
			End If 'Fim If (locDiasMaternidade > 0 And (arrayVerbaFicha(arrayVerbaApontador(1172).Apontador).QtMensal > 0 Or arrayVerbaFicha(arrayVerbaApontador(1173).Apontador).QtMensal > 0))

			'Dias maternidade - Sellenor Fin Publ
			If locDiasMaternidadeFP > 0 Then
				' Entry 2104 is enabled independently of the 1400 branch, but only inside the
				' maternity-flag block.
				arrayVerbaFicha(arrayVerbaApontador(2104).Apontador).inGravaFicha.Value = "S"
				arrayVerbaFicha(arrayVerbaApontador(2104).Apontador).InHabilitadoMovto.Value = "S"
				arrayVerbaFicha(arrayVerbaApontador(2104).Apontador).inHabilitadoProcesso.Value = "N"
				arrayVerbaFicha(arrayVerbaApontador(2104).Apontador).tpHabilitacao.Value = "B"
			End If
		End If 'Fim If sncFuncionario("TemAfastMatDecimo").Value > 0

		' The pension lookup runs last, after every entry above has been set.
		If sncFuncionario("TemMultiContratoBene").Value > 0 Then
			' buscar pensao centralizada, onde as pensoes para varios contrato sao
			' calculadas juntas e divididas proporcionalmente entre o servidores
			BuscaValorPensao()
		End If

	End Sub

End Module
