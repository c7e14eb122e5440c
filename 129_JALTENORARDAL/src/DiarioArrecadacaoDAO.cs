/*
 * Builds and runs one SQL Server query that lists accounting movement rows whose dtContabil falls
 * in a period. The rows come from two sources: ordinary installment movements, and installments
 * reached through the TBCOTAUNICA and CotaUnica tables. ObterDiarioArrecadacao is the public entry
 * point. It takes the SELECT text from each private builder, joins the two with UNION inside an
 * outer aggregating query, and passes the finished text to Database.Instancia().SelecionarDados.
 * The builders only return strings and hold no state, so their call order does not matter; the
 * dates enter the SQL as yyyy-MM-dd literals inside the text.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using JALTENOR.AR.Dominio;
using Torravo.AdmDados.Common;
using System.Data.SqlClient;

namespace JALTENOR.AR.DAL
{
    /// <summary>
    /// Has no fields, so an instance keeps nothing between calls. Every query goes through the
    /// object returned by Database.Instancia().
    /// </summary>
    public class DiarioArrecadacaoDAO
    {
        /// <summary>
        /// Each result row is one distinct combination of every selected column except vlOperacao,
        /// which is summed and rounded to 2 decimals. Both bounds are inclusive, and only their
        /// date part reaches the SQL. The CotaUnica part also uses the calendar year of
        /// DataInicial. For a period from 2023-12-20 to 2024-01-10, its January 1 and December 31
        /// literals are 2023 dates.
        /// </summary>
        public IEnumerable<DiarioArrecadacaoARDTO> ObterDiarioArrecadacao(DateTime DataInicial, DateTime DataFinal)
        {
            string vSql = "";
            // Each AS alias is the name the result column carries. COALESCE turns a NULL
            // vlDesconto into 0. That NULL comes from ObterPagamentoParcela when its discount
            // subquery finds no cdTipoValor 5 rows, because SUM over no rows is NULL. vlDescontoCU
            // is not wrapped in COALESCE, so it can still be NULL. vlDesconto is also a GROUP BY
            // key, so rows with different discounts stay separate instead of being merged.
            vSql = @" SELECT 
nrNossoNumero AS NossoNumero,
cdTipoCadastro AS TipoCadastro,
dtcontabil AS DataContabil,
nrNaturezaReceita AS NaturezaReceita,
cdTipoOperacao AS TipoOperacao,
cdTipoValor AS TipoValor,
dtMovimento AS DataMovimento,
cdTipoHistorico AS TipoHistorico,
nrSequencia AS NumeroSequencia,
stParcela AS SituacaoParcela,
cdTributo AS Tributo,
dtmovimentoH31 AS DataMovimentoHistoricoLancamento,
cdTipoHistoricoH31 AS TipoHistoricoHistoricoLancamento,
nrSequenciaH31 AS NumeroSequenciaHistoricoLancamento,
ROUND(SUM(vlOperacao), 2) AS ValorOperacao,
COALESCE( ROUND(vlDesconto, 2),0) AS ValorDesconto			
,nrNossoNumeroCU AS NossoNumeroCU	
,cdTipoCadastroCU AS TipoCadastroCU	
,nrParcelaCU AS ParcelaCU				
,nrParcelaInicial AS ParcelaInicial			
,nrParcelaFinal AS ParcelaFinal			
,nrNaturezaReceitaCU AS NaturezaReceitaCU
,cdTipoOperacaoCU AS TipoOperacaoCU	
,cdTipoValorCU AS TipoValorCU		
,dtMovimentoCU	AS DataMovimentoCU	
,cdTipoHistoricoCU AS TipoHistoricoCU		
,nrSequenciaCU AS NumeroSequenciaCU	
,stParcelaCU AS SituacaoParcelaCU	
,cdTributoCU AS TributoCU	
,vlOperacaoCU AS ValorOperacaoCU
,vlDescontoCU AS ValorDescontoCU	
FROM ( ";

            // UNION matches columns by position. Both builders must therefore return the same 31
            // columns in the same order as the outer list. The installment branch fills its 15 CU
            // columns with 0 or NULL, so its rows carry 0 in nrNossoNumeroCU.
            vSql += ObterPagamentoParcela(DataInicial, DataFinal);
            // UNION, not UNION ALL, removes rows that are identical in all 31 columns before the
            // outer SUM runs. Two equal movements therefore add their value only once, and
            // switching to UNION ALL would change the totals.
            vSql += " UNION ";
            // The CotaUnica text is itself two SELECTs joined by UNION, so the derived table TAB
            // is the union of three SELECTs.
            vSql += ObterPagamentoCotaUnica(DataInicial, DataFinal);
            // Closes the derived table TAB. The GROUP BY lists every output column except
            // vlOperacao; if a column is added to the SELECT lists but not here, SQL Server
            // rejects the query. The ORDER BY repeats that list, so rows come back sorted by
            // nrNossoNumero first.
            vSql += " ) TAB " +
                     " GROUP BY nrNossoNumero, cdTipoCadastro, dtcontabil, nrNaturezaReceita, cdTipoOperacao, cdTipoValor, dtMovimento, cdTipoHistorico, nrSequencia" +
                     "  , stParcela, cdTributo, dtmovimentoH31, cdTipoHistoricoH31, nrSequenciaH31,vlDesconto" +
                     "  , nrNossoNumeroCU, cdTipoCadastroCU, nrParcelaCU, nrParcelaInicial, nrParcelaFinal, nrNaturezaReceitaCU, cdTipoOperacaoCU " +
                     ", cdTipoValorCU, dtMovimentoCU, cdTipoHistoricoCU, nrSequenciaCU, stParcelaCU, cdTributoCU, vlOperacaoCU, vlDescontoCU" +
                     "  ORDER BY nrNossoNumero, cdTipoCadastro, dtcontabil, nrNaturezaReceita, cdTipoOperacao, cdTipoValor, dtMovimento, cdTipoHistorico, nrSequencia" +
                     "  , stParcela, cdTributo, dtmovimentoH31, cdTipoHistoricoH31, nrSequenciaH31,vlDesconto " +
                     ", nrNossoNumeroCU, cdTipoCadastroCU, nrParcelaCU, nrParcelaInicial, nrParcelaFinal, nrNaturezaReceitaCU, cdTipoOperacaoCU " +
                     ", cdTipoValorCU, dtMovimentoCU, cdTipoHistoricoCU, nrSequenciaCU, stParcelaCU, cdTributoCU, vlOperacaoCU, vlDescontoCU";

            // Only the SQL text and the row type are passed, because the dates are already written
            // into the text.
            return Database.Instancia().SelecionarDados<DiarioArrecadacaoARDTO>(vSql);
        }

        /// <summary>
        /// Returns the SELECT for ordinary movements: DATAVIEW_MOVIMENTOCONTABIL rows with
        /// cdTipoMovimento 1 and dtContabil between the two dates, inclusive. Each row is
        /// inner-joined to its DEBITO row to get nrNossoNumero, and to the Historico row HPG that
        /// shares its full key, including dtMovimento, cdTipoHistorico and nrSequencia. A movement
        /// without either match is dropped. Rows must also have inEstorno 0 and vlOperacao above 0,
        /// so zero or negative values never reach the sums.
        /// </summary>
        private string ObterPagamentoParcela(DateTime DataInicial, DateTime DataFinal)
        {
            // The two TOP 1 subqueries look at type 31 Historico rows for the same installment
            // that were created no later than HPG. They take the latest by dtCriacaoRegistro and
            // return its dtMovimento and nrSequencia, or NULL when none exists; cdTipoHistoricoH31
            // is always the constant 31. When cdTipoValor is 1, vlDesconto is the rounded sum of
            // cdTipoValor 5 rows sharing IDMOVIMENTOCONTABILPRINCIPAL, CDTRIBUTO and nrRateio; any
            // other value type gets 0. Inside that subquery, alias D means the movement view and
            // hides the outer DEBITO alias.
            var vsql = @" SELECT nrNossoNumero
				        ,cdTipoCadastro
				        ,dtcontabil
				        ,nrNaturezaReceita
				        ,cdTipoOperacao
				        ,cdTipoValor
				        ,dtMovimento
				        ,cdTipoHistorico
				        ,nrSequencia
				        ,stParcela
				        ,cdTributo
				        ,dtmovimentoH31
				        ,cdTipoHistoricoH31
				        ,nrSequenciaH31
				        ,ROUND(SUM(vlOperacao), 2) as vloperacao
				        ,vlDesconto
				        ,nrNossoNumeroCU
				        ,cdTipoCadastroCU
				        ,nrParcelaCU
				        ,nrParcelaInicial
				        ,nrParcelaFinal
				        ,nrNaturezaReceitaCU
				        ,cdTipoOperacaoCU
				        ,cdTipoValorCU
				        ,dtMovimentoCU
				        ,cdTipoHistoricoCU
				        ,nrSequenciaCU
				        ,stParcelaCU
				        ,cdTributoCU
				        ,vlOperacaoCU
				        ,vlDescontoCU
                        FROM(
                            SELECT d.nrNossoNumero
                       		, vmc.cdTipoCadastro
                       		, vmc.dtcontabil
                       		, vmc.nrNaturezaReceita
                       		, vmc.cdTipoOperacao
                       		, vmc.cdTipoValor
                       		, vmc.dtMovimento 
                       		, vmc.cdTipoHistorico
                       		, vmc.nrSequencia
                       		, vmc.stParcela
                       		, vmc.cdTributo 
                       		, (SELECT TOP 1 H.dtMovimento FROM Historico H 
                       		WHERE H.cdTipoCadastro=vmc.cdTipoCadastro 
                       		AND H.nrCadastro=vmc.nrCadastro 
                       		AND H.dtAnoDebito =vmc.dtAnoDebito 
                       		AND H.cdDivida =vmc.cdDivida  
                       		AND H.cdSubDivida =vmc.cdSubDivida 
                       		AND H.nrParcela =vmc.nrParcela  
                       		AND H.cdTipoHistorico=31
                       		AND H.dtCriacaoRegistro <= HPG.dtCriacaoRegistro 
                       		ORDER BY H.dtCriacaoRegistro DESC 
                       		) as dtmovimentoH31 
                       		, 31 as cdTipoHistoricoH31 
                       		, (SELECT TOP 1 H.nrSequencia FROM Historico H 
                       		WHERE H.cdTipoCadastro=vmc.cdTipoCadastro 
                       		AND H.nrCadastro=vmc.nrCadastro  
                       		AND H.dtAnoDebito =vmc.dtAnoDebito
                       		AND H.cdDivida =vmc.cdDivida 
                       		AND H.cdSubDivida =vmc.cdSubDivida
                       		AND H.nrParcela =vmc.nrParcela 
                       		AND H.cdTipoHistorico=31 
                       		AND H.dtCriacaoRegistro <= HPG.dtCriacaoRegistro
                       		ORDER BY H.dtCriacaoRegistro DESC 
                       		) as nrSequenciaH31         
                       		, vmc.vlOperacao 
                            , CASE WHEN vmc.CDTIPOVALOR = 1 
                              THEN ( 
                             		SELECT ROUND(SUM(d.VLOPERACAO), 2) vlDesconto 
                             		FROM DATAVIEW_MOVIMENTOCONTABIL D 
                             		WHERE D.IDMOVIMENTOCONTABILPRINCIPAL = vmc.IDMOVIMENTOCONTABILPRINCIPAL 
                             			AND D.CDTRIBUTO = vmc.CDTRIBUTO
                             			AND D.nrRateio = vmc.nrRateio
                             			AND D.CDTIPOVALOR = 5) 
                              ELSE 0 
                            END vlDesconto 
                            , 0 nrNossoNumeroCU, null cdTipoCadastroCU, null nrParcelaCU, null nrParcelaInicial, null nrParcelaFinal 
                            , null nrNaturezaReceitaCU, null cdTipoOperacaoCU, null cdTipoValorCU, null dtMovimentoCU 
                            , null cdTipoHistoricoCU, null nrSequenciaCU, null stParcelaCU, null cdTributoCU, null vlOperacaoCU
                            , null vlDescontoCU 
                       		FROM DATAVIEW_MOVIMENTOCONTABIL vmc 
                       		inner join DEBITO D 
                       		on D.cdTipoCadastro=vmc.cdTipoCadastro  
                       		and D.nrCadastro=vmc.nrCadastro  
                       		and D.dtAnoDebito =vmc.dtAnoDebito  
                       		and D.cdDivida =vmc.cdDivida  
                       		and D.cdSubDivida =vmc.cdSubDivida  
                       		and D.nrParcela =vmc.nrParcela  
                       		inner join Historico HPG 
                       		on  HPG.cdTipoCadastro = vmc.cdTipoCadastro 
                       		AND HPG.nrCadastro = vmc.nrCadastro 
                       		AND HPG.dtAnoDebito = vmc.dtAnoDebito 
                       		AND HPG.cdDivida = vmc.cdDivida 
                       		AND HPG.cdSubDivida = vmc.cdSubDivida 
                       		AND HPG.nrParcela = vmc.nrParcela 
                       		AND HPG.dtMovimento = vmc.dtMovimento 
                       		AND HPG.cdTipoHistorico = vmc.cdTipoHistorico 
                       		AND HPG.nrSequencia = vmc.nrSequencia 
                       		WHERE vmc.cdTipoMovimento = 1 
                       		and (vmc.stMovimento IN (1, 5, 9) or (vmc.inReparcelamento = 'S' and vmc.stMovimento = 7))
                       		and (vmc.cdTipoOperacao = 22 
                             or (vmc.cdTipoOperacao = 12 and vmc.cdTipoHistorico <> 22)) 
                            AND vmc.cdTipoOperacaoOrigem = 0
                       		and vmc.dtContabil between " + @"'"+DataInicial.ToString("yyyy-MM-dd")+@"' and " + @"'"+DataFinal.ToString("yyyy-MM-dd")+@"' 
                       		and vmc.inEstorno=0 
                       		and vmc.vlOperacao > 0 
                       		and vmc.cdTipoValor IN (1,2,3,4,9) 
                            and vmc.cdTipoHistorico <> 2
                        ) TABPAGTONORMAL
		                GROUP BY nrNossoNumero
			                ,cdTipoCadastro
			                ,dtcontabil
			                ,nrNaturezaReceita
			                ,cdTipoOperacao
			                ,cdTipoValor
			                ,dtMovimento
			                ,cdTipoHistorico
			                ,nrSequencia	
			                ,stParcela
			                ,cdTributo
			                ,dtmovimentoH31
			                ,cdTipoHistoricoH31
			                ,nrSequenciaH31
			                ,vlDesconto
			                ,nrNossoNumeroCU
			                ,cdTipoCadastroCU
			                ,nrParcelaCU
			                ,nrParcelaInicial
			                ,nrParcelaFinal
			                ,nrNaturezaReceitaCU
			                ,cdTipoOperacaoCU
			                ,cdTipoValorCU
			                ,dtMovimentoCU
			                ,cdTipoHistoricoCU
			                ,nrSequenciaCU
			                ,stParcelaCU
			                ,cdTributoCU
			                ,vlOperacaoCU
			                ,vlDescontoCU "; 

            // No ORDER BY is added here, because SQL Server rejects ORDER BY inside a derived
            // table without TOP. Sorting happens only in the outer query.
            return vsql;
        }
        /// <summary>
        /// Returns two SELECTs joined by UNION for installments linked to a TBCOTAUNICA record.
        /// TC's IDMOVIMENTOCONTABILPRINCIPAL leads to movement DCU, whose dtContabil must lie in
        /// the period. CotaUnica supplies the installment range nrParcelaInicial to nrParcelaFinal.
        /// Each installment vmc in that range with DCU's tributo and rateio becomes one row:
        /// cdTipoOperacao is forced to 12 and vlDesconto is 0, while DCU's own columns and discount
        /// fill the CU columns. Rows appear only when every installment of the range matches. For
        /// range 3 to 7, the distinct count must equal (7 - 3) + 1 = 5.
        /// </summary>
        private string ObterPagamentoCotaUnica(DateTime DataInicial, DateTime DataFinal)
        {
            // {0}, {1}, {4} and {5} are the period bounds. {2}, {3} and {8} are January 1 of
            // DataInicial's year, and {6}/{9} to {7}/{10} span that whole calendar year. The first
            // SELECT reads vmc from the IMPLANTACAO_SALDO view with cdTipoMovimento 3 dated that
            // January 1, cdTipoValor 1, and cdTipoHistorico 31 when stParcela is 1, otherwise 29.
            // Its count check fixes nrRateio at 1. The second SELECT reads type 1 movements in
            // that year with cdTipoHistorico 31. Its NOT EXISTS drops any installment that has a
            // type 3 IMPLANTACAO_SALDO row on that January 1. Its count check copies cdTipoValor,
            // nrRateio and cdTipoMovimento from vmc. In both, the H31 subqueries compare against
            // vmc.dtCriacaoRegistro.
            return String.Format(@"select D.nrNossoNumero, vmc.cdTipoCadastro, vmc.dtcontabil, vmc.nrNaturezaReceita
                    , 12 cdTipoOperacao, vmc.cdTipoValor, vmc.dtMovimento
                    , vmc.cdTipoHistorico, vmc.nrSequencia, vmc.stParcela, vmc.cdTributo
                    , (SELECT TOP 1 H.dtMovimento FROM Historico H
                        WHERE H.cdTipoCadastro=vmc.cdTipoCadastro 
                        AND H.nrCadastro=vmc.nrCadastro 
                        AND H.dtAnoDebito =vmc.dtAnoDebito 
                        AND H.cdDivida =vmc.cdDivida 
                        AND H.cdSubDivida =vmc.cdSubDivida 
                        AND H.nrParcela =vmc.nrParcela 
                        AND H.cdTipoHistorico=31
                        AND H.dtCriacaoRegistro <= vmc.dtCriacaoRegistro
                        ORDER BY H.dtCriacaoRegistro DESC
                        ) as dtmovimentoH31
                        , 31 as cdTipoHistoricoH31
                        , (SELECT TOP 1 H.nrSequencia FROM Historico H
                        WHERE H.cdTipoCadastro=vmc.cdTipoCadastro 
                        AND H.nrCadastro=vmc.nrCadastro 
                        AND H.dtAnoDebito =vmc.dtAnoDebito 
                        AND H.cdDivida =vmc.cdDivida 
                        AND H.cdSubDivida =vmc.cdSubDivida 
                        AND H.nrParcela =vmc.nrParcela 
                        AND H.cdTipoHistorico=31
                        AND H.dtCriacaoRegistro <= vmc.dtCriacaoRegistro
                        ORDER BY H.dtCriacaoRegistro DESC
                        ) as nrSequenciaH31                    
                    , vmc.vlOperacao
                    , 0 vlDesconto
                    ,TC.nrNossoNumero nrNossoNumeroCU, DCU.cdTipoCadastro cdTipoCadastroCU, DCU.nrParcela nrParcelaCU,CotaUnica.nrParcelaInicial, CotaUnica.nrParcelaFinal, 
                    DCU.nrNaturezaReceita nrNaturezaReceitaCU, DCU.cdTipoOperacao cdTipoOperacaoCU, DCU.cdTipoValor cdTipoValorCU, DCU.dtMovimento dtMovimentoCU
                    , DCU.cdTipoHistorico cdTipoHistoricoCU, DCU.nrSequencia nrSequenciaCU, DCU.stParcela stParcelaCU, DCU.cdTributo cdTributoCU, DCU.vlOperacao vlOperacaoCU
                    , CASE WHEN vmc.CDTIPOVALOR=1 THEN 
                       (SELECT ROUND(SUM(DCU2.VLOPERACAO),2) vlDescontoCU FROM DATAVIEW_MOVIMENTOCONTABIL DCU2 
                       WHERE 
                       DCU2.IDMOVIMENTOCONTABILPRINCIPAL=DCU.IDMOVIMENTOCONTABILPRINCIPAL
                       AND DCU2.CDTRIBUTO=DCU.CDTRIBUTO
                       AND DCU2.nrRateio=DCU.nrRateio
                       AND DCU2.CDTIPOVALOR=5)
                    ELSE 0 END vlDescontoCU
                    from TBCOTAUNICA TC
                    INNER JOIN DATAVIEW_MOVIMENTOCONTABIL DCU
                         ON TC.IDMOVIMENTOCONTABILPRINCIPAL = DCU.idMovimentoContabilPrincipal
                    INNER JOIN CotaUnica
	                    ON  CotaUnica.cdTipoCadastro = TC.cdTipoCadastro
	                    AND CotaUnica.cdDivida = TC.cdDivida
	                    AND CotaUnica.dtAnoDebito = TC.dtAnoDebito
                        AND CotaUnica.nrSetor = TC.nrSetor
                        AND CotaUnica.nrParcelaCotaUnica = TC.nrParcela
                    INNER JOIN DATAVIEW_MOVIMENTOCONTABIL_IMPLANTACAO_SALDO vmc 
                       ON  vmc.cdTipoCadastro = DCU.cdTipoCadastro
                       AND vmc.nrCadastro = DCU.nrCadastro
                       AND vmc.dtAnoDebito = DCU.dtAnoDebito
                       AND vmc.cdDivida = DCU.cdDivida
                       AND vmc.cdSubDivida = DCU.cdSubDivida
                       AND vmc.nrParcela BETWEEN CotaUnica.nrParcelaInicial AND CotaUnica.nrParcelaFinal
                       AND vmc.cdTributo = DCU.cdTributo
                       AND vmc.nrRateio = DCU.nrRateio
                       AND vmc.cdTipoMovimento = 3
                    INNER JOIN DEBITO D
	                    on D.cdTipoCadastro=vmc.cdTipoCadastro 
	                    and D.nrCadastro=vmc.nrCadastro 
	                    and D.dtAnoDebito =vmc.dtAnoDebito 
	                    and D.cdDivida =vmc.cdDivida 
	                    and D.cdSubDivida =vmc.cdSubDivida 
	                    and D.nrParcela =vmc.nrParcela 
                    WHERE DCU.dtContabil BETWEEN '{0}' and '{1}' 
                        and vmc.dtContabil = '{2}'
	                    and vmc.cdTipoValor = 1
                       and vmc.cdTipoHistorico=CASE WHEN vmc.STPARCELA=1 THEN 31 ELSE 29 END 
                    AND (SELECT COUNT(DISTINCT nrParcela) 
                    FROM DATAVIEW_MOVIMENTOCONTABIL_IMPLANTACAO_SALDO vmc2 
                      WHERE   vmc2.cdTipoCadastro = DCU.cdTipoCadastro
                       AND vmc2.nrCadastro = DCU.nrCadastro
                       AND vmc2.dtAnoDebito = DCU.dtAnoDebito
                       AND vmc2.cdDivida = DCU.cdDivida
                       AND vmc2.cdSubDivida = DCU.cdSubDivida
                       AND vmc2.nrParcela BETWEEN CotaUnica.nrParcelaInicial AND CotaUnica.nrParcelaFinal
                       AND vmc2.cdTipoValor = 1
                       AND vmc2.nrRateio=1
                       AND vmc2.dtContabil = '{3}') = (CotaUnica.nrParcelaFinal - CotaUnica.nrParcelaInicial)+1 

                    UNION

                    select D.nrNossoNumero, vmc.cdTipoCadastro, vmc.dtcontabil, vmc.nrNaturezaReceita
                    , 12 cdTipoOperacao, vmc.cdTipoValor, vmc.dtMovimento
                    , vmc.cdTipoHistorico, vmc.nrSequencia, vmc.stParcela, vmc.cdTributo
                    , (SELECT TOP 1 H.dtMovimento FROM Historico H
                        WHERE H.cdTipoCadastro=vmc.cdTipoCadastro 
                        AND H.nrCadastro=vmc.nrCadastro 
                        AND H.dtAnoDebito =vmc.dtAnoDebito 
                        AND H.cdDivida =vmc.cdDivida 
                        AND H.cdSubDivida =vmc.cdSubDivida 
                        AND H.nrParcela =vmc.nrParcela 
                        AND H.cdTipoHistorico=31
                        AND H.dtCriacaoRegistro <= vmc.dtCriacaoRegistro
                        ORDER BY H.dtCriacaoRegistro DESC
                        ) as dtmovimentoH31
                        , 31 as cdTipoHistoricoH31
                        , (SELECT TOP 1 H.nrSequencia FROM Historico H
                        WHERE H.cdTipoCadastro=vmc.cdTipoCadastro 
                        AND H.nrCadastro=vmc.nrCadastro 
                        AND H.dtAnoDebito =vmc.dtAnoDebito 
                        AND H.cdDivida =vmc.cdDivida 
                        AND H.cdSubDivida =vmc.cdSubDivida 
                        AND H.nrParcela =vmc.nrParcela 
                        AND H.cdTipoHistorico=31
                        AND H.dtCriacaoRegistro <= vmc.dtCriacaoRegistro
                        ORDER BY H.dtCriacaoRegistro DESC
                        ) as nrSequenciaH31                    
                    , vmc.vlOperacao
                    , 0 vlDesconto
                    , TC.nrNossoNumero nrNossoNumeroCU, DCU.cdTipoCadastro cdTipoCadastroCU, DCU.nrParcela nrParcelaCU,CotaUnica.nrParcelaInicial, CotaUnica.nrParcelaFinal, 
                    DCU.nrNaturezaReceita nrNaturezaReceitaCU, DCU.cdTipoOperacao cdTipoOperacaoCU, DCU.cdTipoValor cdTipoValorCU, DCU.dtMovimento dtMovimentoCU
                    , DCU.cdTipoHistorico cdTipoHistoricoCU, DCU.nrSequencia nrSequenciaCU, DCU.stParcela stParcelaCU, DCU.cdTributo cdTributoCU, DCU.vlOperacao vlOperacaoCU
                    , CASE WHEN vmc.CDTIPOVALOR=1 THEN 
                       (SELECT ROUND(SUM(DCU2.VLOPERACAO),2) vlDescontoCU FROM DATAVIEW_MOVIMENTOCONTABIL DCU2 
                       WHERE 
                       DCU2.IDMOVIMENTOCONTABILPRINCIPAL=DCU.IDMOVIMENTOCONTABILPRINCIPAL
                       AND DCU2.CDTRIBUTO=DCU.CDTRIBUTO
                       AND DCU2.nrRateio=DCU.nrRateio
                       AND DCU2.CDTIPOVALOR=5)
                    ELSE 0 END vlDescontoCU
                    from TBCOTAUNICA TC
                    INNER JOIN DATAVIEW_MOVIMENTOCONTABIL DCU
                         ON TC.IDMOVIMENTOCONTABILPRINCIPAL = DCU.idMovimentoContabilPrincipal
                    INNER JOIN CotaUnica
	                    ON  CotaUnica.cdTipoCadastro = TC.cdTipoCadastro
	                    AND CotaUnica.cdDivida = TC.cdDivida
	                    AND CotaUnica.dtAnoDebito = TC.dtAnoDebito
                         AND CotaUnica.nrSetor = TC.nrSetor
                         AND CotaUnica.nrParcelaCotaUnica = TC.nrParcela
                    INNER JOIN DATAVIEW_MOVIMENTOCONTABIL  vmc 
                       ON  vmc.cdTipoCadastro = DCU.cdTipoCadastro
                       AND vmc.nrCadastro = DCU.nrCadastro
                       AND vmc.dtAnoDebito = DCU.dtAnoDebito
                       AND vmc.cdDivida = DCU.cdDivida
                       AND vmc.cdSubDivida = DCU.cdSubDivida
                       AND vmc.nrParcela BETWEEN CotaUnica.nrParcelaInicial AND CotaUnica.nrParcelaFinal
                       AND vmc.cdTributo = DCU.cdTributo    
                       AND vmc.nrRateio = DCU.nrRateio
                       AND vmc.cdTipoMovimento = 1
                    INNER JOIN DEBITO D
	                    on D.cdTipoCadastro=vmc.cdTipoCadastro 
	                    and D.nrCadastro=vmc.nrCadastro 
	                    and D.dtAnoDebito =vmc.dtAnoDebito 
	                    and D.cdDivida =vmc.cdDivida 
	                    and D.cdSubDivida =vmc.cdSubDivida 
	                    and D.nrParcela =vmc.nrParcela 
                        WHERE DCU.dtContabil BETWEEN '{4}' and '{5}' 
                        AND vmc.dtContabil between '{6}' and '{7}' 
                        and vmc.cdTipoValor = 1
                        and vmc.cdTipoHistorico=31                 
	                    and (DCU.cdTipoOperacao = 22 or (DCU.cdTipoOperacao = 12 and DCU.cdTipoHistorico <> 22))
                        AND DCU.cdTipoOperacaoOrigem = 0
                    AND NOT EXISTS(
                       SELECT TOP 1 1 FROM DATAVIEW_MOVIMENTOCONTABIL_IMPLANTACAO_SALDO  vmcIS 
                       WHERE  vmcIS.cdTipoCadastro = vmc.cdTipoCadastro
                       AND vmcIS.nrCadastro = vmc.nrCadastro
                       AND vmcIS.dtAnoDebito = vmc.dtAnoDebito
                       AND vmcIS.cdDivida = vmc.cdDivida
                       AND vmcIS.cdSubDivida = vmc.cdSubDivida
                       AND vmcIS.nrParcela = vmc.nrParcela
                       AND vmcIS.dtContabil = '{8}'
                       AND vmcIS.cdTipoMovimento = 3)
                       AND (SELECT COUNT(DISTINCT nrParcela) 
                    FROM DATAVIEW_MOVIMENTOCONTABIL vmc2 
                      WHERE   vmc2.cdTipoCadastro = vmc.cdTipoCadastro
                       AND vmc2.nrCadastro = vmc.nrCadastro
                       AND vmc2.dtAnoDebito = vmc.dtAnoDebito
                       AND vmc2.cdDivida = vmc.cdDivida
                       AND vmc2.cdSubDivida = vmc.cdSubDivida
                       AND vmc2.nrParcela BETWEEN CotaUnica.nrParcelaInicial AND CotaUnica.nrParcelaFinal
                       AND vmc2.cdTipoValor = vmc.cdTipoValor
                       AND vmc2.nrRateio=vmc.nrRateio
                       AND vmc2.cdTipoMovimento = vmc.cdTipoMovimento
                       AND vmc2.dtContabil between '{9}' and '{10}'
                        ) = (CotaUnica.nrParcelaFinal - CotaUnica.nrParcelaInicial)+1 ", 
                         DataInicial.ToString("yyyy-MM-dd"),DataFinal.ToString("yyyy-MM-dd"),
                         new DateTime(DataInicial.Year,1,1),new DateTime(DataInicial.Year, 1, 1), 
                         DataInicial.ToString("yyyy-MM-dd"), DataFinal.ToString("yyyy-MM-dd"),
                         new DateTime(DataInicial.Year, 1, 1).ToString("yyyy-MM-dd"), new DateTime(DataInicial.Year, 12, 31).ToString("yyyy-MM-dd"), 
                         new DateTime(DataInicial.Year, 1, 1), 
                         new DateTime(DataInicial.Year, 1, 1).ToString("yyyy-MM-dd"), new DateTime(DataInicial.Year, 12, 31).ToString("yyyy-MM-dd"));
        }
    }
}
