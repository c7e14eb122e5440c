' Builds a comparison of budgeted and realized revenue against appropriated and executed expense
' for one fiscal year, grouped by managing unit, resource source and source complement. The
' constructor stores every filter in private properties, and obterDadosRelatorio formats them into
' one SQL statement. The SQL is run through supEnumeraSQL, and each result row becomes a
' RelatorioReceitaDespesaDTO. The properties must be set before the query is built, and the query
' reads nothing else from the instance.
Imports SULibrary.modSUSQL
Imports VBLibrary
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.Utils
Imports GARMETIX.Financeira.Dominio

Public Class ComparativoReceitaDespesaDAO

	''' <summary>
	''' Inserted both inside an IN list and in a comparison with 9999, so the value 9999 switches
	''' the unit filter off.
	''' </summary>
	Private Property UnidadeGestora As String
	Private Property Exercicio As Integer
	''' <summary>
	''' Dates are placed into the SQL without added quotes, so the caller must pass them already
	''' written as SQL date literals.
	''' </summary>
	Private Property DataInicial As String
	Private Property DataFinal As String
	''' <summary>
	''' Placed verbatim in an IN list matched against COALESCE(CD_COMPLEMENTO,0), so including 0
	''' also selects rows that have no complement.
	''' </summary>
	Private Property Complementos As String
	''' <summary>
	''' The value 99999 disables the source filter, because the query tests it with 99999 = value.
	''' </summary>
	Private Property FonteRecurso As String
	Private Property PrefixoPPA As String
	''' <summary>
	''' Prefixed to the name "cpe" plus the year to form the database name, so a prefix of X with
	''' year 2024 reads from Xcpe2024.
	''' </summary>
	Private Property PrefixoSQL As String

	''' <summary>
	''' The parameter order here differs from the property order: complements and source come before
	''' the dates, so callers must keep to this order.
	''' </summary>
	Public Sub New(parUnidadeGestora As String, parExercicio As Integer, parComplementos As String, parFonteRecurso As String, parDataInicial As String, parDataFinal As String, parPrefixoPPA As String, parPrefixoSQL As String)
		Me.UnidadeGestora = parUnidadeGestora
		Me.Exercicio = parExercicio
		Me.Complementos = parComplementos
		Me.FonteRecurso = parFonteRecurso
		Me.DataInicial = parDataInicial
		Me.DataFinal = parDataFinal
		Me.PrefixoPPA = parPrefixoPPA
		Me.PrefixoSQL = parPrefixoSQL
	End Sub

	Public Function obterDadosRelatorio() As List(Of RelatorioReceitaDespesaDTO)
		' Each branch of the UNION ALL zeroes the other branch's measures, and the outer SUM then
		' merges both sides into one row per unit, source and complement. The revenue branch uses
		' SELECT *, so its column order must match the expense branch. In the expense branch,
		' DotacaoInicial subtracts the correction and DotacaoAtualizada adds it back. For example,
		' with 1000 budgeted and a correction of 100, DotacaoInicial is 900 and the rebuilt base
		' is 1000 again. EmpenhadoLiquido is gross commitment minus (annulled minus reversed
		' annulment), so 500 − (80 − 30) = 450. Secondary expenses are joined with their own key,
		' while primary expenses use 0 as the secondary code, so both can match the balance view
		' on the three-column join. Expense totals and revenue forecasts count every movement up
		' to DataFinal. Collection and deductions count only movements between DataInicial and
		' DataFinal. The net collection is exposed as vlArrecadacaoReceitaBruta.
		Dim query As AutoStringBuilder =
		String.Format(" 

			SELECT 
                    cdUnidadeGestora
					, dsUnidadeGestora
					, cdFonteRecurso
					, ID_COMPLEMENTO_FONTE idComplemento
					, CD_COMPLEMENTO cdComplemento
					, DESCRICAO dsComplemento
					, SUM(vlPrevisaoAtualizadaReceita) vlPrevisaoAtualizadaReceita
					, SUM(vlArrecadacaoReceitaLiquida) vlArrecadacaoReceitaBruta
					, SUM(valordeducoes) vlDeducaoReceita
					, SUM(DotacaoAtualizada) vlDotacaoAtualizada
					, SUM(EmpenhadoLiquido) vlEmpenhadoLiquido
					, SUM(LiquidadoLiquido) vlLiquidadoLiquido
					, SUM(TotalPago) vlTotalPago
 			  FROM (

					SELECT   cdUnidadeGestora
					       , dsUnidadeGestora 
						   , cdFonteRecurso
						   , ID_COMPLEMENTO_FONTE
						   , COALESCE(CD_COMPLEMENTO, 0) CD_COMPLEMENTO
						   , COALESCE(DESCRICAO, 'Não se aplica') DESCRICAO
					       , 0 vlPrevisaoAtualizadaReceita
					       , 0 vlArrecadacaoReceitaLiquida
						   , 0 valordeducoes
						   , (DotacaoInicial + CreditoSuplementar + CreditoEspecial + CreditoExtraOrdinario - ReducaoCreditos + CorrecaoOrcamento) DotacaoAtualizada
						   , EmpenhadoLiquido
						   , LiquidadoLiquido
						   , TotalPago
					  FROM (
						SELECT TMP_DESP.cdFonteRecurso, ID_COMPLEMENTO_FONTE, COMPLEMENTO_FONTE.DESCRICAO, CD_COMPLEMENTO
                              , TMP_DESP.cdUnidadeGestora
						      , UGEST.dsUnidadeGestora 
							  , COALESCE(SUM(sdesp.vlOrcadoMenosEstorno - sdesp.vlCorrecaoOrcamento), 0) AS DotacaoInicial
							  , COALESCE(SUM(sdesp.vlCreditoSuplementarMenosEstorno), 0) AS CreditoSuplementar
							  , COALESCE(SUM(sdesp.vlCreditoEspecialMenosEstorno), 0) AS CreditoEspecial
							  , COALESCE(SUM(sdesp.vlCreditoExtraordinarioMenosEstorno), 0) AS CreditoExtraordinario
							  , COALESCE(SUM(sdesp.vlReducaoOrcamentariaMenosEstorno), 0) ReducaoCreditos
							  , COALESCE(SUM(sdesp.vlCorrecaoOrcamento), 0) CorrecaoOrcamento
							  , COALESCE(SUM(sdesp.vlEmpenhadoBruto), 0) - COALESCE(SUM(sdesp.vlAnulado - sdesp.vlEstornoAnulado), 0) AS EmpenhadoLiquido
							  , COALESCE(SUM(sdesp.vlLiquidadoMenosEstorno), 0) AS LiquidadoLiquido
							  , COALESCE(SUM(sdesp.vlPagoFinanceiro - vlEstornoPagoFinanceiro), 0) AS TotalPago
						  FROM {0}cpe{1}..DATAVIEW_SALDO_DESPESA SDESP 
						   INNER JOIN
				           (
							SELECT   cdUnidadeGestora
								   , cdDespesa
								   , 0 cdDespesaSecundaria
								   , cdFonteRecurso
								   , ID_COMPLEMENTO_FONTE
							  FROM {2}cpe{3}..Despesa
							 WHERE (Despesa.cdUnidadeGestora In ({4}) OR {5} = 9999) 
						    UNION ALL
						    SELECT   DespesaSecundaria.cdUnidadeGestora
								   , DespesaSecundaria.cdDespesa
								   , DespesaSecundaria.cdDespesaSecundaria
								   , DespesaSecundaria.cdFonteRecurso
								   , DespesaSecundaria.ID_COMPLEMENTO_FONTE
							  FROM {6}cpe{7}..DespesaSecundaria
							 INNER JOIN {8}cpe{9}..Despesa  
								 ON DespesaSecundaria.cdUnidadeGestora = Despesa.cdUnidadeGestora
							    AND DespesaSecundaria.cdDespesa = Despesa.cdDespesa
							 WHERE (Despesa.cdUnidadeGestora IN ({10}) OR {11} = 9999)
							) TMP_DESP 
							     ON (SDESP.cdUnidadeGestora = TMP_DESP.cdUnidadeGestora
								AND SDESP.cdDespesa = TMP_DESP.cdDespesa
								AND SDESP.cdDespesaSecundaria = TMP_DESP.cdDespesaSecundaria)
						   INNER JOIN {12}cpe{13}..UnidadeGestora UGEST 
							  ON UGEST.cdUnidadeGestora = SDESP.cdUnidadeGestora
					  LEFT JOIN {14}ppa..COMPLEMENTO_FONTE COMPLEMENTO_FONTE 
						   ON COMPLEMENTO_FONTE.ID = TMP_DESP.ID_COMPLEMENTO_FONTE

					  WHERE sdesp.dtMovimento <= {15} 
						AND (TMP_DESP.cdUnidadeGestora IN ({16}) Or {17} = 9999)
  						AND COALESCE(COMPLEMENTO_FONTE.CD_COMPLEMENTO,0) IN ({18})
						AND (TMP_DESP.cdFonteRecurso = {19} Or 99999 = {20})

					 GROUP BY TMP_DESP.cdFonteRecurso
							, ID_COMPLEMENTO_FONTE
							, COMPLEMENTO_FONTE.DESCRICAO
							, COMPLEMENTO_FONTE.CD_COMPLEMENTO
		    				, TMP_DESP.cdUnidadeGestora
							, UGEST.dsUnidadeGestora
					) Despesa

				UNION ALL

				SELECT * FROM
					(SELECT Receita.cdunidadegestora
					       ,UGEST.dsUnidadeGestora 
						   ,Receita.cdfonterecurso
						   ,SaldoReceita.ID_COMPLEMENTO_FONTE
						   ,COALESCE(COMPLEMENTO_FONTE.CD_COMPLEMENTO, 0) CD_COMPLEMENTO
						   ,COALESCE(COMPLEMENTO_FONTE.DESCRICAO, 'Não se aplica') DESCRICAO
						   ,COALESCE(SUM(vlOI_ReceitaTotalLiquido + vlRR_ReceitaTotalLiquido), 0) AS vlPrevisaoAtualizadaReceita
						   ,COALESCE(SUM(CASE WHEN dtMovimento BETWEEN {21} And {22}
						    		   	      THEN vlReceitaArrecadadaLiquida
							    			  ELSE 0
								    		  END), 0) As vlArrecadacaoReceitaLiquida
						   ,COALESCE(SUM(IIF(saldoreceita.dtmovimento BETWEEN {23} AND {24}
							    ,(SaldoReceita.vlDedRenuncia + SaldoReceita.vlDedRestituicao + SaldoReceita.vlDedDescontoConcedido + SaldoReceita.vlDedCompensacao + SaldoReceita.vlDedOutrasDeducoes + SaldoReceita.vlDedFUNDEB + SaldoReceita.vlDedRetificacao)
								,0)), 0) AS ValorDeducoes
					       , 0 vlDotacaoAtualizada
					       , 0 vlEmpenhadoLiquido
					       , 0 vlLiquidadoLiquido
					       , 0 vlTotalPago

					   FROM {25}cpe{26}..DATAVIEW_SALDO_RECEITA SaldoReceita
					       INNER JOIN {27}cpe{28}..DATAVIEW_RECEITA Receita 
					          ON Receita.cdreceita = SaldoReceita.cdreceita
						     AND Receita.cdunidadegestora = SaldoReceita.cdunidadegestora
					       INNER JOIN {29}cpe{30}..UnidadeGestora UGEST 
						      ON UGEST.cdUnidadeGestora = SaldoReceita.cdUnidadeGestora
					       LEFT JOIN {31}ppa..COMPLEMENTO_FONTE COMPLEMENTO_FONTE 
						      ON COMPLEMENTO_FONTE.ID = SaldoReceita.ID_COMPLEMENTO_FONTE
					  WHERE SaldoReceita.dtmovimento <= {32}
						AND (Receita.cdUnidadeGestora IN ({33}) OR {34} = 9999)
						AND COALESCE(COMPLEMENTO_FONTE.CD_COMPLEMENTO,0) IN ({35})
                        AND (Receita.cdFonteRecurso = {36} OR 99999 = {37})

					GROUP BY SaldoReceita.ID_COMPLEMENTO_FONTE
						   , COMPLEMENTO_FONTE.DESCRICAO
						   , COMPLEMENTO_FONTE.CD_COMPLEMENTO
						   , Receita.cdunidadegestora
						   , Receita.cdfonterecurso
						   , UGEST.dsUnidadeGestora 
				  ) Receita
				) ReceitaDespesa
				GROUP BY cdUnidadeGestora 
				       , dsUnidadeGestora
				       , cdFonteRecurso
				       , ID_COMPLEMENTO_FONTE
					   , CD_COMPLEMENTO
					   , DESCRICAO
				ORDER BY cdUnidadeGestora, cdFonteRecurso, cdComplemento
		", PrefixoSQL, Exercicio, PrefixoSQL, Exercicio, UnidadeGestora, UnidadeGestora, PrefixoSQL, Exercicio, PrefixoSQL, Exercicio, UnidadeGestora, UnidadeGestora, PrefixoSQL, Exercicio, PrefixoPPA, DataFinal, UnidadeGestora, UnidadeGestora, Complementos, FonteRecurso, FonteRecurso, DataInicial, DataFinal, DataInicial, DataFinal, PrefixoSQL, Exercicio, PrefixoSQL, Exercicio, PrefixoSQL, Exercicio, PrefixoPPA, DataFinal, UnidadeGestora, UnidadeGestora, Complementos, FonteRecurso, FonteRecurso)
		' The 38 format arguments fill placeholders {0} to {37} by position. Any added or removed
		' placeholder needs the list realigned, or values will go into the wrong clause. The rows
		' keep the SQL ORDER BY order of unit, source and complement code.
		Return (From c In supEnumeraSQL(Of RelatorioReceitaDespesaDTO)(query, 512, glbDataBaseODBC)
				  Select c).ToList
	End Function

End Class
