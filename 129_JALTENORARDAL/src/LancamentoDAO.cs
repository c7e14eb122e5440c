/*
 * Builds two snapshot tables on the SQL Server connection that Database.Instancia() exposes, both
 * as of a cutoff date. The first batch fills TB_SituacaoEm with one row per debt installment and
 * tribute: it reverses history booked after the cutoff and attaches the latest history types and
 * suspension dates. The second batch reads TB_SituacaoEm, keeps the rows whose history and
 * accounting setup qualify, and writes TB_DebitoSituacaoEm with a final tribute value and a
 * remapped installment status. The steps must run in the order that ObterDebitoSituacaoEm uses,
 * because each later statement needs the table that the earlier one created. Nothing is returned,
 * so callers read the resulting tables themselves.
 */
using System;
using JALTENOR.AR.Dominio;
using Torravo.AdmDados.Common;
using Dapper;

namespace JALTENOR.AR.DAL
{
    /// <summary>
    /// Holds no fields. Every statement goes through the connection returned by
    /// Database.Instancia(), so the two tables this class writes are shared by every caller of that
    /// connection's database. Running ObterDebitoSituacaoEm twice at the same time would have both
    /// runs drop and rebuild the same tables.
    /// </summary>
    public class LancamentoDAO
    {
        /// <summary>
        /// Gera Debito Situacação em
        /// </summary>
        public void ObterDebitoSituacaoEm(DateTime DataFinal)
        {
            // The variable is reassigned before each of the four statements. The initial empty
            // value is never sent to the server.
            String sql = "";
            // The cutoff is written into the SQL text as a quoted yyyy-MM-dd literal and is not
            // passed as a parameter. The query text therefore changes with each cutoff. Only the
            // date part of DataFinal is used, so any time of day it carries is ignored. The batch
            // drops TB_SituacaoEm if it exists and then recreates it with SELECT INTO. A rerun
            // therefore replaces the previous snapshot instead of adding to it.
            sql = QuerySituacaoEm(DataFinal);
            // A commandTimeout of 0 lets the command run without a time limit, which these
            // correlated subqueries over the history table may need. Dapper's Execute returns an
            // affected-row count, and that count is discarded here. No transaction is opened, so
            // the DROP in the batch takes effect even if the SELECT INTO that follows it fails.
            Database.Instancia().Conexao.Execute(sql, commandTimeout: 0);
            // The index covers the six columns that identify an installment, which are the columns
            // the second batch uses to join TB_SituacaoEm to Historico and to the reparceling
            // lookup. It has to be created after the table exists. Because the first batch drops
            // the whole table on each run, the index is dropped with it, so creating an index with
            // the same name again does not collide.
            sql = " create index TB_SituacaoEm_IDX01 ON TB_SituacaoEm(cdTipoCadastro,nrCadastro,dtAnoDebito,cdDivida,cdSubDivida,nrParcela) ";
            // If this or the earlier statement throws, the exception leaves the method. The later
            // statements do not run, and TB_DebitoSituacaoEm keeps whatever it held before.
            Database.Instancia().Conexao.Execute(sql, commandTimeout: 0);
            // This batch reads TB_SituacaoEm as QS, so it depends on the first batch and on that
            // table's column names, including vlTributoIsento, cdTipoHistorico and the suspension
            // dates. Renaming a column in QuerySituacaoEm requires the same change here. The
            // cutoff is inlined the same way as in the first batch.
            sql = QuerySituacaoEmWhere(DataFinal);
            // This also runs without a timeout. The batch first drops TB_DebitoSituacaoEm, so if
            // the SELECT INTO fails after the drop, the table stays absent until a later run
            // succeeds.
            Database.Instancia().Conexao.Execute(sql, commandTimeout: 0);
            // The result table gets the same six-column key index. Nothing in this class reads
            // TB_DebitoSituacaoEm afterwards, so the index only serves whoever queries it later.
            sql = " create index TB_DebitoSituacaoEm_IDX01 ON TB_DebitoSituacaoEm(cdTipoCadastro,nrCadastro,dtAnoDebito,cdDivida,cdSubDivida,nrParcela) ";
            Database.Instancia().Conexao.Execute(sql, commandTimeout: 0);
        }

        /// <summary>
        /// Query Situação Em
        /// </summary>
        private string QuerySituacaoEm(DateTime DataFinal)
        {
            return @"IF EXISTS(SELECT* FROM sys.objects
                                                    WHERE object_id = OBJECT_ID(N'[dbo].[TB_SituacaoEm]') AND type in (N'U')) 
				                DROP TABLE TB_SituacaoEm
                                                
