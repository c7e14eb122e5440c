' Payroll calculation helpers that build SQL text in shared variables (glbSQL, locSQL) and run it
' through supCreateRecordset or clsContainer.LoadFromSQL. They take the employee from the shared
' sncFuncionario record and the period from globals such as glcDataCalculo, glcPeriodoPontoDe and
' glcPeriodoPontoAte. Several Short functions act as flags: they return -1 when their condition
' holds and otherwise keep the default 0. The two private filter functions return WHERE fragments
' that begin with AND, and the caller appends them to queries over the table whose name it passes
' in. funAtualizaGeraFichaWork must create its work table before its two updates, and each step
' runs only if the previous one succeeded.
Option Strict Off
Option Explicit On

Imports GARMETIX.GP.Utils
Imports GARMETIX.GP.AcessoDados
Imports Torravo.GP.Domain.Models
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6FileMethods
Imports VBLibrary.VB6VariantMethods
Partial Public Module modCALCULO

	''' <summary>
	''' Copies one contract's FichaFinanceira rows for the averaging verbas (plus 1017) into a new
	''' table named PTabela, then adds verba 1447's hours onto the copied rows. Because SELECT INTO
	''' creates the table, PTabela must not already exist. No return value is assigned, so callers
	''' get Nothing.
	''' </summary>
	Public Function funAtualizaGeraFichaWork(ByVal pcdMatricula As Integer, ByVal pSqContrato As Short, ByVal PTabela As String)

		glbSQL = "Select * into " & PTabela
		glbSQL = glbSQL & " from FichaFinanceira"
		glbSQL = glbSQL & " where cdMatricula =" & pcdMatricula
		glbSQL = glbSQL & "   and sqContrato =" & pSqContrato
		' With retroactive tables on, the verba list comes from the history table for the month
		' and year of glcDataCalculo; for example, a calculation date in March 2024 filters nrMes
		' = 3 and nrAno = 2024.
		If locUtilizaTabelasRetroativas Then
			glbSQL = glbSQL & "   and (cdVerba in(Select cdVerba from TipoMediaIncidencia_Historico"
			glbSQL = glbSQL & "   where nrMes =" & Month(glcDataCalculo)
			glbSQL = glbSQL & "   and nrAno =" & Year(glcDataCalculo)
			glbSQL = glbSQL & ") or cdVerba = 1017)"
		Else
			glbSQL = glbSQL & "   and (cdVerba in(Select cdVerba from TipoMediaIncidencia) or cdVerba = 1017)"
		End If
		' The updates run only if the copy succeeded, and the second update runs only if the first
		' did.
		If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Instantaneo, glbPlataforma) = True Then
			' For each copied row of a verba flagged inConsideraHorasMesFerias = -1, it adds the
			' qtHorasIntegral of the matching 1447 row. That row must share competência, tpCalculo
			' and sqHabilitacao. Coalesce adds 0 when no such row exists, so the column is not
			' turned into NULL.
			glbSQL = "Update " & PTabela & " set qtHorasIntegral =qtHorasIntegral + "
			glbSQL = glbSQL & " Coalesce((Select qtHorasIntegral from FichaFinanceira FF "
			glbSQL = glbSQL & " where FF.cdMatricula = " & PTabela & ".cdMatricula"
			glbSQL = glbSQL & " and FF.sqContrato = " & PTabela & ".sqContrato"
			glbSQL = glbSQL & " and FF.dtCompetencia = " & PTabela & ".dtCompetencia"
			glbSQL = glbSQL & " and FF.tpCalculo = " & PTabela & ".tpCalculo"
			glbSQL = glbSQL & " and FF.sqHabilitacao = " & PTabela & ".sqHabilitacao"
			glbSQL = glbSQL & " and FF.cdVerba = 1447),0)"
			glbSQL = glbSQL & " where cdVerba in ("
			If locUtilizaTabelasRetroativas Then
				glbSQL = glbSQL & " Select cdVerba from TipoMediaIncidencia_Historico" '03/09/2009
				glbSQL = glbSQL & "   where nrMes =" & Month(glcDataCalculo)
				glbSQL = glbSQL & "   and nrAno =" & Year(glcDataCalculo)
				glbSQL = glbSQL & "   and inConsideraHorasMesFerias = -1)" 'acrescentada restrição  08/09/2010
			Else
				glbSQL = glbSQL & " Select cdVerba from TipoMediaIncidencia"
				glbSQL = glbSQL & " where inConsideraHorasMesFerias = -1)"
			End If
			If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Instantaneo, glbPlataforma) = True Then
				' Runs the same correlated update for qtHorasMensal. It is a separate statement,
				' so each column is summed from its own 1447 value.
				glbSQL = "Update " & PTabela & " set qtHorasMensal =qtHorasMensal + "
				glbSQL = glbSQL & " Coalesce((Select qtHorasMensal from FichaFinanceira FF "
				glbSQL = glbSQL & " where FF.cdMatricula = " & PTabela & ".cdMatricula"
				glbSQL = glbSQL & " and FF.sqContrato = " & PTabela & ".sqContrato"
				glbSQL = glbSQL & " and FF.dtCompetencia = " & PTabela & ".dtCompetencia"
				glbSQL = glbSQL & " and FF.tpCalculo = " & PTabela & ".tpCalculo"
				glbSQL = glbSQL & " and FF.sqHabilitacao = " & PTabela & ".sqHabilitacao"
				glbSQL = glbSQL & " and FF.cdVerba = 1447),0)"
				glbSQL = glbSQL & " where cdVerba in ("
				If locUtilizaTabelasRetroativas Then
					glbSQL = glbSQL & " Select cdVerba from TipoMediaIncidencia_Historico" '03/09/2009
					glbSQL = glbSQL & "   where nrMes =" & Month(glcDataCalculo)
					glbSQL = glbSQL & "   and nrAno =" & Year(glcDataCalculo)
					glbSQL = glbSQL & "   and inConsideraHorasMesFerias = -1)" 'acrescentada restrição  08/09/2010
				Else
					glbSQL = glbSQL & " Select cdVerba from TipoMediaIncidencia"
					glbSQL = glbSQL & " where inConsideraHorasMesFerias = -1)"
				End If
				' The result of this last update is not used.
				If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Instantaneo, glbPlataforma) = True Then
				End If
			End If
		End If
	End Function

	''' <summary>
	''' Returns the dtCompetencia of one tpCalculo 6 row with sqHabilitacao above zero in the year
	''' of PData. It returns Nothing when no row is found or the query fails. PData must be
	''' convertible to a date for Year to work.
	''' </summary>
	Public Function funBuscaDataDecimo(ByVal pcdMatricula As Integer, ByVal pSqContrato As Short, ByVal PData As String) As String

		''Busca a DataCompetencia de 13 Salário+
		glbSQL = "Select top 1 dtCompetencia"
		glbSQL = glbSQL & " From FichaFinanceira"
		glbSQL = glbSQL & " Where (cdMatricula = " & pcdMatricula
		glbSQL = glbSQL & " and sqContrato = " & pSqContrato & ")"
		glbSQL = glbSQL & " and year(dtCompetencia) = " & Year(PData)
		glbSQL = glbSQL & " and tpCalculo = 6" 'Não Pode ser o tpCalculo = 8 (Calculo de Encargos e 13 Salário+), pois quando o funcionário ser Verificado pelo movimento Complementar ele será Liquidado duas vezes.
		glbSQL = glbSQL & " and sqHabilitacao > 0"

		' No recordset is passed in this call, so the result is read from the shared glbSnapShot.
		If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dinamico, glbPlataforma) = True Then
			If glbSnapShot.EOF = False Then
				funBuscaDataDecimo = glbSnapShot("DtCompetencia").Value
			End If
			' The snapshot is closed whether or not a row was found.
			glbSnapShot.Close()
		End If

	End Function


	'----------------------------------------------------------------------
	' Efetua diversas verificações a serem iniciadas a cada funcionário
	' processado pelo executor do cálculo ou pela folha no modo loop
	'----------------------------------------------------------------------
	Public Function funCriticaLoopFuncionario() As Short

		'Verifica se é um funcionario pode ser calculado em Alguma Escala (Data Admissão - Data Cálculo)
		If Format6(sncFuncionario("dtAdmissao").Value, "yyyy/mm/dd") > Format6(glcPeriodoPontoAte, "yyyy/mm/dd") Then
			' Writes to file number 1, which the caller must already have open. The dates are
			' compared as yyyy/mm/dd strings, which sort in the same order as the dates.
			FilePrintLine6(1, "Funcionário:" & sncFuncionario("cdMatricula").Value & "/" & sncFuncionario("Sqcontrato").Value & " Data Admissão maior que Data Cálculo ")
			' Any other case leaves the result at 0, so the caller can tell a rejected employee by
			' -1.
			funCriticaLoopFuncionario = -1
		End If
	End Function


	''' <summary>
	''' Looks up the end of apuração for one time band of a matrícula/contract. If no row is found
	''' or the query fails, the Date default value is returned.
	''' </summary>
	Public Function funDataFinal(parFaixaTempo As Short, parMatricula As Object, parSequencia As Object) As Date

		' A NULL end is replaced by a far-future date, so an open band compares later than any
		' real date. NOLOCK reads without taking shared locks.
		locSQL = "SELECT COALESCE(dtFimApuracao, '2100-12-31') AS dtFimApuracao FROM MovimentoFaixaTempo WITH (NOLOCK)"
		locSQL = locSQL & " WHERE CdMatricula = " & parMatricula
		locSQL = locSQL & " AND SqContrato = " & parSequencia
		locSQL = locSQL & " AND CdFaixa = " & parFaixaTempo

		' Unlike the other calls here, this one passes snpWork and recordset type 2, and a return
		' value of 0 counts as success.
		If supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpWork) = 0 Then
			If snpWork.EOF = False Then
				funDataFinal = snpWork.Fields("dtFimApuracao").Value
			End If
			snpWork.Close()
		End If

	End Function

	''' <summary>
	''' Returns -1 only when the employee's NrPeriodo is -1 and DtUltPerFerGoz holds a valid date
	''' later than PDataFim; otherwise it returns 0.
	''' </summary>
	Public Function AlteracaoDtUltPerFerGoz(ByVal PDataFim As String) As Short

		' The checks are nested so that Null and non-date values are filtered out before any
		' comparison or Format6 call.
		If IsNull(sncFuncionario("NrPeriodo").Value) = False Then
			If sncFuncionario("NrPeriodo").Value = -1 Then
				If IsDate6(sncFuncionario("DtUltPerFerGoz").Value) Then
					If Format6(sncFuncionario("DtUltPerFerGoz").Value, "yyyy/mm/dd") > Format6(PDataFim, "yyyy/mm/dd") Then
						AlteracaoDtUltPerFerGoz = -1
					End If
				End If
			End If
		End If

	End Function


	''' <summary>
	''' Sums the employee's active fixed movements for the verbas listed in GPEDUVERBAS. Each
	''' vlMovimento is prorated by the days it covers in the period, out of glcUltimoDiaMes. The
	''' result is 0 when no rows match or when an error is caught.
	''' </summary>
	Private Function funNrHorasMovtoJornadaIntegrado() As Double

		Dim locClsVerba As New clsContainer

		Dim locSQL As String = ""

		Try

			funNrHorasMovtoJornadaIntegrado = 0

			'//================================================================================
			'// Efetua leitura da tabela de Vínculos evitando a soma de horas atribuídas
			'// em mais de um vínculo
			'//================================================================================
			locSQL = "SELECT"
			locSQL = locSQL & "  MOVIMENTOFIXO.DTINICIOVALIDADE,"
			locSQL = locSQL & "  MOVIMENTOFIXO.DTFINALVALIDADE,"
			locSQL = locSQL & "  MOVIMENTOFIXO.VLMOVIMENTO, " 'acrescido campo para Integral e Semanal --29-6-9
			locSQL = locSQL & "  MOVIMENTOFIXO.INSUSPENSO " 'acrescido campo para desconsider suspensos - 22/12/2010
			locSQL = locSQL & " FROM"
			locSQL = locSQL & "  MOVIMENTOFIXO"
			locSQL = locSQL & "  INNER JOIN ( SELECT"
			locSQL = locSQL & "                CD_VERBA"
			locSQL = locSQL & "               FROM"
			locSQL = locSQL & "                GPEDUVERBAS AS GPEDUVERBAS_TEMP"
			' The subquery picks the latest DT_INICIO_VALIDADE that is not after glcDataCalculo,
			' so only the verbas of that single version of GPEDUVERBAS qualify.
			locSQL = locSQL & "               WHERE  GPEDUVERBAS_TEMP.DT_INICIO_VALIDADE = (SELECT"
			locSQL = locSQL & "                                                               MAX ( GPEDUVERBAS_ULTIMACOMPETENCIA.DT_INICIO_VALIDADE )"
			locSQL = locSQL & "                                                              FROM"
			locSQL = locSQL & "                                                               GPEDUVERBAS AS GPEDUVERBAS_ULTIMACOMPETENCIA"
			locSQL = locSQL & "                                                              WHERE  GPEDUVERBAS_ULTIMACOMPETENCIA.DT_INICIO_VALIDADE <= " & funSQLAjustaData(glcDataCalculo) & " ) ) AS GPEDUVERBAS "
			locSQL = locSQL & "   ON GPEDUVERBAS.CD_VERBA = MOVIMENTOFIXO.CDVERBA"
			' FUNCIONARIO is joined only on matrícula and contract, and GPEDUCARGOS only through
			' CDCARGO, so these joins just require the related rows to exist.
			locSQL = locSQL & "  INNER JOIN FUNCIONARIO" 'Retirado filtro destes campos devido a mudança de cargo e alteração de contrato do servidor acarretava a perda de 1 vinculo no serviço público.
			locSQL = locSQL & "   ON FUNCIONARIO.CDMATRICULA = MOVIMENTOFIXO.cdMatricula "
			locSQL = locSQL & "      AND FUNCIONARIO.SQCONTRATO = MOVIMENTOFIXO.sqContrato "
			locSQL = locSQL & "  INNER JOIN GPEDUCARGOS"
			locSQL = locSQL & "   ON GPEDUCARGOS.CD_CARGO = FUNCIONARIO.CDCARGO"
			locSQL = locSQL & " WHERE  MOVIMENTOFIXO.CDMATRICULA = " & sncFuncionario("cdMatricula").Value
			locSQL = locSQL & "    AND MOVIMENTOFIXO.SQCONTRATO = " & sncFuncionario("Sqcontrato").Value
			' Together with the next line, this is an overlap test: a row qualifies if its
			' validity touches any day between glcDtInicioCalculo and glcDtFimCalculo.
			locSQL = locSQL & "    AND DtInicioValidade <= " & funSQLAjustaData(glcDtFimCalculo) '03/09/2018
			locSQL = locSQL & "    AND DtFinalValidade >= " & funSQLAjustaData(glcDtInicioCalculo) '03/09/2018
			' Rows suspended with 'S' are excluded, as are rows whose NROCORRIDO count has reached
			' NROCORRENCIA.
			locSQL = locSQL & "    AND MOVIMENTOFIXO.INSUSPENSO <> 'S'" '22/12/2010
			locSQL = locSQL & "    AND MOVIMENTOFIXO.NROCORRIDO < MOVIMENTOFIXO.NROCORRENCIA " 'Alterado dia 27/12/2010

			If locClsVerba.LoadFromSQL(locSQL, glbDatabaseEmpresaODBC) Then

				If locClsVerba.Count = 0 Then

					' With no rows, an inconsistency is recorded and the result stays at the 0 set
					' above.
					subGeraInconsistenciaCalculo("Não foi encontrado Movimento Fixo de integração (horas/aula). Matrícula: " & sncFuncionario("cdMatricula").Value & "/" & sncFuncionario("Sqcontrato").Value)

				Else

					Dim data_de_inicio As Date
					Dim data_de_fim As Date
					Dim dias As Integer
					Dim vlMovimento As Double = 0

					locClsVerba.MoveFirst()

					' Do...Loop Until runs the body before it tests EOF; this is safe here because
					' Count is known to be above zero.
					Do

						'atribuição do período a ser considerado no cálculo simples
						data_de_inicio = glcPeriodoPontoDe
						' The start is the later of the period start and the row's start of
						' validity.
						If Format6(glcPeriodoPontoDe, "yyyy/mm/dd") < Format6(locClsVerba.Fields("DTINICIOVALIDADE").AsDate, "yyyy/mm/dd") Then
							data_de_inicio = locClsVerba.Fields("DTINICIOVALIDADE").AsDate
						End If

						' The default end is day glcUltimoDiaMes of the month and year of
						' glcPeriodoPontoAte, built as a dd/mm/yyyy string and checked by
						' AchaDataValida.
						data_de_fim = AchaDataValida(Format6(glcUltimoDiaMes, "00") & "/" & Format6(glcPeriodoPontoAte, "mm/yyyy"))
						If IsDate6(locClsVerba.Fields("DtFinalValidade").Value) Then
							' The row's own end replaces the default only when inSuspenso is not
							' "E" and that end is not after glcPeriodoPontoAte.
							If Not (locClsVerba.Fields("inSuspenso").AsString = "E" Or Format6(locClsVerba.Fields("DtFinalValidade").AsDate, "yyyy/mm/dd") > Format6(glcPeriodoPontoAte, "yyyy/mm/dd")) Then
								data_de_fim = locClsVerba.Fields("DtFinalValidade").AsDate
							End If
						End If

						' Counts days inclusively, so a start and end on the same day gives 1.
						dias = CInt(DateDiff6("d", data_de_inicio, data_de_fim) + 1)

						' A period ending on February 28 or 29 is padded up to glcUltimoDiaMes.
						' For example, with glcUltimoDiaMes = 30, a February 1 to 28 row gets 28 +
						' 2 = 30 days, which is the full value.
						If Month(data_de_fim) = 2 And Day(data_de_fim) >= 28 Then
							dias += (glcUltimoDiaMes - Day(data_de_fim))
						End If
						' Caps the count so that no row is prorated above its full monthly value.
						If dias > glcUltimoDiaMes Then
							dias = glcUltimoDiaMes
						End If

						' Proration uses Decimal. For example, vlMovimento 40, glcUltimoDiaMes 30
						' and dias 10 give 13.333..., which TruncaDecimal takes to 2 places
						' (13.33) before it is added to the total.
						vlMovimento += TruncaDecimal(((CDec(locClsVerba.Fields("vlMovimento").AsCurrency) / CDec(glcUltimoDiaMes)) * CDec(dias)), 2)

						locClsVerba.MoveNext()

					Loop Until locClsVerba.EOF

					funNrHorasMovtoJornadaIntegrado = vlMovimento

				End If

			End If

			locClsVerba = Nothing

		Catch e As Exception
			' Errors are shown in a message box with style 16; the function then returns the 0 set
			' at the start.
			supSMsgBox(supRetornaErroTraduzido(Err(), True), 16)
		End Try

	End Function

	''' <summary>
	''' Builds an AND ... NOT IN fragment that drops rows of parnmTabelaReferencia when the row's
	''' Funcionario.Cdpessoa is among people with a complementary rescission paid in the same year
	''' and month. The subquery is tied to the row's own matrícula and contract. It returns an empty
	''' string when the conditions below are not met.
	''' </summary>
	Private Function funRetornaFiltroSQLPessoaRescComp(ByVal parnmTabelaReferencia As String, ByVal parcdTipoCalculo As TipoCalculo) As String

		Dim vllocWhereSQL As String = ""

		' The comparison yields a Boolean that is combined with GlcinCalculoTotal. The fragment is
		' built unless the type is FolhaMensal and GlcinCalculoTotal is nonzero.
		If (parcdTipoCalculo = TipoCalculo.FolhaMensal And GlcinCalculoTotal) = 0 Then
			' The fragment is built only when InLng matches the type against the list "9,1".
			If InLng(parcdTipoCalculo, 9 & "," & 1) Then
				vllocWhereSQL = vllocWhereSQL & "    AND (SELECT TOP 1"
				vllocWhereSQL = vllocWhereSQL & "          Funcionario.Cdpessoa"
				vllocWhereSQL = vllocWhereSQL & "         FROM"
				vllocWhereSQL = vllocWhereSQL & "          Funcionario"
				vllocWhereSQL = vllocWhereSQL & "         WHERE  Funcionario.Cdmatricula = " & parnmTabelaReferencia & ".Cdmatricula"
				vllocWhereSQL = vllocWhereSQL & "            AND Funcionario.Sqcontrato = " & parnmTabelaReferencia & ".Sqcontrato) "
				vllocWhereSQL = vllocWhereSQL & "    NOT IN (" 'Nao Calculadas 1214 13 Salário Complementar 

				vllocWhereSQL = vllocWhereSQL & "            SELECT"
				vllocWhereSQL = vllocWhereSQL & "              Funcionarioresccomplementar.CdPessoa"
				vllocWhereSQL = vllocWhereSQL & "            FROM"
				vllocWhereSQL = vllocWhereSQL & "              (SELECT"
				'Adicionado 30/07/2009 - Verificação por Ano/Mês
				vllocWhereSQL = vllocWhereSQL & "                 Historico_rescisao_comp.dt_pagamento, "
				vllocWhereSQL = vllocWhereSQL & "                 Historico_rescisao_comp.cd_matricula, "
				vllocWhereSQL = vllocWhereSQL & "                 Historico_rescisao_comp.sq_Contrato "
				vllocWhereSQL = vllocWhereSQL & "               FROM"
				vllocWhereSQL = vllocWhereSQL & "                 Historico_rescisao_comp"
				' The date matched against Dt_pagamento depends on the reference table, and names
				' are compared case-insensitively. The health-plan tables use their dtMesAno,
				' GPSRateio and GPSFuncionarios use glcDataCalculo, and every other table uses its
				' own dtCompetencia.
				vllocWhereSQL = vllocWhereSQL & " WHERE "
				'Adicionado 26/05/2009 - saida do servidor (exclusão)
				If UCase(parnmTabelaReferencia) <> UCase("FichaFinanceiraPlanoSaude") And
				 UCase(parnmTabelaReferencia) <> UCase("FichaFinanceiraPlanoSaudeBenef") Then 'Saúde complementar
					If UCase(parnmTabelaReferencia) <> UCase("GPSRateio") And UCase(parnmTabelaReferencia) <> UCase("GPSFuncionarios") Then
						' fatpd 23440 - caso o servidor foi rescindido no complementar e retornou em outro complementar a rescisão complementar não considerava na Ficha Calculada
						vllocWhereSQL = vllocWhereSQL & "                      YEAR(Historico_rescisao_comp.Dt_pagamento) = YEAR(" & parnmTabelaReferencia & ".dtCompetencia)"
						vllocWhereSQL = vllocWhereSQL & "                 AND MONTH(Historico_rescisao_comp.Dt_pagamento) = MONTH(" & parnmTabelaReferencia & ".dtCompetencia)"
					Else
						vllocWhereSQL = vllocWhereSQL & "                      YEAR(Historico_rescisao_comp.Dt_pagamento) = YEAR(" & funSQLAjustaData(glcDataCalculo) & ")"
						vllocWhereSQL = vllocWhereSQL & "                 AND MONTH(Historico_rescisao_comp.Dt_pagamento) = MONTH(" & funSQLAjustaData(glcDataCalculo) & ")"
					End If
				Else
					vllocWhereSQL = vllocWhereSQL & "                      YEAR(Historico_rescisao_comp.Dt_pagamento) = YEAR(" & parnmTabelaReferencia & ".dtMesAno)"
					vllocWhereSQL = vllocWhereSQL & "                 AND MONTH(Historico_rescisao_comp.Dt_pagamento) = MONTH(" & parnmTabelaReferencia & ".dtMesAno)"
				End If
				vllocWhereSQL = vllocWhereSQL & "              ) AS Historico_rescisao_comp"
				vllocWhereSQL = vllocWhereSQL & "              INNER JOIN Funcionario AS FuncionarioRescComplementar"
				vllocWhereSQL = vllocWhereSQL & "              ON  FuncionarioRescComplementar.Cdmatricula = Historico_rescisao_comp.Cd_matricula"
				vllocWhereSQL = vllocWhereSQL & "              AND FuncionarioRescComplementar.Sqcontrato = Historico_rescisao_comp.Sq_contrato"
				vllocWhereSQL = vllocWhereSQL & "              WHERE  FuncionarioRescComplementar.cdMatricula = " & parnmTabelaReferencia & ".cdMatricula"
				vllocWhereSQL = vllocWhereSQL & "                AND  FuncionarioRescComplementar.sqContrato = " & parnmTabelaReferencia & ".sqContrato"

				' For FolhaMensal, a rescission only excludes the person when there is no
				' tpCalculo 2 ficha row for that matrícula and contract in the month of payment.
				If parcdTipoCalculo = TipoCalculo.FolhaMensal Then
					vllocWhereSQL = vllocWhereSQL & "                     AND NOT EXISTS (SELECT TOP 1"
					vllocWhereSQL = vllocWhereSQL & "                                       FichaFinanceiraRescComplementar.Cdverba"
					vllocWhereSQL = vllocWhereSQL & "                                     FROM"
					vllocWhereSQL = vllocWhereSQL & "                                       (SELECT"
					vllocWhereSQL = vllocWhereSQL & "                                           *"
					vllocWhereSQL = vllocWhereSQL & "                                        FROM"
					vllocWhereSQL = vllocWhereSQL & "                                           Fichafinanceira"
					vllocWhereSQL = vllocWhereSQL & "                                         WHERE  Tpcalculo = " & 2
					vllocWhereSQL = vllocWhereSQL & "                                       ) AS FichaFinanceiraRescComplementar"
					vllocWhereSQL = vllocWhereSQL & "                                       WHERE  Year(FichaFinanceiraRescComplementar.Dtcompetencia) = YEAR(Historico_rescisao_comp.Dt_pagamento)"
					vllocWhereSQL = vllocWhereSQL & "                                         AND Month(FichaFinanceiraRescComplementar.Dtcompetencia) = MONTH(Historico_rescisao_comp.Dt_pagamento)"
					vllocWhereSQL = vllocWhereSQL & "                                         AND FichaFinanceiraRescComplementar.Cdmatricula = FuncionarioRescComplementar.Cdmatricula"
					vllocWhereSQL = vllocWhereSQL & "                                         AND FichaFinanceiraRescComplementar.Sqcontrato = FuncionarioRescComplementar.Sqcontrato"
					vllocWhereSQL = vllocWhereSQL & "                                    )"
				End If
				' Closes the NOT IN list opened after the person subquery.
				vllocWhereSQL = vllocWhereSQL & "           )"
			End If
		End If

		funRetornaFiltroSQLPessoaRescComp = vllocWhereSQL

	End Function

	''' <summary>
	''' Returns an AND NOT EXISTS fragment for type 9 only, under the same
	''' FolhaMensal/GlcinCalculoTotal test as above. It drops rows whose matrícula and contract
	''' already have a tpCalculo 1 FichaFinanceira row for verba 1245 at exactly glcDataCalculo.
	''' Otherwise it returns an empty string.
	''' </summary>
	Private Function funRetornaFiltroSQLPessoaRescindidaPagonaFolha(ByVal parnmTabelaReferencia As String, ByVal parcdTipoCalculo As TipoCalculo) As String

		Dim vllocWhereSQL As String = "" 'Liquidados 13 Salário - Cálculo Mensal

		If (parcdTipoCalculo = TipoCalculo.FolhaMensal And GlcinCalculoTotal) = 0 Then
			If InLng(parcdTipoCalculo, 9) Then
				vllocWhereSQL = " And NOT EXISTS (SELECT TOP 1
                              Funcionario.Cdpessoa
                             FROM
                              Funcionario
                             WHERE  Funcionario.Cdmatricula = " & parnmTabelaReferencia & ".Cdmatricula
                                And Funcionario.Sqcontrato = " & parnmTabelaReferencia & ".Sqcontrato 
                                AND  Funcionario.Cdmatricula  IN (
                                Select  TOP 1 CDMATRICULA FROM FICHAFINANCEIRA
                                WHERE TPCALCULO = " & 1 & "
                                AND cdMatricula = " & parnmTabelaReferencia & ".Cdmatricula
                                and Sqcontrato = " & parnmTabelaReferencia & ".Sqcontrato 
                                AND dtCompetencia = " & funSQLAjustaData(glcDataCalculo) & "
                                AND CDVERBA = 1245
                                )
                         )"
			End If
		End If

		funRetornaFiltroSQLPessoaRescindidaPagonaFolha = vllocWhereSQL

	End Function

	''' <summary>
	''' For GlcTipoCalculo 10 with GlcOpcaoCalculo 3, an employee whose TemMovVar is 0 gets both
	''' skip flags set and a return of -1. The flags are only ever set here, never cleared, so
	''' resetting them is up to the caller.
	''' </summary>
	Public Function funTrataFolhaComplementarInicioCalculo() As Short

		If GlcTipoCalculo = 10 And GlcOpcaoCalculo = 3 Then
			If sncFuncionario("TemMovVar").Value = 0 Then
				glcIgnoraCalculo = -1
				LocNaoCalcula = -1
				funTrataFolhaComplementarInicioCalculo = -1
			End If
		End If

	End Function

	''' <summary>
	''' Looks up the verba's slot through arrayVerbaApontador and returns its vlIntegral. When verba
	''' 3245 or 3246 is enabled with "S" and the decimal value is positive, it returns
	''' vlIntegralDecimal instead. All three verbas must have valid entries in the pointer array.
	''' </summary>
	Public Function funUtilizaCasasDecimais(ByVal PVerba As Short) As Double

		funUtilizaCasasDecimais = arrayVerbaFicha(arrayVerbaApontador(PVerba).apontador).vlIntegral
		If arrayVerbaFicha(arrayVerbaApontador(3245).apontador).InHabilitadoMovto.Value = "S" Or arrayVerbaFicha(arrayVerbaApontador(3246).apontador).InHabilitadoMovto.Value = "S" Then
			If arrayVerbaFicha(arrayVerbaApontador(PVerba).apontador).vlIntegralDecimal > 0 Then
				funUtilizaCasasDecimais = arrayVerbaFicha(arrayVerbaApontador(PVerba).apontador).vlIntegralDecimal
			End If
		End If

	End Function

	''' <summary>
	''' Returns -1 for the four listed verba codes and 0 for any other code.
	''' </summary>
	Public Function funVerificaVerbasFeriasparaEncargos(ByVal PcdVerba As Short) As Short

		Select Case PcdVerba
			Case 1093, 1094, 1097, 1098
				funVerificaVerbasFeriasparaEncargos = -1
		End Select

	End Function

End Module
