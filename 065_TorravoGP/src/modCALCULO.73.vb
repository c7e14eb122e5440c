' Computes formula steps for the module's shared calculation state: FormulaFaixaSalarial reads one
' SalarioFaixa row and sets glcForm_ValorEtapa from it, and FormulaGeral combines
' glcForm_ValorEtapa with glcValorAux under the current operator. FormulaGeral can also move the
' auxiliary amounts glcValorAuxPC/PD/DC/DD into the step or into entries of arrayVerbaFicha. Both
' read the current step from the glcForm_* globals and the current record from sncFuncionario, and
' write missing-data messages to file number 1. The caller must have that record, the step globals
' and file 1 ready before either routine runs, and then reads the result back from
' glcForm_ValorEtapa.
Option Strict Off
Option Explicit On

Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6FileMethods
Imports GP.Dominio

Partial Public Module modCALCULO
	
	''' <summary>
	''' Sets glcForm_ValorEtapa to the band value, scaled by the indicator quote for the calculation
	''' date when the band has an indicator. If the band row is missing, it logs the key and sets 0.
	''' Worked case: vlFaixaSalarial 1000 with quote 2.5 gives 2500.
	''' </summary>
	Public Sub FormulaFaixaSalarial(ByVal PcdVerba As Short)
		Dim locEstruturaSal As Short
		Dim locGrupoFaixaSal As Short
		Dim locVlCotacao As Double
		
		' A positive locEstrutura_Formula_FS takes priority over the structure on the record.
		If locEstrutura_Formula_FS > 0 Then
			locEstruturaSal = locEstrutura_Formula_FS
		Else
			'Para Calculo Rescisão essa variável recebe a estrutura da Fórmula, Pois funcionário já será DEMITIDO
			locEstruturaSal = sncFuncionario("cdEstruturaSalarial").Value
		End If
		
		' The current step's content code and month field are reused here as the group and
		' sequence overrides; zero means the record's own value is used.
		If glcForm_cdConteudoAtual = 0 Then
			locGrupoFaixaSal = sncFuncionario("cdGrupoFaixaSalarial").Value
		Else
			locGrupoFaixaSal = glcForm_cdConteudoAtual
		End If
		
		If glcForm_inMesReferAtual = 0 Then
			' locNrSequenciaFaixa is not declared in this routine, so the value written here stays
			' set for other code after the call.
			locNrSequenciaFaixa = sncFuncionario("nrSequenciaFaixa").Value
		Else
			locNrSequenciaFaixa = glcForm_inMesReferAtual
		End If
		
		locVlCotacao = 0
		
		glbSQL = "Select * FROM SalarioFaixa "
		glbSQL = glbSQL & " Where cdEstruturaSalarial = " & CStr(locEstruturaSal)
		glbSQL = glbSQL & " and cdGrupoFaixaSalarial = " & CStr(locGrupoFaixaSal)
		glbSQL = glbSQL & " and nrSequenciaFaixa = " & CStr(locNrSequenciaFaixa)
		
		' If the query fails, the routine resets the mouse pointer and returns, leaving
		' glcForm_ValorEtapa as it was.
		If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, snpSalarioFaixa) Then
			Screen6.MousePointer = VBRUN.MousePointerConstants.Default
			Exit Sub
		End If
		
		If Not snpSalarioFaixa.EOF Then
			' Only bands with a positive indicator code need a quote; otherwise locVlCotacao stays
			' 0 and is never used.
			If snpSalarioFaixa("cdIndicadorEconomico").Value > 0 Then
				'Pesquisa Cotação
				glbSQL = "Select * From Cotacao"
				glbSQL = glbSQL & (" Where cdIndicador = " & snpSalarioFaixa("cdIndicadorEconomico").Value)
				' The date is written as mm/dd/yyyy between # delimiters, so the quote must match
				' glcDataCalculo exactly.
				glbSQL = glbSQL & " and DtCotacao = #" & Format6(glcDataCalculo, "mm/dd/yyyy", 0, 0) & "# "
				
				' With no recordset argument the result is read from glbSnapShot, which is closed
				' after use.
				If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma) Then
					Exit Sub
				End If
				If Not glbSnapShot.EOF Then
					locVlCotacao = glbSnapShot("VlCotacao").Value
				Else
					' A missing quote is not an error: it is logged and the quote becomes 0, so
					' any indicator-scaled result below becomes 0.
					locVlCotacao = 0
					FilePrintLine6(1, Str6(sncFuncionario("cdMatricula").Value) & "/" & Str6(sncFuncionario("Sqcontrato").Value) & " Estrutura(" & CStr(locEstruturaSal) & ") Grupo(" & CStr(locGrupoFaixaSal) & ") Seq(" & CStr(locNrSequenciaFaixa) & ") da Formula Verba(" & CStr(PcdVerba) & ") Ind.Econômico(" & snpSalarioFaixa("cdIndicadorEconomico").Value & ") Não Existe, Vlr=0")
				End If
				glbSnapShot.Close()
			End If
			
			' In simulation mode (locPSimulado nonzero) vlSimulado replaces vlFaixaSalarial only
			' when it is non-null and greater than 0. A null, zero or negative vlSimulado falls
			' back to vlFaixaSalarial.
			If locPSimulado <> 0 Then
				'UPGRADE_WARNING: Use of Null/IsNull() detected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
				If IsNull(snpSalarioFaixa("vlSimulado").Value) Then
					If snpSalarioFaixa("cdIndicadorEconomico").Value > 0 Then
						'UPGRADE_WARNING: Couldn't resolve default property of object snpSalarioFaixa().vlFaixaSalarial. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
						glcForm_ValorEtapa = snpSalarioFaixa("vlFaixaSalarial").Value * locVlCotacao
					Else
						'UPGRADE_WARNING: Couldn't resolve default property of object snpSalarioFaixa().vlFaixaSalarial. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
						glcForm_ValorEtapa = snpSalarioFaixa("vlFaixaSalarial").Value
					End If
				Else
					If snpSalarioFaixa("vlSimulado").Value > 0 Then 
						If snpSalarioFaixa("cdIndicadorEconomico").Value > 0 Then
							'UPGRADE_WARNING: Couldn't resolve default property of object snpSalarioFaixa().vlSimulado. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
							glcForm_ValorEtapa = snpSalarioFaixa("vlSimulado").Value * locVlCotacao
						Else
							'UPGRADE_WARNING: Couldn't resolve default property of object snpSalarioFaixa().vlSimulado. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
							glcForm_ValorEtapa = snpSalarioFaixa("vlSimulado").Value
						End If
					Else
						If snpSalarioFaixa("cdIndicadorEconomico").Value > 0 Then
							'UPGRADE_WARNING: Couldn't resolve default property of object snpSalarioFaixa().vlFaixaSalarial. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
							glcForm_ValorEtapa = snpSalarioFaixa("vlFaixaSalarial").Value * locVlCotacao
						Else
							'UPGRADE_WARNING: Couldn't resolve default property of object snpSalarioFaixa().vlFaixaSalarial. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
							glcForm_ValorEtapa = snpSalarioFaixa("vlFaixaSalarial").Value
						End If
					End If
				End If
			Else
				If snpSalarioFaixa("cdIndicadorEconomico").Value > 0 Then
					'UPGRADE_WARNING: Couldn't resolve default property of object snpSalarioFaixa().vlFaixaSalarial. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
					glcForm_ValorEtapa = snpSalarioFaixa("vlFaixaSalarial").Value * locVlCotacao
				Else
					'UPGRADE_WARNING: Couldn't resolve default property of object snpSalarioFaixa().vlFaixaSalarial. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
					glcForm_ValorEtapa = snpSalarioFaixa("vlFaixaSalarial").Value
				End If
			End If
		Else
			' With no band row the result is 0 and the log line gives enrolment/contract,
			' structure, group, sequence and formula code.
			FilePrintLine6(1, Str6(sncFuncionario("cdMatricula").Value) & "/" & Str6(sncFuncionario("Sqcontrato").Value) & " Estrutura(" & CStr(locEstruturaSal) & ") Grupo(" & CStr(locGrupoFaixaSal) & ") Seq(" & CStr(locNrSequenciaFaixa) & ") da Formula Verba(" & CStr(PcdVerba) & ") Não Existe, Vlr=0")
			glcForm_ValorEtapa = 0
		End If
		snpSalarioFaixa.Close()
	End Sub
	
	''' <summary>
	''' Applies one operator step (+, -, *, /) of a formula for code PVerba to glcForm_ValorEtapa.
	''' Under + and -, the credit/debit auxiliaries are added to the step or posted to the paired
	''' entries 3242/3243 and their mirrors 1155/1156. Under * and /, only glcValorAux is used.
	''' </summary>
	Public Sub FormulaGeral(ByVal PVerba As Short)
		' Pending auxiliary amounts are discarded before use when the current content code's
		' destination is PVerba itself. They are also discarded when the calculation type is not
		' 10 and that content code is enabled for the process ("S").
		If glcValorAuxPC > 0 Or glcValorAuxPD > 0 Or glcValorAuxDC > 0 Or glcValorAuxDD > 0 Then
			If arrayVerbaFicha(arrayVerbaApontador(glcForm_cdConteudoAtual).Apontador).cdverbaDestino = PVerba Then
				glcValorAuxPC = 0
				glcValorAuxPD = 0
				glcValorAuxDC = 0
				glcValorAuxDD = 0
			ElseIf Not GlcTipoCalculo = 10 And arrayVerbaFicha(arrayVerbaApontador(glcForm_cdConteudoAtual).Apontador).inHabilitadoProcesso.Value = "S" Then
				glcValorAuxPC = 0
				glcValorAuxPD = 0
				glcValorAuxDC = 0
				glcValorAuxDD = 0
			End If
		End If
		
		' At most one pending amount is taken per call, checked in this order, and each is zeroed
		' once moved so it is never added twice.
		If PVerba = 3243 And locVlrVantagem_D > 0 Then
			glcValorAuxPD += locVlrVantagem_D
			locVlrVantagem_D = 0
		ElseIf PVerba = 3243 And locVlrProvento_D > 0 Then
			glcValorAuxPD += locVlrProvento_D
			locVlrProvento_D = 0
		ElseIf PVerba = 3242 And locVlrVantagem_C > 0 Then
			glcValorAuxPC += locVlrVantagem_C
			locVlrVantagem_C = 0
		End If
		
		' For + and - with nothing to add, the routine returns early so the step is unchanged. For
		' * and / it goes on even when glcValorAux is 0.
		If glcValorAux = 0 And glcValorAuxPC = 0 And glcValorAuxPD = 0 And glcValorAuxDC = 0 And glcValorAuxDD = 0 AndAlso (glcForm_tpOperacaoAtual = "+" Or glcForm_tpOperacaoAtual = "-") Then
			Exit Sub
		End If
		
		If glcForm_tpOperacaoAtual = "+" Then
			' And binds tighter than Or, so the test is (3243 with a category D pension entry) or
			' 3272. In those cases glcValorAux is passed through TruncaDecimal with 2 before being
			' added.
			If PVerba = 3243 And arrayVerbaFicha(arrayVerbaApontador(glcForm_cdConteudoAtual).Apontador).TpCategoria.Value = "D" And arrayVerbaFicha(arrayVerbaApontador(glcForm_cdConteudoAtual).Apontador).inVerbaPensao = 1 Or PVerba = 3272 Then
				glcForm_ValorEtapa += TruncaDecimal(glcValorAux, 2)
			Else
				glcForm_ValorEtapa += glcValorAux
			End If
			' Auxiliaries are applied only for the listed entry types, only when at least one is
			' positive, and not for 1157/3244 when the current content entry is category V.
			If (glcForm_tpLancamentoAtual = "VI" Or glcForm_tpLancamentoAtual = "VM" Or glcForm_tpLancamentoAtual = "VB" Or glcForm_tpLancamentoAtual = "QI" Or glcForm_tpLancamentoAtual = "QM" Or glcForm_tpLancamentoAtual = "HI" Or glcForm_tpLancamentoAtual = "HM") AndAlso (glcValorAuxPC > 0 Or glcValorAuxPD > 0 Or glcValorAuxDC > 0 Or glcValorAuxDD > 0) AndAlso (Not (PVerba = 1157 Or PVerba = 3244) OrElse arrayVerbaFicha(arrayVerbaApontador(glcForm_cdConteudoAtual).Apontador).TpCategoria.Value <> "V") Then
				' For 3243 the debit parts join this step and the credit parts go into entry 3242.
				' Its base is then reset to its integral value, and entry 1155 is overwritten to
				' mirror 3242.
				If PVerba = 3243 Then
					glcForm_ValorEtapa += glcValorAuxPD + glcValorAuxDD
					arrayVerbaFicha(arrayVerbaApontador(3242).Apontador).vlIntegral += glcValorAuxPC + glcValorAuxDC
					arrayVerbaFicha(arrayVerbaApontador(3242).Apontador).vlMensal += glcValorAuxPC + glcValorAuxDC
					arrayVerbaFicha(arrayVerbaApontador(3242).Apontador).vlBaseCalculo = arrayVerbaFicha(arrayVerbaApontador(3242).Apontador).vlIntegral
					arrayVerbaFicha(arrayVerbaApontador(1155).Apontador).vlIntegral = arrayVerbaFicha(arrayVerbaApontador(3242).Apontador).vlIntegral
					arrayVerbaFicha(arrayVerbaApontador(1155).Apontador).vlMensal = arrayVerbaFicha(arrayVerbaApontador(3242).Apontador).vlMensal
					arrayVerbaFicha(arrayVerbaApontador(1155).Apontador).vlBaseCalculo = arrayVerbaFicha(arrayVerbaApontador(3242).Apontador).vlBaseCalculo
				ElseIf PVerba = 3242 Then
					glcForm_ValorEtapa += glcValorAuxPC + glcValorAuxDC
					arrayVerbaFicha(arrayVerbaApontador(3243).Apontador).vlIntegral += glcValorAuxPD + glcValorAuxDD
					arrayVerbaFicha(arrayVerbaApontador(3243).Apontador).vlMensal += glcValorAuxPD + glcValorAuxDD
					arrayVerbaFicha(arrayVerbaApontador(3243).Apontador).vlBaseCalculo = arrayVerbaFicha(arrayVerbaApontador(3243).Apontador).vlIntegral
					arrayVerbaFicha(arrayVerbaApontador(1156).Apontador).vlIntegral = arrayVerbaFicha(arrayVerbaApontador(3243).Apontador).vlIntegral
					arrayVerbaFicha(arrayVerbaApontador(1156).Apontador).vlMensal = arrayVerbaFicha(arrayVerbaApontador(3243).Apontador).vlMensal
					arrayVerbaFicha(arrayVerbaApontador(1156).Apontador).vlBaseCalculo = arrayVerbaFicha(arrayVerbaApontador(3243).Apontador).vlBaseCalculo
				ElseIf arrayVerbaFicha(arrayVerbaApontador(PVerba).Apontador).inSomaRetificacao <> 0 Then
					If arrayVerbaFicha(arrayVerbaApontador(PVerba).Apontador).inTpProcessoContabil.Value = "S" Then
						arrayVerbaFicha(arrayVerbaApontador(PVerba).Apontador).vlIntegralC += glcValorAuxPC + glcValorAuxDC
						arrayVerbaFicha(arrayVerbaApontador(PVerba).Apontador).vlIntegralD += glcValorAuxPD + glcValorAuxDD
					Else
						glcForm_ValorEtapa += glcValorAuxPC + glcValorAuxDD - glcValorAuxPD - glcValorAuxDC
					End If
				End If
			End If
		ElseIf glcForm_tpOperacaoAtual = "-" Then
			If PVerba = 3243 And arrayVerbaFicha(arrayVerbaApontador(glcForm_cdConteudoAtual).Apontador).TpCategoria.Value = "D" And arrayVerbaFicha(arrayVerbaApontador(glcForm_cdConteudoAtual).Apontador).inVerbaPensao = 1 Or PVerba = 3272 Then
				glcForm_ValorEtapa -= TruncaDecimal(glcValorAux, 2)
			Else
				glcForm_ValorEtapa -= glcValorAux
			End If
			If (glcForm_tpLancamentoAtual = "VI" Or glcForm_tpLancamentoAtual = "VM" Or glcForm_tpLancamentoAtual = "VB" Or glcForm_tpLancamentoAtual = "QI" Or glcForm_tpLancamentoAtual = "QM" Or glcForm_tpLancamentoAtual = "HI" Or glcForm_tpLancamentoAtual = "HM") AndAlso (glcValorAuxPC > 0 Or glcValorAuxPD > 0 Or glcValorAuxDC > 0 Or glcValorAuxDD > 0) AndAlso (Not (PVerba = 1157 Or PVerba = 3244) OrElse arrayVerbaFicha(arrayVerbaApontador(glcForm_cdConteudoAtual).Apontador).TpCategoria.Value <> "V") Then
				' Mirrors the + branch, removing the paired amounts from this step and from
				' entries 3242/3243 before copying them to 1155/1156.
				If PVerba = 3243 Then
					glcForm_ValorEtapa = glcForm_ValorEtapa - glcValorAuxPD - glcValorAuxDD
					arrayVerbaFicha(arrayVerbaApontador(3242).Apontador).vlIntegral = arrayVerbaFicha(arrayVerbaApontador(3242).Apontador).vlIntegral - glcValorAuxPC - glcValorAuxDC
					arrayVerbaFicha(arrayVerbaApontador(3242).Apontador).vlMensal = arrayVerbaFicha(arrayVerbaApontador(3242).Apontador).vlMensal - glcValorAuxPC - glcValorAuxDC
					arrayVerbaFicha(arrayVerbaApontador(3242).Apontador).vlBaseCalculo = arrayVerbaFicha(arrayVerbaApontador(3242).Apontador).vlIntegral
					arrayVerbaFicha(arrayVerbaApontador(1155).Apontador).vlIntegral = arrayVerbaFicha(arrayVerbaApontador(3242).Apontador).vlIntegral
					arrayVerbaFicha(arrayVerbaApontador(1155).Apontador).vlMensal = arrayVerbaFicha(arrayVerbaApontador(3242).Apontador).vlMensal
					arrayVerbaFicha(arrayVerbaApontador(1155).Apontador).vlBaseCalculo = arrayVerbaFicha(arrayVerbaApontador(3242).Apontador).vlBaseCalculo
				ElseIf PVerba = 3242 Then
					glcForm_ValorEtapa = glcForm_ValorEtapa - glcValorAuxPC - glcValorAuxDC
					arrayVerbaFicha(arrayVerbaApontador(3243).Apontador).vlIntegral = arrayVerbaFicha(arrayVerbaApontador(3243).Apontador).vlIntegral - glcValorAuxPD - glcValorAuxDD
					arrayVerbaFicha(arrayVerbaApontador(3243).Apontador).vlMensal = arrayVerbaFicha(arrayVerbaApontador(3243).Apontador).vlMensal - glcValorAuxPD - glcValorAuxDD
					arrayVerbaFicha(arrayVerbaApontador(3243).Apontador).vlBaseCalculo = arrayVerbaFicha(arrayVerbaApontador(3243).Apontador).vlIntegral
					arrayVerbaFicha(arrayVerbaApontador(1156).Apontador).vlIntegral = arrayVerbaFicha(arrayVerbaApontador(3243).Apontador).vlIntegral
					arrayVerbaFicha(arrayVerbaApontador(1156).Apontador).vlMensal = arrayVerbaFicha(arrayVerbaApontador(3243).Apontador).vlMensal
					arrayVerbaFicha(arrayVerbaApontador(1156).Apontador).vlBaseCalculo = arrayVerbaFicha(arrayVerbaApontador(3243).Apontador).vlBaseCalculo
				ElseIf arrayVerbaFicha(arrayVerbaApontador(PVerba).Apontador).inSomaRetificacao <> 0 Then
					If arrayVerbaFicha(arrayVerbaApontador(PVerba).Apontador).inTpProcessoContabil.Value = "S" Then
						arrayVerbaFicha(arrayVerbaApontador(PVerba).Apontador).vlIntegralC += glcValorAuxPC + glcValorAuxDC
						arrayVerbaFicha(arrayVerbaApontador(PVerba).Apontador).vlIntegralD += glcValorAuxPD + glcValorAuxDD
					Else
						' The net is reversed from the + case: PC 100, DD 20, PD 30, DC 10 gives
						' -80.
						glcForm_ValorEtapa = glcForm_ValorEtapa - glcValorAuxPC - glcValorAuxDD + glcValorAuxPD + glcValorAuxDC
					End If
				End If
			End If
		ElseIf glcForm_tpOperacaoAtual = "*" Then
			' Multiplication runs when both values are positive, or in one case: a negative step
			' with entry type VS, multiplier -1 and content code 1491. For example -50 becomes 50.
			' Every other combination sets the step to 0.
			If glcForm_ValorEtapa > 0 And glcValorAux > 0 Or glcForm_ValorEtapa < 0 And glcForm_tpLancamentoAtual = "VS" And glcValorAux = -1 And glcForm_cdConteudoAtual = 1491 Then
				' When the calling reference is "H", the special-case product is formatted with
				' "0.00" and converted back to Double, leaving two decimal places.
				If locRefVerbaChamaFormula = "H" Then
					If PVerba = 3243 And arrayVerbaFicha(arrayVerbaApontador(glcForm_cdConteudoAtual).Apontador).TpCategoria.Value = "D" And arrayVerbaFicha(arrayVerbaApontador(glcForm_cdConteudoAtual).Apontador).inVerbaPensao = 1 Or PVerba = 3272 Then
						glcForm_ValorEtapa = CDbl(Format6(glcForm_ValorEtapa * TruncaDecimal(glcValorAux, 2), "0.00", 0, 0))
					Else
						glcForm_ValorEtapa *= glcValorAux
					End If
				Else
					If PVerba = 3243 And arrayVerbaFicha(arrayVerbaApontador(glcForm_cdConteudoAtual).Apontador).TpCategoria.Value = "D" And arrayVerbaFicha(arrayVerbaApontador(glcForm_cdConteudoAtual).Apontador).inVerbaPensao = 1 Or PVerba = 3272 Then
						glcForm_ValorEtapa *= TruncaDecimal(glcValorAux, 2)
					Else
						glcForm_ValorEtapa *= glcValorAux
					End If
				End If
			Else
				glcForm_ValorEtapa = 0
			End If
		ElseIf glcForm_tpOperacaoAtual = "/" Then
			' Division runs only when both values are positive. Otherwise the step becomes 0, so a
			' zero or negative divisor never reaches the division.
			If glcForm_ValorEtapa > 0 And glcValorAux > 0 Then
				If locRefVerbaChamaFormula = "H" Then
					If PVerba = 3243 And arrayVerbaFicha(arrayVerbaApontador(glcForm_cdConteudoAtual).Apontador).TpCategoria.Value = "D" And arrayVerbaFicha(arrayVerbaApontador(glcForm_cdConteudoAtual).Apontador).inVerbaPensao = 1 Or PVerba = 3272 Then
						' As with multiplication, a reference of "H" formats the special-case
						' quotient with "0.00" and converts it back, e.g. 100 / 3 gives 33.33.
						glcForm_ValorEtapa = CDbl(Format6(glcForm_ValorEtapa / TruncaDecimal(glcValorAux, 2), "0.00", 0, 0))
					Else
						glcForm_ValorEtapa /= glcValorAux
					End If
				Else
					If PVerba = 3243 And arrayVerbaFicha(arrayVerbaApontador(glcForm_cdConteudoAtual).Apontador).TpCategoria.Value = "D" And arrayVerbaFicha(arrayVerbaApontador(glcForm_cdConteudoAtual).Apontador).inVerbaPensao = 1 Or PVerba = 3272 Then
						glcForm_ValorEtapa /= TruncaDecimal(glcValorAux, 2)
					Else
						glcForm_ValorEtapa /= glcValorAux
					End If
				End If
			Else
				glcForm_ValorEtapa = 0
			End If
		End If
	End Sub
End Module