                                                SELECT Debito.cdTipoCadastro
					                                                ,Debito.nrCadastro
					                                                ,Debito.dtAnoDebito
					                                                ,Debito.cdDivida
					                                                ,Debito.cdSubDivida
					                                                ,Debito.nrParcela
					                                                ,Debito.cdIndiceMoeda
					                                                ,Debito.stParcela
					                                                ,Debito.dtLancamento
					                                                ,Inscricao.dtAjuizamento
					                                                ,Inscricao.dtInscricao
					                                                ,ValorTributo.cdTributo
					                                                ,ValorTributo.vlTributo
					                                                ,COALESCE((
							                                                SELECT TOP 1 H11.dtVenctoAnterior
							                                                FROM Historico H11(NOLOCK)
							                                                WHERE H11.cdTipoCadastro = Debito.cdTipoCadastro
								                                                AND H11.nrCadastro = Debito.nrCadastro
								                                                AND H11.dtAnoDebito = Debito.dtAnoDebito
								                                                AND H11.cdDivida = Debito.cdDivida
								                                                AND H11.cdSubDivida = Debito.cdSubDivida
								                                                AND H11.nrParcela = Debito.nrParcela
								                                                AND H11.cdTipoHistorico = 11
								                                                AND H11.stHistorico = 'N'
								                                                AND H11.dtContabil > '" + DataFinal.ToString("yyyy-MM-dd") + @"'
							                                                ORDER BY H11.dtContabil
								                                                ,H11.dtCriacaoRegistro
								                                                ,H11.nrSequencia
							                                                ), Debito.dtVencimento) dtVencimento
                                                    ,COALESCE((
							                                                SELECT SUM(ROUND(PEAT.vlTribPgoEstAlte / CASE
											                                                WHEN MOEDA.cdMoeda IN (
													                                                0
													                                                ,9
													                                                )
												                                                THEN 1
											                                                ELSE COALESCE(vlMoeda, 1)
											                                                END, 4)) vlTributoIsento
							                                                FROM Historico H1(NOLOCK)
							                                                INNER JOIN PagtoEstorAlterTrib PEAT(NOLOCK) ON H1.cdTipoCadastro = PEAT.cdTipoCadastro
								                                                AND H1.nrCadastro = PEAT.nrCadastro
								                                                AND H1.dtAnoDebito = PEAT.dtAnoDebito
								                                                AND H1.cdDivida = PEAT.cdDivida
								                                                AND H1.cdSubDivida = PEAT.cdSubDivida
								                                                AND H1.nrParcela = PEAT.nrParcela
								                                                AND H1.dtMovimento = PEAT.dtMovimento
								                                                AND H1.cdTipoHistorico = PEAT.cdTipoHistorico
								                                                AND H1.nrSequencia = PEAT.nrSequencia
								                                                AND PEAT.cdTributo = ValorTributo.cdTributo
							                                                INNER JOIN MOEDA(NOLOCK) ON MOEDA.cdMoeda = Debito.cdIndiceMoeda
							                                                LEFT JOIN VALORMOEDA(NOLOCK) ON ValorMoeda.cdMoeda = MOEDA.cdMoeda
								                                                AND ValorMoeda.dtMoeda = (
									                                                CASE
										                                                WHEN Moeda.inTipoMoeda = 'M'
											                                                THEN CAST(MONTH(H1.dtMovimento) AS VARCHAR) + '/01/' + CAST(YEAR(H1.dtMovimento) AS VARCHAR)
										                                                ELSE H1.dtMovimento
										                                                END
									                                                )
							                                                WHERE H1.cdTipoCadastro = Debito.cdTipoCadastro
								                                                AND H1.nrCadastro = Debito.nrCadastro
								                                                AND H1.dtAnoDebito = Debito.dtAnoDebito
								                                                AND H1.cdDivida = Debito.cdDivida
								                                                AND H1.cdSubDivida = Debito.cdSubDivida
								                                                AND H1.nrParcela = Debito.nrParcela
								                                                AND H1.dtContabil > '" + DataFinal.ToString("yyyy-MM-dd") + @"'
								                                                AND H1.cdTipoHistorico = 22
								                                                AND H1.stHistorico = 'N'
							                                                ), 0) vlTributoIsento
					                                                ,COALESCE((
							                                                SELECT Sum(TAB.vlTributoIsentoEstornado)
							                                                FROM (
								                                                SELECT Round(PEAT.vlTribPgoEstAlte / CASE
												                                                WHEN MOEDA.cdMoeda IN (
														                                                0
														                                                ,9
														                                                )
													                                                THEN 1
												                                                ELSE COALESCE(vlMoeda, 1)
												                                                END, 4) vlTributoIsentoEstornado
								                                                FROM Historico H1(NOLOCK)
								                                                INNER JOIN PagtoEstorAlterTrib PEAT(NOLOCK) ON H1.cdTipoCadastro = PEAT.cdTipoCadastro
									                                                AND H1.nrCadastro = PEAT.nrCadastro
									                                                AND H1.dtAnoDebito = PEAT.dtAnoDebito
									                                                AND H1.cdDivida = PEAT.cdDivida
									                                                AND H1.cdSubDivida = PEAT.cdSubDivida
									                                                AND H1.nrParcela = PEAT.nrParcela
									                                                AND H1.dtMovimento = PEAT.dtMovimento
									                                                AND H1.cdTipoHistorico = PEAT.cdTipoHistorico
									                                                AND H1.nrSequencia = PEAT.nrSequencia
									                                                AND PEAT.cdTributo = ValorTributo.cdTributo
								                                                INNER JOIN MOEDA(NOLOCK) ON MOEDA.cdMoeda = Debito.cdIndiceMoeda
								                                                LEFT JOIN VALORMOEDA(NOLOCK) ON ValorMoeda.cdMoeda = MOEDA.cdMoeda
									                                                AND ValorMoeda.dtMoeda = (
										                                                CASE
											                                                WHEN Moeda.inTipoMoeda = 'M'
												                                                THEN Cast(Month(H1.dtMovimento) AS VARCHAR) + '/01/' + Cast(Year(H1.dtMovimento) AS VARCHAR)
											                                                ELSE H1.dtMovimento
											                                                END
										                                                )
								                                                WHERE H1.cdTipoCadastro = Debito.cdTipoCadastro
									                                                AND H1.nrCadastro = Debito.nrCadastro
									                                                AND H1.dtAnoDebito = Debito.dtAnoDebito
									                                                AND H1.cdDivida = Debito.cdDivida
									                                                AND H1.cdSubDivida = Debito.cdSubDivida
									                                                AND H1.nrParcela = Debito.nrParcela
									                                                AND H1.dtContabil <= '" + DataFinal.ToString("yyyy-MM-dd") + @"'
									                                                AND H1.cdTipoHistorico = 22
									                                                AND H1.stHistorico = 'E'
									                                                AND EXISTS (
										                                                SELECT 1
										                                                FROM HISTORICO H2(NOLOCK)
										                                                WHERE h1.cdTipoCadastro = H2.cdTipoCadastro
											                                                AND h1.nrcadastro = H2.nrcadastro
											                                                AND h1.dtanodebito = H2.dtanodebito
											                                                AND h1.cddivida = H2.cddivida
											                                                AND h1.cdsubdivida = H2.cdsubdivida
											                                                AND h1.nrparcela = H2.nrparcela
											                                                AND h1.dtMovimento = h2.dtMovtoOrigem
											                                                AND h1.nrSequencia = h2.nrSeqOrigem
											                                                AND h1.cdTipoHistorico = h2.cdTipoHistOrigem
											                                                AND H2.dtcontabil > '" + DataFinal.ToString("yyyy-MM-dd") + @"'
											                                                AND H2.sthistorico = 'N'
											                                                AND H2.cdtipohistorico = 42
										                                                )
							                                                ) TAB
						                                                ), 0) vlTributoIsentoEstornado
					                                                ,COALESCE((
							                                                SELECT TOP 1 ROUND(CASE
											                                                WHEN Debito.cdIndiceMoeda IN (
													                                                0
													                                                ,9
													                                                )
												                                                THEN PEAT.vlTribPgoEstAlte
											                                                ELSE (PEAT.vlTribPgoEstAlte + PEAT.vlCorrecaoTributo) / COALESCE((
													                                                SELECT vlMoeda
													                                                FROM MOEDA(NOLOCK)
													                                                INNER JOIN VALORMOEDA(NOLOCK) ON MOEDA.cdMoeda = VALORMOEDA.cdMoeda
													                                                WHERE Moeda.cdMoeda = Debito.cdIndiceMoeda
														                                                AND ValorMoeda.dtMoeda = (
															                                                CASE
																                                                WHEN Moeda.inTipoMoeda = 'M'
																	                                                THEN CAST(MONTH(H1.dtMovimento) AS VARCHAR) + '/01/' + CAST(YEAR(H1.dtMovimento) AS VARCHAR)
																                                                ELSE H1.dtMovimento
																                                                END
															                                                )
													                                                ), 1)
												                                                END, 4) vlTributoAlteradoEstorno
							                                                FROM Historico H1(NOLOCK) 
							                                                INNER JOIN PagtoEstorAlterTrib PEAT(NOLOCK) ON H1.cdTipoCadastro = PEAT.cdTipoCadastro 
								                                                AND H1.nrCadastro = PEAT.nrCadastro 
								                                                AND H1.dtAnoDebito = PEAT.dtAnoDebito 
								                                                AND H1.cdDivida = PEAT.cdDivida 
								                                                AND H1.cdSubDivida = PEAT.cdSubDivida 
								                                                AND H1.nrParcela = PEAT.nrParcela 
								                                                AND H1.dtMovimento = PEAT.dtMovimento 
								                                                AND H1.cdTipoHistorico = PEAT.cdTipoHistorico 
								                                                AND H1.nrSequencia = PEAT.nrSequencia 
							                                                WHERE H1.cdTipoCadastro = Debito.cdTipoCadastro 
								                                                AND H1.nrCadastro = Debito.nrCadastro 
								                                                AND H1.dtAnoDebito = Debito.dtAnoDebito 
								                                                AND H1.cdDivida = Debito.cdDivida 
								                                                AND H1.cdSubDivida = Debito.cdSubDivida 
								                                                AND H1.nrParcela = Debito.nrParcela 
								                                                AND H1.dtContabil > '" + DataFinal.ToString("yyyy-MM-dd") + @"'
								                                                AND H1.cdTipoHistorico = 4 
								                                                AND H1.stHistorico = 'N' 
								                                                AND PEAT.cdTributo = ValorTributo.cdTributo 
								                                                AND h1.cdMotivoHistorico IN (
									                                                SELECT cdMotivoHistorico
									                                                FROM motivohistorico mh(NOLOCK)
									                                                WHERE mh.cdMotivoHistorico = h1.cdMotivoHistorico
										                                                AND mh.tpmotivohistorico = 1
									                                                )
							                                                ORDER BY H1.dtContabil
								                                                ,H1.dtCriacaoRegistro
								                                                ,H1.nrSequencia
							                                                ), 0) vlTributoAlteradoEstorno
					                                                ,Coalesce((
							                                                SELECT SUM(TAB.vlTributoAlteradoExtincao)
							                                                FROM (
								                                                SELECT (
										                                                Round(peat.vltribpgoestalte / CASE
												                                                WHEN debito.cdindicemoeda IN (
														                                                0
														                                                ,9
														                                                )
													                                                THEN 1
												                                                ELSE Coalesce((
														                                                SELECT vlmoeda
														                                                FROM moeda(NOLOCK)
														                                                INNER JOIN valormoeda(NOLOCK) ON moeda.cdmoeda = valormoeda.cdmoeda
														                                                WHERE moeda.cdMoeda = debito.cdIndiceMoeda
															                                                AND valormoeda.dtmoeda = (
																                                                CASE
																	                                                WHEN moeda.intipomoeda = 'M'
																		                                                THEN Cast(Month(h1.dtmovimento) AS VARCHAR) + '/01/' + Cast(Year(h1.dtmovimento) AS VARCHAR)
																	                                                ELSE h1.dtMovimento
																	                                                END
																                                                )
														                                                ), 1)
												                                                END, 4)
										                                                ) AS vlTributoAlteradoExtincao
								                                                FROM historico h1(NOLOCK)
								                                                INNER JOIN pagtoestoraltertrib peat(NOLOCK) ON h1.cdtipocadastro = peat.cdtipocadastro
									                                                AND h1.nrcadastro = peat.nrcadastro
									                                                AND h1.dtanodebito = peat.dtanodebito
									                                                AND h1.cddivida = peat.cddivida
									                                                AND h1.cdsubdivida = peat.cdsubdivida
									                                                AND h1.nrparcela = peat.nrparcela
									                                                AND h1.dtmovimento = peat.dtmovimento
									                                                AND h1.cdtipohistorico = peat.cdtipohistorico
									                                                AND h1.nrsequencia = peat.nrsequencia
								                                                WHERE h1.cdTipoCadastro = debito.cdTipoCadastro
									                                                AND h1.nrcadastro = debito.nrcadastro
									                                                AND h1.dtanodebito = debito.dtanodebito
									                                                AND h1.cddivida = debito.cddivida
									                                                AND h1.cdsubdivida = debito.cdsubdivida
									                                                AND h1.nrparcela = debito.nrparcela
									                                                AND h1.dtcontabil > '" + DataFinal.ToString("yyyy-MM-dd") + @"'
									                                                AND h1.cdtipohistorico = 4
									                                                AND h1.sthistorico = 'N'
									                                                AND peat.cdtributo = valortributo.cdtributo
									                                                AND h1.cdMotivoHistorico IN (
										                                                SELECT cdMotivoHistorico
										                                                FROM motivohistorico mh(NOLOCK)
										                                                WHERE mh.cdMotivoHistorico = h1.cdMotivoHistorico
											                                                AND mh.tpmotivohistorico > 1
										                                                )
									                                                AND EXISTS (
										                                                SELECT 1
										                                                FROM HISTORICO H2(NOLOCK)
										                                                WHERE h1.cdTipoCadastro = H2.cdTipoCadastro
											                                                AND h1.nrcadastro = H2.nrcadastro
											                                                AND h1.dtanodebito = H2.dtanodebito
											                                                AND h1.cddivida = H2.cddivida
											                                                AND h1.cdsubdivida = H2.cdsubdivida
											                                                AND h1.nrparcela = H2.nrparcela
											                                                AND h1.dtmovimento = H2.dtmovimento
											                                                AND h1.nrSequencia = H2.nrSequencia
											                                                AND H2.dtcontabil > '" + DataFinal.ToString("yyyy-MM-dd") + @"'
											                                                AND H2.sthistorico = 'N'
											                                                AND H2.cdtipohistorico = 10
										                                                )
							                                                ) TAB
						                                                ), 0) AS vlTributoAlteradoExtincao
					                                                ,(
							                                                SELECT TOP 1 cdTipoHistorico
							                                                FROM Historico(NOLOCK)
							                                                WHERE Historico.cdTipoCadastro = Debito.cdTipoCadastro
								                                                AND Historico.nrCadastro = Debito.nrCadastro
								                                                AND Historico.dtAnoDebito = Debito.dtAnoDebito
								                                                AND Historico.cdDivida = Debito.cdDivida
								                                                AND Historico.cdSubDivida = Debito.cdSubDivida
								                                                AND Historico.nrParcela = Debito.nrParcela
								                                                AND Historico.stHistorico IN (
									                                                'N'
									                                                ,'H'
									                                                ,'E'
									                                                ,'R'
									                                                )
								                                                AND Historico.dtContabil <= '" + DataFinal.ToString("yyyy-MM-dd") + @"'
								                                                AND (
									                                                Historico.cdTipoHistorico IN (
										                                                1
										                                                ,2
										                                                ,3
										                                                ,4
										                                                ,5
										                                                ,6
										                                                ,20
										                                                ,22
										                                                ,23
										                                                ,24
										                                                ,25
										                                                ,26
										                                                ,34
										                                                ,39
										                                                ,40
										                                                ,41
										                                                ,42
										                                                ,61
										                                                ,62
										                                                )
									                                                OR (
										                                                Historico.cdTipoHistorico = 56
										                                                AND EXISTS (
											                                                SELECT TOP 1 1
											                                                FROM MotivoHistorico(NOLOCK)
											                                                WHERE cdMotivoHistorico = Historico.cdMotivoHistorico
												                                                AND tpMotivoHistorico = 5
											                                                )
										                                                )
									                                                OR (
										                                                Historico.cdTipoHistorico = 58
										                                                AND EXISTS (
											                                                SELECT TOP 1 1
											                                                FROM MotivoHistorico(NOLOCK)
											                                                WHERE cdMotivoHistorico = Historico.cdMotivoHistorico
												                                                AND tpMotivoHistorico = 9
											                                                )
										                                                )
									                                                OR (
										                                                Historico.cdTipoHistorico = 57
										                                                AND EXISTS (
											                                                SELECT TOP 1 1
											                                                FROM MotivoHistorico(NOLOCK)
											                                                WHERE cdMotivoHistorico = Historico.cdMotivoHistorico
												                                                AND tpMotivoHistorico = 5
											                                                )
										                                                )
									                                                OR (
										                                                Historico.cdTipoHistorico = 59
										                                                AND EXISTS (
											                                                SELECT TOP 1 1
											                                                FROM MotivoHistorico(NOLOCK)
											                                                WHERE cdMotivoHistorico = Historico.cdMotivoHistorico
												                                                AND tpMotivoHistorico = 9
											                                                )
										                                                )
									                                                )
								                                                AND NOT EXISTS (
									                                                SELECT 1
									                                                FROM HISTORICO H31(NOLOCK)
									                                                WHERE H31.cdTipoCadastro = debito.cdTipoCadastro
										                                                AND H31.nrcadastro = debito.nrcadastro
										                                                AND H31.dtanodebito = debito.dtanodebito
										                                                AND H31.cddivida = debito.cddivida
										                                                AND H31.cdsubdivida = debito.cdsubdivida
										                                                AND H31.nrparcela = debito.nrparcela
										                                                AND H31.sthistorico IN (
											                                                'N'
											                                                ,'H'
											                                                ,'E'
											                                                ,'R'
											                                                )
										                                                AND H31.dtContabil <= '" + DataFinal.ToString("yyyy-MM-dd") + @"'
										                                                AND H31.dtContabil >= Historico.dtContabil
										                                                AND H31.dtCriacaoRegistro > Historico.dtCriacaoRegistro
										                                                AND H31.nrProcesso <> 'NBCASP H=31'
										                                                AND H31.cdTipoHistorico = 31
									                                                )
							                                                ORDER BY Historico.dtContabil DESC
								                                                ,dtCriacaoRegistro DESC
								                                                ,Historico.nrSequencia DESC
							                                                ) AS cdTipoHistorico
					                                                ,(
							                                                SELECT TOP 1 cdTipoHistorico
							                                                FROM Historico(NOLOCK)
							                                                WHERE Historico.cdTipoCadastro = Debito.cdTipoCadastro
								                                                AND Historico.nrCadastro = Debito.nrCadastro
								                                                AND Historico.dtAnoDebito = Debito.dtAnoDebito
								                                                AND Historico.cdDivida = Debito.cdDivida
								                                                AND Historico.cdSubDivida = Debito.cdSubDivida
								                                                AND Historico.nrParcela = Debito.nrParcela
								                                                AND Historico.stHistorico IN (
									                                                'N'
									                                                ,'H'
									                                                )
								                                                AND Historico.dtContabil <= '" + DataFinal.ToString("yyyy-MM-dd") + @"'
								                                                AND (
									                                                Historico.cdTipoHistorico IN (
										                                                1
										                                                ,2
										                                                )
									                                                OR (
										                                                Historico.cdTipoHistorico = 56
										                                                AND EXISTS (
											                                                SELECT TOP 1 1
											                                                FROM MotivoHistorico(NOLOCK)
											                                                WHERE cdMotivoHistorico = Historico.cdMotivoHistorico
												                                                AND tpMotivoHistorico = 5
											                                                )
										                                                )
									                                                OR (
										                                                Historico.cdTipoHistorico = 58
										                                                AND EXISTS (
											                                                SELECT TOP 1 1
											                                                FROM MotivoHistorico(NOLOCK)
											                                                WHERE cdMotivoHistorico = Historico.cdMotivoHistorico
												                                                AND tpMotivoHistorico = 9
											                                                )
										                                                )
									                                                )
								                                                AND NOT EXISTS (
									                                                SELECT TOP 1 1
									                                                FROM HISTORICO H2(NOLOCK)
									                                                INNER JOIN Debito DE ON H2.cdTipoCadastro = DE.cdTipoCadastro
										                                                AND H2.nrCadastro = DE.nrCadastro
										                                                AND H2.dtAnoDebito = DE.dtAnoDebito
										                                                AND H2.cdDivida = DE.cdDivida
										                                                AND H2.cdSubDivida = DE.cdSubDivida
										                                                AND H2.nrParcela = DE.nrParcela
									                                                WHERE H2.cdTipoCadastro = Historico.cdTipoCadastro
										                                                AND H2.nrCadastro = Historico.nrCadastro
										                                                AND H2.dtAnoDebito = Historico.dtAnoDebito
										                                                AND H2.cdDivida = Historico.cdDivida
										                                                AND H2.cdSubDivida = Historico.cdSubDivida
										                                                AND H2.nrParcela = Historico.nrParcela
										                                                AND H2.cdTipoHistorico = 50
										                                                AND H2.stHistorico IN (
											                                                'N'
											                                                ,'H'
											                                                )
										                                                AND H2.dtContabil BETWEEN Historico.dtContabil
											                                                AND '" + DataFinal.ToString("yyyy-MM-dd") + @"'
										                                                AND H2.dtMovtoOrigem = Historico.dtMovimento
										                                                AND H2.nrSeqOrigem = Historico.nrSequencia
										                                                AND H2.cdTipoHistOrigem = Historico.cdTipoHistorico
										                                                AND EXISTS (
											                                                SELECT TOP 1 1
											                                                FROM HISTORICO H3(NOLOCK)
											                                                WHERE H3.cdTipoCadastro = H2.cdTipoCadastro
												                                                AND H3.nrCadastro = H2.nrCadastro
												                                                AND H3.dtAnoDebito = H2.dtAnoDebito
												                                                AND H3.cdDivida = H2.cdDivida
												                                                AND H3.cdSubDivida = H2.cdSubDivida
												                                                AND H3.nrParcela = H2.nrParcela
												                                                AND H3.dtMovtoOrigem = H2.dtMovimento
												                                                AND H3.nrSeqOrigem = H2.nrSequencia
												                                                AND H3.cdTipoHistOrigem = H2.cdTipoHistorico
												                                                AND H3.cdTipoHistorico = 61
												                                                AND H3.stHistorico IN (
													                                                'N'
													                                                ,'H'
													                                                )
	AND H3.dtContabil BETWEEN Historico.dtContabil
		AND  '" + DataFinal.ToString("yyyy-MM-dd") + @"'
                        AND NOT EXISTS (
                        	SELECT TOP 1 1
                        	FROM HISTORICO H4
                        	INNER JOIN MotivoHistorico MH ON H4.cdMotivoHistorico = MH.cdMotivoHistorico
                        	WHERE H4.cdTipoCadastro = H3.cdTipoCadastro
                        		AND H4.nrCadastro = H3.nrCadastro
                        		AND H4.dtAnoDebito = H3.dtAnoDebito
                        		AND H4.cdDivida = H3.cdDivida
                        		AND H4.cdSubDivida = H3.cdsubDivida
                        		AND H4.nrParcela = H3.nrParcela
                        		AND H4.cdTipoHistorico = 4
                        		AND H4.dtMovimento = H3.dtMovimento
                        		AND H4.nrSequencia = 0
                        		AND H4.stHistorico = 'N'
                        		AND H4.dtContabil = H3.dtContabil
                        		AND MH.tpMotivoHistorico IN (
                        			13
                        			,14
                        			,15
                        			)
                        	)
											                                                )
									                                                )
							                                                ORDER BY Historico.dtContabil DESC
								                                                ,dtCriacaoRegistro DESC
								                                                ,Historico.nrSequencia DESC
							                                                ) AS cdTipoHistoricoPagamento
					                                                ,NULL AS dtContabilPagto
					                                                ,NULL AS dtMovimentoPagto
					                                                ,NULL AS dtContabilCotaUnica
					                                                ,(
							                                                SELECT TOP 1 dtIngresso
							                                                FROM (
								                                                SELECT dtIngresso
									                                                ,CASE
										                                                WHEN dtDecisao IS NULL
											                                                AND stSuspensao = 'N'
											                                                THEN '" + DataFinal.ToString("yyyy-MM-dd") + @"'
										                                                ELSE dtIngresso
										                                                END dtOrdem
								                                                FROM (
									                                                SELECT dtIngresso
										                                                ,dtDecisao
										                                                ,stSuspensao
									                                                FROM SuspensaoDeExigencia(NOLOCK)
									                                                INNER JOIN DebitoSuspenso(NOLOCK) ON SuspensaoDeExigencia.dtAnoProcesso = DebitoSuspenso.dtAnoProcesso
										                                                AND SuspensaoDeExigencia.dtMesProcesso = DebitoSuspenso.dtMesProcesso
										                                                AND SuspensaoDeExigencia.nrProcesso = DebitoSuspenso.nrProcesso
									                                                WHERE DebitoSuspenso.cdTipoCadastro = debito.cdTipoCadastro
										                                                AND DebitoSuspenso.nrCadastro = debito.nrCadastro
										                                                AND DebitoSuspenso.dtAnoDebito = debito.dtAnoDebito
										                                                AND DebitoSuspenso.cdDivida = debito.cdDivida
										                                                AND DebitoSuspenso.cdSubDivida = debito.cdSubDivida
										                                                AND DebitoSuspenso.nrParcela = debito.nrParcela
										                                                AND SuspensaoDeExigencia.dtIngresso <= '" + DataFinal.ToString("yyyy-MM-dd") + @"'
									                                                
									                                                UNION
									                                                
									                                                SELECT dtIngresso
										                                                ,dtDecisao
										                                                ,stSuspensao
									                                                FROM SuspensaoDeExigencia(NOLOCK)
									                                                INNER JOIN DebitoJulgado(NOLOCK) ON SuspensaoDeExigencia.dtAnoProcesso = DebitoJulgado.dtAnoProcesso
										                                                AND SuspensaoDeExigencia.dtMesProcesso = DebitoJulgado.dtMesProcesso
										                                                AND SuspensaoDeExigencia.nrProcesso = DebitoJulgado.nrProcesso
									                                                WHERE DebitoJulgado.cdTipoCadastro = debito.cdTipoCadastro
										                                                AND DebitoJulgado.nrCadastro = debito.nrCadastro
										                                                AND DebitoJulgado.dtAnoDebito = debito.dtAnoDebito
										                                                AND DebitoJulgado.cdDivida = debito.cdDivida
										                                                AND DebitoJulgado.cdSubDivida = debito.cdSubDivida
										                                                AND DebitoJulgado.nrParcela = debito.nrParcela
										                                                AND SuspensaoDeExigencia.dtIngresso <= '" + DataFinal.ToString("yyyy-MM-dd") + @"'
									                                                ) T1
								                                                ) T2
							                                                ORDER BY dtOrdem DESC
							                                                ) AS dtIngressoSuspensao
					                                                ,(
							                                                SELECT TOP 1 CASE
									                                                WHEN dtDecisao IS NULL
										                                                THEN CASE
												                                                WHEN stSuspensao = 'E'
													                                                THEN dtEstorno
												                                                ELSE '" + DataFinal.ToString("yyyy-MM-dd") + @"'
												                                                END
									                                                ELSE dtDecisao
									                                                END
							                                                FROM (
								                                                SELECT TOP 1 *
								                                                FROM (
									                                                SELECT dtIngresso
										                                                ,dtDecisao
										                                                ,dtEstorno
										                                                ,stSuspensao
										                                                ,CASE
											                                                WHEN dtDecisao IS NULL
												                                                AND stSuspensao = 'N'
												                                                THEN '" + DataFinal.ToString("yyyy-MM-dd") + @"'
											                                                ELSE dtIngresso
											                                                END dtOrdem
									                                                FROM (
										                                                SELECT SuspensaoDeExigencia.dtIngresso
											                                                ,SuspensaoDeExigencia.dtDecisao
											                                                ,SuspensaoDeExigencia.dtEstorno
											                                                ,SuspensaoDeExigencia.stSuspensao
										                                                FROM SuspensaoDeExigencia(NOLOCK)
										                                                INNER JOIN DebitoSuspenso(NOLOCK) ON SuspensaoDeExigencia.dtAnoProcesso = DebitoSuspenso.dtAnoProcesso
											                                                AND SuspensaoDeExigencia.dtMesProcesso = DebitoSuspenso.dtMesProcesso
											                                                AND SuspensaoDeExigencia.nrProcesso = DebitoSuspenso.nrProcesso
										                                                WHERE DebitoSuspenso.cdTipoCadastro = debito.cdTipoCadastro
											                                                AND DebitoSuspenso.nrCadastro = debito.nrCadastro
											                                                AND DebitoSuspenso.dtAnoDebito = debito.dtAnoDebito
											                                                AND DebitoSuspenso.cdDivida = debito.cdDivida
											                                                AND DebitoSuspenso.cdSubDivida = debito.cdSubDivida
											                                                AND DebitoSuspenso.nrParcela = debito.nrParcela
											                                                AND SuspensaoDeExigencia.dtIngresso <= '" + DataFinal.ToString("yyyy-MM-dd") + @"'
										                                                        
										                                                UNION
										                                                
										                                                SELECT SuspensaoDeExigencia.dtIngresso
											                                                ,SuspensaoDeExigencia.dtDecisao
											                                                ,SuspensaoDeExigencia.dtEstorno
											                                                ,SuspensaoDeExigencia.stSuspensao
										                                                FROM SuspensaoDeExigencia(NOLOCK)
										                                                INNER JOIN DebitoJulgado(NOLOCK) ON SuspensaoDeExigencia.dtAnoProcesso = DebitoJulgado.dtAnoProcesso
											                                                AND SuspensaoDeExigencia.dtMesProcesso = DebitoJulgado.dtMesProcesso
											                                                AND SuspensaoDeExigencia.nrProcesso = DebitoJulgado.nrProcesso
										                                                WHERE DebitoJulgado.cdTipoCadastro = debito.cdTipoCadastro
											                                                AND DebitoJulgado.nrCadastro = debito.nrCadastro
											                                                AND DebitoJulgado.dtAnoDebito = debito.dtAnoDebito
											                                                AND DebitoJulgado.cdDivida = debito.cdDivida
											                                                AND DebitoJulgado.cdSubDivida = debito.cdSubDivida
											                                                AND DebitoJulgado.nrParcela = debito.nrParcela
											                                                AND SuspensaoDeExigencia.dtIngresso <= '" + DataFinal.ToString("yyyy-MM-dd") + @"'
										                                                ) T1
									                                                ) T2
								                                                ORDER BY dtOrdem DESC
								                                                ) T3
							                                                ORDER BY dtIngresso DESC
								                                                ,dtDecisao DESC
								                                                ,dtEstorno DESC
							                                                ) AS dtDecisaoSuspensao
				                        INTO TB_SituacaoEm
                                                FROM Debito(NOLOCK)
                                                INNER JOIN ValorTributo(NOLOCK) ON Debito.cdTipoCadastro = ValorTributo.cdTipoCadastro
	                                                AND Debito.nrCadastro = ValorTributo.nrCadastro
	                                                AND Debito.dtAnoDebito = ValorTributo.dtAnoDebito
	                                                AND Debito.cdDivida = ValorTributo.cdDivida
	                                                AND Debito.cdSubDivida = ValorTributo.cdSubDivida
	                                                AND Debito.nrParcela = ValorTributo.nrParcela
                                                LEFT JOIN Inscricao(NOLOCK) ON Debito.cdTipoCadastro = Inscricao.cdTipoCadastro
	                                                AND Debito.nrCadastro = Inscricao.nrCadastro
	                                                AND Debito.dtAnoDebito = Inscricao.dtAnoDebito
	                                                AND Debito.cdDivida = Inscricao.cdDivida
	                                                AND Debito.cdSubDivida = Inscricao.cdSubDivida
	                                                AND Debito.nrParcela = Inscricao.nrParcela

