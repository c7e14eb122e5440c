Option Strict Off
Option Explicit On


Imports GP.DAO
Imports GP.Dominio
Imports GP.Extensoes
Imports GP.Global
Imports GP.Toast
Imports GP.Calculo
Imports GARMETIX.GP.AcessoDados
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods
Imports VBLibrary.VB6Support

Imports GARMETIX.eSocial
Imports GARMETIX.eSocial.Facade
Imports GARMETIX.eSocial.Model
Imports GARMETIX.eSocial.Model.Entity
Imports GARMETIX.eSocial.Model.DetectorMudanca
Imports GARMETIX.eSocial.Model.Reinf
Imports GARMETIX.eSocial.Fila
Imports GARMETIX.GP.Utils

Partial Public Module modCALCULO


	''' <summary>
	''' Rotina responsável por verificar a existencia de afastamentos sem retorno ou de periodo de ferias em aberto
	''' e refazer os periodos de ferias
	''' </summary>
	Public Sub AtualizaPeriodoFerias(PMatricula As Integer, PContrato As Short)
		'CaseIHC343098
		If TemAfastamentoSemRetornoNoGrupoDeFerias(PMatricula, PContrato) Then
			' The last argument is True only when neither check finds an open leave or an open
			' vacation period.
			RefazPeriodosFerias(PMatricula, PContrato, glbDtRef, False)
		ElseIf TemPeriodoDeFeriasAberto_COVID19(PMatricula, PContrato, glbDtRef) = True Then
			RefazPeriodosFerias(PMatricula, PContrato, glbDtRef, False)
		Else
			RefazPeriodosFerias(PMatricula, PContrato, glbDtRef, True)

		End If

	End Sub

	Private Function TemPeriodoDeFeriasAberto_COVID19(PMatricula As Integer, PContrato As Short, PData As String) As Boolean
		Dim Existe As Boolean
		Dim existe1 As Boolean
		Dim existe2 As Boolean
		Dim existe3 As Boolean
		Dim existe4 As Boolean

			' Date literals are written month-first between # signs, so the day and month are not
			' swapped whatever the machine's locale.
			existe1 = supExisteSQL("Select periodoaquisicao.nrperiodo" _
				& " From periodoaquisicao" _
				& " Left Join periodoconcessao ON ((periodoaquisicao.dtinicioperiodo = periodoconcessao.dtinicioperiodo)" _
				& "     Or (periodoaquisicao.nrperiodo = periodoconcessao.nrperiodo))" _
				& "     And (periodoaquisicao.sqcontrato = periodoconcessao.sqcontrato)" _
				& "     And (periodoaquisicao.cdmatricula = periodoconcessao.cdmatricula)" _
				& " WHERE periodoaquisicao.cdmatricula = " & PMatricula _
				& "   And periodoaquisicao.sqcontrato = " & PContrato _
				& "   And NrDiasAdquiridos > 0" _
				& "   And (NrDiasSaldoFeriasPeriodo = 0" _
				& "    Or dtInicioConcessao >= #" & Format6(PData, "mm/dd/yyyy") & "#)", 0, glbDatabaseEmpresaODBC)

			existe2 = supExisteSQL("Select periodoaquisicao.nrperiodo, NrDiasSaldoFeriasPeriodo" _
				& " From periodoaquisicao" _
				& " Where periodoaquisicao.cdmatricula = " & PMatricula _
				& " And periodoaquisicao.sqcontrato  = " & PContrato _
				& " And NrDiasAdquiridos = 0", 0, glbDatabaseEmpresaODBC)

			existe3 = supExisteSQL("Select periodoaquisicao.nrperiodo, NrDiasSaldoFeriasPeriodo" _
				& " From periodoaquisicao" _
				& " Where periodoaquisicao.cdmatricula = " & PMatricula _
				& " And periodoaquisicao.sqcontrato  = " & PContrato _
				& " And NrDiasSaldoFeriasPeriodo = 30" _
				& " And NrDiasAdquiridos = 0", 0, glbDatabaseEmpresaODBC)

			existe4 = supExisteSQL("Select periodoaquisicao.nrperiodo, NrDiasSaldoFeriasPeriodo" _
				& " From periodoaquisicao" _
				& " Where periodoaquisicao.cdmatricula = " & PMatricula _
				& " And periodoaquisicao.sqcontrato  = " & PContrato _
				& " And NrDiasSaldoFeriasPeriodo = 30" _
				& " And NrDiasAdquiridos > 0", 0, glbDatabaseEmpresaODBC)

			' A period with acquired days and a full 30-day balance counts as open when any period
			' with zero acquired days also exists.
			If existe4 = True AndAlso (existe2 = True OrElse existe3 = True) Then
				Existe = True
			Else
				' If that full-balance period is absent, a period with zero acquired days makes
				' the result False, whatever existe1 found.
				If existe2 = True Then
					Existe = False
				Else
					' With no zero-acquired period, open needs both a full-balance period and one
					' that is used up or whose concession starts on or after PData.
					If existe1 = True AndAlso existe4 = True Then
						Existe = True
					Else
						Existe = False
					End If
				End If
			End If

			TemPeriodoDeFeriasAberto_COVID19 = Existe
	End Function

	Private Function TemAfastamentoSemRetornoNoGrupoDeFerias(PMatricula As Integer, PContrato As Short) As Boolean
		' Matches a leave with no end date whose reason is a type-2 item in a group linked to the
		' employee's own vacation type.
		TemAfastamentoSemRetornoNoGrupoDeFerias = supExisteSQL("Select H.CdMatricula from HISTORICOAFASTAMENTO H " _
															   & " Inner Join FUNCIONARIO F ON (F.cdMatricula = H.CdMatricula And F.SqContrato = H.SqContrato) " _
															   & " Where H.CdMatricula = " & PMatricula & " And H.SqContrato = " & PContrato _
															   & " And H.DtFimAfastamento Is Null " _
															   & " And H.CdMotivoAfastamento In " _
															   & " (" _
															   & " Select G.cdItem" _
															   & " From InstalacaoFeriasGrupoAfast I" _
															   & " Inner Join GRUPOFALTAAFASTITEM G ON (G.cdGrupo = I.cdGrupo And G.tpItem = 2)" _
															   & " Where i.cdTipoFerias = F.CdTipoFerias" _
															   & " )", 0, glbDatabaseEmpresaODBC)
	End Function

	Public Sub AtualizaPeriodosTrabalhados(PViradaMensal As Short, Optional parOrigemMovimentoFaltaAfastamento As Boolean = False)
		'Acerta periodo quinquenio, ferias e 13 salario
		Dim locSQL As String
		Dim arrHistAfAt() As typInstalacaoCalendario
		Dim hfEscala() As typInstalacaoEscala

		'Martelo Dezembro 2013
		If Not IsDate6(glcDataCalculo) Then glcDataCalculo = glbDtRef
		'Atualiza matriz escala
		If GlbRefazerMatrizEscala And GlcTipoCalculo > 2 Then
			'Atualiza matriz escala
			If glcDataCalculo = glbDtRef Then
				' The flag is cleared only when the calculation is for the reference month, so
				' runs for other months rebuild the matrices again.
				GlbRefazerMatrizEscala = 0
			End If

			Calendario_A0_MatrizEscala(glcDataCalculo, 0)
			Calendario_A0_MatrizCalend()
		End If

		'Martelo Dezembro 2013
		If Format6(glcDataCalculo, "yyyy/mm") = Format6(glbDtRef, "yyyy/mm") Then
			'Decimo Terceiro Salario

			If snpInstalacaoGeral("inInstalacaoDecimo").Value = "S" AndAlso
				sncFuncionario("In13Sal").Value = "S" Then
				' PViradaMensal is a Short, so any nonzero value takes the rollover branch, which
				' always rebuilds the periods.
				If PViradaMensal Then
					AtualizaPeriodo13S(sncFuncionario("cdMatricula").Value, sncFuncionario("Sqcontrato").Value)
				Else
					'03/03/2015 - havendo simulação de alteração de regra de 13, não é possível calcular os períodos de 13 pois só serão levadas em conta as alterações da tabela de instalação de décimo terceiro (não levaria em conta, por exemplo, se o servidor possui 14salário)
					'Mudança do teste da data de alteração do décimo para período, pois na simulação de troca de regra de 13 em 2016 o percetual discricionário do servidor não estava sendo zerado
					'(pois ele possui mais de um vínculo e o décimo no ano de 2016 estava como adiantamento)
					If Not (IsDate6(sncFuncionario("dtAltFer13s").Value) AndAlso Format6(sncFuncionario("dtAltFer13s").Value, "yyyy/mm") = Format6(glcDataCalculo, "yyyy/mm")) Then
						' Outside rollover, types 3, 5, 6 and 7 rebuild only if the employee has a
						' 13th movement, types 1 and 9 always rebuild, and any other type never
						' does.
						If GlcTipoCalculo = 3 Or GlcTipoCalculo = 5 Or GlcTipoCalculo = 6 Or GlcTipoCalculo = 7 Then
							If sncFuncionario("TemDecimo").Value > 0 Then
								AtualizaPeriodo13S(sncFuncionario("cdMatricula").Value, sncFuncionario("Sqcontrato").Value)
							End If
						ElseIf GlcTipoCalculo = 1 Or GlcTipoCalculo = 9 Then
							AtualizaPeriodo13S(sncFuncionario("cdMatricula").Value, sncFuncionario("Sqcontrato").Value)
						End If
					End If
				End If
			End If

		End If

		If Format6(glcDataCalculo, "yyyy/mm") = Format6(glbDtRef, "yyyy/mm") Then
			If snpInstalacaoGeral("In14sal").Value = True AndAlso
				sncFuncionario("In14sal").Value = True Then
				If PViradaMensal Then
					glbcls14Salario.AtualizaPeriodo14s(sncFuncionario("cdMatricula").Value, sncFuncionario("Sqcontrato").Value, glcDtSaldoSalario, glcDataCalculo, sncFuncionario("dtAdmissao").Value, sncFuncionario("DtNascimento").Value, sncFuncionario("cdFilial").Value, sncFuncionario("cdEscalaTrabalho").Value, sncFuncionario("In14sal").Value, 0)
				Else
					'Mudança do teste da data de alteração do décimo para período, pois na simulação de troca de regra de 13 em 2016 o percetual discricionário do servidor não estava sendo zerado
					'(pois ele possui mais de um vínculo e o décimo no ano de 2016 estava como adiantamento)
					If Not (IsDate6(sncFuncionario("dtAltFer13s").Value) AndAlso Format6(sncFuncionario("dtAltFer13s").Value, "yyyy/mm") = Format6(glcDataCalculo, "yyyy/mm")) Then
						If GlcTipoCalculo = 1 Or GlcTipoCalculo = 9 Then
							glbcls14Salario.AtualizaPeriodo14s(sncFuncionario("cdMatricula").Value, sncFuncionario("Sqcontrato").Value, glcDtSaldoSalario, glcDataCalculo, sncFuncionario("dtAdmissao").Value, sncFuncionario("DtNascimento").Value, sncFuncionario("cdFilial").Value, sncFuncionario("cdEscalaTrabalho").Value, sncFuncionario("In14sal").Value, 0)
						End If
					End If
				End If
			End If
		End If

		If Format6(glcDataCalculo, "yyyy/mm") = Format6(glbDtRef, "yyyy/mm") Then
			If snpInstalacaoGeral("InInstalacaoFerias").Value = "S" AndAlso (sncFuncionario("inFerias").Value = "S" And sncFuncionario("cdTipoFerias").Value > 0) Then
				If PViradaMensal Then
					AtualizaPeriodoFerias(sncFuncionario("cdMatricula").Value, sncFuncionario("Sqcontrato").Value)
				Else
					'Mudança do teste da data de alteração de ferias, pois na simulação de alteração e uma cessão muito próximo, a emissão da cessão não estava calculando as ferias
					If Not IsDate6(sncFuncionario("dtAltFer13s").Value) OrElse Format6(sncFuncionario("dtAltFer13s").Value, "yyyy/mm/dd") <> Format6(DateAdd6("d", -1, DateAdd6("m", 1, glcDataCalculo)), "yyyy/mm/dd") Then
						If GlcTipoCalculo = 3 Then
							If sncFuncionario("TemFerias").Value > 0 Then
								AtualizaPeriodoFerias(sncFuncionario("cdMatricula").Value, sncFuncionario("Sqcontrato").Value)
							End If
						ElseIf GlcTipoCalculo = 1 Or GlcTipoCalculo = 9 Then
							AtualizaPeriodoFerias(sncFuncionario("cdMatricula").Value, sncFuncionario("Sqcontrato").Value)
						End If
					End If
				End If

			End If
		End If

		Dim objHistTS As New clsHistoricoTSApuracao

		' Copies of both module matrices are taken here and written back after the time-band
		' history update, so anything that update leaves in them is discarded.
		arrHistAfAt = CloneArray6(modESCALA.MatrizInstalacaoCalendario, False)
		hfEscala = CloneArray6(modESCALA.MatrizInstalacaoEscala, False)

		If PViradaMensal Then
			objHistTS.AtualizaHistoricoFaixaTempo(0, "", "", "", True, 0)
		Else
			If sncFuncionario("TemMovFaixaTpo").Value > 0 Then
				objHistTS.AtualizaHistoricoFaixaTempo(0, "", "", "", False, 0)
			End If
		End If

		modESCALA.MatrizInstalacaoCalendario = CloneArray6(arrHistAfAt, False)
		modESCALA.MatrizInstalacaoEscala = CloneArray6(hfEscala, False)

		If PViradaMensal Then
			' The stamp is the last day of the calculation month, which is the date compared
			' before vacation periods are rebuilt and the month compared before 13th and 14th
			' periods are rebuilt. Later runs in the same month that are not a monthly rollover
			' therefore skip those rebuilds.
			locSQL = "UPDATE Funcionario SET"
			locSQL = locSQL & "  dtAltFer13s = '" & Format6(DateAdd6("d", -1, DateAdd6("m", 1, glcDataCalculo)), "mm/dd/yyyy") & "'"
			' When the call comes from an absence movement, dtAltFxaTpo keeps its old value.
			If Not parOrigemMovimentoFaltaAfastamento Then
				locSQL = locSQL & ", dtAltFxaTpo = '" & Format6(glcDataCalculo, "mm/dd/yyyy") & "'"
			End If
			locSQL = locSQL & " WHERE (cdMatricula =" & sncFuncionario("cdMatricula").Value
			locSQL = locSQL & "    AND sqContrato =" & sncFuncionario("Sqcontrato").Value & ")"
			supExecutaSQL(locSQL, 512, glbDatabaseEmpresaODBC)
		End If

	End Sub

	Public Sub AtualizaQtHorasVerbasFicha(pcdMatricula As Integer, pSqContrato As Short, PdtCompetencia As String, PvalorSalarioHora As Double)

		Call supBeginTrans()

		glbSQL = " update FichaFinanceira "
		' Hours are value divided by the hourly salary, so 1500.00 at 25.00 per hour gives 60
		' hours. The number is written with a decimal point so the SQL parses the same in every
		' locale.
		glbSQL = glbSQL & " set qtHorasIntegral = VlIntegral /" & supConverteNumeroFormatoAmericano(PvalorSalarioHora)
		glbSQL = glbSQL & ", qtHorasmensal = VlMensal /" & supConverteNumeroFormatoAmericano(PvalorSalarioHora)
		glbSQL = glbSQL & " Where (cdMatricula =" & pcdMatricula & " and SqContrato =" & pSqContrato & ")"
		glbSQL = glbSQL & " and (dtCompetencia =#" & Format6(PdtCompetencia, "mm/dd/yyyy") & "#"
		glbSQL = glbSQL & "  and TpCalculo = 9 and sqHabilitacao = 1)"

		' The commit runs only when the update succeeds.
		If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
			'nada
		Else
			Call supCommitTrans()
		End If

	End Sub

	Public Sub BaseEncargosRetroativo()

		Dim locQtdVerba As Short

		' The group key is reset so rows from an earlier call are not merged into this employee's
		' first group.
		locDtRetroativa = ""
		Loccdpessoa = 0
		LoccdMatricula = Nothing
		locSqcontrato = Nothing

		glbSQL = "Select Funcionario.cdPessoa, FichaFinanceira.* From Funcionario, FichaFinanceira"
		glbSQL = glbSQL & " Where Funcionario.cdPessoa = " & sncFuncionario("cdPessoa").Value
		glbSQL = glbSQL & " and (FichaFinanceira.cdMatricula = Funcionario.cdMatricula"
		glbSQL = glbSQL & " and FichaFinanceira.sqContrato = Funcionario.sqContrato)"
		''mudanca feita em 10/12/2012
		''permite calculo do ir separado para meses anteriores
		glbSQL = glbSQL & " and (FichaFinanceira.dtCompetencia = #" & Format6(glcDataCalculo, "mm/dd/yyyy") & "#"
		glbSQL = glbSQL & " and FichaFinanceira.tpCalculo = 9 and sqHabilitacao > 0)"
		' This ordering keeps each month, registration and contract together, which the break test
		' in the loop needs.
		glbSQL = glbSQL & " order by FichaFinanceira.dtCompetencia, FichaFinanceira.cdMatricula, FichaFinanceira.sqContrato, FichaFinanceira.cdVerba"

		If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpWork) Then
			Exit Sub
		End If

		If snpWork.EOF Then
			snpWork.Close()
			Exit Sub
		End If

		While Not snpWork.EOF

			' A change of month, registration or contract closes the current group before the row
			' is stored.
			If Format6(snpWork("DtCompetencia").Value, "yyyy/mm") <> Format6(locDtRetroativa, "yyyy/mm") Or snpWork("cdMatricula").Value <> LoccdMatricula Or snpWork("Sqcontrato").Value <> locSqcontrato Then

				' Saving only when the group holds rows means the first row never triggers a
				' write.
				If locQtdVerba > 0 Then
					GravaEncargosRetroativo()
					LimpaArrayVerbaFicha()
				End If

				locDtRetroativa = Format6(snpWork("DtCompetencia").Value, "dd/mm/yyyy")
				Loccdpessoa = snpWork("cdPessoa").Value
				LoccdMatricula = snpWork("cdMatricula").Value
				locSqcontrato = snpWork("Sqcontrato").Value
				locQtdVerba = 0

			End If
			locQtdVerba = locQtdVerba + 1

			' Only the payment date of the last row read is kept.
			locDtPagtoFolha = CStr(snpWork("DtPagamento").Value)

			' Each row is stored at the slot that the pointer array gives for its cdVerba, so a
			' repeated cdVerba inside one group overwrites the earlier value.
			arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").Value).Apontador).vlIntegral = CDbl(snpWork("vlIntegral").Value)
			arrayVerbaFicha(arrayVerbaApontador(snpWork("cdVerba").Value).Apontador).vlMensal = CDbl(snpWork("vlMensal").Value)

			snpWork.MoveNext()

		End While

		snpWork.Close()
		' The last group has no following row to close it, so it is saved after the loop.
		If locQtdVerba > 0 Then
			GravaEncargosRetroativo()
			LimpaArrayVerbaFicha()
		End If

		' This runs even when no group was saved during this call.
		GravaBaseEncargoSqlServer()

	End Sub

	Public Sub BuscaArredAntFolha()

		If sncFuncionario("TemArSd").Value <> 0 Then
			glbSQL = "Select cdVerba, vlMensal " &
					" From FichaFinanceira"
			glbSQL = glbSQL & " Where (cdMatricula = " & sncFuncionario("cdMatricula").Value
			glbSQL = glbSQL & " and sqContrato = " & sncFuncionario("Sqcontrato").Value & ")"
			' The previous competence comes from subtracting one month from the calculation date.
			glbSQL = glbSQL & " and ((dtCompetencia =#" & Format6(DateAdd6("m", -1, glcDataCalculo), "mm/dd/yyyy") & "#)"
			glbSQL = glbSQL & "  and (tpCalculo = 8 or tpCalculo = 9) and sqHabilitacao > 0)"
			glbSQL = glbSQL & " and (cdVerba = 1005 or cdVerba = 1007)"

			If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma) Then
				Exit Sub
			End If

			' The rows are read from glbSnapShot, so the query above must leave its result there.
			Do While Not glbSnapShot.EOF

				' Code 1007 is added into 1008 and code 1005 into 1006. The values are added, not
				' assigned, so they stack on amounts already present in the current month, and
				' both flags are set so the entries are saved.
				If glbSnapShot("cdVerba").Value = 1007 Then
					arrayVerbaFicha(arrayVerbaApontador(1008).Apontador).vlIntegral += glbSnapShot("vlMensal").Value
					''Coerencia realizada em 09/2022 pois nao estava assumindo o valor
					arrayVerbaFicha(arrayVerbaApontador(1008).Apontador).vlAuxiliar += glbSnapShot("vlMensal").Value
					arrayVerbaFicha(arrayVerbaApontador(1008).Apontador).inGravaFicha.Value = "S"
					arrayVerbaFicha(arrayVerbaApontador(1008).Apontador).InHabilitadoMovto.Value = "S"
				Else
					arrayVerbaFicha(arrayVerbaApontador(1006).Apontador).vlIntegral += glbSnapShot("vlMensal").Value
					''Coerencia realizada em 09/2022 pois nao estava assumindo o valor
					arrayVerbaFicha(arrayVerbaApontador(1006).Apontador).vlAuxiliar += glbSnapShot("vlMensal").Value
					arrayVerbaFicha(arrayVerbaApontador(1006).Apontador).inGravaFicha.Value = "S"
					arrayVerbaFicha(arrayVerbaApontador(1006).Apontador).InHabilitadoMovto.Value = "S"
				End If

				glbSnapShot.MoveNext()
			Loop

			glbSnapShot.Close()
		End If

	End Sub

End Module
