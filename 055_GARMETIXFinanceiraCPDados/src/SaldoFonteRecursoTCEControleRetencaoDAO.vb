' Builds and runs a reconciliation query between retention control balances and the TCE
' current-account balance, grouped by funding source. The constructor fixes the database, PPA
' prefix, fiscal year, management-unit list, date range and two SQL filter fragments, and both
' public methods read them. Each public method calls montaExpressaoWith to get the shared chain of
' CTEs (Detalhe, FiltroFonteRecurso, SaldoControleRetencao, SaldoTCE) and then appends its own
' final SELECT. ObterSaldoFonteRecursoControleRetencao compares the two totals per source.
' ObterDadosControleRetencoes returns the Detalhe rows that feed the retention side of that total.
Imports GARMETIX.Financeira.CP.Dominio
Imports SULibrary.BancoDados.modDAO
Imports SULibrary
Imports VBLibrary
Imports GARMETIX.Financeira.Utils
Imports GARMETIX.Financeira.Dominio.Core
Imports GARMETIX.Financeira.Dominio

Public Class SaldoFonteRecursoTCEControleRetencaoDAO
    Private Property BancoMvto As VBLibrary.DAODatabase
    ''' <summary>
    ''' Spliced verbatim after SQL "IN", so it must be a parenthesised list such as "(1, 5)"; the
    ''' value "9999" switches every management-unit filter off.
    ''' </summary>
    Private Property inGrupoUnidadeGestora As String
    Private Property prefixoPPA As String
    Private Property exercicio As Integer
    Private Property dataInicial As Date
    Private Property dataFinal As Date
    ''' <summary>
    ''' Raw SQL fragment placed after "WHERE 1 = 1" over QueryFonteRecurso (alias FiltroFR), so it
    ''' must start with its own AND; an empty string disables source filtering in the final SELECT.
    ''' </summary>
    Private Property filtroINFonteRecurso As String
    ''' <summary>
    ''' Raw SQL fragment appended to the Detalhe WHERE clause as is, so it must carry its own
    ''' leading AND and may reference only tables joined there.
    ''' </summary>
    Private Property filtroINContaContabil As String

    ''' <summary>
    ''' Only stores the arguments; no SQL is built until one of the public methods runs, so every
    ''' query uses these values as given here.
    ''' </summary>
    Public Sub New(ByVal parDatabaseMvto As DAODatabase, parPrefixoPPA As String, parExercicio As Integer, ByVal parINGrupoUnidadeGestora As String,
                    parDataInicial As Date, parDataFinal As Date, ByVal parFiltroINFonteRecurso As String, ByVal parFiltroINContaContabil As String)
        BancoMvto = parDatabaseMvto
        inGrupoUnidadeGestora = parINGrupoUnidadeGestora
        prefixoPPA = parPrefixoPPA
        exercicio = parExercicio
        dataInicial = parDataInicial
        dataFinal = parDataFinal
        filtroINContaContabil = parFiltroINContaContabil
        filtroINFonteRecurso = parFiltroINFonteRecurso
    End Sub


    ''' <summary>
    ''' Returns the text of the WITH clause ending after the SaldoTCE CTE, with no final SELECT;
    ''' callers must append one that reads these CTEs. The SQL is assembled with String.Format, so a
    ''' literal brace added to the text would break formatting, and the argument order must match
    ''' the numbered placeholders.
    ''' </summary>
    Private Function montaExpressaoWith() As String
        Dim expressaoWith As String = ""
        Dim filtro As String = ""


        ' With a real list, a retention is matched by its own management unit when it has no extra
        ' document (year 0), otherwise by the unit of the extra document.
        If inGrupoUnidadeGestora <> "9999" Then
            filtro = filtro & String.Format(" AND ((ControleRetencao.dtAnoEmissaoDoctoExtra = 0 AND ControleRetencao.cdUnidadeGestora IN {0}) OR
						        (ControleRetencao.dtAnoEmissaoDoctoExtra > 0 AND ControleRetencao.cdUnidadeGestoraDoctoExtra IN {1}))",
                                        inGrupoUnidadeGestora, inGrupoUnidadeGestora)
        End If


        If filtroINContaContabil <> "" Then
            filtro = filtro & String.Format("  {0} ", filtroINContaContabil)
        End If

        ' Placeholders {1}..{6} are three copies of the same start/end date pair, and {9}/{10} a
        ' fourth copy; a new placeholder means renumbering and extending the argument list in the
        ' same order.
        expressaoWith = String.Format("WITH Detalhe
				AS (
					SELECT ControleRetencao.cdUnidadeGestora AS cdUnidadeGestoraOrigem
						,ControleRetencao.nrEmpenho AS nrEmpenhoOrigem
						,ControleRetencao.dtAnoEmissao AS dtAnoEmissaoOrigem
						,ControleRetencao.nrLancamento AS nrSequenciaControleRetencao
						,CASE
							 WHEN  ControleRetencao.cdFonteRecurso = 0 AND COALESCE(CR2.cdFonteRecurso, 0) > 0
								 THEN COALESCE(CR2.cdFonteRecurso,ControleRetencao.cdFonteRecurso)
							 WHEN  ControleRetencao.cdFonteRecurso = 0
							     THEN COALESCE(EMPEXT2.cdFonteRecurso,ControleRetencao.cdFonteRecurso)
							 ELSE
								 ControleRetencao.cdFonteRecurso
						 END AS cdFonteRecurso
						,CASE 
							 WHEN  ControleRetencao.cdFonteRecurso = 0 AND COALESCE(CR2.cdFonteRecurso, 0) > 0
							     THEN COALESCE(CR2.dsFonteRecurso,QFR.dsFonteRecurso)
							 WHEN  ControleRetencao.cdFonteRecurso = 0
								 THEN COALESCE(EMPEXT2.dsFonteRecurso,QFR.dsFonteRecurso)
							 ELSE
								 QFR.dsFonteRecurso
						 END AS dsFonte
						,CASE 
							 WHEN  ControleRetencao.cdFonteRecurso = 0 AND COALESCE(CR2.cdAplicacao, 0) > 0
								 THEN COALESCE(CR2.cdAplicacao,ControleRetencao.cdAplicacao)
							 WHEN ControleRetencao.cdFonteRecurso = 0
								 THEN COALESCE(EMPEXT2.cdAplicacao,ControleRetencao.cdAplicacao)
							 ELSE
								 ControleRetencao.cdAplicacao
						 END AS cdAplicacao						
						,ControleRetencao.cdRetencao
						,ControleRetencao.cdContaContabil
						,PPARet.dsRetencao
						,ControleRetencao.cdUnidadeGestoraDoctoExtra AS cdUnidadeGestora
						,ControleRetencao.dtAnoEmissaoDoctoExtra AS dtAnoEmissaoDoctoExtra						
						,ControleRetencao.nrDocumentoExtra AS nrDocumentoExtra          
                        ,ControleRetencao.idTipo
		                ,CASE WHEN ControleRetencao.idTipo = 1 THEN 'Origem sem Baixa'
			                  WHEN ControleRetencao.idTipo = 2 THEN 'Baixa sem Origem'
			                  WHEN ControleRetencao.idTipo = 3 THEN 'Vinculado'
		                 END AS TipoRetencao
						,coalesce(SUM(CASE 
									WHEN ControleRetencao.idTipo = 3
										THEN coalesce(vlRetencao, 0)
									END), 0) vlOriginal
						,CASE 
							WHEN idEmpenho = 2
								THEN 'Extra'
							WHEN idEmpenho = 1
								THEN CASE 
										WHEN ControleRetencao.dtAnoEmissao < {0}
											THEN 'Restos'
										ELSE 'Orç'
										END
							ELSE ' '
							END Tipo
						,(
							CASE 
								WHEN COALESCE((
											SELECT Sum(vlmovimento)
											FROM retencaofontedocextra rfde
											WHERE ControleRetencao.nrLancamento = rfde.nrsequenciacontroleretencao
												AND ControleRetencao.cdunidadegestoradoctoextra = rfde.cdunidadegestora
												AND ControleRetencao.nrDocumentoExtra = rfde.nrEmpenho
												AND rfde.idtipolancamento = 3
												AND rfde.idDoctoPagto = 0
											), 0) = 0
									THEN Sum(vlretencao)
								ELSE (
										SELECT Sum(vlmovimento)
										FROM retencaofontedocextra rfde
										WHERE ControleRetencao.nrLancamento = rfde.nrsequenciacontroleretencao
											AND ControleRetencao.cdunidadegestoradoctoextra = rfde.cdunidadegestora
											AND ControleRetencao.nrDocumentoExtra = rfde.nrEmpenho
											AND rfde.idtipolancamento = 3
											AND rfde.idDoctoPagto = 0
										)
								END - (
								COALESCE((
										SELECT SUM(RFDE.vlMovimento)
										FROM RetencaoFonteDocExtra RFDE
										INNER JOIN Movimento ON (Movimento.cdUnidadeGestora = RFDE.cdUnidadeGestora 
										                     AND Movimento.nrSequencia = RFDE.nrSequencia
										                     AND Movimento.nrEmpenho = RFDE.nrEmpenho
										                     AND Movimento.dtAnoEmissao = RFDE.dtAnoEmissao)
										WHERE RFDE.cdunidadegestora = ControleRetencao.cdUnidadeGestoraDoctoExtra
										  AND RFDE.nrSequenciaControleRetencao = ControleRetencao.nrLancamento
										  AND ControleRetencao.nrDocumentoExtra = RFDE.nrEmpenho
										  AND RFDE.idTipoLancamento = 1
										  AND Movimento.dtMovimento BETWEEN {1} AND {2}
										), 0) - COALESCE((
										SELECT SUM(RFDE.vlMovimento)
										FROM retencaofontedocextra rfde
										INNER JOIN Movimento ON (Movimento.cdUnidadeGestora = RFDE.cdUnidadeGestora 
										                     AND Movimento.nrSequencia = RFDE.nrSequencia
										                     AND Movimento.nrEmpenho = RFDE.nrEmpenho
										                     AND Movimento.dtAnoEmissao = RFDE.dtAnoEmissao)
										WHERE ControleRetencao.nrLancamento = rfde.nrsequenciacontroleretencao
											AND ControleRetencao.cdunidadegestoradoctoextra = rfde.cdunidadegestora
											AND ControleRetencao.nrDocumentoExtra = rfde.nrEmpenho
											AND rfde.idtipolancamento = 2
											AND ControleRetencao.nrDocumentoExtra = rfde.nrEmpenho
											AND rfde.nrSequenciaControleRetencao = ControleRetencao.nrlancamento
										    AND Movimento.dtMovimento BETWEEN {3} AND {4}
										), 0)
								)
							) AS vlSaldo
						   ,COALESCE(SUM(VE.vlEmpenhado - VE.vlAnulado - VE.vlPago), 0) AS vlAPagar
					FROM ControleRetencao
		            LEFT JOIN (
					             SELECT cdUnidadeGestora, dtAnoEmissao,  nrEmpenho,
					                    SUM(vlEmpenhadoBruto) vlEmpenhado,
						                SUM(vlAnulado) vlAnulado,
						                SUM(vlPagoMenosEstorno) vlPago
					               FROM DATAVIEW_SALDO_DOCUMENTO_EXTRA
					              WHERE DATAVIEW_SALDO_DOCUMENTO_EXTRA.dtMovimento BETWEEN {5} AND {6}
				                  GROUP BY cdUnidadeGestora, dtAnoEmissao,  nrEmpenho		
		                      ) VE ON VE.cdUnidadeGestora = ControleRetencao.cdUnidadeGestora
 						    AND VE.dtAnoEmissao = ControleRetencao.dtAnoEmissaoDoctoExtra
							AND VE.nrEmpenho = ControleRetencao.nrDocumentoExtra
					LEFT JOIN QueryFonteRecurso QFR ON QFR.cdFonteRecurso = ControleRetencao.cdFonteRecurso
					LEFT JOIN DataView_PPARetencao PPARet ON PPARet.cdUnidadeGestora = {7}PPA.dbo.funRetornacdUGRetencao(ControleRetencao.cdUnidadeGestora, {8})
														 AND PPARet.cdRetencao = ControleRetencao.cdRetencao
					LEFT JOIN 
					(
						SELECT cdUnidadeGestora
							   ,dtAnoEmissao
							   ,nrEmpenho
							   ,CRFREXTRA.cdFonteRecurso
							   ,cdAplicacao
							   ,dsFonteRecurso
						  FROM (
								  SELECT cdUnidadeGestora
									     ,dtAnoEmissao
									     ,nrEmpenho
									     ,(
										   SELECT TOP 1 cdFonteRecurso
										         FROM ControleRetencao CR1
											    WHERE CR1.cdUnidadeGestoraDoctoExtra = ControleRetencao.cdUnidadeGestora
											      AND CR1.dtAnoEmissaoDoctoExtra = ControleRetencao.dtAnoEmissao
											      AND CR1.nrDocumentoExtra = ControleRetencao.nrEmpenho
										     ORDER BY CR1.cdUnidadeGestora
											          ,CR1.dtAnoEmissao
												      ,CR1.nrEmpenho
									      ) AS cdFonteRecurso
									      ,(
									         SELECT TOP 1 cdAplicacao
										           FROM ControleRetencao CR1
											      WHERE CR1.cdUnidadeGestoraDoctoExtra = ControleRetencao.cdUnidadeGestora
										            AND CR1.dtAnoEmissaoDoctoExtra = ControleRetencao.dtAnoEmissao
												    AND CR1.nrDocumentoExtra = ControleRetencao.nrEmpenho
										       ORDER BY CR1.cdUnidadeGestora
											           ,CR1.dtAnoEmissao
											           ,CR1.nrEmpenho
									      ) AS cdAplicacao
								     FROM ControleRetencao
								    WHERE idEmpenho = 2
								      AND cdFonteRecurso = 0
							     GROUP BY cdUnidadeGestora
										  ,dtAnoEmissao
										  ,nrEmpenho
								) CRFREXTRA
						LEFT JOIN QueryFonteRecurso QFR ON QFR.cdFonteRecurso = CRFREXTRA.cdFonteRecurso
					) 
					CR2 ON CR2.cdUnidadeGestora = ControleRetencao.cdUnidadeGestora
					AND CR2.dtAnoEmissao = ControleRetencao.dtAnoEmissao
					AND CR2.nrEmpenho = ControleRetencao.nrEmpenho
					LEFT JOIN (
								SELECT cdUnidadeGestora
									   ,dtAnoEmissao
				                       ,nrEmpenho
			                           ,EMPEXT.cdFonteRecurso
			                           ,EMPEXT.cdAplicacao
				                       ,QFR.dsFonteRecurso 
			                      FROM EMPENHOEXTRA EMPEXT
			                 LEFT JOIN QueryFonteRecurso QFR ON 
					                   QFR.cdFonteRecurso = EMPEXT.cdFonteRecurso
			                  GROUP BY cdUnidadeGestora
				                       ,dtAnoEmissao
				                       ,nrEmpenho
			                           ,EMPEXT.cdFonteRecurso
				                       ,EMPEXT.cdAplicacao
				                       ,QFR.dsFonteRecurso
					)EMPEXT2 ON ControleRetencao.nrDocumentoExtra = EMPEXT2.nrEmpenho
					  AND ControleRetencao.cdUnidadeGestora = EMPEXT2.cdUnidadeGestora
					  AND ControleRetencao.dtAnoEmissaoDoctoExtra = EMPEXT2.dtAnoEmissao
					WHERE ControleRetencao.idTipo IN (1, 2, 3) 
					  AND ControleRetencao.dtMovimento BETWEEN {9} AND {10}
                      {11}
					",
                                        exercicio,
                                        FormatacaoStrings.fugAjustaConsultaSQLComData(dataInicial),
                                        FormatacaoStrings.fugAjustaConsultaSQLComData(dataFinal),
                                        FormatacaoStrings.fugAjustaConsultaSQLComData(dataInicial),
                                        FormatacaoStrings.fugAjustaConsultaSQLComData(dataFinal),
                                        FormatacaoStrings.fugAjustaConsultaSQLComData(dataInicial),
                                        FormatacaoStrings.fugAjustaConsultaSQLComData(dataFinal),
                                        prefixoPPA, exercicio, FormatacaoStrings.fugAjustaConsultaSQLComData(dataInicial),
                                        FormatacaoStrings.fugAjustaConsultaSQLComData(dataFinal),
                                        filtro)


        ' The GROUP BY must list every non-aggregated column of the Detalhe SELECT, including the
        ' CR2 and EMPEXT2 fallback columns used inside the CASE expressions; dropping one makes
        ' the query fail. In this second String.Format, {0} is the source filter and {1}/{2} are
        ' the dates again.
        expressaoWith = expressaoWith & String.Format("   GROUP BY ControleRetencao.nrEmpenho
							,ControleRetencao.dtAnoEmissao
							,ControleRetencao.nrLancamento
							,ControleRetencao.cdFonteRecurso
							,idEmpenho
							,ControleRetencao.idTipo
							,ControleRetencao.dtAnoEmissao
							,qfr.dsFonteRecurso
							,ControleRetencao.cdAplicacao
							,ControleRetencao.cdUnidadeGestora
							,ControleRetencao.dtAnoEmissaoDoctoExtra
							,ControleRetencao.cdUnidadeGestoraDoctoExtra
							,ControleRetencao.cdRetencao
							,ControleRetencao.cdContaContabil
							,PPARet.dsRetencao
							,ControleRetencao.nrdocumentoextra
							,CR2.cdFonteRecurso
							,CR2.dsFonteRecurso
							,CR2.cdAplicacao
							,EMPEXT2.cdFonteRecurso
							,EMPEXT2.cdAplicacao
							,EMPEXT2.dsFonteRecurso 
					)
                    ,FiltroFonteRecurso AS (
                                             SELECT cdFonteRecurso FROM QueryFonteRecurso FiltroFR 
                                             WHERE 1 = 1 {0}

                    )

					,SaldoControleRetencao AS (
												SELECT Detalhe.cdFonteRecurso
													  ,Detalhe.dsFonte
													  ,SUM(Detalhe.vlSaldo) AS vlSaldo
												FROM Detalhe
                                                WHERE ((Detalhe.idTipo IN (2,3) AND Detalhe.vlSaldo > 0 AND Detalhe.vlAPagar > 0) OR
													   (Detalhe.idTipo = 1 AND Detalhe.vlSaldo > 0))
												GROUP BY Detalhe.cdFonteRecurso
														,Detalhe.dsFonte
											  )

					,SaldoTCE AS (
								   SELECT MOVIMENTOCC_TCE.cdfonterecurso
                                         ,QFR.dsFonteRecurso
										 ,COALESCE(SUM(CASE WHEN cdTipoMovimento in (461, 465)
														THEN vlMovimento
														ELSE vlMovimento * -1
														END), 0) AS vlMovimento
								   FROM MOVIMENTOCC_TCE
                                   LEFT JOIN QueryFonteRecurso QFR ON QFR.cdFonteRecurso = MOVIMENTOCC_TCE.cdFonteRecurso
								   WHERE MOVIMENTOCC_TCE.cdContaCorrenteTCE < 100
									 AND MOVIMENTOCC_TCE.dtMovimento BETWEEN {1} AND {2}", filtroINFonteRecurso, FormatacaoStrings.fugAjustaConsultaSQLComData(dataInicial), FormatacaoStrings.fugAjustaConsultaSQLComData(dataFinal))


        ' The TCE side is narrowed by the same unit list as Detalhe, so both totals cover the same
        ' units.
        If inGrupoUnidadeGestora <> "9999" Then
            expressaoWith = expressaoWith & String.Format("                AND MOVIMENTOCC_TCE.cdUnidadeGestora IN {0}", inGrupoUnidadeGestora)
        End If

        ' The equality comparison requires the subquery to return at most one account; more than
        ' one makes SQL Server raise an error, and none makes the comparison unknown so SaldoTCE
        ' is empty.
        expressaoWith = expressaoWith & "                    AND MOVIMENTOCC_TCE.cdContaContabil = (
																			SELECT cdContaContabil
																			FROM DATAVIEW_CONTA_CONTABIL
																			WHERE .dbo.funRetornaNivel(cdNivelContabil, 1) = 8
																			  AND .dbo.funRetornaNivel(cdNivelContabil, 2) = 2
																			  AND .dbo.funRetornaNivel(cdNivelContabil, 3) = 1
																			  AND .dbo.funRetornaNivel(cdNivelContabil, 4) = 1
																			  AND .dbo.funRetornaNivel(cdNivelContabil, 5) = 3
																			  AND .dbo.funRetornaNivel(cdNivelContabil, 6) = 02
																		   )
								  GROUP BY MOVIMENTOCC_TCE.cdFonteRecurso
                                          ,QFR.dsFonteRecurso
								 )"

        ' Caller-visible shape: Detalhe (one row per retention entry), FiltroFonteRecurso (allowed
        ' sources), SaldoControleRetencao (positive balances per source) and SaldoTCE (signed TCE
        ' movement per source). In SaldoTCE, types 461 and 465 add and every other type subtracts.
        ' In Detalhe, a source code of 0 is replaced first by the CR2 lookup when that gives a
        ' code above 0, then by the EMPEXT2 value, and otherwise kept. vlSaldo is base minus
        ' (type-1 movements minus type-2 movements). The base is the type-3 extra-document amount,
        ' or SUM(vlretencao) when that amount is 0. Example: base 1000, type 1 = 300, type 2 = 200
        ' gives 1000 - (300 - 200) = 900.
        Return expressaoWith
    End Function

    ''' <summary>
    ''' Produces one row per funding source with the retention total, the TCE total and their
    ''' difference (retention minus TCE). Example: retention 900 and TCE 1000 give vlDiferenca -100;
    ''' that row is kept even when parListarSomenteComDiferenca is True, because -100 &lt;&gt; 0.
    ''' </summary>
    Public Function ObterSaldoFonteRecursoControleRetencao(parListarSomenteComDiferenca As Boolean) As List(Of FonteRecursoSaldoTCExControleRetencaoDTO)

        Dim strBuilderExpressaoFinal As New AutoStringBuilder
        Dim filtro As String = " WHERE 1 = 1 "

        ' Applied after the full join, so a source passes if either side belongs to
        ' FiltroFonteRecurso; a source present only on the other side then survives with a zero on
        ' its missing side.
        If filtroINFonteRecurso <> "" Then
            filtro = filtro & " AND (SaldoControleRetencao.cdFonteRecurso IN (SELECT cdFonteRecurso FROM FiltroFonteRecurso)  
						       OR SaldoTCE.cdFonteRecurso IN (SELECT cdFonteRecurso FROM FiltroFonteRecurso)) "
        End If

        ' The AutoStringBuilder is replaced by the WITH text, and each &= after it appends the
        ' final query.
        strBuilderExpressaoFinal = montaExpressaoWith()

        ' FULL JOIN keeps sources found on only one side. The CASE expressions take code and
        ' description from the retention side when present, otherwise from TCE, and missing totals
        ' become 0. Both CTEs already hold one row per source, so the GROUP BY leaves one row per
        ' pair and the SUM just passes the difference through.
        strBuilderExpressaoFinal &= String.Format("SELECT CASE WHEN SaldoControleRetencao.cdFonteRecurso IS NOT NULL THEN SaldoControleRetencao.cdFonteRecurso ELSE SaldoTCE.cdFonteRecurso END AS cdFonteRecurso
					  ,CASE WHEN SaldoControleRetencao.dsFonte IS NOT NULL THEN SaldoControleRetencao.dsFonte ELSE SaldoTCE.dsFonteRecurso END AS dsFonteRecurso
					  ,COALESCE(SaldoControleRetencao.vlSaldo, 0) AS vlSaldoControleRetencao					  
					  ,COALESCE(SaldoTCE.vlMovimento, 0) AS vlSaldoTCE	
					  ,SUM(COALESCE(SaldoControleRetencao.vlSaldo, 0)-COALESCE(SaldoTCE.vlMovimento, 0)) AS vlDiferenca
				FROM SaldoTCE
				FULL JOIN SaldoControleRetencao ON SaldoControleRetencao.cdfonterecurso = SaldoTCE.cdFonteRecurso
                {0}                
				GROUP BY SaldoControleRetencao.cdFonteRecurso
						,SaldoControleRetencao.dsFonte
						,SaldoControleRetencao.vlSaldo
						,SaldoTCE.cdFonteRecurso
						,SaldoTCE.vlMovimento
                        ,SaldoTCE.dsFonteRecurso ", filtro)

        ' Uses HAVING because vlDiferenca is an aggregate, so it cannot be filtered in the WHERE
        ' added above.
        If parListarSomenteComDiferenca = True Then
            strBuilderExpressaoFinal &= " HAVING SUM(COALESCE(SaldoControleRetencao.vlSaldo,0)-COALESCE(SaldoTCE.vlMovimento,0)) <> 0 "
        End If

        ' Orders by the first output column, the resolved cdFonteRecurso.
        strBuilderExpressaoFinal &= " ORDER BY 1 "

        ' The finished SQL text runs against BancoMvto and supEnumeraSQL maps each row onto
        ' FonteRecursoSaldoTCExControleRetencaoDTO.
        Return supEnumeraSQL(Of FonteRecursoSaldoTCExControleRetencaoDTO)(strBuilderExpressaoFinal, 0, BancoMvto).ToList
    End Function

    ''' <summary>
    ''' Returns the retention rows that make up each source's retention total. It reuses the same
    ''' WITH clause, so every date, unit and account filter from the constructor applies.
    ''' </summary>
    Public Function ObterDadosControleRetencoes() As List(Of ControleRetencaoDTO)

        Dim strBuilderExpressaoFinal As New AutoStringBuilder

        strBuilderExpressaoFinal = montaExpressaoWith()
        ' This predicate matches the one inside SaldoControleRetencao, so summing vlSaldo of these
        ' rows per cdFonteRecurso gives the retention totals the other method reports. Types 2 and
        ' 3 also need a positive vlAPagar; type 1 needs only a positive balance. Example: a type-2
        ' row with saldo 50 and vlAPagar 0 is excluded from both.
        strBuilderExpressaoFinal &= String.Format("SELECT * FROM Detalhe
				 WHERE ((Detalhe.idTipo IN (2,3) AND Detalhe.vlSaldo > 0 AND Detalhe.vlAPagar > 0) OR
				 	    (Detalhe.idTipo = 1 AND Detalhe.vlSaldo > 0))        
                ")
        ' SELECT * returns every Detalhe column, so ControleRetencaoDTO is filled from those
        ' column names, such as TipoRetencao, Tipo, vlOriginal, vlSaldo and vlAPagar.
        Return supEnumeraSQL(Of ControleRetencaoDTO)(strBuilderExpressaoFinal, 0, BancoMvto).ToList

    End Function
End Class