                                                WHERE Debito.cdTipoCadastro > 0
	                                                AND EXISTS (
		                                                SELECT TOP 1 1
		                                                FROM Historico H3(NOLOCK)
		                                                WHERE H3.cdTipoCadastro = Debito.cdTipoCadastro
			                                                AND H3.nrCadastro = Debito.nrCadastro
			                                                AND H3.dtAnoDebito = Debito.dtAnoDebito
			                                                AND H3.cdDivida = Debito.cdDivida
			                                                AND H3.cdSubDivida = Debito.cdSubDivida
			                                                AND H3.nrParcela = Debito.nrParcela
			                                                AND H3.cdTipoHistorico IN (
				                                                31
				                                                ,35
				                                                ,36
				                                                )
			                                                AND H3.dtContabil <= '" + DataFinal.ToString("yyyy-MM-dd") + @"'
		                                                )
	                                                AND NOT EXISTS (
		                                                SELECT 1
		                                                FROM Historico H4(NOLOCK)
		                                                WHERE H4.cdTipoCadastro = Debito.cdTipoCadastro
			                                                AND H4.nrCadastro = Debito.nrCadastro
			                                                AND H4.dtAnoDebito = Debito.dtAnoDebito
			                                                AND H4.cdDivida = Debito.cdDivida
			                                                AND H4.cdSubDivida = Debito.cdSubDivida
			                                                AND H4.nrParcela = Debito.nrParcela
			                                                AND H4.stHistorico = 'R'
			                                                AND H4.cdTipoHistorico = (
				                                                SELECT TOP 1 cdTipoHistorico
				                                                FROM Historico H5(NOLOCK)
				                                                WHERE H5.cdTipoCadastro = H4.cdTipoCadastro
					                                                AND H5.nrCadastro = H4.nrCadastro
					                                                AND H5.dtAnoDebito = H4.dtAnoDebito
					                                                AND H5.cdDivida = H4.cdDivida
					                                                AND H5.cdSubDivida = H4.cdSubDivida
					                                                AND H5.nrParcela = H4.nrParcela
					                                                AND H5.stHistorico = 'R'
					                                                AND H5.dtContabil <= '" + DataFinal.ToString("yyyy-MM-dd") + @"'
					                                                AND H5.cdTipoHistorico IN (
						                                                1
						                                                ,34
						                                                )
				                                                ORDER BY H5.dtContabil DESC
					                                                ,H5.dtCriacaoRegistro DESC
					                                                ,H5.nrSequencia DESC
				                                                )
		                                                )
	                                                AND NOT EXISTS (
		                                                SELECT TOP 1 1
		                                                FROM Historico H2(NOLOCK)
		                                                WHERE H2.cdTipoCadastro = Debito.cdTipoCadastro
			                                                AND H2.nrCadastro = Debito.nrCadastro
			                                                AND H2.dtAnoDebito = Debito.dtAnoDebito
			                                                AND H2.cdDivida = Debito.cdDivida
			                                                AND H2.cdSubDivida = Debito.cdSubDivida
			                                                AND H2.stHistorico = 'N'
			                                                AND H2.dtContabil <= '" + DataFinal.ToString("yyyy-MM-dd") + @"'
			                                                AND H2.cdTipoHistorico = 2
	        AND h2.dtCriacaoRegistro = (
						        		SELECT TOP 1 H.dtCriacaoRegistro
						        		FROM Historico H
						        		WHERE H.cdTipoCadastro = H2.cdTipoCadastro
						        			AND H.nrCadastro = H2.nrCadastro
						        			AND H.dtAnoDebito = H2.dtAnoDebito
						        			AND H.cdDivida = H2.cdDivida
						        			AND H.cdSubDivida = H2.cdSubDivida
						        			AND H.nrParcela = H2.nrParcela
						        			AND H.cdTipoHistorico = H2.cdTipoHistorico
						        			AND h.sthistorico = h2.sthistorico
						        			AND H.dtContabil <= '" + DataFinal.ToString("yyyy-MM-dd") + @"'
						        		ORDER BY H.dtContabil DESC
						        			,H.dtCriacaoRegistro DESC
						        			,H.nrSequencia DESC
						        		)
						        	AND EXISTS (
						        		SELECT 1
						        		FROM DEBITOCOTAUNICA(NOLOCK)
						        		WHERE DEBITOCOTAUNICA.cdTipoCadastro = debito.cdTipoCadastro
						        			AND DEBITOCOTAUNICA.nrCadastro = debito.nrCadastro
						        			AND DEBITOCOTAUNICA.dtAnoDebito = debito.dtAnoDebito
						        			AND DEBITOCOTAUNICA.cdDivida = debito.cdDivida
						        			AND DEBITOCOTAUNICA.cdSubDivida = debito.cdSubDivida
						        			AND DEBITOCOTAUNICA.nrParcela = debito.nrParcela
						        		)
						        	AND NOT EXISTS (
						        		SELECT TOP 1 1
						        		FROM Historico H50
						        		WHERE H50.cdTipoCadastro = H2.cdTipoCadastro
						        			AND H50.nrCadastro = H2.nrCadastro
						        			AND H50.dtAnoDebito = H2.dtAnoDebito
						        			AND H50.cdDivida = H2.cdDivida
						        			AND H50.cdSubDivida = H2.cdSubDivida
						        			AND H50.nrParcela = H2.nrParcela
						        			AND H50.cdTipoHistOrigem = H2.cdTipoHIstorico
						        			AND H50.dtMovtoOrigem = H2.dtMovimento
						        			AND H50.nrSeqOrigem = H2.nrSequencia
						        			AND H50.dtContabil BETWEEN H2.dtContabil
						        				AND '" + DataFinal.ToString("yyyy-MM-dd") + @"'
						        			AND H50.cdTipoHistorico = 50
						        			AND H50.stHistorico = 'N'
						        			AND EXISTS (
						        				SELECT TOP 1 1
						        				FROM Historico H61
						        				WHERE H61.cdTipoCadastro = H50.cdTipoCadastro
						        					AND H61.nrCadastro = H50.nrCadastro
						        					AND H61.dtAnoDebito = H50.dtAnoDebito
						        					AND H61.cdDivida = H50.cdDivida
						        					AND H61.cdSubDivida = H50.cdsubDivida
						        					AND H61.nrParcela = H50.nrParcela
						        					AND H61.cdTipoHistOrigem = H50.cdTipoHIstorico
						        					AND H61.dtMovtoOrigem = H50.dtMovimento
						        					AND H61.nrSeqOrigem = H50.nrSequencia
						        					AND H61.dtContabil BETWEEN H2.dtContabil
						        						AND '" + DataFinal.ToString("yyyy-MM-dd") + @"'
						        					AND H61.cdTipoHistorico = 61
						        					AND H61.stHistorico = 'N'
						        					AND NOT EXISTS (
						        						SELECT TOP 1 1
						        						FROM Historico H4
						        						INNER JOIN MotivoHistorico MH ON H4.cdMotivoHistorico = MH.cdMotivoHistorico
						        						WHERE H4.cdTipoCadastro = H61.cdTipoCadastro
						        							AND H4.nrCadastro = H61.nrCadastro
						        							AND H4.dtAnoDebito = H61.dtAnoDebito
						        							AND H4.cdDivida = H61.cdDivida
						        							AND H4.cdSubDivida = H61.cdsubDivida
						        							AND H4.nrParcela = debito.nrParcela
						        							AND H4.cdTipoHistorico = 4
						        							AND H4.dtMovimento = H61.dtMovimento
						        							AND H4.nrSequencia = 0
						        							AND H4.stHistorico = 'N'
						        							AND H4.dtContabil = H61.dtContabil
						        							AND MH.tpMotivoHistorico IN (
						        								13
						        								,14
						        								,15
						        								)
						        						)
						        				)
						        		)
		                                                ) ";
        }

