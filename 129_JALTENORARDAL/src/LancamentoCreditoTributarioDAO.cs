/*
 * Builds one SQL query that lists tax credit postings for a date range, runs it, and returns one
 * LancamentoCreditoTributarioARDTO per row. The query is assembled as text from three pieces: a
 * fixed outer SELECT that renames columns, an opening-balance branch added only for January
 * periods, and a fixed block of UNIONed branches. That block covers fato-gerador postings,
 * payments without such postings, reversed reparcelamentos and cota única credit selections. Dates
 * and years are spliced in with string.Format, so the pieces must be joined in this order for the
 * derived table's parentheses and UNION keywords to line up. No state is kept between calls.
 */
using JALTENOR.AR.DAL.DTOs;
using Torravo.AdmDados.Common;
using System;
using System.Collections.Generic;
using System.Linq;

namespace JALTENOR.AR.DAL
{
    /// <summary>
    /// Classe de Acesso ao Banco de Dados - DataAccessLayer
    /// </summary>
    public class LancamentoCreditoTributarioDAO
    {

        /// <summary>
        /// Returns postings whose accounting dates fall between DataInicial and DataFinal, both
        /// inclusive, because each branch uses BETWEEN on dates formatted as yyyy-MM-dd. Every
        /// year-based rule uses DataInicial.Year only, and DataFinal just bounds the date filters.
        /// These rules are the opening-balance date, the prior-year Dec 31 index value, the
        /// origin-record year comparison and the cota única cutoff. Example: 2021-03-01 to
        /// 2021-04-30 gives date filters '2021-03-01'..'2021-04-30', a prior-year cutoff of
        /// '12/31/2020', an opening-balance exclusion on '01/01/2021', and no opening-balance
        /// branch.
        /// </summary>
        public IEnumerable<LancamentoCreditoTributarioARDTO> ObterLancamentoCreditoTributario(DateTime DataInicial, DateTime DataFinal)
        {
            // The outer projection renames inner columns, for example nrNossoNumero to NossoNumero
            // and cdContribuinte to NumeroMatriculaContribuinte. It ends with 'FROM (', which the
            // last fragment closes with ') TAB'. UNION pairs columns by position, so every inner
            // branch must return the same fifteen columns in the same order. That order is nosso
            // número, tipo cadastro, natureza receita, situação, data contábil, ano, parcela,
            // tributo, inscrição, chave, contribuinte, movimento, tipo histórico, sequência and
            // valor. UNION also drops rows that are identical across branches.
            string sql = @" SELECT nrNossoNumero AS NossoNumero
						, cdTipoCadastro AS TipoCadastro
						, cdTributo AS Tributo
						, nrNaturezaReceita AS NaturezaReceita
						, stParcela AS SituacaoParcela
						, dtContabil AS DataContabil
						, dtAnoDebito AS AnoDebito
						, nrParcela AS NumeroParcela
						, NumeroInscricaoImobiliaria
						, ChaveInscricao
						, cdContribuinte AS NumeroMatriculaContribuinte
						, dtMovimento AS DataMovimento
						, cdTipoHistorico AS TipoHistorico
						, nrSequencia AS NumeroSequencia
						, vlOperacao AS ValorOperacao FROM ( ";

            // The opening-balance branch is added only when the period starts in January of 2020
            // or later. 2021-01-01 qualifies, while 2021-03-01 and 2019-01-01 do not. The day is
            // not checked, so 2021-01-15 also qualifies. The single '&' evaluates both sides,
            // which changes nothing here because neither side has side effects.
            if (DataInicial.Month == 1 & DataInicial.Year >= 2020)
            {
                // Opening-balance rows come from DATAVIEW_MOVIMENTOCONTABIL_IMPLANTACAO_SALDO with
                // cdTipoValor 1 and an accounting date of January 1 of DataInicial's year. They
                // are summed per installment and movement and rounded to two places. The reported
                // date is the earlier of two candidates. One is the creation date of the
                // installment's earliest history type 31 record, falling back to the view row's
                // creation date. The other is that record's accounting date, falling back to the
                // debt's launch date. Example: created 2021-02-10 and accounting 2021-01-05 give
                // DATEDIFF -36, so 2021-01-05 is used. The fragment ends in UNION, so the main
                // fragment must follow it.
                sql = sql + string.Format(@" --**************************************
						   --Implantação de Saldos:
						   --**************************************
					SELECT D.nrNossoNumero, vmc.cdTipoCadastro, vmc.nrNaturezaReceita, vmc.stParcela

					,(CASE WHEN DATEDIFF(DAY, CONVERT(DATE,coalesce(CONVERT(DATE, h31.dtCriacaoRegistro),CONVERT(DATE,vmc.dtCriacaoRegistro))), coalesce(h31.dtContabil,d.dtlancamento)) < 0
                      THEN coalesce(h31.dtContabil,d.dtlancamento)
                      ELSE CONVERT(DATE,coalesce(CONVERT(DATE, h31.dtCriacaoRegistro),CONVERT(DATE,vmc.dtCriacaoRegistro)))
                      END
                    ) dtContabil
					, D.dtAnoDebito, D.nrParcela, vmc.cdTributo
					, vmc.nrCadastro as NumeroInscricaoImobiliaria, COALESCE(CI.cdChaveInscri, '') as ChaveInscricao, C.cdContribuinte
					, vmc.dtMovimento, vmc.cdTipoHistorico, vmc.nrSequencia
					, ROUND(SUM(vmc.vlOperacao),2) vlOperacao
					from DATAVIEW_MOVIMENTOCONTABIL_IMPLANTACAO_SALDO vmc
					inner join DEBITO D 
					on D.cdTipoCadastro=vmc.cdTipoCadastro 
					and D.nrCadastro=vmc.nrCadastro  
					and D.dtAnoDebito =vmc.dtAnoDebito 
					and D.cdDivida =vmc.cdDivida 
					and D.cdSubDivida =vmc.cdSubDivida
					and D.nrParcela =vmc.nrParcela
					inner join Cadastro C
					on C.cdTipoCadastro=D.cdTipoCadastro
					and C.nrCadastro=D.nrCadastro
					left join CHAVEINSCRICAO CI
					on CI.cdTipoCadastro = 1
					and CI.nrCadastro = C.nrCadastro
					OUTER APPLY  (select TOP 1 * from historico H31 where
								   H31.cdTipoCadastro = vmc.cdTipoCadastro
								 AND H31.nrCadastro = vmc.nrCadastro
								 AND H31.dtAnoDebito = vmc.dtAnoDebito
								 AND H31.cdDivida = vmc.cdDivida
								 AND H31.cdSubDivida = vmc.cdSubDivida
								 AND H31.nrParcela = vmc.nrParcela
								 and H31.cdtipohistorico=31
								 AND H31.dtCriacaoRegistro=(select min(dtcriacaoregistro) from historico H31xx where
								   H31xx.cdTipoCadastro = H31.cdTipoCadastro
								 AND H31xx.nrCadastro = H31.nrCadastro
								 AND H31xx.dtAnoDebito = H31.dtAnoDebito
								 AND H31xx.cdDivida = H31.cdDivida
								 AND H31xx.cdSubDivida = H31.cdSubDivida
								 AND H31xx.nrParcela = H31.nrParcela
								 and H31xx.cdtipohistorico= H31.cdtipohistorico)
								 ) h31
					where vmc.dtcontabil= '{0}'
					and vmc.cdTipoValor = 1 					
					GROUP BY 
					vmc.cdTipoCadastro, vmc.nrCadastro, CI.cdChaveInscri, C.cdContribuinte, D.nrNossoNumero, D.dtAnoDebito, D.nrParcela
					, vmc.stParcela, vmc.cdTributo, vmc.nrNaturezaReceita, vmc.dtMovimento, vmc.cdTipoHistorico, vmc.nrSequencia
					, d.dtLancamento, h31.dtContabil, CONVERT(DATE, h31.dtCriacaoRegistro), CONVERT(DATE, vmc.dtCriacaoRegistro)

					UNION ", new DateTime(DataInicial.Year, 01, 01));
            }

            // The main fragment holds five UNIONed branches. The first takes fato-gerador 'S'
            // postings of operations 1 and 30. The second takes payments of operations 12, 13 and
            // 22 that have no operation 1/30 posting, or have one marked 'N'. The third and fourth
            // take history-41 reparcelamento reversals, split by whether the origin record's
            // accounting year is before DataInicial's year, or equal to it with installment values
            // differing by more than 0.01. The fifth takes cota única installments tied to history
            // 61 credits with no history 62 in the period. Placeholders are positional:
            // {0},{2},{7},{14},{18},{20} take DataInicial, {1},{3},{8},{15},{19},{21} take
            // DataFinal, and the rest take DataInicial.Year.
            sql = sql + string.Format(@" --****************************************************************** 
					   --Dados dos lançamentos no bimestre com fato gerador = 'S': 
					   --******************************************************************  
				 select nrNossoNumero, cdTipoCadastro, nrNaturezaReceita, stParcela, dtContabil, dtAnoDebito, nrParcela, cdTributo, NumeroInscricaoImobiliaria, 
				 ChaveInscricao, cdContribuinte, dtMovimento, cdTipoHistorico, nrSequencia, ROUND(SUM(vlOperacao),2) vlOperacao
                 from (SELECT D.nrNossoNumero, vmc.cdTipoCadastro, vmc.cdTributo, vmc.nrNaturezaReceita, vmc.stParcela
				 , (case when vmc.cdTipoOperacao = 1 then (SELECT top 1 (CASE WHEN DATEDIFF(DAY, CONVERT(DATE, H.dtCriacaoRegistro), H.dtContabil) < 0
				 THEN H.dtContabil ELSE CONVERT(DATE, H.dtCriacaoRegistro) END) dtContabil
			     FROM Historico H
				 WHERE H.cdTipoCadastro=vmc.cdTipoCadastro
				 AND H.nrCadastro=vmc.nrCadastro
				 AND H.dtAnoDebito =vmc.dtAnoDebito
				 AND H.cdDivida =vmc.cdDivida
				 AND H.cdSubDivida =vmc.cdSubDivida
				 AND H.nrParcela =vmc.nrParcela
				 AND H.cdTipoHistorico=31
				 AND H.dtCriacaoRegistro <= HMC.dtCriacaoRegistro
				 ORDER BY H.dtCriacaoRegistro DESC
				 ) else vmc.dtContabil end) as dtContabil
				 , D.dtAnoDebito, D.nrParcela
				 , vmc.nrCadastro as NumeroInscricaoImobiliaria, COALESCE(CI.cdChaveInscri, '') as ChaveInscricao, C.cdContribuinte
				 , (SELECT TOP 1 H.dtMovimento FROM Historico H
				 WHERE H.cdTipoCadastro=vmc.cdTipoCadastro
				 AND H.nrCadastro=vmc.nrCadastro
				 AND H.dtAnoDebito =vmc.dtAnoDebito
				 AND H.cdDivida =vmc.cdDivida
				 AND H.cdSubDivida =vmc.cdSubDivida
				 AND H.nrParcela =vmc.nrParcela
				 AND H.cdTipoHistorico=31
				 AND H.dtCriacaoRegistro <= HMC.dtCriacaoRegistro
				 ORDER BY H.dtCriacaoRegistro DESC
				 ) as dtmovimento
				 , (SELECT TOP 1 H.cdTipoHistorico FROM Historico H
				 WHERE H.cdTipoCadastro=vmc.cdTipoCadastro
				 AND H.nrCadastro=vmc.nrCadastro
				 AND H.dtAnoDebito =vmc.dtAnoDebito
				 AND H.cdDivida =vmc.cdDivida
				 AND H.cdSubDivida =vmc.cdSubDivida
				 AND H.nrParcela =vmc.nrParcela
				 AND H.cdTipoHistorico=31
				 AND H.dtCriacaoRegistro <= HMC.dtCriacaoRegistro
				 ORDER BY H.dtCriacaoRegistro DESC
				 ) as cdTipoHistorico
				 , (SELECT TOP 1 H.nrSequencia FROM Historico H
				 WHERE H.cdTipoCadastro=vmc.cdTipoCadastro
				 AND H.nrCadastro=vmc.nrCadastro 
				 AND H.dtAnoDebito =vmc.dtAnoDebito 
				 AND H.cdDivida =vmc.cdDivida 
				 AND H.cdSubDivida =vmc.cdSubDivida 
				 AND H.nrParcela =vmc.nrParcela
				 AND H.cdTipoHistorico=31
				 AND H.dtCriacaoRegistro <= HMC.dtCriacaoRegistro 
				 ORDER BY H.dtCriacaoRegistro DESC 
				 ) as nrSequencia 
				 , vmc.vlOperacao
				 FROM DATAVIEW_MOVIMENTOCONTABIL vmc
				 inner join Historico HMC
				 on  HMC.cdTipoCadastro  = vmc.cdTipoCadastro
				 and HMC.nrCadastro      = vmc.nrCadastro
				 and HMC.dtAnoDebito     = vmc.dtAnoDebito
				 and HMC.cdDivida        = vmc.cdDivida
				 and HMC.cdSubDivida     = vmc.cdSubDivida
				 and HMC.nrParcela       = vmc.nrParcela
				 and HMC.dtMovimento     = vmc.dtMovimento
				 and HMC.cdTipoHistorico = vmc.cdTipoHistorico
				 and HMC.nrSequencia     = vmc.nrSequencia
				 inner join DEBITO D
				 on D.cdTipoCadastro=vmc.cdTipoCadastro
				 and D.nrCadastro=vmc.nrCadastro
				 and D.dtAnoDebito =vmc.dtAnoDebito
				 and D.cdDivida =vmc.cdDivida
				 and D.cdSubDivida =vmc.cdSubDivida
				 and D.nrParcela =vmc.nrParcela
				 inner join Cadastro C
				 on C.cdTipoCadastro=D.cdTipoCadastro
				 and C.nrCadastro=D.nrCadastro
				 left join CHAVEINSCRICAO CI
				 on CI.cdTipoCadastro = 1
				 and CI.nrCadastro = C.nrCadastro
				 WHERE vmc.cdTipoMovimento = 1				 
				 AND (
					( vmc.inReparcelamento = 'N' AND vmc.stMovimento IN (1, 5, 9) ) OR
					( vmc.inReparcelamento = 'S' AND vmc.stMovimento in (1, 5, 9) AND vmc.inConfiguracaoReparcelamento = 1) OR  
					(vmc.stMovimento in (7) AND vmc.inConfiguracaoReparcelamento in (2, 3))
					)
				 AND vmc.cdTipoOperacao IN ( 1, 30 )
				 AND vmc.vlOperacao > 0 
				 AND vmc.dtContabil between '{0}' and '{1}'
				 AND vmc.inReconheceFatoGerador = 'S'
				 and vmc.inEstorno = 0 
				 and vmc.cdTipoValor = 1
				 ) Tab		
				 GROUP BY dtContabil, cdTipoCadastro, NumeroInscricaoImobiliaria, ChaveInscricao, cdContribuinte, nrNossoNumero, dtAnoDebito, 
				 nrParcela, stParcela, cdTributo, nrNaturezaReceita, dtMovimento, cdTipoHistorico, nrSequencia
	
				 UNION 
	
				 --******************************************************* 
				 --Pagamentos sem lançamentos ou com fato gerador = 'N':
				 --******************************************************* 
				 SELECT nrNossoNumero, cdTipoCadastro, nrNaturezaReceita, stParcela, dtContabil, dtAnoDebito, nrParcela, cdTributo, NumeroInscricaoImobiliaria
				 , ChaveInscricao, cdContribuinte, dtmovimento, cdTipoHistorico, nrSequencia , ROUND(SUM(vlOperacao),2 ) as vlOperacao
				 FROM (SELECT D.nrNossoNumero, vmc.cdTipoCadastro, vmc.cdTributo, vmc.nrNaturezaReceita, vmc.stParcela
				    , (SELECT top 1 (CASE WHEN DATEDIFF(DAY, CONVERT(DATE, H.dtCriacaoRegistro), H.dtContabil) < 0
				    THEN H.dtContabil ELSE CONVERT(DATE, H.dtCriacaoRegistro) END) dtContabil
			        FROM Historico H
				    WHERE H.cdTipoCadastro=vmc.cdTipoCadastro
				    AND H.nrCadastro=vmc.nrCadastro
				    AND H.dtAnoDebito =vmc.dtAnoDebito
				    AND H.cdDivida =vmc.cdDivida
				    AND H.cdSubDivida =vmc.cdSubDivida
				    AND H.nrParcela =vmc.nrParcela
				    AND H.cdTipoHistorico=31
				    AND H.dtCriacaoRegistro <= HMC.dtCriacaoRegistro
				    ORDER BY H.dtCriacaoRegistro DESC
				    ) as dtContabil
				    , D.dtAnoDebito, D.nrParcela, vmc.nrCadastro as NumeroInscricaoImobiliaria
					  , COALESCE(CI.cdChaveInscri, '') as ChaveInscricao, C.cdContribuinte
				    , (SELECT TOP 1 H.dtMovimento FROM Historico H
				    WHERE H.cdTipoCadastro=vmc.cdTipoCadastro
				 	AND H.nrCadastro=vmc.nrCadastro
				 	AND H.dtAnoDebito =vmc.dtAnoDebito
				 	AND H.cdDivida =vmc.cdDivida
				 	AND H.cdSubDivida =vmc.cdSubDivida
				 	AND H.nrParcela =vmc.nrParcela
				 	AND H.cdTipoHistorico=31
				 	AND H.dtCriacaoRegistro <= HMC.dtCriacaoRegistro
				 	ORDER BY H.dtCriacaoRegistro DESC
				    ) as dtmovimento
				    , (SELECT TOP 1 H.cdTipoHistorico FROM Historico H
				    WHERE H.cdTipoCadastro=vmc.cdTipoCadastro
				 	AND H.nrCadastro=vmc.nrCadastro
				 	AND H.dtAnoDebito =vmc.dtAnoDebito
				 	AND H.cdDivida =vmc.cdDivida
				 	AND H.cdSubDivida =vmc.cdSubDivida
				 	AND H.nrParcela =vmc.nrParcela
				 	AND H.cdTipoHistorico=31
				 	AND H.dtCriacaoRegistro <= HMC.dtCriacaoRegistro
				 	ORDER BY H.dtCriacaoRegistro DESC
				    ) as cdTipoHistorico
				    , (SELECT TOP 1 H.nrSequencia FROM Historico H
				    WHERE H.cdTipoCadastro=vmc.cdTipoCadastro
				 	AND H.nrCadastro=vmc.nrCadastro 
				 	AND H.dtAnoDebito =vmc.dtAnoDebito 
				 	AND H.cdDivida =vmc.cdDivida 
				 	AND H.cdSubDivida =vmc.cdSubDivida 
				 	AND H.nrParcela =vmc.nrParcela
				 	AND H.cdTipoHistorico=31
				 	AND H.dtCriacaoRegistro <= HMC.dtCriacaoRegistro 
				 	ORDER BY H.dtCriacaoRegistro DESC 
				    ) as nrSequencia 
				    , vmc.vlOperacao 
				 FROM DATAVIEW_MOVIMENTOCONTABIL vmc 
				 inner join Historico HMC
				 on  HMC.cdTipoCadastro  = vmc.cdTipoCadastro
				 and HMC.nrCadastro      = vmc.nrCadastro
				 and HMC.dtAnoDebito     = vmc.dtAnoDebito
				 and HMC.cdDivida        = vmc.cdDivida
				 and HMC.cdSubDivida     = vmc.cdSubDivida
				 and HMC.nrParcela       = vmc.nrParcela
				 and HMC.dtMovimento     = vmc.dtMovimento
				 and HMC.cdTipoHistorico = vmc.cdTipoHistorico
				 and HMC.nrSequencia     = vmc.nrSequencia
				 INNER JOIN DEBITO D 
				 ON D.cdTipoCadastro=vmc.cdTipoCadastro  
				 AND D.nrCadastro=vmc.nrCadastro  
				 AND D.dtAnoDebito =vmc.dtAnoDebito
				 AND D.cdDivida =vmc.cdDivida 
				 AND D.cdSubDivida =vmc.cdSubDivida
				 AND D.nrParcela =vmc.nrParcela
				 INNER JOIN Cadastro C 
				 ON C.cdTipoCadastro=D.cdTipoCadastro 
				 AND C.nrCadastro=D.nrCadastro  
				 LEFT JOIN CHAVEINSCRICAO CI 
				 ON CI.cdTipoCadastro = 1 
				 AND CI.nrCadastro = C.nrCadastro 
				 WHERE vmc.dtContabil between '{2}' and '{3}'
				 AND vmc.cdTipoMovimento = 1
				 AND (
					 ( vmc.inReparcelamento = 'N' AND vmc.stMovimento IN (1, 5, 9) ) OR
					 ( vmc.inReparcelamento = 'S' AND vmc.stMovimento in (1, 5, 9) AND vmc.inConfiguracaoReparcelamento = 1) OR  
					 ( vmc.stMovimento in (7) AND vmc.inConfiguracaoReparcelamento in (2, 3))
					 )
				 AND vmc.cdTipoOperacao IN (12,13,22)				
				 AND vmc.inEstorno = 0
				 AND vmc.cdTipoValor = 1
				 AND vmc.vlOperacao > 0 
				 AND vmc.cdTipoHistorico <> 2
				 AND ( NOT EXISTS (SELECT TOP 1 1 FROM DATAVIEW_MOVIMENTOCONTABIL DW  where 
				                              dw.cdTipoCadastro=vmc.cdTipoCadastro 
				                          and dw.nrCadastro=vmc.nrCadastro 
				                          and dw.dtAnoDebito =vmc.dtAnoDebito 
				                          and dw.cdDivida =vmc.cdDivida 
				                          and dw.cdSubDivida =vmc.cdSubDivida 
				                          and dw.nrParcela =vmc.nrParcela
				                          and dw.cdTipoOperacao IN (1,30)) 
				      OR EXISTS (SELECT TOP 1 1 FROM DATAVIEW_MOVIMENTOCONTABIL DW  where 
				                              dw.cdTipoCadastro=vmc.cdTipoCadastro 
				                          and dw.nrCadastro=vmc.nrCadastro 
				                          and dw.dtAnoDebito =vmc.dtAnoDebito 
				                          and dw.cdDivida =vmc.cdDivida 
				                          and dw.cdSubDivida =vmc.cdSubDivida 
				                          and dw.nrParcela =vmc.nrParcela
				                          and dw.cdTipoOperacao IN (1,30)
				                          and dw.inReconheceFatoGerador = 'N')  
				 )) TAB1 
				 GROUP BY 
				 TAB1.dtContabil, cdTipoCadastro
				 , NumeroInscricaoImobiliaria, ChaveInscricao, cdContribuinte, nrNossoNumero, dtAnoDebito, nrParcela, stParcela, cdTributo 
				 , nrNaturezaReceita, dtmovimento, cdTipoHistorico, nrSequencia 

				UNION

				--**********************************************************************************************
				--Reparcelamentos: Selecionar os débitos de origem de reparcelamentos de exercícios anteriores
				--                 E que foram estornados no bimestre  (Obs: Por estarem reparcelados
				--                 , estes débitos não fazem parte da Implantação de Saldos do exercício.)
				--Gerando o lançamento das parcelas que ficaram em aberto após o estorno do reparcelamento.
				--**********************************************************************************************
				select nrNossoNumero
                    , cdTipoCadastro
					, nrNaturezaReceita
					, stParcela
					, dtContabil
					, dtAnoDebito
					, nrParcela
                    , cdTributo
					, NumeroInscricaoImobiliaria
					, ChaveInscricao
					, cdContribuinte
					, dtMovimento
					, cdTipoHistorico
					, nrSequencia
					,ROUND(SUM(vlTributoH20*vlMoeda3112ExercicioAnterior), 2) vlOperacao
					from (
							SELECT  
							D.nrNossoNumero, vmc.cdTipoCadastro, vmc.cdTributo
									,MIN(vmc.nrNaturezaReceita) OVER(PARTITION BY vmc.cdtributo ORDER BY  vmc.cdtributo, vmc.cdtipoValor) nrNaturezaReceita
									,vmc.stParcela
									,(
										CASE 
												WHEN DATEDIFF(DAY, CONVERT(DATE, coalesce(CONVERT(DATE, h31.dtCriacaoRegistro), CONVERT(DATE, h20.dtCriacaoRegistro))), coalesce(h31.dtContabil, d.dtlancamento)) < 0
													THEN coalesce(h31.dtContabil, d.dtlancamento)
												ELSE CONVERT(DATE, coalesce(CONVERT(DATE, h31.dtCriacaoRegistro), CONVERT(DATE, h20.dtCriacaoRegistro)))
												END
										) 
									dtContabil
									,D.dtAnoDebito
									,D.nrParcela
									,vmc.nrCadastro AS NumeroInscricaoImobiliaria
									,COALESCE(CI.cdChaveInscri, '') AS ChaveInscricao
									,C.cdContribuinte
							,H31.cdtipoHistorico, H31.nrSequencia, H31.dtMovimento
							,vmc.vlOperacao
							,CASE WHEN d.cdIndiceMoeda in (0,9) THEN 1 ELSE 
								COALESCE((SELECT vlMoeda FROM MOEDA(NOLOCK) INNER JOIN  VALORMOEDA(NOLOCK)
														ON ValorMoeda.cdMoeda = MOEDA.cdMoeda
															AND ValorMoeda.dtMoeda = (
																CASE WHEN Moeda.inTipoMoeda = 'M'
																	THEN CAST(MONTH('12/31/' + CAST({4}-1 AS VARCHAR)) AS VARCHAR) 
																			+ '/01/' 
																			+ CAST(YEAR('12/31/' + CAST({5}-1 AS VARCHAR)) AS VARCHAR) 
																	ELSE '12/31/' + CAST({6}-1 AS VARCHAR)  
																	END
															)
														AND Moeda.cdMoeda=d.cdIndiceMoeda),1)
							end vlMoeda3112ExercicioAnterior      
							, COALESCE((
										SELECT SUM(ROUND(PEAT.vlTribPgoEstAlte / CASE 
																	WHEN MOEDA.cdMoeda IN (0,9) THEN 1
																	ELSE COALESCE(vlMoeda, 1)
																	END, 4)) vlTributoH20
										FROM Historico H1(NOLOCK)
										INNER JOIN PagtoEstorAlterTrib PEAT(NOLOCK)
												ON H1.cdTipoCadastro = PEAT.cdTipoCadastro
													AND H1.nrCadastro = PEAT.nrCadastro
													AND H1.dtAnoDebito = PEAT.dtAnoDebito
													AND H1.cdDivida = PEAT.cdDivida
													AND H1.cdSubDivida = PEAT.cdSubDivida
													AND H1.nrParcela = PEAT.nrParcela
													AND H1.dtMovimento = PEAT.dtMovimento
													AND H1.cdTipoHistorico = PEAT.cdTipoHistorico
													AND H1.nrSequencia = PEAT.nrSequencia
													AND PEAT.cdTributo = vmc.cdTributo
										INNER JOIN MOEDA(NOLOCK)
												ON MOEDA.cdMoeda = d.cdIndiceMoeda
										LEFT JOIN VALORMOEDA(NOLOCK)
												ON ValorMoeda.cdMoeda = MOEDA.cdMoeda
													AND ValorMoeda.dtMoeda = (
														CASE 
															WHEN Moeda.inTipoMoeda = 'M'
																THEN CAST(MONTH(H1.dtMovimento) AS VARCHAR) + '/01/' + CAST(YEAR(H1.dtMovimento) AS VARCHAR)   
															ELSE H1.dtMovimento
															END
													)
										WHERE H1.cdTipoCadastro = h20.cdTipoCadastro
												AND H1.nrCadastro = h20.nrCadastro
												AND H1.dtAnoDebito = h20.dtAnoDebito
												AND H1.cdDivida = h20.cdDivida
												AND H1.cdSubDivida = h20.cdSubDivida
												AND H1.nrParcela = h20.nrParcela
												AND H1.dtMovimento = h20.dtMovimento
												AND H1.nrSequencia = h20.nrSequencia
												AND H1.cdTipoHistorico = h20.cdTipoHistorico
											), 0) vlTributoH20
					FROM DATAVIEW_MOVIMENTOCONTABIL vmc
					INNER JOIN DEBITO D ON D.cdTipoCadastro = vmc.cdTipoCadastro
									AND D.nrCadastro = vmc.nrCadastro
									AND D.dtAnoDebito = vmc.dtAnoDebito
									AND D.cdDivida = vmc.cdDivida
									AND D.cdSubDivida = vmc.cdSubDivida
									AND D.nrParcela = vmc.nrParcela
					INNER JOIN Cadastro C ON C.cdTipoCadastro = D.cdTipoCadastro
									AND C.nrCadastro = D.nrCadastro
					LEFT JOIN CHAVEINSCRICAO CI ON CI.cdTipoCadastro = 1
									AND CI.nrCadastro = C.nrCadastro
					INNER JOIN Historico H41 on
									vmc.cdTipoCadastro = H41.cdTipoCadastro
									AND vmc.nrCadastro = H41.nrCadastro
									AND vmc.dtAnoDebito = H41.dtAnoDebito
									AND vmc.cdDivida = H41.cdDivida
									AND vmc.cdSubDivida = H41.cdSubDivida
									AND vmc.nrParcela = H41.nrParcela
									AND vmc.dtMovimento = H41.dtMovimento
									AND vmc.nrSequencia = H41.nrSequencia
									AND vmc.cdTipoHistorico = H41.cdTipoHistorico
					INNER JOIN Historico H20 on
									h41.cdTipoCadastro = h20.cdTipoCadastro
									AND h41.nrCadastro = h20.nrCadastro
									AND h41.dtAnoDebito = h20.dtAnoDebito
									AND h41.cdDivida = h20.cdDivida
									AND h41.cdSubDivida = h20.cdSubDivida
									AND h41.nrParcela = h20.nrParcela
									AND h41.dtMovtoOrigem = h20.dtMovimento
									AND h41.nrSeqOrigem = h20.nrSequencia
									AND h41.cdTipoHistOrigem = h20.cdTipoHistorico
					OUTER APPLY (
							SELECT TOP 1 H31.cdtipoHistorico, H31.nrSequencia, H31.dtMovimento, H31.dtContabil, H31.dtCriacaoRegistro
									FROM historico H31
									WHERE H31.cdTipoCadastro = vmc.cdTipoCadastro
										AND H31.nrCadastro = vmc.nrCadastro
										AND H31.dtAnoDebito = vmc.dtAnoDebito
										AND H31.cdDivida = vmc.cdDivida
										AND H31.cdSubDivida = vmc.cdSubDivida
										AND H31.nrParcela = vmc.nrParcela
										AND H31.cdtipohistorico = 31
                                        AND H31.dtCriacaoRegistro = (select top 1 dtCriacaoRegistro
                                            from  Historico HUltimoAnterior
                                            where HUltimoAnterior.cdTipoCadastro = H20.cdTipoCadastro
                                            AND   HUltimoAnterior.nrCadastro = H20.nrCadastro
                                            AND   HUltimoAnterior.dtAnoDebito = H20.dtAnoDebito
                                            AND   HUltimoAnterior.cdDivida = H20.cdDivida
                                            AND   HUltimoAnterior.cdSubDivida = H20.cdSubDivida
                                            AND   HUltimoAnterior.nrParcela = H20.nrParcela
                                            AND   HUltimoAnterior.cdTipoHistorico = 31
                                            AND   HUltimoAnterior.dtCriacaoRegistro < H20.dtCriacaoRegistro
                                            ORDER BY HUltimoAnterior.dtContabil DESC, HUltimoAnterior.dtCriacaoRegistro DESC)
									) H31
							WHERE vmc.cdTipoMovimento = 1
									AND (
									 ( vmc.inReparcelamento = 'N' AND vmc.stMovimento IN (1, 5, 9) ) OR
									 ( vmc.inReparcelamento = 'S' AND vmc.stMovimento in (1, 5, 9) AND vmc.inConfiguracaoReparcelamento = 1) OR  
									 (vmc.stMovimento in (7) AND vmc.inConfiguracaoReparcelamento in (2, 3))
									 )
									AND vmc.cdTipoOperacao IN (9)
									AND vmc.vlOperacao > 0
									AND vmc.dtContabil BETWEEN '{7}' and '{8}'
									AND vmc.inReconheceFatoGerador = 'S'
									AND vmc.inEstorno = 1
									AND vmc.cdTipoValor = 1
									AND vmc.nrRateio = 1
									and vmc.cdtipohistorico=41
									and H41.stParcelaH in (1,2,3)
									and year(h20.dtContabil)<  {9}
					and NOT EXISTS(SELECT TOP 1 1 FROM DATAVIEW_MOVIMENTOCONTABIL_IMPLANTACAO_SALDO DVIS WHERE
									DVIS.cdtipocadastro = vmc.cdtipocadastro and DVIS.nrcadastro =vmc.nrcadastro and DVIS.dtanodebito = vmc.dtanodebito and 
									DVIS.cddivida = vmc.cddivida and DVIS.cdsubdivida = vmc.cdsubdivida and DVIS.nrparcela =vmc.nrparcela
									AND DVIS.dtContabil='01/01/' + CAST({10} AS VARCHAR)) 
					) tabRep

					GROUP BY 
					dtContabil 
                    , cdTipoCadastro
					, NumeroInscricaoImobiliaria
					, ChaveInscricao
					, cdContribuinte
					, nrNossoNumero
					, dtAnoDebito
					, nrParcela
					, stParcela
                    , cdTributo
					, nrNaturezaReceita
					, dtMovimento
					, cdTipoHistorico
					, nrSequencia
				UNION

				--*******************************************************************************************************************
				--Reparcelamentos: Selecionar os débitos de origem de reparcelamentos do feitos no exercício atual
				--                 E que foram estornados no bimestre  
				--Gerando o lançamento para a parcela que ficar em aberto, por conta do pagamento parcial, após o estorno do reparcelamento.
				--*******************************************************************************************************************
				select nrNossoNumero
                    , cdTipoCadastro
					, nrNaturezaReceita
					, stParcela
					, dtContabil
					, dtAnoDebito
					, nrParcela
                    , cdTributo
					, NumeroInscricaoImobiliaria
					, ChaveInscricao
					, cdContribuinte
					, dtMovimento
					, cdTipoHistorico
					, nrSequencia
					,ROUND(SUM(vlTributoH20*vlMoeda3112ExercicioAnterior), 2) vlOperacao
					from (
							SELECT  
							D.nrNossoNumero, vmc.cdTipoCadastro, vmc.cdTributo
									,MIN(vmc.nrNaturezaReceita) OVER(PARTITION BY vmc.cdtributo ORDER BY  vmc.cdtributo, vmc.cdtipoValor) nrNaturezaReceita
									,vmc.stParcela
									,(
										CASE 
												WHEN DATEDIFF(DAY, CONVERT(DATE, coalesce(CONVERT(DATE, h31.dtCriacaoRegistro), CONVERT(DATE, h20.dtCriacaoRegistro))), coalesce(h31.dtContabil, d.dtlancamento)) < 0
													THEN coalesce(h31.dtContabil, d.dtlancamento)
												ELSE CONVERT(DATE, coalesce(CONVERT(DATE, h31.dtCriacaoRegistro), CONVERT(DATE, h20.dtCriacaoRegistro)))
												END
										) 
									dtContabil
									,D.dtAnoDebito
									,D.nrParcela
									,vmc.nrCadastro AS NumeroInscricaoImobiliaria
									,COALESCE(CI.cdChaveInscri, '') AS ChaveInscricao
									,C.cdContribuinte
							,H31.cdtipoHistorico, H31.nrSequencia, H31.dtMovimento
							,vmc.vlOperacao
							,CASE WHEN d.cdIndiceMoeda in (0,9) THEN 1 ELSE 
								COALESCE((SELECT vlMoeda FROM MOEDA(NOLOCK) INNER JOIN  VALORMOEDA(NOLOCK)
														ON ValorMoeda.cdMoeda = MOEDA.cdMoeda
															AND ValorMoeda.dtMoeda = (
																CASE WHEN Moeda.inTipoMoeda = 'M'
																	THEN CAST(MONTH('12/31/' + CAST({11}-1 AS VARCHAR)) AS VARCHAR) 
																			+ '/01/' 
																			+ CAST(YEAR('12/31/' + CAST({12}-1 AS VARCHAR)) AS VARCHAR) 
																	ELSE '12/31/' + CAST({13}-1 AS VARCHAR)  
																	END
															)
														AND Moeda.cdMoeda=d.cdIndiceMoeda),1)
							end vlMoeda3112ExercicioAnterior      
							, COALESCE((
										SELECT SUM(ROUND(PEAT.vlTribPgoEstAlte / CASE 
																	WHEN MOEDA.cdMoeda IN (0,9) THEN 1
																	ELSE COALESCE(vlMoeda, 1)
																	END, 4)) vlTributoH20
										FROM Historico H1(NOLOCK)
										INNER JOIN PagtoEstorAlterTrib PEAT(NOLOCK)
												ON H1.cdTipoCadastro = PEAT.cdTipoCadastro
													AND H1.nrCadastro = PEAT.nrCadastro
													AND H1.dtAnoDebito = PEAT.dtAnoDebito
													AND H1.cdDivida = PEAT.cdDivida
													AND H1.cdSubDivida = PEAT.cdSubDivida
													AND H1.nrParcela = PEAT.nrParcela
													AND H1.dtMovimento = PEAT.dtMovimento
													AND H1.cdTipoHistorico = PEAT.cdTipoHistorico
													AND H1.nrSequencia = PEAT.nrSequencia
													AND PEAT.cdTributo = vmc.cdTributo
										INNER JOIN MOEDA(NOLOCK)
												ON MOEDA.cdMoeda = d.cdIndiceMoeda
										LEFT JOIN VALORMOEDA(NOLOCK)
												ON ValorMoeda.cdMoeda = MOEDA.cdMoeda
													AND ValorMoeda.dtMoeda = (
														CASE 
															WHEN Moeda.inTipoMoeda = 'M'
																THEN CAST(MONTH(H1.dtMovimento) AS VARCHAR) + '/01/' + CAST(YEAR(H1.dtMovimento) AS VARCHAR)   
															ELSE H1.dtMovimento
															END
													)
										WHERE H1.cdTipoCadastro = h20.cdTipoCadastro
												AND H1.nrCadastro = h20.nrCadastro
												AND H1.dtAnoDebito = h20.dtAnoDebito
												AND H1.cdDivida = h20.cdDivida
												AND H1.cdSubDivida = h20.cdSubDivida
												AND H1.nrParcela = h20.nrParcela
												AND H1.dtMovimento = h20.dtMovimento
												AND H1.nrSequencia = h20.nrSequencia
												AND H1.cdTipoHistorico = h20.cdTipoHistorico
											), 0) vlTributoH20
					FROM DATAVIEW_MOVIMENTOCONTABIL vmc
					INNER JOIN DEBITO D ON D.cdTipoCadastro = vmc.cdTipoCadastro
									AND D.nrCadastro = vmc.nrCadastro
									AND D.dtAnoDebito = vmc.dtAnoDebito
									AND D.cdDivida = vmc.cdDivida
									AND D.cdSubDivida = vmc.cdSubDivida
									AND D.nrParcela = vmc.nrParcela
					INNER JOIN Cadastro C ON C.cdTipoCadastro = D.cdTipoCadastro
									AND C.nrCadastro = D.nrCadastro
					LEFT JOIN CHAVEINSCRICAO CI ON CI.cdTipoCadastro = 1
									AND CI.nrCadastro = C.nrCadastro
					INNER JOIN Historico H41 on
									vmc.cdTipoCadastro = H41.cdTipoCadastro
									AND vmc.nrCadastro = H41.nrCadastro
									AND vmc.dtAnoDebito = H41.dtAnoDebito
									AND vmc.cdDivida = H41.cdDivida
									AND vmc.cdSubDivida = H41.cdSubDivida
									AND vmc.nrParcela = H41.nrParcela
									AND vmc.dtMovimento = H41.dtMovimento
									AND vmc.nrSequencia = H41.nrSequencia
									AND vmc.cdTipoHistorico = H41.cdTipoHistorico
					INNER JOIN Historico H20 on
									h41.cdTipoCadastro = h20.cdTipoCadastro
									AND h41.nrCadastro = h20.nrCadastro
									AND h41.dtAnoDebito = h20.dtAnoDebito
									AND h41.cdDivida = h20.cdDivida
									AND h41.cdSubDivida = h20.cdSubDivida
									AND h41.nrParcela = h20.nrParcela
									AND h41.dtMovtoOrigem = h20.dtMovimento
									AND h41.nrSeqOrigem = h20.nrSequencia
									AND h41.cdTipoHistOrigem = h20.cdTipoHistorico
					OUTER APPLY (
							SELECT TOP 1 H31.cdtipoHistorico, H31.nrSequencia, H31.dtMovimento, H31.dtContabil, H31.dtCriacaoRegistro
									FROM historico H31
									WHERE H31.cdTipoCadastro = vmc.cdTipoCadastro
										AND H31.nrCadastro = vmc.nrCadastro
										AND H31.dtAnoDebito = vmc.dtAnoDebito
										AND H31.cdDivida = vmc.cdDivida
										AND H31.cdSubDivida = vmc.cdSubDivida
										AND H31.nrParcela = vmc.nrParcela
										AND H31.cdtipohistorico = 31
                                        AND H31.dtCriacaoRegistro = (select top 1 dtCriacaoRegistro
                                            from  Historico HUltimoAnterior
                                            where HUltimoAnterior.cdTipoCadastro = H20.cdTipoCadastro
                                            AND   HUltimoAnterior.nrCadastro = H20.nrCadastro
                                            AND   HUltimoAnterior.dtAnoDebito = H20.dtAnoDebito
                                            AND   HUltimoAnterior.cdDivida = H20.cdDivida
                                            AND   HUltimoAnterior.cdSubDivida = H20.cdSubDivida
                                            AND   HUltimoAnterior.nrParcela = H20.nrParcela
                                            AND   HUltimoAnterior.cdTipoHistorico = 31
                                            AND   HUltimoAnterior.dtCriacaoRegistro < H20.dtCriacaoRegistro
                                            ORDER BY HUltimoAnterior.dtContabil DESC, HUltimoAnterior.dtCriacaoRegistro DESC)
									) H31
							WHERE vmc.cdTipoMovimento = 1
									AND (
									 ( vmc.inReparcelamento = 'N' AND vmc.stMovimento IN (1, 5, 9) ) OR
									 ( vmc.inReparcelamento = 'S' AND vmc.stMovimento in (1, 5, 9) AND vmc.inConfiguracaoReparcelamento = 1) OR  
									 (vmc.stMovimento in (7) AND vmc.inConfiguracaoReparcelamento in (2, 3))
									 )
									AND vmc.cdTipoOperacao IN (9)
									AND vmc.vlOperacao > 0
									AND vmc.dtContabil BETWEEN '{14}' and '{15}'
									AND vmc.inReconheceFatoGerador = 'S'
									AND vmc.inEstorno = 1
									AND vmc.cdTipoValor = 1
									AND vmc.nrRateio = 1
									and vmc.cdtipohistorico=41
									and H41.stParcelaH in (1,2,3)
									and year(h20.dtContabil)=  {16}
		                            and abs(h41.vlParcela - h20.vlParcela)>0.01
					                and NOT EXISTS(SELECT TOP 1 1 FROM DATAVIEW_MOVIMENTOCONTABIL_IMPLANTACAO_SALDO DVIS WHERE
									    DVIS.cdtipocadastro = vmc.cdtipocadastro and DVIS.nrcadastro =vmc.nrcadastro and DVIS.dtanodebito = vmc.dtanodebito and 
									    DVIS.cddivida = vmc.cddivida and DVIS.cdsubdivida = vmc.cdsubdivida and DVIS.nrparcela =vmc.nrparcela
									    AND DVIS.dtContabil='01/01/' + CAST({17} AS VARCHAR)) 
					) tabRep2

					GROUP BY 
					dtContabil 
                    , cdTipoCadastro
					, NumeroInscricaoImobiliaria
					, ChaveInscricao
					, cdContribuinte
					, nrNossoNumero
					, dtAnoDebito
					, nrParcela
					, stParcela
                    , cdTributo
					, nrNaturezaReceita
					, dtMovimento
					, cdTipoHistorico
					, nrSequencia



			UNION
			-- * ******************************************************************************************************************
			-- Movimentos de Seleção de créditos com devolução integral de valor (geração do histórico 61) gerados no bimestre, envolvendo CotaUnica 
			-- Gerando o lançamento para as parcelas relacionadas a CotaUnica.
			-- * ******************************************************************************************************************
			SELECT nrNossoNumero
				,cdTipoCadastro
				,nrNaturezaReceita
				,stParcela
				,dtContabil
				,dtAnoDebito
				,nrParcela
                ,cdtributo
				,NumeroInscricaoImobiliaria
				,ChaveInscricao
				,cdContribuinte
				,dtmovimento
				,cdTipoHistorico
				,nrSequencia
				,ROUND(SUM(vlOperacao), 2) AS vlOperacao
			FROM (
				SELECT D.nrNossoNumero
                    ,vmc.cdTipoCadastro,  vmc.cdTributo 
					,tab61.nrnaturezareceita
					,tab61.stparcela
					,(
						CASE WHEN vmc.cdTipoOperacao = 1 THEN (
										SELECT TOP 1 (CASE WHEN DATEDIFF(DAY, CONVERT(DATE, H.dtCriacaoRegistro), H.dtContabil) < 0 THEN H.dtContabil ELSE CONVERT(DATE, H.dtCriacaoRegistro) END) dtContabil
										FROM Historico H
										WHERE H.cdTipoCadastro = vmc.cdTipoCadastro
											AND H.nrCadastro = vmc.nrCadastro
											AND H.dtAnoDebito = vmc.dtAnoDebito
											AND H.cdDivida = vmc.cdDivida
											AND H.cdSubDivida = vmc.cdSubDivida
											AND H.nrParcela = vmc.nrParcela
											AND H.cdTipoHistorico = 31
											AND H.dtCriacaoRegistro <= HMC.dtCriacaoRegistro
										ORDER BY H.dtCriacaoRegistro DESC
										) ELSE vmc.dtContabil END
						) AS dtContabil
					,D.dtAnoDebito
					,D.nrParcela
					,vmc.nrCadastro AS NumeroInscricaoImobiliaria
					,COALESCE(CI.cdChaveInscri, '') AS ChaveInscricao
					,C.cdContribuinte
					,(
						SELECT TOP 1 H.dtMovimento
						FROM Historico H
						WHERE H.cdTipoCadastro = vmc.cdTipoCadastro
							AND H.nrCadastro = vmc.nrCadastro
							AND H.dtAnoDebito = vmc.dtAnoDebito
							AND H.cdDivida = vmc.cdDivida
							AND H.cdSubDivida = vmc.cdSubDivida
							AND H.nrParcela = vmc.nrParcela
							AND H.cdTipoHistorico = 31
							AND H.dtCriacaoRegistro <= HMC.dtCriacaoRegistro
						ORDER BY H.dtCriacaoRegistro DESC
						) AS dtmovimento
					,(
						SELECT TOP 1 H.cdTipoHistorico
						FROM Historico H
						WHERE H.cdTipoCadastro = vmc.cdTipoCadastro
							AND H.nrCadastro = vmc.nrCadastro
							AND H.dtAnoDebito = vmc.dtAnoDebito
							AND H.cdDivida = vmc.cdDivida
							AND H.cdSubDivida = vmc.cdSubDivida
							AND H.nrParcela = vmc.nrParcela
							AND H.cdTipoHistorico = 31
							AND H.dtCriacaoRegistro <= HMC.dtCriacaoRegistro
						ORDER BY H.dtCriacaoRegistro DESC
						) AS cdTipoHistorico
					,(
						SELECT TOP 1 H.nrSequencia
						FROM Historico H
						WHERE H.cdTipoCadastro = vmc.cdTipoCadastro
							AND H.nrCadastro = vmc.nrCadastro
							AND H.dtAnoDebito = vmc.dtAnoDebito
							AND H.cdDivida = vmc.cdDivida
							AND H.cdSubDivida = vmc.cdSubDivida
							AND H.nrParcela = vmc.nrParcela
							AND H.cdTipoHistorico = 31
							AND H.dtCriacaoRegistro <= HMC.dtCriacaoRegistro
						ORDER BY H.dtCriacaoRegistro DESC
						) AS nrSequencia
					,vmc.vlOperacao

			FROM TBCOTAUNICA TC
			INNER JOIN DATAVIEW_MOVIMENTOCONTABIL DCU ON TC.IDMOVIMENTOCONTABILPRINCIPAL = DCU.idMovimentoContabilPrincipal
			INNER JOIN CotaUnica ON CotaUnica.cdTipoCadastro = TC.cdTipoCadastro
				AND CotaUnica.cdDivida = TC.cdDivida
				AND CotaUnica.dtAnoDebito = TC.dtAnoDebito
				AND CotaUnica.nrSetor = TC.nrSetor
				AND CotaUnica.nrParcelaCotaUnica = TC.nrParcela
			INNER JOIN DATAVIEW_MOVIMENTOCONTABIL vmc ON vmc.cdTipoCadastro = DCU.cdTipoCadastro
				AND vmc.nrCadastro = DCU.nrCadastro
				AND vmc.dtAnoDebito = DCU.dtAnoDebito
				AND vmc.cdDivida = DCU.cdDivida
				AND vmc.cdSubDivida = DCU.cdSubDivida
				AND vmc.nrParcela BETWEEN CotaUnica.nrParcelaInicial AND CotaUnica.nrParcelaFinal
				AND vmc.cdTributo = DCU.cdTributo
				AND vmc.nrRateio = DCU.nrRateio
				AND vmc.cdTipoMovimento = 1
  			INNER JOIN Historico HMC ON HMC.cdTipoCadastro = vmc.cdTipoCadastro
				AND HMC.nrCadastro = vmc.nrCadastro
				AND HMC.dtAnoDebito = vmc.dtAnoDebito
				AND HMC.cdDivida = vmc.cdDivida
				AND HMC.cdSubDivida = vmc.cdSubDivida
				AND HMC.nrParcela = vmc.nrParcela
				AND HMC.dtMovimento = vmc.dtMovimento
				AND HMC.cdTipoHistorico = vmc.cdTipoHistorico
				AND HMC.nrSequencia = vmc.nrSequencia
			INNER JOIN DEBITO D ON D.cdTipoCadastro = vmc.cdTipoCadastro
				AND D.nrCadastro = vmc.nrCadastro
				AND D.dtAnoDebito = vmc.dtAnoDebito
				AND D.cdDivida = vmc.cdDivida
				AND D.cdSubDivida = vmc.cdSubDivida
				AND D.nrParcela = vmc.nrParcela
			INNER JOIN Cadastro C ON C.cdTipoCadastro = D.cdTipoCadastro
				AND C.nrCadastro = D.nrCadastro
			LEFT JOIN CHAVEINSCRICAO CI ON CI.cdTipoCadastro = 1
				AND CI.nrCadastro = C.nrCadastro
		    CROSS APPLY
				 (SELECT TOP 1 stParcela, nrNaturezaReceita, vmc61.dtcontabil 
				 FROM DATAVIEW_MOVIMENTOCONTABIL vmc61
				INNER JOIN Historico H61 ON H61.cdTipoCadastro = vmc61.cdTipoCadastro
				AND H61.nrCadastro = vmc61.nrCadastro
				AND H61.dtAnoDebito = vmc61.dtAnoDebito
				AND H61.cdDivida = vmc61.cdDivida
				AND H61.cdSubDivida = vmc61.cdSubDivida
				AND H61.nrParcela = vmc61.nrParcela
				AND H61.dtMovimento = vmc61.dtMovimento
				AND H61.cdTipoHistorico = vmc61.cdTipoHistorico
				AND H61.nrSequencia = vmc61.nrSequencia
				WHERE
					vmc61.cdTipoCadastro = DCU.cdTipoCadastro
				AND vmc61.nrCadastro = DCU.nrCadastro
				AND vmc61.dtAnoDebito = DCU.dtAnoDebito
				AND vmc61.cdDivida = DCU.cdDivida
				AND vmc61.cdSubDivida = DCU.cdSubDivida
				AND vmc61.nrParcela = DCU.nrParcela
				AND vmc61.cdTributo = DCU.cdTributo
				AND vmc61.nrRateio = DCU.nrRateio
				AND vmc61.cdTipoMovimento = 1
				AND ((vmc61.inReparcelamento = 'N' AND vmc61.stMovimento IN (1, 5, 9))
					OR (vmc61.inReparcelamento = 'S' AND vmc61.stMovimento IN (1, 5, 9) AND vmc61.inConfiguracaoReparcelamento = 1 )
					OR ( vmc61.stMovimento IN (7) AND vmc61.inConfiguracaoReparcelamento IN (2, 3)))
				AND vmc61.cdTipoHistorico = 61
				AND vmc61.cdTipoOperacao IN (1)
				AND vmc61.vlOperacao > 0
				AND vmc61.dtContabil BETWEEN '{18}' and '{19}'
				AND vmc61.inReconheceFatoGerador = 'S'
				AND vmc61.inEstorno = 0
				AND vmc61.cdTipoValor = 1
 				AND vmc61.nrRateio = 1
				AND NOT EXISTS (SELECT TOP 1 1 FROM HISTORICO H62 
					WHERE   H62.cdTipoCadastro = H61.cdTipoCadastro
						AND H62.nrCadastro = H61.nrCadastro
						AND H62.dtAnoDebito = H61.dtAnoDebito
						AND H62.cdDivida = H61.cdDivida
						AND H62.cdSubDivida = H61.cdSubDivida
						AND H62.nrParcela = H61.nrParcela
						AND H62.cdTipoHistorico = 62
						AND H62.dtMovtoOrigem = H61.dtMovimento
						AND H62.cdTipoHistOrigem = H61.cdTipoHistorico
						AND H62.nrSeqOrigem = H61.nrSequencia
						AND H62.dtContabil BETWEEN '{20}' and '{21}')
					) tab61
     		WHERE   DCU.dtContabil <= '12/31/' + CAST({22}-1 AS VARCHAR)
				AND DCU.cdTipoValor = 1
				AND DCU.cdTipoHistorico = 2
				AND (DCU.cdTipoOperacao = 22 OR (DCU.cdTipoOperacao = 12 AND DCU.cdTipoHistorico <> 22 ) )
				AND DCU.cdTipoOperacaoOrigem = 0
				AND ((DCU.inReparcelamento = 'N' AND DCU.stMovimento IN (1, 5, 9))
					OR (DCU.inReparcelamento = 'S' AND DCU.stMovimento IN (1, 5, 9) AND DCU.inConfiguracaoReparcelamento = 1 )
					OR ( DCU.stMovimento IN (7) AND DCU.inConfiguracaoReparcelamento IN (2, 3) ))
				-------
				AND vmc.cdTipoHistorico = 31
				AND vmc.vlOperacao > 0
				AND vmc.dtContabil <= '12/31/' + CAST({23}-1 AS VARCHAR)
				AND vmc.inReconheceFatoGerador = 'S'
				AND vmc.inEstorno = 0
				AND ((vmc.inReparcelamento = 'N' AND vmc.stMovimento IN (1, 5, 9))
					OR (vmc.inReparcelamento = 'S' AND vmc.stMovimento IN (1, 5, 9) AND vmc.inConfiguracaoReparcelamento = 1 )
					OR ( vmc.stMovimento IN (7) AND vmc.inConfiguracaoReparcelamento IN (2, 3) ))

				AND NOT EXISTS (
						SELECT TOP 1 1
						FROM DATAVIEW_MOVIMENTOCONTABIL_IMPLANTACAO_SALDO DVIS
						WHERE DVIS.cdtipocadastro = vmc.cdtipocadastro
							AND DVIS.nrcadastro = vmc.nrcadastro
							AND DVIS.dtanodebito = vmc.dtanodebito
							AND DVIS.cddivida = vmc.cddivida
							AND DVIS.cdsubdivida = vmc.cdsubdivida
							AND DVIS.nrparcela = vmc.nrparcela
							AND DVIS.dtContabil = '01/01/' + CAST({24} AS VARCHAR)
						)
				) TAB1
				GROUP BY 
					dtContabil 
                    , cdTipoCadastro
					, NumeroInscricaoImobiliaria
					, ChaveInscricao
					, cdContribuinte
					, nrNossoNumero
					, dtAnoDebito
					, nrParcela
					, stParcela
                    , cdTributo
					, nrNaturezaReceita
					, dtMovimento
					, cdTipoHistorico
					, nrSequencia

				 ) TAB 

				   --*******************************************************************************************************************
				   --Reparcelamentos: Não selecionar movimentos 29 e 31 das parcelas com subdivida incrementada em caso de 
				   --                 pagamento parcial. Estes movimentos são desnecessários ao TCE-SC.  BUG 351812
				   --*******************************************************************************************************************
                   where exists (select top 1 1 from Debito D
                               where D.nrNossoNumero = TAB.nrNossoNumero 
                               and not (exists(select top 1 1 from DebitoReparcelado DR
                                               where DR.cdTipoCadastro = D.cdTipoCadastro 
                                               and   DR.nrCadastro = D.nrCadastro 
                                               and   DR.dtAnoDebito = D.dtAnoDebito 
                                               and   DR.cdDivida = D.cdDivida 
                                               and   DR.cdSubDivida = D.cdSubDivida 
                                               and   DR.nrParcela = D.nrParcela 
                                               and   DR.inTipoDebito = 0) 
                                        and not exists (select top 1 1 from TributoReparcelado TR
                                               where TR.cdTipoCadastro = D.cdTipoCadastro 
                                               and   TR.nrCadastro = D.nrCadastro 
                                               and   TR.dtAnoDebito = D.dtAnoDebito 
                                               and   TR.cdDivida = D.cdDivida 
                                               and   TR.cdSubDivida = D.cdSubDivida 
                                               and   TR.nrParcela = D.nrParcela)))

				 ORDER BY TAB.dtContabil, cdTipoCadastro
				 , NumeroInscricaoImobiliaria, ChaveInscricao, cdContribuinte, nrNossoNumero, dtAnoDebito, nrParcela, stParcela, cdTributo 
				 , nrNaturezaReceita, dtmovimento, cdTipoHistorico, nrSequencia 
			", DataInicial.ToString("yyyy-MM-dd"),
            DataFinal.ToString("yyyy-MM-dd"),
            DataInicial.ToString("yyyy-MM-dd"),
            DataFinal.ToString("yyyy-MM-dd"),
            DataInicial.Year,
            DataInicial.Year,
            DataInicial.Year,
            DataInicial.ToString("yyyy-MM-dd"),
            DataFinal.ToString("yyyy-MM-dd"),
            DataInicial.Year,
            DataInicial.Year,
            DataInicial.Year,
            DataInicial.Year,
            DataInicial.Year,
            DataInicial.ToString("yyyy-MM-dd"),
            DataFinal.ToString("yyyy-MM-dd"),
            DataInicial.Year,
            DataInicial.Year,
            DataInicial.ToString("yyyy-MM-dd"),
            DataFinal.ToString("yyyy-MM-dd"),
            DataInicial.ToString("yyyy-MM-dd"),
            DataFinal.ToString("yyyy-MM-dd"),
            DataInicial.Year,
            DataInicial.Year,
            DataInicial.Year);


            // Runs the finished text through Database.Instancia().SelecionarDados and returns that
            // call's result unchanged. Before this point, the query keeps a row only if some
            // DEBITO with its nosso número either has no DebitoReparcelado entry with inTipoDebito
            // 0 or has a TributoReparcelado entry. Rows whose nosso número matches no DEBITO are
            // dropped. Rows come back ordered by accounting date, then tipo cadastro, inscrição,
            // chave, contribuinte, nosso número and the remaining columns, with vlOperacao left
            // out of the ordering.
            return Database.Instancia().SelecionarDados<LancamentoCreditoTributarioARDTO>(sql);

        }

    }

}
