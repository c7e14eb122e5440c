' Builds and runs two hand-assembled SQL Server queries that reconcile financial balances by
' resource source (cdFonteRecurso) for each management unit, and returns the rows as lists of
' RelConferenciaFonteRecursosRSDTO. The constructor captures the unit code, the unit group list,
' the exercise year, the movement database and a PPA database prefix, and both query methods only
' read these fields. ObterSaldoPorFonteRecursos joins ten UNION ALL branches, each filling one or
' two value columns with zeros elsewhere, then sums them per unit and source and derives totals
' and a surplus or deficit. ObterEmpenhosIncorretos lists single empenhos with open in-liquidation
' or payable amounts whose movements have no passive control account. Every value, dates and the
' unit list included, is spliced into the text with String.Format, so callers must pass ready SQL
' fragments.
Imports VBLibrary
Imports SULibrary
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.CP.Dominio

''' <summary>
''' An instance is bound to one unit, unit group, exercise and database, all fixed at construction.
''' Callers reach both queries through IRelConferenciaFonteRecursosRSDao.
''' </summary>
Public Class RelConferenciaFonteRecursosRSDao
	Implements IRelConferenciaFonteRecursosRSDao

	''' <summary>
	''' A comma-separated list placed verbatim inside every IN (...) unit filter, so it must already
	''' be valid SQL literals. It is read only when UnidadeGestora is not "9999".
	''' </summary>
	Private Property GrupoUnidadeGestora As String
	''' <summary>
	''' Before each branch's unit filter this is compared with "9999". When it equals "9999" no unit
	''' restriction is added, and rows for every unit in the views are read.
	''' </summary>
	Private Property UnidadeGestora As String
	''' <summary>
	''' Serves as the dtAnoEmissao filter for current-year movements, the year of the source-mapping
	''' CTE, and the dtExercicio of every control-account lookup. The restos branches do not filter
	''' dtAnoEmissao by it.
	''' </summary>
	Private Property Exercicio As Integer
	''' <summary>
	''' Both methods pass this connection to supEnumeraSQL. Names with no database prefix, such as
	''' the DATAVIEW_* views, EMPENHO and MovimentoCC_TCE, are resolved by that connection.
	''' </summary>
	Private Property DatabaseMvto As DAODatabase
	''' <summary>
	''' Put in front of "PPA.DBO." to name the PPA database. For example, a prefix of "Hom" yields
	''' HomPPA.DBO.FONTE_RECURSO_DE_PARA and HomPPA.DBO.PPAContasControleEmpenho.
	''' </summary>
	Private Property prefixoPPA As String


	''' <summary>
	''' A LIKE pattern that carries its own single quotes, so it goes straight into the SQL. The
	''' underscore matches any one character, so levels such as 2.1.8.8.1.01 or 2.1.8.8.9.01
	''' followed by anything match. This range separates the consignação columns (F and the
	''' *Consignado deductions) from the other passives.
	''' </summary>
	Private Const NivelContabil_2188X01 As String = "'2.1.8.8._.01%'"
	''' <summary>
	''' Every MovimentoCC_TCE branch requires this value in cdContaCorrenteTCE.
	''' </summary>
	Private Const CC97 As Int16 = 97
	''' <summary>
	''' Ativo and Passivo are quoted LIKE prefixes on cdNivelContabil. '1%' selects levels starting
	''' with 1 and is used for column B. '2%' selects levels starting with 2 and is used for column
	''' G and the demais-passivos control accounts.
	''' </summary>
	Private Const Ativo As String = "'1%'"
	Private Const Passivo As String = "'2%'"

	''' <summary>
	''' Only stores the arguments. Nothing is checked and no database access happens here, so
	''' malformed fragments show up only when a query runs.
	''' </summary>
	Public Sub New(ByVal parCdUnidadeGestora As String,
				   ByVal parGrupoUnidadeGestora As String,
				   ByVal parExercicio As Integer,
				   ByVal parDatabase As DAODatabase,
				   ByVal parPrefixoPPA As String)

		UnidadeGestora = parCdUnidadeGestora
		GrupoUnidadeGestora = parGrupoUnidadeGestora
		Exercicio = parExercicio
		DatabaseMvto = parDatabase
		prefixoPPA = parPrefixoPPA

	End Sub

	''' <summary>
	''' Returns one row per unit and resource source, with asset, liability and surplus columns. The
	''' balances are cumulative, because every branch filters dtMovimento &lt;= pardtFinal with no
	''' lower bound. If parListaSaldoZerado is True, groups whose values all sum to zero are kept as
	''' well.
	''' </summary>
	Public Function ObterSaldoPorFonteRecursos(ByVal pardtInicial As String,
											   ByVal pardtFinal As String,
											   ByVal parListaSaldoZerado As Boolean) As System.Collections.Generic.List(Of RelConferenciaFonteRecursosRSDTO) Implements IRelConferenciaFonteRecursosRSDao.ObterSaldoPorFonteRecursos


		' Accumulates the whole statement. The pieces are joined with no separator, so their
		' leading and trailing spaces must stay, or keywords and identifiers would run together.
		Dim Consulta As AutoStringBuilder

		' The CTE loads the exercise's source-to-source mapping once. Only the consignação
		' branches LEFT JOIN it, to replace cdFonteRecurso with CDFONTERECURSOPARA. A source with
		' two mapping rows in the exercise would match twice and have its movements counted twice.
		Consulta = "	WITH FONTE_RECURSO_DE_PARA AS ( "
		Consulta &= "	SELECT CD_FONTE_RECURSO_DE CDFONTERECURSODE, CD_FONTE_RECURSO_PARA CDFONTERECURSOPARA "
		Consulta &= String.Format("	FROM {0}PPA.DBO.FONTE_RECURSO_DE_PARA ", prefixoPPA)
		Consulta &= String.Format("	WHERE FONTE_RECURSO_DE_PARA.EXERCICIO = {0}) ", Exercicio)
		' The outer SELECT sums the union's value columns per unit and source. UNION ALL matches
		' columns by position, so every branch must list the same twelve columns in this order:
		' unit, source, A, B, D, E, F, G, EmLiquidacaoConsignado, APagarConsignado,
		' EmLiquidacaoDemaisPassivos and APagarDemaisPassivos.
		Consulta &= " SELECT cdUnidadeGestora "
		Consulta &= "	,cdFonteRecurso "
		Consulta &= "	,SUM(vlBancoCaixa_A) AS vlBancoCaixa_A "
		Consulta &= "	,SUM(vlDemaisAtivos_B) AS vlDemaisAtivos_B "
		' C = A + B. For example, A of 1000 and B of 200 give C = 1200.
		Consulta &= "	,SUM(vlBancoCaixa_A + vlDemaisAtivos_B) AS vlTotalAtivoFinanceiro_C "
		Consulta &= "	,SUM(vlALiquidar_D) AS vlALiquidar_D "
		Consulta &= "	,SUM(vlAPagar_E) AS vlAPagar_E "
		' F and G are reported net of the *Consignado and *DemaisPassivos amounts from the empenho
		' branches. For example, F of 150 with EmLiquidacaoConsignado 20 and APagarConsignado 30
		' gives a net F of 100.
		Consulta &= "	,SUM(vlConsignacao_F - vlEmLiquidacaoConsignado - vlAPagarConsignado) AS vlConsignacao_F "
		Consulta &= "	,SUM(vlDemaisPassivos_G - vlEmLiquidacaoDemaisPassivos - vlAPagarDemaisPassivos) AS vlDemaisPassivos_G "
		' H adds D, E and the net F and G. With D 300, E 100, net F 100 and G 50 (no deductions),
		' H = 550.
		Consulta &= "	,SUM(vlALiquidar_D + vlAPagar_E + (vlConsignacao_F - vlEmLiquidacaoConsignado - vlAPagarConsignado) + (vlDemaisPassivos_G - vlEmLiquidacaoDemaisPassivos - vlAPagarDemaisPassivos)) AS vlTotalPassivoFinanceiro_H "
		' I = C - H. The full expressions are repeated because a select alias cannot be reused
		' inside the same SELECT. With the figures above, I = 1200 - 550 = 650.
		Consulta &= "	,SUM((vlBancoCaixa_A + vlDemaisAtivos_B) - (vlALiquidar_D + vlAPagar_E + (vlConsignacao_F - vlEmLiquidacaoConsignado - vlAPagarConsignado) + (vlDemaisPassivos_G - vlEmLiquidacaoDemaisPassivos - vlAPagarDemaisPassivos))) AS vlSuperavitDeficitFinanceiro_I "
		' ATIVO_E_PASSIVO_FINANCEIRO is a derived table made of ten branches joined by UNION ALL.
		' Identical rows from different branches are all kept and summed, not merged.
		Consulta &= "FROM ( "

		'INÍCIO DO A
		Consulta &= "	SELECT DATAVIEW_SALDO_CONTA_CONTABIL.cdUnidadeGestora "
		' Branch A takes the source from the account master, not from the balance view. It sums
		' vlSaldoBruto up to pardtFinal for accounts listed in DATAVIEW_GRUPO_ASSUNTO groups 1, 2,
		' 13 and 17.
		Consulta &= "		,DATAVIEW_CONTA_CONTABIL.cdfonterecurso "
		Consulta &= "		,SUM(vlSaldoBruto) vlBancoCaixa_A "
		Consulta &= "		,0 AS vlDemaisAtivos_B "
		Consulta &= "		,0 AS vlALiquidar_D "
		Consulta &= "		,0 AS vlAPagar_E "
		Consulta &= "		,0 AS vlConsignacao_F "
		Consulta &= "		,0 AS vlDemaisPassivos_G "
		Consulta &= "    	,0 AS vlEmLiquidacaoConsignado "
		Consulta &= "		,0 AS vlAPagarConsignado "
		Consulta &= "		,0 AS vlEmLiquidacaoDemaisPassivos "
		Consulta &= "		,0 AS vlAPagarDemaisPassivos "
		Consulta &= "	FROM DATAVIEW_SALDO_CONTA_CONTABIL INNER JOIN DATAVIEW_CONTA_CONTABIL "
		Consulta &= "	  ON DATAVIEW_SALDO_CONTA_CONTABIL.cdContaContabil = DATAVIEW_CONTA_CONTABIL.cdContaContabil "
		' pardtFinal is inserted without quotes, so the caller must pass a complete SQL date
		' expression or a literal with its own quotes. Every branch and every correlated subquery
		' uses this same cut-off.
		Consulta &= String.Format("    WHERE DATAVIEW_SALDO_CONTA_CONTABIL.dtMovimento <= {0}	", pardtFinal)
		' With unit code "9999" the IN filter is skipped. The same test is repeated in every
		' branch, so a new branch needs it too, or it would read other units.
		If UnidadeGestora <> "9999" Then
			Consulta &= String.Format("     AND DATAVIEW_SALDO_CONTA_CONTABIL.cdUnidadeGestora in ({0}) ", GrupoUnidadeGestora)
		End If
		Consulta &= "		AND DATAVIEW_SALDO_CONTA_CONTABIL.cdContaContabil IN ( "
		Consulta &= "			SELECT cdcontacontabil "
		Consulta &= "			FROM DATAVIEW_GRUPO_ASSUNTO "
		' The integers are concatenated into "IN ( 1,2,13,17)". Branch B uses the same list with
		' NOT IN, so an account falls into column A or column B, never both.
		Consulta &= "			WHERE DATAVIEW_GRUPO_ASSUNTO.cdGrupoAssunto IN ( " & 1 & "," & 2 & "," & 13 & "," & 17 & ") "
		Consulta &= "			) "
		Consulta &= "	GROUP BY DATAVIEW_SALDO_CONTA_CONTABIL.cdUnidadeGestora "
		Consulta &= "		,DATAVIEW_CONTA_CONTABIL.cdfonterecurso "
		Consulta &= " "
		Consulta &= "	UNION ALL "
		Consulta &= "	SELECT MovimentoCC_TCE.cdUnidadeGestora "
		Consulta &= "		,MovimentoCC_TCE.cdfonterecurso "
		Consulta &= "		,0 AS vlBancoCaixa_A "
		' In column B, debits (idTipoValor 'D') add and any other type subtracts. For example, a
		' debit of 500 and a credit of 120 give 380. Only asset-level accounts, sources above zero
		' and current account CC97 qualify.
		Consulta &= "		,SUM(CASE  "
		Consulta &= "				WHEN idTipoValor = 'D' "
		Consulta &= "					THEN MovimentoCC_TCE.vlMovimento "
		Consulta &= "				ELSE MovimentoCC_TCE.vlMovimento * - 1 "
		Consulta &= "				END) vlDemaisAtivos_B "
		Consulta &= "		,0 AS vlALiquidar_D "
		Consulta &= "		,0 AS vlAPagar_E "
		Consulta &= "		,0 AS vlConsignacao_F "
		Consulta &= "		,0 AS vlDemaisPassivos_G "
		Consulta &= "    	,0 AS vlEmLiquidacaoConsignado "
		Consulta &= "		,0 AS vlAPagarConsignado "
		Consulta &= "		,0 AS vlEmLiquidacaoDemaisPassivos "
		Consulta &= "		,0 AS vlAPagarDemaisPassivos "
		Consulta &= "	FROM MovimentoCC_TCE INNER JOIN DATAVIEW_CONTA_CONTABIL "
		Consulta &= "	  ON MovimentoCC_TCE.cdContaContabil = DATAVIEW_CONTA_CONTABIL.cdContaContabil "
		Consulta &= String.Format("    WHERE dtMovimento <= {0}	", pardtFinal)
		Consulta &= String.Format("	    AND DATAVIEW_CONTA_CONTABIL.cdNivelContabil LIKE {0} ", Ativo)
		' cdFonteRecurso > 0 drops movements whose source code is zero or negative. NULL codes
		' also fail the comparison and are dropped.
		Consulta &= "	    AND MovimentoCC_TCE.cdFonteRecurso > 0 "
		Consulta &= String.Format("	    AND MovimentoCC_TCE.cdContaCorrenteTCE = {0} ", CC97)
		If UnidadeGestora <> "9999" Then
			Consulta &= String.Format("    AND MovimentoCC_TCE.cdUnidadeGestora in ({0})  ", GrupoUnidadeGestora)
		End If
		Consulta &= "		AND MovimentoCC_TCE.cdContaContabil NOT IN ( "
		Consulta &= "			SELECT cdcontacontabil "
		Consulta &= "			FROM DATAVIEW_GRUPO_ASSUNTO "
		Consulta &= "			WHERE DATAVIEW_GRUPO_ASSUNTO.cdGrupoAssunto IN ( " & 1 & "," & 2 & "," & 13 & "," & 17 & ") "
		Consulta &= "			) "
		Consulta &= "	GROUP BY MovimentoCC_TCE.cdUnidadeGestora "
		Consulta &= "		,MovimentoCC_TCE.cdfonterecurso "
		Consulta &= " "
		Consulta &= "	UNION ALL "
		' The D/E branch for empenhos of the current exercise joins movements to EMPENHO on unit,
		' issue year and number, and uses only idEmpenho = 1 rows. The source comes from EMPENHO
		' and is not remapped.
		Consulta &= "	SELECT DATAVIEW_MOVIMENTO.cdUnidadeGestora "
		Consulta &= "		,Empenho.cdFonteRecurso "
		Consulta &= "		,0 As vlBancoCaixa_A "
		Consulta &= "		,0 As vlDemaisAtivos_B "
		' D = empenhado - anulado - liquidado - em liquidação, and E = liquidado - pago + em
		' liquidação. With 1000 empenhado, 100 anulado, 600 liquidado, 50 em liquidação and 400
		' paid, D = 250 and E = 250. D + E then equals empenhado - anulado - pago, which is 500.
		Consulta &= "		,SUM(vlEmpenhadoBruto - vlAnuladoMenosEstorno - vlLiquidadoMenosEstorno - vlEmLiquidacaoMenosEstornoNaoLiquidado) As vlALiquidar_D "
		Consulta &= "		,SUM(vlLiquidadoMenosEstorno - vlPagoComRetencaoMenosEstorno + vlEmLiquidacaoMenosEstornoNaoLiquidado) vlAPagar_E "
		Consulta &= "		,0 As vlConsignacao_F "
		Consulta &= "		,0 As vlDemaisPassivos_G "
		Consulta &= "    	,0 AS vlEmLiquidacaoConsignado "
		Consulta &= "		,0 AS vlAPagarConsignado "
		Consulta &= "		,0 AS vlEmLiquidacaoDemaisPassivos "
		Consulta &= "		,0 AS vlAPagarDemaisPassivos "
		Consulta &= "	FROM DATAVIEW_MOVIMENTO INNER JOIN EMPENHO "
		Consulta &= "	  ON DATAVIEW_MOVIMENTO.cdUnidadeGestora = Empenho.cdUnidadeGestora "
		Consulta &= "	 AND DATAVIEW_MOVIMENTO.dtAnoEmissao = Empenho.dtAnoEmissao "
		Consulta &= "	 AND DATAVIEW_MOVIMENTO.nrEmpenho = Empenho.nrEmpenho "
		Consulta &= "	 AND DATAVIEW_MOVIMENTO.idEmpenho = 1 "
		Consulta &= String.Format("   WHERE DATAVIEW_MOVIMENTO.dtMovimento <= {0}	", pardtFinal)
		' Only empenhos issued in Exercicio come from DATAVIEW_MOVIMENTO. The
		' DATAVIEW_SALDO_EMPENHO_RESTOS branch below has no issue-year filter.
		Consulta &= String.Format("	   And DATAVIEW_MOVIMENTO.dtAnoEmissao = {0}  ", Exercicio)
		If UnidadeGestora <> "9999" Then
			Consulta &= String.Format("   AND DATAVIEW_MOVIMENTO.cdUnidadeGestora In ({0}) ", GrupoUnidadeGestora)
		End If
		Consulta &= "	GROUP BY DATAVIEW_MOVIMENTO.cdUnidadeGestora "
		Consulta &= "		,Empenho.cdFonteRecurso "
		Consulta &= " "
		Consulta &= "	UNION ALL "
		' Fills the same D and E columns from the restos view using its position fields. D =
		' empenhado - anulado - liquidado - em liquidação, and E = vlTotalPagar + em liquidação.
		Consulta &= "	SELECT DATAVIEW_SALDO_EMPENHO_RESTOS.cdUnidadeGestora "
		Consulta &= "		,Empenho.cdFonteRecurso "
		Consulta &= "		,0 As vlBancoCaixa_A "
		Consulta &= "		,0 vlDemaisAtivos_B "
		Consulta &= "		,SUM(vlEmpenhadoPosicaoEmpenho - vlAnuladoPosicaoEmpenho - vlLiquidadoPosicaoEmpenho - vlEmLiquidacaoMenosEstornoNaoLiquidado) vlALiquidar_D "
		Consulta &= "		,SUM(vlTotalPagar + vlEmLiquidacaoMenosEstornoNaoLiquidado) vlAPagar_E "
		Consulta &= "		,0 As vlConsignacao_F "
		Consulta &= "		,0 As vlDemaisPassivos_G "
		Consulta &= "    	,0 AS vlEmLiquidacaoConsignado "
		Consulta &= "		,0 AS vlAPagarConsignado "
		Consulta &= "		,0 AS vlEmLiquidacaoDemaisPassivos "
		Consulta &= "		,0 AS vlAPagarDemaisPassivos "
		Consulta &= "	FROM DATAVIEW_SALDO_EMPENHO_RESTOS INNER JOIN EMPENHO "
		Consulta &= "	  ON DATAVIEW_SALDO_EMPENHO_RESTOS.cdUnidadeGestora = Empenho.cdUnidadeGestora "
		Consulta &= "	 AND DATAVIEW_SALDO_EMPENHO_RESTOS.dtAnoEmissao = Empenho.dtAnoEmissao "
		Consulta &= "	 AND DATAVIEW_SALDO_EMPENHO_RESTOS.nrEmpenho = Empenho.nrEmpenho "
		Consulta &= "	 AND DATAVIEW_SALDO_EMPENHO_RESTOS.idEmpenho = 1 "
		Consulta &= String.Format("    WHERE DATAVIEW_SALDO_EMPENHO_RESTOS.dtMovimento <= {0}	", pardtFinal)
		If UnidadeGestora <> "9999" Then
			Consulta &= String.Format("    AND DATAVIEW_SALDO_EMPENHO_RESTOS.cdUnidadeGestora In ({0}) ", GrupoUnidadeGestora)
		End If
		Consulta &= "	GROUP BY DATAVIEW_SALDO_EMPENHO_RESTOS.cdUnidadeGestora "
		Consulta &= "		,Empenho.cdFonteRecurso "
		Consulta &= " "

		' REGRAS PARA PROPOSITO C (CONSIGNACOES)

		Consulta &= "	UNION ALL "
		Consulta &= "	Select MovimentoCC_TCE.cdUnidadeGestora "
		' For column F, a mapped CDFONTERECURSOPARA replaces the movement's source. For example,
		' source 10 mapped to 20 is grouped under 20. An unmapped source keeps its own code.
		Consulta &= "		,CASE WHEN FONTE_RECURSO_DE_PARA.CDFONTERECURSOPARA IS NOT NULL THEN FONTE_RECURSO_DE_PARA.CDFONTERECURSOPARA ELSE MovimentoCC_TCE.cdFonteRecurso END AS cdfonterecurso "
		Consulta &= "		,0 As vlBancoCaixa_A "
		Consulta &= "		,0 As vlDemaisAtivos_B "
		Consulta &= "		,0 As vlALiquidar_D "
		Consulta &= "		,0 As vlAPagar_E "
		' Credits add and other types subtract, the opposite sign to column B. For example, a
		' credit of 300 and a debit of 100 give 200.
		Consulta &= "		,SUM(Case  "
		Consulta &= "				When idTipoValor = 'C' "
		Consulta &= "					THEN MovimentoCC_TCE.vlMovimento "
		Consulta &= "				ELSE MovimentoCC_TCE.vlMovimento * - 1 "
		Consulta &= "				END) vlConsignacao_F "
		Consulta &= "		,0 AS vlDemaisPassivos_G "
		Consulta &= "    	,0 AS vlEmLiquidacaoConsignado "
		Consulta &= "		,0 AS vlAPagarConsignado "
		Consulta &= "		,0 AS vlEmLiquidacaoDemaisPassivos "
		Consulta &= "		,0 AS vlAPagarDemaisPassivos "
		Consulta &= "	FROM MovimentoCC_TCE "
		Consulta &= "	LEFT JOIN FONTE_RECURSO_DE_PARA "
		Consulta &= "	       ON FONTE_RECURSO_DE_PARA.CDFONTERECURSODE = MovimentoCC_TCE.cdFonteRecurso "
		Consulta &= String.Format("    WHERE MovimentoCC_TCE.dtMovimento <= {0}	", pardtFinal)
		Consulta &= String.Format("	    AND MovimentoCC_TCE.cdContaCorrenteTCE = {0} ", CC97)
		Consulta &= "        AND MovimentoCC_TCE.cdFonteRecurso > 0 "
		If UnidadeGestora <> "9999" Then
			Consulta &= String.Format("    AND MovimentoCC_TCE.cdUnidadeGestora in ({0}) ", GrupoUnidadeGestora)
		End If
		' Only movements on accounts whose cdNivelContabil matches NivelContabil_2188X01 feed
		' column F. The next branch takes the other passive accounts with NOT IN.
		Consulta &= "		AND MovimentoCC_TCE.cdContaContabil IN ( "
		Consulta &= "			SELECT cdcontacontabil "
		Consulta &= "			FROM DATAVIEW_CONTA_CONTABIL "
		Consulta &= String.Format("			WHERE cdNivelContabil LIKE {0} ", NivelContabil_2188X01)
		Consulta &= "			) "
		Consulta &= "	GROUP BY MovimentoCC_TCE.cdUnidadeGestora "
		' The GROUP BY repeats the CASE expression because SQL Server cannot reference the select
		' alias cdfonterecurso in GROUP BY.
		Consulta &= "		,CASE WHEN FONTE_RECURSO_DE_PARA.CDFONTERECURSOPARA IS NOT NULL THEN FONTE_RECURSO_DE_PARA.CDFONTERECURSOPARA ELSE MovimentoCC_TCE.cdFonteRecurso END "
		Consulta &= " "
		Consulta &= "	UNION ALL "
		Consulta &= " "
		' Column G covers passive-level ('2%') movements under CC97 outside the
		' NivelContabil_2188X01 range, with credits positive. Unlike column F, its source is not
		' remapped.
		Consulta &= "	SELECT MovimentoCC_TCE.cdUnidadeGestora "
		Consulta &= "		,MovimentoCC_TCE.cdfonterecurso "
		Consulta &= "		,0 AS vlBancoCaixa_A "
		Consulta &= "		,0 AS vlDemaisAtivos_B "
		Consulta &= "		,0 AS vlALiquidar_D "
		Consulta &= "		,0 AS vlAPagar_E "
		Consulta &= "		,0 AS vlConsignacao_F "
		Consulta &= "		,SUM(CASE  "
		Consulta &= "				WHEN idTipoValor = 'C' "
		Consulta &= "					THEN MovimentoCC_TCE.vlMovimento "
		Consulta &= "				ELSE MovimentoCC_TCE.vlMovimento * - 1 "
		Consulta &= "				END) vlDemaisPassivos_G "
		Consulta &= "    	,0 AS vlEmLiquidacaoConsignado "
		Consulta &= "		,0 AS vlAPagarConsignado "
		Consulta &= "		,0 AS vlEmLiquidacaoDemaisPassivos "
		Consulta &= "		,0 AS vlAPagarDemaisPassivos "
		Consulta &= "	FROM MovimentoCC_TCE INNER JOIN DATAVIEW_CONTA_CONTABIL "
		Consulta &= "	  ON MovimentoCC_TCE.cdContaContabil = DATAVIEW_CONTA_CONTABIL.cdContaContabil "
		Consulta &= String.Format("    WHERE MovimentoCC_TCE.dtMovimento <= {0}	", pardtFinal)
		Consulta &= String.Format("	    AND MovimentoCC_TCE.cdContaCorrenteTCE = {0} ", CC97)
		Consulta &= String.Format("	    AND DATAVIEW_CONTA_CONTABIL.cdNivelContabil LIKE {0} ", Passivo)
		Consulta &= "        AND MovimentoCC_TCE.cdFonteRecurso > 0 "
		If UnidadeGestora <> "9999" Then
			Consulta &= String.Format("    AND MovimentoCC_TCE.cdUnidadeGestora in ({0}) ", GrupoUnidadeGestora)
		End If
		Consulta &= "		AND MovimentoCC_TCE.cdContaContabil NOT IN ( "
		Consulta &= "			SELECT cdcontacontabil "
		Consulta &= "			FROM DATAVIEW_CONTA_CONTABIL "
		Consulta &= String.Format("			WHERE cdNivelContabil LIKE {0} ", NivelContabil_2188X01)
		Consulta &= "			) "
		Consulta &= "	GROUP BY MovimentoCC_TCE.cdUnidadeGestora "
		Consulta &= "		,MovimentoCC_TCE.cdfonterecurso "
		Consulta &= " "
		Consulta &= "	UNION ALL "
		' These are the consignação deductions for current-year empenhos. The source is remapped
		' as in column F, so a deduction lands in the same unit and source group as the F amount
		' it reduces.
		Consulta &= "	SELECT DATAVIEW_MOVIMENTO.cdUnidadeGestora "
		Consulta &= "		,CASE WHEN FONTE_RECURSO_DE_PARA.CDFONTERECURSOPARA IS NOT NULL THEN FONTE_RECURSO_DE_PARA.CDFONTERECURSOPARA ELSE Empenho.cdFonteRecurso END AS cdFonteRecurso "
		Consulta &= "		,0 AS vlBancoCaixa_A "
		Consulta &= "		,0 AS vlDemaisAtivos_B "
		Consulta &= "		,0 AS vlALiquidar_D "
		Consulta &= "		,0 AS vlAPagar_E "
		Consulta &= "		,0 AS vlConsignacao_F "
		Consulta &= "		,0 AS vlDemaisPassivos_G "
		' EmLiquidacaoConsignado plus APagarConsignado equals the E value that the D/E branch
		' computes for the same rows. With the earlier figures, 50 + (600 - 400) = 250.
		Consulta &= "    	,SUM(vlEmLiquidacaoMenosEstornoNaoLiquidado) AS vlEmLiquidacaoConsignado "
		Consulta &= "		,SUM(vlLiquidadoMenosEstorno - vlPagoComRetencaoMenosEstorno) AS vlAPagarConsignado "
		Consulta &= "		,0 AS vlEmLiquidacaoDemaisPassivos "
		Consulta &= "		,0 AS vlAPagarDemaisPassivos "
		Consulta &= "	FROM DATAVIEW_MOVIMENTO INNER JOIN EMPENHO "
		Consulta &= "	  ON DATAVIEW_MOVIMENTO.cdUnidadeGestora = Empenho.cdUnidadeGestora "
		Consulta &= "	 AND DATAVIEW_MOVIMENTO.dtAnoEmissao = Empenho.dtAnoEmissao "
		Consulta &= "	 AND DATAVIEW_MOVIMENTO.nrEmpenho = Empenho.nrEmpenho "
		Consulta &= "	 AND DATAVIEW_MOVIMENTO.idEmpenho = 1 "
		Consulta &= "	LEFT JOIN FONTE_RECURSO_DE_PARA "
		Consulta &= "	       ON FONTE_RECURSO_DE_PARA.CDFONTERECURSODE = EMPENHO.cdFonteRecurso "
		Consulta &= String.Format("   WHERE DATAVIEW_MOVIMENTO.dtMovimento <= {0}	", pardtFinal)
		Consulta &= String.Format("	   And DATAVIEW_MOVIMENTO.dtAnoEmissao = {0}  ", Exercicio)
		If UnidadeGestora <> "9999" Then
			Consulta &= String.Format("   AND DATAVIEW_MOVIMENTO.cdUnidadeGestora In ({0}) ", GrupoUnidadeGestora)
		End If
		' A movement qualifies only when its nrSequencia has a PPAContasControleEmpenho row with
		' idOpcao 1, the same unit and the same exercise, whose account level matches
		' NivelContabil_2188X01. The test is made per movement row, not per empenho.
		Consulta &= "       AND EXISTS ( "
		Consulta &= "			SELECT 1 "
		Consulta &= String.Format("            FROM {0}PPA.DBO.PPAContasControleEmpenho ", prefixoPPA)
		Consulta &= "			INNER JOIN DATAVIEW_CONTA_CONTABIL ON PPAContasControleEmpenho.cdContaContabil = DATAVIEW_CONTA_CONTABIL.cdContaContabil "
		Consulta &= "            WHERE DATAVIEW_MOVIMENTO.cdUnidadeGestora = PPAContasControleEmpenho.cdUnidadeGestora "
		Consulta &= "		      AND DATAVIEW_MOVIMENTO.nrSequencia = PPAContasControleEmpenho.nrSequencia "
		Consulta &= "		      AND PPAContasControleEmpenho.idOpcao = " & 1
		Consulta &= String.Format("		      AND PPAContasControleEmpenho.dtExercicio =  {0} ", Exercicio)
		Consulta &= String.Format("			  AND cdNivelContabil LIKE {0} ", NivelContabil_2188X01)
		Consulta &= "           ) "
		' Keeps only empenhos whose cumulative em liquidação, or whose cumulative liquidado - pago
		' + em liquidação, up to pardtFinal is non-zero. The subqueries are correlated on EMPENHO,
		' so they read all of the empenho's idEmpenho 1 movements, not just those that passed the
		' EXISTS test.
		Consulta &= "       AND ( "
		Consulta &= "		   ( "
		Consulta &= "		    SELECT SUM(vlEmLiquidacaoMenosEstornoNaoLiquidado) vlEmLiquidacao "
		Consulta &= "                FROM DATAVIEW_MOVIMENTO DM "
		Consulta &= "				  WHERE DM.cdUnidadeGestora = Empenho.cdUnidadeGestora "
		Consulta &= "					AND DM.dtAnoEmissao = Empenho.dtAnoEmissao "
		Consulta &= "					AND DM.nrEmpenho = Empenho.nrEmpenho "
		Consulta &= "					AND DM.idEmpenho = 1 "
		Consulta &= String.Format("                    AND DM.dtMovimento <= {0}	", pardtFinal)
		Consulta &= "				) <> 0 "
		Consulta &= "	    OR "
		Consulta &= "		   ( "
		Consulta &= "		    SELECT SUM(vlLiquidadoMenosEstorno - vlPagoComRetencaoMenosEstorno + vlEmLiquidacaoMenosEstornoNaoLiquidado) vlAPagar "
		Consulta &= "                FROM DATAVIEW_MOVIMENTO DM "
		Consulta &= "                  WHERE DM.cdUnidadeGestora = Empenho.cdUnidadeGestora "
		Consulta &= "					AND DM.dtAnoEmissao = Empenho.dtAnoEmissao "
		Consulta &= "					AND DM.nrEmpenho = Empenho.nrEmpenho "
		Consulta &= "					AND DM.idEmpenho = 1 "
		Consulta &= String.Format("                    AND DM.dtMovimento <= {0}	", pardtFinal)
		Consulta &= "				) <> 0 "
		Consulta &= "			) "
		Consulta &= "	GROUP BY DATAVIEW_MOVIMENTO.cdUnidadeGestora "
		Consulta &= "		,CASE WHEN FONTE_RECURSO_DE_PARA.CDFONTERECURSOPARA IS NOT NULL THEN FONTE_RECURSO_DE_PARA.CDFONTERECURSOPARA ELSE Empenho.cdFonteRecurso END"
		Consulta &= " "
		Consulta &= "	UNION ALL "
		' The same deduction pair for current-year empenhos whose control account is passive but
		' outside NivelContabil_2188X01. The source is not remapped, which matches column G.
		Consulta &= "	SELECT DATAVIEW_MOVIMENTO.cdUnidadeGestora "
		Consulta &= "		,Empenho.cdFonteRecurso "
		Consulta &= "		,0 As vlBancoCaixa_A "
		Consulta &= "		,0 As vlDemaisAtivos_B "
		Consulta &= "		,0 AS vlALiquidar_D "
		Consulta &= "		,0 AS vlAPagar_E "
		Consulta &= "		,0 AS vlConsignacao_F "
		Consulta &= "		,0 AS vlDemaisPassivos_G "
		Consulta &= "    	,0 AS vlEmLiquidacaoConsignado "
		Consulta &= "		,0 AS vlAPagarConsignado "
		Consulta &= "        ,SUM(vlEmLiquidacaoMenosEstornoNaoLiquidado) AS vlEmLiquidacaoDemaisPassivos "
		Consulta &= "        ,SUM(vlLiquidadoMenosEstorno - vlPagoComRetencaoMenosEstorno) vlAPagarDemaisPassivos "
		Consulta &= "	FROM DATAVIEW_MOVIMENTO INNER JOIN EMPENHO "
		Consulta &= "	  ON DATAVIEW_MOVIMENTO.cdUnidadeGestora = Empenho.cdUnidadeGestora "
		Consulta &= "	 AND DATAVIEW_MOVIMENTO.dtAnoEmissao = Empenho.dtAnoEmissao "
		Consulta &= "	 AND DATAVIEW_MOVIMENTO.nrEmpenho = Empenho.nrEmpenho "
		Consulta &= "	 AND DATAVIEW_MOVIMENTO.idEmpenho = 1 "
		Consulta &= String.Format("   WHERE DATAVIEW_MOVIMENTO.dtMovimento <= {0}	", pardtFinal)
		Consulta &= String.Format("	   And DATAVIEW_MOVIMENTO.dtAnoEmissao = {0} ", Exercicio)
		If UnidadeGestora <> "9999" Then
			Consulta &= String.Format("   AND DATAVIEW_MOVIMENTO.cdUnidadeGestora In ({0}) ", GrupoUnidadeGestora)
		End If
		Consulta &= "       AND EXISTS ( "
		Consulta &= "			SELECT 1 "
		Consulta &= String.Format("            FROM {0}PPA.DBO.PPAContasControleEmpenho ", prefixoPPA)
		Consulta &= "			INNER JOIN DATAVIEW_CONTA_CONTABIL ON PPAContasControleEmpenho.cdContaContabil = DATAVIEW_CONTA_CONTABIL.cdContaContabil "
		Consulta &= "            WHERE DATAVIEW_MOVIMENTO.cdUnidadeGestora = PPAContasControleEmpenho.cdUnidadeGestora "
		Consulta &= "		      AND DATAVIEW_MOVIMENTO.nrSequencia = PPAContasControleEmpenho.nrSequencia "
		Consulta &= "		      AND PPAContasControleEmpenho.idOpcao = " & 1
		Consulta &= String.Format("		      AND PPAContasControleEmpenho.dtExercicio =  {0} ", Exercicio)
		' LIKE Passivo combined with NOT LIKE NivelContabil_2188X01 puts any one control account
		' in only one of the two deduction sets: consignação or demais passivos.
		Consulta &= String.Format("			  AND cdNivelContabil LIKE {0} ", Passivo)
		Consulta &= String.Format("			  AND cdNivelContabil NOT LIKE {0} ", NivelContabil_2188X01)
		Consulta &= "           ) "
		Consulta &= "       AND ( "
		Consulta &= "		   ( "
		Consulta &= "		    SELECT SUM(vlEmLiquidacaoMenosEstornoNaoLiquidado) vlEmLiquidacao "
		Consulta &= "                FROM DATAVIEW_MOVIMENTO DM "
		Consulta &= "				  WHERE DM.cdUnidadeGestora = Empenho.cdUnidadeGestora "
		Consulta &= "					AND DM.dtAnoEmissao = Empenho.dtAnoEmissao "
		Consulta &= "					AND DM.nrEmpenho = Empenho.nrEmpenho "
		Consulta &= "					AND DM.idEmpenho = 1 "
		Consulta &= String.Format("                    AND DM.dtMovimento <= {0}	", pardtFinal)
		Consulta &= "				) <> 0 "
		Consulta &= "	    OR "
		Consulta &= "		   ( "
		Consulta &= "		    SELECT SUM(vlLiquidadoMenosEstorno - vlPagoComRetencaoMenosEstorno + vlEmLiquidacaoMenosEstornoNaoLiquidado) vlAPagar "
		Consulta &= "                FROM DATAVIEW_MOVIMENTO DM "
		Consulta &= "                  WHERE DM.cdUnidadeGestora = Empenho.cdUnidadeGestora "
		Consulta &= "					AND DM.dtAnoEmissao = Empenho.dtAnoEmissao "
		Consulta &= "					AND DM.nrEmpenho = Empenho.nrEmpenho "
		Consulta &= "					AND DM.idEmpenho = 1 "
		Consulta &= String.Format("                    AND DM.dtMovimento <= {0}	", pardtFinal)
		Consulta &= "				) <> 0 "
		Consulta &= "			) "
		Consulta &= "	GROUP BY DATAVIEW_MOVIMENTO.cdUnidadeGestora "
		Consulta &= "		,Empenho.cdFonteRecurso "
		Consulta &= " "
		Consulta &= "	UNION ALL "
		' The consignação deductions for restos. EmLiquidacaoConsignado + APagarConsignado = em
		' liquidação + vlTotalPagar, which equals column E of the restos D/E branch for the same
		' rows.
		Consulta &= "	SELECT DATAVIEW_SALDO_EMPENHO_RESTOS.cdUnidadeGestora "
		Consulta &= "		,CASE WHEN FONTE_RECURSO_DE_PARA.CDFONTERECURSOPARA IS NOT NULL THEN FONTE_RECURSO_DE_PARA.CDFONTERECURSOPARA ELSE Empenho.cdFonteRecurso END AS cdFonteRecurso "
		Consulta &= "		,0 AS vlBancoCaixa_A "
		Consulta &= "		,0 AS vlDemaisAtivos_B "
		Consulta &= "		,0 AS vlALiquidar_D "
		Consulta &= "		,0 AS vlAPagar_E "
		Consulta &= "		,0 AS vlConsignacao_F "
		Consulta &= "		,0 AS vlDemaisPassivos_G "
		Consulta &= "		,SUM(vlEmLiquidacaoMenosEstornoNaoLiquidado) AS vlEmLiquidacaoConsignado "
		Consulta &= "        ,SUM(vlTotalPagar) AS vlAPagarConsignado "
		Consulta &= "		,0 AS vlEmLiquidacaoDemaisPassivos "
		Consulta &= "		,0 AS vlAPagarDemaisPassivos "
		Consulta &= "	FROM DATAVIEW_SALDO_EMPENHO_RESTOS INNER JOIN EMPENHO "
		Consulta &= "	  ON DATAVIEW_SALDO_EMPENHO_RESTOS.cdUnidadeGestora = Empenho.cdUnidadeGestora "
		Consulta &= "	 AND DATAVIEW_SALDO_EMPENHO_RESTOS.dtAnoEmissao = Empenho.dtAnoEmissao "
		Consulta &= "	 AND DATAVIEW_SALDO_EMPENHO_RESTOS.nrEmpenho = Empenho.nrEmpenho "
		Consulta &= "	 AND DATAVIEW_SALDO_EMPENHO_RESTOS.idEmpenho = 1 "
		Consulta &= "	LEFT JOIN FONTE_RECURSO_DE_PARA "
		Consulta &= "	       ON FONTE_RECURSO_DE_PARA.CDFONTERECURSODE = EMPENHO.cdFonteRecurso "
		Consulta &= String.Format("    WHERE DATAVIEW_SALDO_EMPENHO_RESTOS.dtMovimento <= {0}	", pardtFinal)
		If UnidadeGestora <> "9999" Then
			Consulta &= String.Format("    AND DATAVIEW_SALDO_EMPENHO_RESTOS.cdUnidadeGestora In ({0}) ", GrupoUnidadeGestora)
		End If
		Consulta &= "       AND EXISTS ( "
		Consulta &= "			SELECT 1 "
		Consulta &= String.Format("            FROM {0}PPA.DBO.PPAContasControleEmpenho ", prefixoPPA)
		Consulta &= "			INNER JOIN DATAVIEW_CONTA_CONTABIL ON PPAContasControleEmpenho.cdContaContabil = DATAVIEW_CONTA_CONTABIL.cdContaContabil "
		Consulta &= "            WHERE DATAVIEW_SALDO_EMPENHO_RESTOS.cdUnidadeGestora = PPAContasControleEmpenho.cdUnidadeGestora "
		Consulta &= "		      AND DATAVIEW_SALDO_EMPENHO_RESTOS.nrSequencia = PPAContasControleEmpenho.nrSequencia "
		Consulta &= "		      AND PPAContasControleEmpenho.idOpcao = " & 1
		Consulta &= String.Format("		      AND PPAContasControleEmpenho.dtExercicio =  {0} ", Exercicio)
		Consulta &= String.Format("			  AND cdNivelContabil LIKE {0} ", NivelContabil_2188X01)
		Consulta &= "           ) "
		Consulta &= "       AND ( "
		Consulta &= "		   ( "
		Consulta &= "		    SELECT SUM(vlEmLiquidacaoMenosEstornoNaoLiquidado) vlEmLiquidacao "
		Consulta &= "                FROM DATAVIEW_SALDO_EMPENHO_RESTOS DSER "
		Consulta &= "				  WHERE DSER.cdUnidadeGestora = Empenho.cdUnidadeGestora "
		Consulta &= "					AND DSER.dtAnoEmissao = Empenho.dtAnoEmissao "
		Consulta &= "					AND DSER.nrEmpenho = Empenho.nrEmpenho "
		Consulta &= "					AND DSER.idEmpenho = 1 "
		Consulta &= String.Format("                    AND DSER.dtMovimento <= {0}	", pardtFinal)
		Consulta &= "				) <> 0 "
		Consulta &= "	    OR "
		Consulta &= "		   ( "
		' In this branch, the second non-zero test sums empenhado - anulado - liquidado - em
		' liquidação from the restos view. The demais-passivos restos branch below tests
		' vlTotalPagar + em liquidação instead.
		Consulta &= "		    SELECT SUM(vlEmpenhadoPosicaoEmpenho - vlAnuladoPosicaoEmpenho - vlLiquidadoPosicaoEmpenho - vlEmLiquidacaoMenosEstornoNaoLiquidado) vlAPagar "
		Consulta &= "                FROM DATAVIEW_SALDO_EMPENHO_RESTOS DSER "
		Consulta &= "                  WHERE DSER.cdUnidadeGestora = Empenho.cdUnidadeGestora "
		Consulta &= "					AND DSER.dtAnoEmissao = Empenho.dtAnoEmissao "
		Consulta &= "					AND DSER.nrEmpenho = Empenho.nrEmpenho "
		Consulta &= "					AND DSER.idEmpenho = 1 "
		Consulta &= String.Format("                    AND DSER.dtMovimento <= {0}	", pardtFinal)
		Consulta &= "				) <> 0 "
		Consulta &= "			) "
		Consulta &= "	GROUP BY DATAVIEW_SALDO_EMPENHO_RESTOS.cdUnidadeGestora "
		Consulta &= "		,CASE WHEN FONTE_RECURSO_DE_PARA.CDFONTERECURSOPARA IS NOT NULL THEN FONTE_RECURSO_DE_PARA.CDFONTERECURSOPARA ELSE Empenho.cdFonteRecurso END "
		Consulta &= " "
		Consulta &= "	UNION ALL "
		' The demais-passivos deductions for restos. They keep the original source and apply the
		' Passivo and NOT NivelContabil_2188X01 control-account test.
		Consulta &= "	SELECT DATAVIEW_SALDO_EMPENHO_RESTOS.cdUnidadeGestora "
		Consulta &= "		,Empenho.cdFonteRecurso "
		Consulta &= "		,0 AS vlBancoCaixa_A "
		Consulta &= "		,0 AS vlDemaisAtivos_B "
		Consulta &= "		,0 AS vlALiquidar_D "
		Consulta &= "		,0 AS vlAPagar_E "
		Consulta &= "		,0 AS vlConsignacao_F "
		Consulta &= "		,0 AS vlDemaisPassivos_G "
		Consulta &= "		,0 AS vlEmLiquidacaoConsignado "
		Consulta &= "        ,0 AS vlAPagarConsignado "
		Consulta &= "		,SUM(vlEmLiquidacaoMenosEstornoNaoLiquidado) AS vlEmLiquidacaoDemaisPassivos "
		Consulta &= "		,SUM(vlTotalPagar) AS vlAPagarDemaisPassivos "
		Consulta &= "	FROM DATAVIEW_SALDO_EMPENHO_RESTOS INNER JOIN EMPENHO "
		Consulta &= "	  ON DATAVIEW_SALDO_EMPENHO_RESTOS.cdUnidadeGestora = Empenho.cdUnidadeGestora "
		Consulta &= "	 AND DATAVIEW_SALDO_EMPENHO_RESTOS.dtAnoEmissao = Empenho.dtAnoEmissao "
		Consulta &= "	 AND DATAVIEW_SALDO_EMPENHO_RESTOS.nrEmpenho = Empenho.nrEmpenho "
		Consulta &= "	 AND DATAVIEW_SALDO_EMPENHO_RESTOS.idEmpenho = 1 "
		Consulta &= String.Format("    WHERE DATAVIEW_SALDO_EMPENHO_RESTOS.dtMovimento <= {0}	", pardtFinal)
		If UnidadeGestora <> "9999" Then
			Consulta &= String.Format("    AND DATAVIEW_SALDO_EMPENHO_RESTOS.cdUnidadeGestora In ({0}) ", GrupoUnidadeGestora)
		End If
		Consulta &= "       AND EXISTS ( "
		Consulta &= "			SELECT 1 "
		Consulta &= String.Format("            FROM {0}PPA.DBO.PPAContasControleEmpenho ", prefixoPPA)
		Consulta &= "			INNER JOIN DATAVIEW_CONTA_CONTABIL ON PPAContasControleEmpenho.cdContaContabil = DATAVIEW_CONTA_CONTABIL.cdContaContabil "
		Consulta &= "            WHERE DATAVIEW_SALDO_EMPENHO_RESTOS.cdUnidadeGestora = PPAContasControleEmpenho.cdUnidadeGestora "
		Consulta &= "		      AND DATAVIEW_SALDO_EMPENHO_RESTOS.nrSequencia = PPAContasControleEmpenho.nrSequencia "
		Consulta &= "		      AND PPAContasControleEmpenho.idOpcao = " & 1
		Consulta &= String.Format("		      AND PPAContasControleEmpenho.dtExercicio =  {0} ", Exercicio)
		Consulta &= String.Format("			  AND cdNivelContabil LIKE {0} ", Passivo)
		Consulta &= String.Format("			  AND cdNivelContabil NOT LIKE {0} ", NivelContabil_2188X01)
		Consulta &= "           ) "
		Consulta &= "       AND ( "
		Consulta &= "		   ( "
		Consulta &= "		    SELECT SUM(vlEmLiquidacaoMenosEstornoNaoLiquidado) vlEmLiquidacao "
		Consulta &= "                FROM DATAVIEW_SALDO_EMPENHO_RESTOS DSER "
		Consulta &= "				  WHERE DSER.cdUnidadeGestora = Empenho.cdUnidadeGestora "
		Consulta &= "					AND DSER.dtAnoEmissao = Empenho.dtAnoEmissao "
		Consulta &= "					AND DSER.nrEmpenho = Empenho.nrEmpenho "
		Consulta &= "					AND DSER.idEmpenho = 1 "
		Consulta &= String.Format("                    AND DSER.dtMovimento <= {0}	", pardtFinal)
		Consulta &= "				) <> 0 "
		Consulta &= "	    OR "
		Consulta &= "		   ( "
		Consulta &= "		    SELECT SUM(vlTotalPagar + vlEmLiquidacaoMenosEstornoNaoLiquidado) vlAPagar "
		Consulta &= "                FROM DATAVIEW_SALDO_EMPENHO_RESTOS DSER "
		Consulta &= "                  WHERE DSER.cdUnidadeGestora = Empenho.cdUnidadeGestora "
		Consulta &= "					AND DSER.dtAnoEmissao = Empenho.dtAnoEmissao "
		Consulta &= "					AND DSER.nrEmpenho = Empenho.nrEmpenho "
		Consulta &= "					AND DSER.idEmpenho = 1 "
		Consulta &= String.Format("                    AND DSER.dtMovimento <= {0}	", pardtFinal)
		Consulta &= "				) <> 0 "
		Consulta &= "			) "
		Consulta &= "	GROUP BY DATAVIEW_SALDO_EMPENHO_RESTOS.cdUnidadeGestora "
		Consulta &= "		,Empenho.cdFonteRecurso "
		' Closes the derived table. The outer GROUP BY then collapses all ten branches into one
		' row per unit and source.
		Consulta &= "	) ATIVO_E_PASSIVO_FINANCEIRO "
		Consulta &= " "
		Consulta &= " GROUP BY cdUnidadeGestora "
		Consulta &= "	,cdFonteRecurso "

		' When parListaSaldoZerado is False, a group is kept only if any of A, B, D, E, F or G
		' sums to non-zero. F and G are tested before their deductions. A group whose only
		' non-zero values are the four deduction columns is dropped.
		If parListaSaldoZerado = False Then
			Consulta &= " "
			Consulta &= " HAVING "
			Consulta &= "	SUM(vlBancoCaixa_A) <> 0 or "
			Consulta &= "	SUM(vlDemaisAtivos_B) <> 0 or "
			Consulta &= "	SUM(vlALiquidar_D) <> 0 or "
			Consulta &= "	SUM(vlAPagar_E) <> 0 or "
			Consulta &= "	SUM(vlConsignacao_F) <> 0 or "
			Consulta &= "	SUM(vlDemaisPassivos_G) <> 0 "
			Consulta &= " "
		End If

		' Rows come back ordered by unit and then by source.
		Consulta &= " ORDER BY cdUnidadeGestora, cdFonteRecurso "

		' Runs the assembled text on DatabaseMvto through supEnumeraSQL, typed to
		' RelConferenciaFonteRecursosRSDTO. ToList turns the returned sequence into the list the
		' interface expects.
		Return SULibrary.modSUSQL.supEnumeraSQL(Of RelConferenciaFonteRecursosRSDTO)(Consulta, 512, DatabaseMvto).ToList
	End Function

	''' <summary>
	''' Lists each empenho (unit, issue year, number) that still has an em liquidação or payable
	''' amount up to pardtFinal but whose movements have no '2%' control account. Such movements
	''' count in D and E of the balance query but fail the EXISTS tests of all four deduction
	''' branches.
	''' </summary>
	Public Function ObterEmpenhosIncorretos(ByVal pardtInicial As String,
											ByVal pardtFinal As String) As System.Collections.Generic.List(Of RelConferenciaFonteRecursosRSDTO) Implements IRelConferenciaFonteRecursosRSDao.ObterEmpenhosIncorretos

		Dim Consulta As AutoStringBuilder

		' The outer query sums the two branch totals per empenho. Only the unit, year, empenho
		' number and the two amounts are selected into RelConferenciaFonteRecursosRSDTO.
		Consulta = " SELECT cdUnidadeGestora "
		Consulta &= "	,dtAnoEmissao "
		Consulta &= "	,nrEmpenho "
		Consulta &= "	,SUM(vlEmLiquidacao) AS vlEmLiquidacao "
		Consulta &= "	,SUM(vlAPagar) AS vlAPagar "
		Consulta &= "FROM ( "
		Consulta &= "	SELECT DATAVIEW_MOVIMENTO.cdUnidadeGestora "
		Consulta &= "		,DATAVIEW_MOVIMENTO.dtAnoEmissao "
		Consulta &= "		,DATAVIEW_MOVIMENTO.nrEmpenho "
		Consulta &= "        ,SUM(vlEmLiquidacaoMenosEstornoNaoLiquidado) AS vlEmLiquidacao "
		' Here vlAPagar is liquidado - pago without em liquidação, which is reported separately in
		' vlEmLiquidacao.
		Consulta &= "        ,SUM(vlLiquidadoMenosEstorno - vlPagoComRetencaoMenosEstorno) vlAPagar "
		Consulta &= "	FROM DATAVIEW_MOVIMENTO "
		Consulta &= String.Format("   WHERE DATAVIEW_MOVIMENTO.dtMovimento <= {0}	", pardtFinal)
		Consulta &= String.Format("	   AND DATAVIEW_MOVIMENTO.dtAnoEmissao = {0} ", Exercicio)
		Consulta &= "	   AND DATAVIEW_MOVIMENTO.idEmpenho = 1 "
		If UnidadeGestora <> "9999" Then
			Consulta &= String.Format("   AND DATAVIEW_MOVIMENTO.cdUnidadeGestora In ({0}) ", GrupoUnidadeGestora)
		End If
		' NOT EXISTS is evaluated per movement row. A movement is kept when its nrSequencia has no
		' idOpcao 1 control account at a '2%' level for the exercise and unit. Other movements of
		' the same empenho may still be excluded.
		Consulta &= "       AND NOT EXISTS ( "
		Consulta &= "			SELECT 1 "
		Consulta &= String.Format("            FROM {0}PPA.DBO.PPAContasControleEmpenho ", prefixoPPA)
		Consulta &= "			INNER JOIN DATAVIEW_CONTA_CONTABIL ON PPAContasControleEmpenho.cdContaContabil = DATAVIEW_CONTA_CONTABIL.cdContaContabil "
		Consulta &= "            WHERE DATAVIEW_MOVIMENTO.cdUnidadeGestora = PPAContasControleEmpenho.cdUnidadeGestora "
		Consulta &= "		      AND DATAVIEW_MOVIMENTO.nrSequencia = PPAContasControleEmpenho.nrSequencia "
		Consulta &= "		      AND PPAContasControleEmpenho.idOpcao = " & 1
		Consulta &= String.Format("		      AND PPAContasControleEmpenho.dtExercicio =  {0} ", Exercicio)
		Consulta &= String.Format("			  AND cdNivelContabil LIKE {0} ", Passivo)
		Consulta &= "           ) "
		' The empenho must have a non-zero cumulative em liquidação, or a non-zero liquidado -
		' pago + em liquidação, up to pardtFinal. Both are computed over all of its movements,
		' whatever the NOT EXISTS result.
		Consulta &= "       AND ( "
		Consulta &= "		   ( "
		Consulta &= "		    SELECT SUM(vlEmLiquidacaoMenosEstornoNaoLiquidado) vlEmLiquidacao "
		Consulta &= "                FROM DATAVIEW_MOVIMENTO DM "
		Consulta &= "				  WHERE DM.cdUnidadeGestora = DATAVIEW_MOVIMENTO.cdUnidadeGestora "
		Consulta &= "					AND DM.dtAnoEmissao = DATAVIEW_MOVIMENTO.dtAnoEmissao "
		Consulta &= "					AND DM.nrEmpenho = DATAVIEW_MOVIMENTO.nrEmpenho "
		Consulta &= "					AND DM.idEmpenho = 1 "
		Consulta &= String.Format("                    AND DM.dtMovimento <= {0}	", pardtFinal)
		Consulta &= "				) <> 0 "
		Consulta &= "	    OR "
		Consulta &= "		   ( "
		Consulta &= "		    SELECT SUM(vlLiquidadoMenosEstorno - vlPagoComRetencaoMenosEstorno + vlEmLiquidacaoMenosEstornoNaoLiquidado) vlAPagar "
		Consulta &= "                FROM DATAVIEW_MOVIMENTO DM "
		Consulta &= "                  WHERE DM.cdUnidadeGestora = DATAVIEW_MOVIMENTO.cdUnidadeGestora "
		Consulta &= "					AND DM.dtAnoEmissao = DATAVIEW_MOVIMENTO.dtAnoEmissao "
		Consulta &= "					AND DM.nrEmpenho = DATAVIEW_MOVIMENTO.nrEmpenho "
		Consulta &= "					AND DM.idEmpenho = 1 "
		Consulta &= String.Format("                    AND DM.dtMovimento <= {0}	", pardtFinal)
		Consulta &= "				) <> 0 "
		Consulta &= "			) "
		Consulta &= "	GROUP BY DATAVIEW_MOVIMENTO.cdUnidadeGestora "
		Consulta &= "		,DATAVIEW_MOVIMENTO.dtAnoEmissao "
		Consulta &= "		,DATAVIEW_MOVIMENTO.nrEmpenho "
		Consulta &= " "
		Consulta &= "	UNION ALL "
		Consulta &= " "
		' The restos branch has no issue-year filter and takes vlAPagar from vlTotalPagar. It
		' applies the same control-account and non-zero tests as the branch above.
		Consulta &= "	SELECT DATAVIEW_SALDO_EMPENHO_RESTOS.cdUnidadeGestora "
		Consulta &= "		,DATAVIEW_SALDO_EMPENHO_RESTOS.dtAnoEmissao "
		Consulta &= "		,DATAVIEW_SALDO_EMPENHO_RESTOS.nrEmpenho "
		Consulta &= "		,SUM(vlEmLiquidacaoMenosEstornoNaoLiquidado) AS vlEmLiquidacao "
		Consulta &= "		,SUM(vlTotalPagar) AS vlAPagar "
		Consulta &= "	FROM DATAVIEW_SALDO_EMPENHO_RESTOS "
		Consulta &= String.Format("    WHERE DATAVIEW_SALDO_EMPENHO_RESTOS.dtMovimento <= {0}	", pardtFinal)
		Consulta &= "	    AND DATAVIEW_SALDO_EMPENHO_RESTOS.idEmpenho = 1 "
		If UnidadeGestora <> "9999" Then
			Consulta &= String.Format("    AND DATAVIEW_SALDO_EMPENHO_RESTOS.cdUnidadeGestora In ({0}) ", GrupoUnidadeGestora)
		End If
		Consulta &= "       AND NOT EXISTS ( "
		Consulta &= "			SELECT 1 "
		Consulta &= String.Format("            FROM {0}PPA.DBO.PPAContasControleEmpenho ", prefixoPPA)
		Consulta &= "			INNER JOIN DATAVIEW_CONTA_CONTABIL ON PPAContasControleEmpenho.cdContaContabil = DATAVIEW_CONTA_CONTABIL.cdContaContabil "
		Consulta &= "            WHERE DATAVIEW_SALDO_EMPENHO_RESTOS.cdUnidadeGestora = PPAContasControleEmpenho.cdUnidadeGestora "
		Consulta &= "		      AND DATAVIEW_SALDO_EMPENHO_RESTOS.nrSequencia = PPAContasControleEmpenho.nrSequencia "
		Consulta &= "		      AND PPAContasControleEmpenho.idOpcao = " & 1
		Consulta &= String.Format("		      AND PPAContasControleEmpenho.dtExercicio =  {0} ", Exercicio)
		Consulta &= String.Format("			  AND cdNivelContabil LIKE {0} ", Passivo)
		Consulta &= "           ) "
		Consulta &= "       AND ( "
		Consulta &= "		   ( "
		Consulta &= "		    SELECT SUM(vlEmLiquidacaoMenosEstornoNaoLiquidado) vlEmLiquidacao "
		Consulta &= "                FROM DATAVIEW_SALDO_EMPENHO_RESTOS DSER "
		Consulta &= "				  WHERE DSER.cdUnidadeGestora = DATAVIEW_SALDO_EMPENHO_RESTOS.cdUnidadeGestora "
		Consulta &= "					AND DSER.dtAnoEmissao = DATAVIEW_SALDO_EMPENHO_RESTOS.dtAnoEmissao "
		Consulta &= "					AND DSER.nrEmpenho = DATAVIEW_SALDO_EMPENHO_RESTOS.nrEmpenho "
		Consulta &= "					AND DSER.idEmpenho = 1 "
		Consulta &= String.Format("                    AND DSER.dtMovimento <= {0}	", pardtFinal)
		Consulta &= "				) <> 0 "
		Consulta &= "	    OR "
		Consulta &= "		   ( "
		Consulta &= "		    SELECT SUM(vlTotalPagar + vlEmLiquidacaoMenosEstornoNaoLiquidado) vlAPagar "
		Consulta &= "                FROM DATAVIEW_SALDO_EMPENHO_RESTOS DSER "
		Consulta &= "                  WHERE DSER.cdUnidadeGestora = DATAVIEW_SALDO_EMPENHO_RESTOS.cdUnidadeGestora "
		Consulta &= "					AND DSER.dtAnoEmissao = DATAVIEW_SALDO_EMPENHO_RESTOS.dtAnoEmissao "
		Consulta &= "					AND DSER.nrEmpenho = DATAVIEW_SALDO_EMPENHO_RESTOS.nrEmpenho "
		Consulta &= "					AND DSER.idEmpenho = 1 "
		Consulta &= String.Format("                    AND DSER.dtMovimento <= {0}	", pardtFinal)
		Consulta &= "				) <> 0 "
		Consulta &= "			) "
		Consulta &= "	GROUP BY DATAVIEW_SALDO_EMPENHO_RESTOS.cdUnidadeGestora "
		Consulta &= "		,DATAVIEW_SALDO_EMPENHO_RESTOS.dtAnoEmissao "
		Consulta &= "		,DATAVIEW_SALDO_EMPENHO_RESTOS.nrEmpenho "
		Consulta &= "	) ATIVO_E_PASSIVO_FINANCEIRO "
		Consulta &= " "
		Consulta &= " GROUP BY cdUnidadeGestora "
		Consulta &= "	,dtAnoEmissao "
		Consulta &= "	,nrEmpenho "
		Consulta &= " "
		' This HAVING always applies. An empenho whose surviving movements sum to zero in both
		' columns is dropped even though its rows passed the row-level tests.
		Consulta &= " HAVING "
		Consulta &= "	SUM(vlEmLiquidacao) <> 0 or "
		Consulta &= "	SUM(vlAPagar) <> 0 "
		' Ordered by unit, then issue year, then empenho number.
		Consulta &= " ORDER BY cdUnidadeGestora, dtAnoEmissao, nrEmpenho "

		' Runs on the same connection and DTO type as the balance query and returns the
		' materialised list.
		Return SULibrary.modSUSQL.supEnumeraSQL(Of RelConferenciaFonteRecursosRSDTO)(Consulta, 512, DatabaseMvto).ToList
	End Function

End Class