        /// <summary>
        /// Query Situação Em com os filtros de contabilização
        /// </summary>
        private string QuerySituacaoEmWhere(DateTime DataFinal)
        {
            // Each QS row is joined to its Historico rows of type 31, 35 or 36 dated on or before
            // the cutoff and not in status C. Only the row with the latest dtCriacaoRegistro is
            // kept, then joined to PagtoEstorAlterTrib for the same tribute. vlTributo is 0 in the
            // special case built from Divida and Tributo flags. Otherwise it is
            // vlTributoAlteradoEstorno when that is positive. Otherwise it is vlTributo +
            // vlTributoIsento - vlTributoIsentoEstornado, plus vlTributoAlteradoExtincao when that
            // is positive. For example, 100 + 10 - 4 gives 106.0000, and with an extinction amount
            // of 20 it gives 126.0000. The stParcela CASE folds many status codes into 1, 2, 3,
            // 23, 24 or 25. Status 23 is chosen when the cutoff falls between the suspension
            // dates. Status 1 moves to 2 when inContabiliza is A. The OUTER APPLY sets
            // inDebitoReparcelado to S with the agreement year/number, or COALESCE leaves N. Rows
            // also need a linked revenue account of type 1 or 4 and a tribute with
            // inReconhecidoComp S.
            return @" IF EXISTS (SELECT * FROM sys.objects
				WHERE object_id = OBJECT_ID(N'[dbo].[TB_DebitoSituacaoEm]') AND type in (N'U'))
				DROP TABLE TB_DebitoSituacaoEm

                SELECT QS.cdTipoCadastro
                	,QS.nrCadastro
                	,QS.dtAnoDebito
                	,QS.cdDivida
                	,QS.cdsubDivida
                	,QS.nrParcela
                	,QS.cdIndiceMoeda
                	,QS.dtVencimento
                	,QS.dtLancamento
                	,QS.dtInscricao
                	,QS.cdTributo
                	,CASE
                		WHEN (
                				SELECT inInformaBaseCalc
                				FROM Divida(NOLOCK)
                				WHERE Divida.cdTipoCadastro = Historico.cdTipoCadastro
                					AND Divida.cdDivida = Historico.cdDivida
                				) = 'S'
                			AND (
                				SELECT inTipoTributo
                				FROM Tributo(NOLOCK)
                				WHERE Tributo.cdTipoCadastro = Historico.cdTipoCadastro
                					AND Tributo.cdTributo = QS.cdTributo
                				) = 'I'
                			AND NOT EXISTS (
                				SELECT 1
                				FROM Historico HAnterior(NOLOCK)
                				WHERE Historico.cdTipoCadastro = HAnterior.cdTipoCadastro
                					AND Historico.nrCadastro = HAnterior.nrCadastro
                					AND Historico.dtAnoDebito = HAnterior.dtAnoDebito
                					AND Historico.cdDivida = HAnterior.cdDivida
                					AND Historico.cdSubdivida = HAnterior.cdSubdivida
                					AND Historico.nrParcela = HAnterior.nrParcela
                					AND HAnterior.dtContabil <= '" + DataFinal.ToString("yyyy-MM-dd") + @"'
                					AND HAnterior.vlParcela > 0
                					AND HAnterior.cdTipoHistorico <> 31
                				)
                			AND Historico.cdTipoHistorico = 31
                			AND PagtoEstorAlterTrib.vlTribPgoEstAlte = 0
                			THEN 0
                		ELSE CASE
                				WHEN vlTributoAlteradoEstorno > 0
                					THEN vlTributoAlteradoEstorno
                				ELSE CASE
                						WHEN vlTributoAlteradoExtincao > 0
                							THEN ROUND((vlTributoAlteradoExtincao + QS.vlTributo + vlTributoIsento - vlTributoIsentoEstornado), 4)
                						ELSE ROUND((QS.vlTributo + vlTributoIsento - vlTributoIsentoEstornado), 4)
                						END
                				END
                		END vlTributo
                	,(
                		CASE
                			WHEN (
                					QS.stParcela = 23
                					AND (
                						dtIngressoSuspensao IS NULL
                						OR dtIngressoSuspensao > '" + DataFinal.ToString("yyyy-MM-dd") + @"'
                						)
                					)
                				THEN 1
                			WHEN (
                					QS.stParcela = 24
                					AND (
                						dtIngressoSuspensao IS NULL
                						OR dtIngressoSuspensao > '" + DataFinal.ToString("yyyy-MM-dd") + @"'
                						)
                					)
                				THEN 2
                			WHEN (
                					QS.stParcela = 25
                					AND (
                						dtIngressoSuspensao IS NULL
                						OR dtIngressoSuspensao > '" + DataFinal.ToString("yyyy-MM-dd") + @"'
                						)
                					)
                				THEN 3
                			WHEN (
                					QS.stParcela IN (
                						1
                						,4
                						,7
                						,11
                						,14
                						,17
                						,20
                						,26
                						,29
                						,32
                						,35
                						,38
                						,41
                						,42
                						,45
                						,48
                						)
                					OR QS.dtInscricao > '" + DataFinal.ToString("yyyy-MM-dd") + @"'
                					)
                				AND '" + DataFinal.ToString("yyyy-MM-dd") + @"' BETWEEN dtIngressoSuspensao
                					AND dtDecisaoSuspensao
                				THEN 23
                			WHEN (
                					QS.stParcela IN (
                						2
                						,5
                						,8
                						,12
                						,15
                						,18
                						,21
                						,27
                						,30
                						,33
                						,36
                						,39
                						,43
                						,46
                						,49
                						)
                					OR QS.dtAjuizamento > '" + DataFinal.ToString("yyyy-MM-dd") + @"'
                					)
                				AND '" + DataFinal.ToString("yyyy-MM-dd") + @"' BETWEEN dtIngressoSuspensao
                					AND dtDecisaoSuspensao
                				THEN 24
                			WHEN QS.stParcela IN (
                					3
                					,6
                					,9
                					,13
                					,16
                					,19
                					,22
                					,28
                					,31
                					,34
                					,37
                					,40
                					,44
                					,47
                					,50
                					)
                				AND '" + DataFinal.ToString("yyyy-MM-dd") + @"' BETWEEN dtIngressoSuspensao
                					AND dtDecisaoSuspensao
                				THEN 25
                			WHEN (
                					QS.stParcela IN (
                						1
                						,4
                						,7
                						,11
                						,14
                						,17
                						,20
                						,26
                						,29
                						,32
                						,35
                						,38
                						,41
                						,42
                						,45
                						,48
                						)
                					OR QS.dtInscricao > '" + DataFinal.ToString("yyyy-MM-dd") + @"'
                					)
                				THEN 1
                			WHEN QS.stParcela IN (
                					2
                					,5
                					,8
                					,12
                					,15
                					,18
                					,21
                					,27
                					,30
                					,33
                					,36
                					,39
                					,43
                					,46
                					,49
                					)
                				OR QS.dtAjuizamento > '" + DataFinal.ToString("yyyy-MM-dd") + @"'
                				THEN 2
                			WHEN QS.stParcela IN (
                					23
                					,24
                					,25
                					)
                				THEN QS.stParcela
                			ELSE 3
                			END
                		) AS stParcelaCorrecao
                	,(
                		CASE
                			WHEN (
                					QS.stParcela = 23
                					AND (
                						dtIngressoSuspensao IS NULL
                						OR dtIngressoSuspensao > '" + DataFinal.ToString("yyyy-MM-dd") + @"'
                						)
                					)
                				AND inContabiliza IN (
                					'S'
                					,'N'
                					)
                				THEN 1
                			WHEN (
                					QS.stParcela = 23
                					AND (
                						dtIngressoSuspensao IS NULL
                						OR dtIngressoSuspensao > '" + DataFinal.ToString("yyyy-MM-dd") + @"'
                						)
                					)
                				AND inContabiliza = 'A'
                				THEN 2
                			WHEN (
                					QS.stParcela = 24
                					AND (
                						dtIngressoSuspensao IS NULL
                						OR dtIngressoSuspensao > '" + DataFinal.ToString("yyyy-MM-dd") + @"'
                						)
                					)
                				THEN 2
                			WHEN (
                					QS.stParcela = 25
                					AND (
                						dtIngressoSuspensao IS NULL
                						OR dtIngressoSuspensao > '" + DataFinal.ToString("yyyy-MM-dd") + @"'
                						)
                					)
                				THEN 3
                			WHEN (
                					QS.stParcela IN (
                						1
                						,4
                						,7
                						,11
                						,14
                						,17
                						,20
                						,26
                						,29
                						,32
                						,35
                						,38
                						,41
                						,42
                						,45
                						,48
                						)
                					OR QS.dtInscricao > '" + DataFinal.ToString("yyyy-MM-dd") + @"'
                					)
                				AND '" + DataFinal.ToString("yyyy-MM-dd") + @"' BETWEEN dtIngressoSuspensao
                					AND dtDecisaoSuspensao
                				THEN 23
                			WHEN (
                					QS.stParcela IN (
                						2
                						,5
                						,8
                						,12
                						,15
                						,18
                						,21
                						,27
                						,30
                						,33
                						,36
                						,39
                						,43
                						,46
                						,49
                						)
                					OR QS.dtAjuizamento > '" + DataFinal.ToString("yyyy-MM-dd") + @"'
                					)
                				AND '" + DataFinal.ToString("yyyy-MM-dd") + @"' BETWEEN dtIngressoSuspensao
                					AND dtDecisaoSuspensao
                				THEN 24
                			WHEN QS.stParcela IN (
                					3
                					,6
                					,9
                					,13
                					,16
                					,19
                					,22
                					,28
                					,31
                					,34
                					,37
                					,40
                					,44
                					,47
                					,50
                					)
                				AND '" + DataFinal.ToString("yyyy-MM-dd") + @"' BETWEEN dtIngressoSuspensao
                					AND dtDecisaoSuspensao
                				THEN 25
                			WHEN (
                					QS.stParcela IN (
                						1
                						,4
                						,7
                						,11
                						,14
                						,17
                						,20
                						,26
                						,29
                						,32
                						,35
                						,38
                						,41
                						,42
                						,45
                						,48
                						)
                					OR QS.dtInscricao > '" + DataFinal.ToString("yyyy-MM-dd") + @"'
                					)
                				AND inContabiliza IN (
                					'S'
                					,'N'
                					)
                				THEN 1
                			WHEN (
                					QS.stParcela IN (
                						1
                						,4
                						,7
                						,11
                						,14
                						,17
                						,20
                						,26
                						,29
                						,32
                						,35
                						,38
                						,41
                						,42
                						,45
                						,48
                						)
                					OR QS.dtInscricao > '" + DataFinal.ToString("yyyy-MM-dd") + @"'
                					)
                				AND inContabiliza = 'A'
                				THEN 2
                			WHEN QS.stParcela IN (
                					2
                					,5
                					,8
                					,12
                					,15
                					,18
                					,21
                					,27
                					,30
                					,33
                					,36
                					,39
                					,43
                					,46
                					,49
                					)
                				OR QS.dtAjuizamento > '" + DataFinal.ToString("yyyy-MM-dd") + @"'
                				THEN 2
                			WHEN QS.stParcela IN (
                					23
                					,24
                					,25
                					)
                				THEN QS.stParcela
                			ELSE 3
                			END
                		) AS stParcela
                	,t.cdTipoContabil
                	,COALESCE(inDebitoReparcelado, 'N') inDebitoReparcelado
                	,dtAcordoReparc
                	,inParametroReparc
                	,NULL nmProprietRazao
                INTO TB_DebitoSituacaoEm 
                                                    FROM TB_SituacaoEm QS 
                                                    INNER JOIN Historico(NOLOCK) ON Historico.cdTipoCadastro = QS.cdTipoCadastro
	                                                AND Historico.nrCadastro = QS.nrCadastro
	                                                AND Historico.dtAnoDebito = QS.dtAnoDebito
	                                                AND Historico.cdDivida = QS.cdDivida
	                                                AND Historico.cdSubDivida = QS.cdSubDivida
	                                                AND Historico.nrParcela = QS.nrParcela
                                                INNER JOIN PagtoEstorAlterTrib(NOLOCK) ON PagtoEstorAlterTrib.cdTipoCadastro = Historico.cdTipoCadastro
	                                                AND PagtoEstorAlterTrib.nrCadastro = Historico.nrCadastro
	                                                AND PagtoEstorAlterTrib.dtAnoDebito = Historico.dtAnoDebito
	                                                AND PagtoEstorAlterTrib.cdDivida = Historico.cdDivida
	                                                AND PagtoEstorAlterTrib.cdSubDivida = Historico.cdSubDivida
	                                                AND PagtoEstorAlterTrib.nrParcela = Historico.nrParcela
	                                                AND PagtoEstorAlterTrib.dtMovimento = Historico.dtMovimento
	                                                AND PagtoEstorAlterTrib.cdTipoHistorico = Historico.cdTipoHistorico
	                                                AND PagtoEstorAlterTrib.nrSequencia = Historico.nrSequencia
	                                                AND PagtoEstorAlterTrib.cdTributo = QS.cdTributo
                                                INNER JOIN Divida(NOLOCK) ON QS.cdTipoCadastro = Divida.cdTipoCadastro
	                                                AND QS.cdDivida = Divida.cdDivida 
                                                INNER JOIN tributo t(NOLOCK) ON t.cdTipoCadastro = QS.cdTipoCadastro
	                                                AND t.cdTributo = QS.cdTributo   
                                                  
                                                OUTER APPLY ( 
                                                	SELECT TOP 1 'S' indebitoreparcelado
                                                		,CONVERT(VARCHAR, acr.dtanoacordo) + '/' + CONVERT(VARCHAR, acr.nracordo) dtacordoreparc
                                                		,CONVERT(CHAR(1), acr.insuspenderorigem) + '/' + CONVERT(CHAR(1), acr.inlancardestino) inparametroreparc
                                                	FROM debitoreparcelado debdestinoC(NOLOCK)
                                                	INNER JOIN acordoreparcelamento acr(NOLOCK) ON acr.dtanoacordo = debdestinoC.dtanoacordo
                                                		AND acr.nracordo = debdestinoC.nracordo
                                                	WHERE debdestinoC.cdtipocadastro = QS.cdtipocadastro
                                                		AND debdestinoC.nrcadastro = QS.nrcadastro
                                                		AND debdestinoC.dtanodebito = QS.dtanodebito
                                                		AND debdestinoC.cddivida = QS.cddivida
                                                		AND debdestinoC.cdsubdivida = QS.cdsubdivida
                                                		AND debdestinoC.nrparcela = QS.nrparcela
                                                		AND debdestinoC.intipodebito = 1
                                                	) TABREP

                                                WHERE Historico.dtContabil <= '" + DataFinal.ToString("yyyy-MM-dd") + @"' 
                                                	AND Historico.cdTipoHistorico IN ( 
                                                		31 
                                                		,35 
                                                		,36 
                                                		) 
                                                	AND Historico.stHistorico NOT IN ('C') 
                                                	AND Historico.dtCriacaoRegistro = ( 
                                                		CASE 
                                                			WHEN HISTORICO.CDTIPOHISTORICO IN ( 
                                                					31 
                                                					,35 
                                                					,36 
                                                					) 
                                                				THEN ( 
                                                						SELECT TOP 1 dtCriacaoRegistro 
                                                						FROM historico HX(NOLOCK) 
                                                						WHERE HX.cdTipoCadastro = QS.cdTipoCadastro 
                                                							AND HX.nrCadastro = QS.nrCadastro 
                                                							AND HX.dtAnoDebito = QS.dtAnoDebito 
                                                							AND HX.cdDivida = QS.cdDivida 
                                                							AND HX.cdSubDivida = QS.cdSubDivida 
                                                							AND HX.nrParcela = QS.nrParcela 
                                                							AND HX.dtContabil <= '" + DataFinal.ToString("yyyy-MM-dd") + @"' 
                                                							AND HX.cdTipoHistorico IN ( 
                                                								31 
                                                								,35 
                                                								,36 
                                                								) 
                                                						ORDER BY HX.dtCriacaoRegistro DESC 
                                                							,HX.dtContabil DESC 
                                                							,HX.nrSequencia DESC 
                                                						) 
                                                			ELSE HISTORICO.DTCRIACAOREGISTRO 
                                                			END 
                                                		) 
                                                	AND Historico.stHistorico = ( 
                                                		CASE 
                                                			WHEN QS.cdTipoHistorico IS NULL 
                                                				OR QS.cdTipoHistorico IN ( 
                                                					5 
                                                					,41 
                                                					) 
                                                				THEN Historico.stHistorico 
                                                			ELSE 'N' 
                                                			END 
                                                		) 
                                                	AND ( 
                                                		QS.cdTipoHistorico IS NULL 
                                                		OR QS.cdTipoHistorico IN ( 
                                                			3 
                                                			,5 
                                                			,6 
                                                			,40 
                                                			,41 
                                                			,42 
                                                			,61 
                                                			) 
                                                		OR QS.cdTipoHistorico IN ( 
                                                			57 
                                                			,59 
                                                			) 
                                                		OR ( 
                                                			QS.cdTipoHistorico = 22 
                                                			AND ( 
                                                				( 
                                                					( 
                                                					SELECT TOP 1 H5.stParcelaH 
                                                					FROM Historico H5(NOLOCK) 
                                                					WHERE H5.cdTipoCadastro = QS.cdTipoCadastro 
                                                						AND H5.nrCadastro = QS.nrCadastro 
                                                						AND H5.dtAnoDebito = QS.dtAnoDebito 
                                                						AND H5.cdDivida = QS.cdDivida 
                                                						AND H5.cdSubDivida = QS.cdSubDivida 
                                                						AND H5.nrParcela = QS.nrParcela 
                                                						AND H5.dtContabil <= '" + DataFinal.ToString("yyyy-MM-dd") + @"' 
                                                						AND H5.cdTipoHistorico = QS.cdTipoHistorico 
                                                					ORDER BY H5.dtCriacaoRegistro DESC 
                                                						,H5.dtContabil DESC 
                                                						,H5.nrSequencia DESC 
                                                					) = 0 
                                                				AND QS.stParcela IN ( 
                                                					1 
                                                					,2 
                                                					,3 
                                                					,4 
                                                					,5 
                                                					,6 
                                                					,7 
                                                					,8 
                                                					,9 
                                                					) 
                                                				) 
                                                				OR ( 
                                                					SELECT TOP 1 H5.stParcelaH 
                                                					FROM Historico H5(NOLOCK) 
                                                					WHERE H5.cdTipoCadastro = QS.cdTipoCadastro 
                                                						AND H5.nrCadastro = QS.nrCadastro 
                                                						AND H5.dtAnoDebito = QS.dtAnoDebito 
                                                						AND H5.cdDivida = QS.cdDivida 
                                                						AND H5.cdSubDivida = QS.cdSubDivida 
                                                						AND H5.nrParcela = QS.nrParcela 
                                                						AND H5.dtContabil <= '" + DataFinal.ToString("yyyy-MM-dd") + @"' 
                                                						AND H5.cdTipoHistorico = QS.cdTipoHistorico 
                                                					ORDER BY H5.dtCriacaoRegistro DESC 
                                                						,H5.dtContabil DESC 
                                                						,H5.nrSequencia DESC 
                                                					) IN ( 
                                                					1 
                                                					,2 
                                                					,3 
                                                					) 
                                                				) 
                                                			) 
                                                		OR ( 
                                                			QS.cdtipohistorico = 4 
                                                			AND EXISTS ( 
                                                				SELECT 1 
                                                				FROM ( 
                                                					SELECT TOP 1 cdTipoCadastro 
                                                						,nrCadastro 
                                                						,dtAnoDebito 
                                                						,cdDivida 
                                                						,cdSubDivida 
                                                						,nrParcela 
                                                						,dtContabil 
                                                						,dtmovimento 
                                                						,dtCriacaoRegistro 
                                                					FROM historico h2(NOLOCK) 
                                                					WHERE h2.cdtipocadastro = QS.cdtipocadastro 
                                                						AND h2.nrcadastro = QS.nrcadastro 
                                                						AND h2.dtanodebito = QS.dtanodebito 
                                                						AND h2.cddivida = QS.cddivida 
                                                						AND h2.cdsubdivida = QS.cdsubdivida 
                                                						AND h2.nrParcela = QS.nrParcela 
                                                						AND h2.sthistorico IN ( 
                                                							'N' 
                                                							,'H' 
                                                							,'E' 
                                                							,'R' 
                                                							) 
                                                						AND h2.dtcontabil <= '" + DataFinal.ToString("yyyy-MM-dd") + @"' 
                                                						AND h2.cdtipohistorico = 4 
                                                					ORDER BY h2.dtcontabil DESC 
                                                						,h2.dtcriacaoregistro DESC 
                                                						,h2.nrsequencia DESC 
                                                					) TAB 
                                                				WHERE EXISTS ( 
                                                						SELECT TOP 1 h5.cdTipoHistorico 
                                                						FROM HISTORICO h5(NOLOCK) 
                                                						WHERE h5.cdtipocadastro = TAB.cdtipocadastro 
                                                							AND h5.nrcadastro = TAB.nrcadastro 
                                                							AND h5.dtanodebito = TAB.dtanodebito 
                                                							AND h5.cddivida = TAB.cddivida 
                                                							AND h5.cdsubdivida = TAB.cdsubdivida 
                                                							AND h5.nrparcela = TAB.nrparcela 
                                                							AND h5.dtcontabil = TAB.dtContabil 
                                                							AND h5.dtMovimento = TAB.dtMovimento 
                                                							AND h5.stparcelah IN ( 
                                                								1 
                                                								,2 
                                                								,3 
                                                								) 
                                                							AND h5.cdtipohistorico = 10 
                                                							AND CONVERT(VARCHAR, h5.dtCriacaoRegistro, 101) = CONVERT(VARCHAR, TAB.dtCriacaoRegistro, 101) 
                                                							AND h5.dtCriacaoRegistro = ( 
                                                								SELECT TOP 1 dtCriacaoRegistro 
                                                								FROM Historico HX(NOLOCK) 
                                                								WHERE HX.cdTipoCadastro = TAB.cdTipoCadastro 
                                                									AND HX.nrCadastro = TAB.nrCadastro 
                                                									AND HX.dtAnoDebito = TAB.dtAnoDebito 
                                                									AND HX.cdDivida = TAB.cdDivida 
                                                									AND HX.cdSubDivida = TAB.cdSubDivida 
                                                									AND HX.nrParcela = TAB.nrParcela 
                                                									AND HX.dtCriacaoRegistro < TAB.dtCriacaoRegistro 
                                                								ORDER BY HX.dtCriacaoRegistro DESC 
                                                									,HX.dtContabil DESC 
                                                									,HX.nrsequencia DESC 
                                                								) 
                                                						) 
                                                					) 
                                                				) 
                                                		) 
                                                	AND ( 
                                                		QS.cdTipoHistoricoPagamento IS NULL 
                                                		OR QS.cdTipoHistorico = 61 
                                                		) 
                                                	AND QS.dtContabilCotaUnica IS NULL 
                                                	AND ( 
                                                		( 
                                                			CASE 
                                                				WHEN ( 
                                                						QS.stParcela = 23 
                                                						AND ( 
                                                							dtIngressoSuspensao IS NULL 
                                                							OR dtIngressoSuspensao > '" + DataFinal.ToString("yyyy-MM-dd") + @"' 
                                                							) 
                                                						) 
                                                					AND inContabiliza IN ( 
                                                						'S' 
                                                						,'N' 
                                                						) 
                                                					THEN 1 
                                                				WHEN ( 
                                                						QS.stParcela = 23 
                                                						AND ( 
                                                							dtIngressoSuspensao IS NULL 
                                                							OR dtIngressoSuspensao > '" + DataFinal.ToString("yyyy-MM-dd") + @"' 
                                                							) 
                                                						) 
                                                					AND inContabiliza = 'A' 
                                                					THEN 2 
                                                				WHEN ( 
                                                						QS.stParcela = 24 
                                                						AND ( 
                                                							dtIngressoSuspensao IS NULL 
                                                							OR dtIngressoSuspensao > '" + DataFinal.ToString("yyyy-MM-dd") + @"' 
                                                							) 
                                                						) 
                                                					THEN 2 
                                                				WHEN ( 
                                                						QS.stParcela = 25 
                                                						AND ( 
                                                							dtIngressoSuspensao IS NULL 
                                                							OR dtIngressoSuspensao > '" + DataFinal.ToString("yyyy-MM-dd") + @"' 
                                                							) 
                                                						) 
                                                					THEN 3 
                                                				WHEN ( 
                                                						QS.stParcela IN ( 
                                                							1 
                                                							,4 
                                                							,7 
                                                							,11 
                                                							,14 
                                                							,17 
                                                							,20 
                                                							,26 
                                                							,29 
                                                							,32 
                                                							,35 
                                                							,38 
                                                							,41 
                                                							,42 
                                                							,45 
                                                							,48 
                                                							) 
                                                						OR QS.dtInscricao > '" + DataFinal.ToString("yyyy-MM-dd") + @"' 
                                                						) 
                                                					AND '" + DataFinal.ToString("yyyy-MM-dd") + @"' BETWEEN dtIngressoSuspensao 
                                                					AND dtDecisaoSuspensao 
                                                					THEN 23 
                                                				WHEN ( 
                                                						QS.stParcela IN ( 
                                                							2 
                                                							,5 
                                                							,8 
                                                							,12 
                                                							,15 
                                                							,18 
                                                							,21 
                                                							,27 
                                                							,30 
                                                							,33 
                                                							,36 
                                                							,39 
                                                							,43 
                                                							,46 
                                                							,49 
                                                							) 
                                                						OR QS.dtAjuizamento > '" + DataFinal.ToString("yyyy-MM-dd") + @"' 
                                                						) 
                                                					AND '" + DataFinal.ToString("yyyy-MM-dd") + @"' BETWEEN dtIngressoSuspensao 
                                                					AND dtDecisaoSuspensao 
                                                					THEN 24 
                                                				WHEN QS.stParcela IN ( 
                                                						3 
                                                						,6 
                                                						,9 
                                                						,13 
                                                						,16 
                                                						,19 
                                                						,22 
                                                						,28 
                                                						,31 
                                                						,34 
                                                						,37 
                                                						,40 
                                                						,44 
                                                						,47 
                                                						,50 
                                                						) 
                                                					AND '" + DataFinal.ToString("yyyy-MM-dd") + @"' BETWEEN dtIngressoSuspensao 
                                                					AND dtDecisaoSuspensao 
                                                					THEN 25 
                                                				WHEN ( 
                                                						QS.stParcela IN ( 
                                                							1 
                                                							,4 
                                                							,7 
                                                							,11 
                                                							,14 
                                                							,17 
                                                							,20 
                                                							,26 
                                                							,29 
                                                							,32 
                                                							,35 
                                                							,38 
                                                							,41 
                                                							,42 
                                                							,45 
                                                							,48 
                                                							) 
                                                						OR QS.dtInscricao > '" + DataFinal.ToString("yyyy-MM-dd") + @"' 
                                                						) 
                                                					AND inContabiliza IN ( 
                                                						'S' 
                                                						,'N' 
                                                						) 
                                                					THEN 1 
                                                				WHEN ( 
                                                						QS.stParcela IN ( 
                                                							1 
                                                							,4 
                                                							,7 
                                                							,11 
                                                							,14 
                                                							,17 
                                                							,20 
                                                							,26 
                                                							,29 
                                                							,32 
                                                							,35 
                                                							,38 
                                                							,41 
                                                							,42 
                                                							,45 
                                                							,48 
                                                							) 
                                                						OR QS.dtInscricao > '" + DataFinal.ToString("yyyy-MM-dd") + @"' 
                                                						) 
                                                					AND inContabiliza = 'A' 
                                                					THEN 2 
                                                				WHEN QS.stParcela IN ( 
                                                						2 
                                                						,5 
                                                						,8 
                                                						,12 
                                                						,15 
                                                						,18 
                                                						,21 
                                                						,27 
                                                						,30 
                                                						,33 
                                                						,36 
                                                						,39 
                                                						,43 
                                                						,46 
                                                						,49 
                                                						) 
                                                					OR QS.dtAjuizamento > '" + DataFinal.ToString("yyyy-MM-dd") + @"' 
                                                					THEN 2 
                                                				WHEN QS.stParcela IN ( 
                                                						23 
                                                						,24 
                                                						,25 
                                                						) 
                                                					THEN QS.stParcela 
                                                				ELSE 3 
                                                				END 
                                                			) IN ( 
                                                			1 
                                                			,2 
                                                			,3 
                                                			,23 
                                                			,24 
                                                			,25 
                                                			) 
                                                		) 
                                                	AND EXISTS ( 
                                                		SELECT A.cdReduzida 
                                                			,A.cdReceita 
                                                		FROM ( 
                                                			SELECT PlanoTributo.idRecPrincipal AS idRecPrincipal 
                                                				,PlanoContas.cdUnidadeGestora AS cdUG 
                                                				,PlanoContas.cdReceita AS cdReceita 
                                                				,PlanoContas.cdRecReduzida AS cdReduzida 
                                                				,PlanoTributo.dtExercicio 
                                                			FROM PlanoTributo(NOLOCK) 
                                                			LEFT JOIN PlanoContas(NOLOCK) ON PlanoContas.idReceita = PlanoTributo.idRecPrincipal 
                                                				AND PlanoContas.dtExercicio = PlanoTributo.dtExercicio 
                                                				AND PlanoContas.inAceitaLancamento = 'S' 
                                                			WHERE PlanoTributo.cdTipoReceita = 1 
                                                				AND PlanoTributo.cdTributo = QS.cdTributo 
                                                				AND PlanoTributo.cdTipoCadastro = QS.cdTipoCadastro 
                                                			
                                                			UNION 
                                                			
                                                			SELECT PlanoTributo.idRecCorrecao AS idRecCorrecao 
                                                				,PlanoContas.cdUnidadeGestora AS cdUG 
                                                				,PlanoContas.cdReceita AS cdReceita 
                                                				,PlanoContas.cdRecReduzida AS cdReduzida 
                                                				,PlanoTributo.dtExercicio 
                                                			FROM PlanoTributo(NOLOCK) 
                                                			LEFT JOIN PlanoContas(NOLOCK) ON PlanoContas.idReceita = PlanoTributo.idRecCorrecao 
                                                				AND PlanoContas.dtExercicio = PlanoTributo.dtExercicio 
                                                				AND PlanoContas.inAceitaLancamento = 'S' 
                                                			WHERE PlanoTributo.cdTipoReceita = 1 
                                                				AND PlanoTributo.cdTributo = QS.cdTributo 
                                                				AND PlanoTributo.cdTipoCadastro = QS.cdTipoCadastro 
                                                			
                                                			UNION 
                                                			
                                                			SELECT PlanoTributo.idRecJuros AS idRecJuros 
                                                				,PlanoContas.cdUnidadeGestora AS cdUG 
                                                				,PlanoContas.cdReceita AS cdReceita 
                                                				,PlanoContas.cdRecReduzida AS cdReduzida 
                                                				,PlanoTributo.dtExercicio 
                                                			FROM PlanoTributo(NOLOCK) 
                                                			LEFT JOIN PlanoContas(NOLOCK) ON PlanoContas.idReceita = PlanoTributo.idRecJuros 
                                                				AND PlanoContas.dtExercicio = PlanoTributo.dtExercicio 
                                                				AND PlanoContas.inAceitaLancamento = 'S' 
                                                			WHERE PlanoTributo.cdTipoReceita = 1 
                                                				AND PlanoTributo.cdTributo = QS.cdTributo 
                                                				AND PlanoTributo.cdTipoCadastro = QS.cdTipoCadastro 
                                                			
                                                			UNION 
                                                			
                                                			SELECT PlanoTributo.idRecMulta AS idRecMulta 
                                                				,PlanoContas.cdUnidadeGestora AS cdUG 
                                                				,PlanoContas.cdReceita AS cdReceita 
                                                				,PlanoContas.cdRecReduzida AS cdReduzida 
                                                				,PlanoTributo.dtExercicio 
                                                			FROM PlanoTributo(NOLOCK) 
                                                			LEFT JOIN PlanoContas(NOLOCK) ON PlanoContas.idReceita = PlanoTributo.idRecMulta 
                                                				AND PlanoContas.dtExercicio = PlanoTributo.dtExercicio 
                                                				AND PlanoContas.inAceitaLancamento = 'S' 
                                                			WHERE PlanoTributo.cdTipoReceita = 1 
                                                				AND PlanoTributo.cdTributo = QS.cdTributo 
                                                				AND PlanoTributo.cdTipoCadastro = QS.cdTipoCadastro 
                                                			) A 
                                                		INNER JOIN PlanoContas PC(NOLOCK) ON PC.dtExercicio = A.dtExercicio 
                                                			AND PC.cdReceita = A.cdReceita 
                                                			AND PC.cdRecReduzida = A.cdReduzida 
                                                		INNER JOIN Plano_Contas_Tipo_Conta_Contabil(NOLOCK) ON PC.id = Plano_Contas_Tipo_Conta_Contabil.id_Plano_Contas 
                                                		INNER JOIN Tipo_Conta_Contabil(NOLOCK) ON Tipo_Conta_Contabil.id = Plano_Contas_Tipo_Conta_Contabil.id_Tipo_Conta_Contabil 
                                                		WHERE PC.dtExercicio = 2019 
                                                			AND Tipo_Conta_Contabil.Codigo IN ( 
                                                				1 
                                                				,4 
                                                				) 
                                                		) 
                                                	AND EXISTS ( 
                                                		SELECT cdTributo 
                                                		FROM TRIBUTO T(NOLOCK) 
                                                		WHERE T.cdTipoCadastro = QS.cdTipoCadastro 
                                                			AND T.cdTributo = QS.cdTributo 
                                                			AND T.inReconhecidoComp = 'S' 
                                                		) 
                                                ORDER BY QS.cdTipoCadastro 
                                                	,QS.nrCadastro 
                                                	,QS.dtAnoDebito 
                                                	,QS.cdDivida 
                                                	,QS.cdSubDivida 
                                                	,QS.nrParcela 
                                                	,QS.cdTributo ";
        }
    }
}
