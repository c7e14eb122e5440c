/*
 * Gathers reversal and monetary-correction rows for a date range from accounting movements, debts
 * and history records in a SQL Server database. The public method first has the private one drop
 * and recreate the work table TB_PAGTOS. That table holds the range's payment movements, each
 * paired with the latest history 31 record created no later than the payment's own history record.
 * The public method then runs one query that unions five SELECT branches, two of which join
 * TB_PAGTOS, and passes the text to the shared Database instance's SelecionarDados for
 * RevisaoLancamentoCreditoTributarioARDTO rows. The preparation must run before the query on the
 * same database, because the query reads that table by name.
 */
using JALTENOR.AR.Dominio;
using System;
using System.Collections.Generic;
using System.Linq;

namespace JALTENOR.AR.DAL
{
    /// <summary>
    /// Keeps no fields of its own. The only state its two methods share is the permanent table
    /// dbo.TB_PAGTOS, which outlives each call and is replaced by the next one, so every call
    /// against the same database works with that single table.
    /// </summary>
    public class RevisaoLancamentoCreditoTributarioDAO
    {
        /// <summary>
        /// Each row has fifteen descriptive columns and a ValorOperacao sum rounded to two places,
        /// and the outer ORDER BY sorts on all fifteen. Only the date parts of DataInicial and
        /// DataFinal reach the SQL, and DataInicial's year also sets yearly cut-offs. {0}-{3} and
        /// {6}-{9} get the two dates as yyyy-MM-dd, {4} and {5} get 1 January of that year, and
        /// {10}-{12} get the year as a number. For DataInicial 2023-03-15, '12/31/' + CAST({10}-1
        /// AS VARCHAR) yields '12/31/2022', and the implantation check compares with '01/01/2023'.
        /// </summary>
        public IEnumerable<RevisaoLancamentoCreditoTributarioARDTO> ObterRevisaoLancamentoCreditoTributario(DateTime DataInicial, DateTime DataFinal)
        {
            // Must run first, because branches three and four inner join TB_PAGTOS and would fail
            // if it were absent, or read payments of another range. Branch three sums non-reversed
            // cdTipoMovimento 4 movements posted between 1 January of DataInicial's year and each
            // payment's dtContabilPagto that match the payment's history 31 key. Branch four sums
            // cdTipoValor 4 movements sharing the payment's idMovimentoContabilPrincipal. Both
            // report dtContabilPagto as DataContabil, along with the payment's inEstorno. A
            // payment that found no 31 record drops out of branch three, since its NULL key
            // columns never satisfy the join.
            PrepararPagamentosComAtualizacaoDeSaldosECorrecao(DataInicial, DataFinal);

            // Branch one sums reversed (inEstorno 1) history 4 movements posted in the range, per
            // key. It leaves a parcel's row out when a type 20 record posted before 1 January 2020
            // shares its creation time with the earlier-created record that has the latest
            // dtContabil. Branch two does the same for history 34 on debts in DEBITOREPARCELADO
            // with inTipoDebito 1 and stParcelaH 41. It keeps only rows whose origin 31 record is
            // posted from 2020 on or appears in DATAVIEW_MOVIMENTOCONTABIL_IMPLANTACAO_SALDO on 1
            // January of the year. Its description gives the agreement as year/number. UNION keeps
            // one copy of rows that come out identical across branches.
            string consulta = string.Format
            (

                @" SELECT NossoNumero, TipoCadastro, DataContabil, NaturezaReceita, DataMovimento, TipoHistorico, NumeroSequencia, TipoOperacao
                     , SituacaoParcela, Tributo, DataMovimentoHistoricoLancamento, TipoHistoricoHistoricoLancamento, NumeroSequenciaHistoricoLancamento
                    , DescricaoMotivoEstorno, IndicadorEstorno, ValorOperacao 
                     FROM (
                         SELECT d.nrNossoNumero AS NossoNumero
                         , vmc.cdTipoCadastro AS TipoCadastro
                         , vmc.dtcontabil AS DataContabil
                         , vmc.nrNaturezaReceita AS NaturezaReceita
                         , vmc.dtMovimento AS DataMovimento
                         , vmc.cdTipoHistorico AS TipoHistorico
                         , vmc.nrSequencia AS NumeroSequencia
                         , vmc.cdTipoOperacao AS TipoOperacao
                         , vmc.stParcela AS SituacaoParcela
                         , vmc.cdTributo AS Tributo
                         , H.dtMovtoOrigem AS DataMovimentoHistoricoLancamento
                         , H.cdTipoHistOrigem AS TipoHistoricoHistoricoLancamento
                         , H.nrSeqOrigem AS NumeroSequenciaHistoricoLancamento
                         ,(SELECT MH.dsMotivoHistorico
                     	    FROM MotivoHistorico MH
                     	    WHERE MH.cdMotivoHistorico = H.cdMotivoHistorico
                     	    AND MH.tpMotivoHistorico = 1
                     	    ) AS DescricaoMotivoEstorno
                         , vmc.inEstorno AS IndicadorEstorno
                         , ROUND(SUM(vmc.vlOperacao),2) AS ValorOperacao
                         FROM DATAVIEW_MOVIMENTOCONTABIL vmc
                         inner join DEBITO D
                         on D.cdTipoCadastro=vmc.cdTipoCadastro
                         and D.nrCadastro=vmc.nrCadastro 
                         and D.dtAnoDebito =vmc.dtAnoDebito
                         and D.cdDivida =vmc.cdDivida 
                         and D.cdSubDivida =vmc.cdSubDivida
                         and D.nrParcela =vmc.nrParcela 	
                         INNER JOIN Historico H ON
                         H.cdTipoCadastro=vmc.cdTipoCadastro
                         and H.nrCadastro=vmc.nrCadastro 
                         and H.dtAnoDebito =vmc.dtAnoDebito 
                         and H.cdDivida =vmc.cdDivida 
                         and H.cdSubDivida =vmc.cdSubDivida 
                         and H.nrParcela =vmc.nrParcela 	
                         and H.cdTipoHistorico = vmc.cdTipoHistorico
                         AND H.dtMovimento = vmc.dtMovimento
                         AND H.nrSequencia = vmc.nrSequencia
                         WHERE vmc.cdTipoMovimento = 1 
                         and vmc.stMovimento IN (1, 5, 9) 
                         and vmc.cdTipoOperacao = 1
                         and vmc.cdTipoHistorico = 4
                         and vmc.vlOperacao > 0 
                         and vmc.dtContabil between '{0}' and '{1}'
                         and vmc.inEstorno = 1 
                         and vmc.cdTipoValor = 1
                         AND NOT   EXISTS (SELECT TOP 1 1 FROM Historico H20
                             WHERE H20.cdTipoCadastro = H.cdTipoCadastro
                             AND   H20.nrCadastro = H.nrCadastro
                             AND   H20.dtAnoDebito = H.dtAnoDebito
                             AND   H20.cdDivida = H.cdDivida
                             AND   H20.cdSubDivida = H.cdSubDivida
                             AND   H20.nrParcela = H.nrParcela
                             AND   H20.cdTipoHistorico = 20
                             AND   H20.dtContabil < '01/01/2020'
                             AND   H20.dtCriacaoRegistro = (select top 1 dtCriacaoRegistro
                             from  Historico HUltimoAnterior
                             where HUltimoAnterior.cdTipoCadastro = H.cdTipoCadastro
                             AND   HUltimoAnterior.nrCadastro = H.nrCadastro
                             AND   HUltimoAnterior.dtAnoDebito = H.dtAnoDebito
                             AND   HUltimoAnterior.cdDivida = H.cdDivida
                             AND   HUltimoAnterior.cdSubDivida = H.cdSubDivida
                             AND   HUltimoAnterior.nrParcela = H.nrParcela
                             AND   HUltimoAnterior.dtCriacaoRegistro < H.dtCriacaoRegistro
                             ORDER BY HUltimoAnterior.dtContabil DESC, HUltimoAnterior.dtCriacaoRegistro DESC))
                         GROUP BY d.nrNossoNumero, vmc.cdTipoCadastro, vmc.dtcontabil, vmc.nrNaturezaReceita 
                         , vmc.dtMovimento, vmc.cdTipoHistorico, vmc.nrSequencia 
                         , vmc.cdTipoOperacao, vmc.stParcela, vmc.cdTributo 
                         , H.dtMovtoOrigem, H.cdTipoHistOrigem, H.nrSeqOrigem 
                         , H.cdMotivoHistorico,vmc.inEstorno 

                         UNION 

                         SELECT d.nrNossoNumero AS NossoNumero
                         , vmc.cdTipoCadastro AS TipoCadastro
                         , vmc.dtcontabil AS DataContabil
                         , vmc.nrNaturezaReceita AS NaturezaReceita
                         , vmc.dtMovimento AS DataMovimento 
                         , vmc.cdTipoHistorico AS TipoHistorico
                         , vmc.nrSequencia AS NumeroSequencia
                         , vmc.cdTipoOperacao AS TipoOperacao
                         , vmc.stParcela AS SituacaoParcela
                         , vmc.cdTributo AS Tributo
                         , H.dtMovtoOrigem AS DataMovimentoHistoricoLancamento
                         , H.cdTipoHistOrigem AS TipoHistoricoHistoricoLancamento
                         , H.nrSeqOrigem AS NumeroSequenciaHistoricoLancamento
                         ,('Estorno do Reparcelamento ' + CAST(DR.dtAnoAcordo AS VARCHAR) + '/' + CAST(DR.nrAcordo AS VARCHAR)) AS DescricaoMotivoEstorno                     	    
                         , vmc.inEstorno AS IndicadorEstorno
                         , ROUND(SUM(vmc.vlOperacao),2) AS ValorOperacao 
                         FROM DATAVIEW_MOVIMENTOCONTABIL vmc 
                         inner join DEBITO D 
                         on D.cdTipoCadastro=vmc.cdTipoCadastro 
                         and D.nrCadastro=vmc.nrCadastro 
                         and D.dtAnoDebito =vmc.dtAnoDebito
                         and D.cdDivida =vmc.cdDivida 
                         and D.cdSubDivida =vmc.cdSubDivida
                         and D.nrParcela =vmc.nrParcela 	
                         INNER JOIN DEBITOREPARCELADO DR 
                         ON D.cdTipoCadastro = DR.cdTipoCadastro
		                 AND D.nrCadastro = DR.nrCadastro
		                 AND D.dtAnoDebito = DR.dtAnoDebito
		                 AND D.cdDivida = DR.cdDivida
		                 AND D.cdSubDivida = DR.cdSubDivida
		                 AND D.nrParcela = DR.nrParcela
		                 AND DR.inTipoDebito = 1
                         INNER JOIN Historico H ON 
                         H.cdTipoCadastro=vmc.cdTipoCadastro
                         and H.nrCadastro=vmc.nrCadastro 
                         and H.dtAnoDebito =vmc.dtAnoDebito 
                         and H.cdDivida =vmc.cdDivida 
                         and H.cdSubDivida =vmc.cdSubDivida 
                         and H.nrParcela =vmc.nrParcela 	
                         and H.cdTipoHistorico = vmc.cdTipoHistorico 
                         AND H.dtMovimento = vmc.dtMovimento
                         AND H.nrSequencia = vmc.nrSequencia
                         WHERE vmc.cdTipoMovimento = 1 
                         and   vmc.stMovimento IN (1, 5, 9) 
                         and   vmc.cdTipoOperacao = 1
                         and   vmc.cdTipoHistorico = 34 
                         and   vmc.vlOperacao > 0 
                         and   vmc.dtContabil between '{2}' and '{3}' 
                         and   vmc.inEstorno = 1 
                         and   vmc.cdTipoValor = 1 
                         and   H.stParcelaH = 41
                         AND   (EXISTS (SELECT TOP 1 1 FROM Historico H31
                                        WHERE H31.cdTipoCadastro = H.cdTipoCadastro
                                        AND   H31.nrCadastro = H.nrCadastro
                                        AND   H31.dtAnoDebito = H.dtAnoDebito
                                        AND   H31.cdDivida = H.cdDivida
                                        AND   H31.cdSubDivida = H.cdSubDivida
                                        AND   H31.nrParcela = H.nrParcela
                                        AND   H31.dtMovimento = H.dtMovtoOrigem 
                                        AND   H31.cdTipoHistorico = 31
                                        AND   H31.nrSequencia = H.nrSeqOrigem 
                                        AND   H31.dtContabil >= '01/01/2020')
                                OR EXISTS
                                       (SELECT TOP 1 1 FROM DATAVIEW_MOVIMENTOCONTABIL_IMPLANTACAO_SALDO DVIS
                                        WHERE DVIS.cdTipoCadastro = H.cdTipoCadastro
                                        AND   DVIS.nrCadastro = H.nrCadastro
                                        AND   DVIS.dtAnoDebito = H.dtAnoDebito
                                        AND   DVIS.cdDivida = H.cdDivida
                                        AND   DVIS.cdSubDivida = H.cdSubDivida
                                        AND   DVIS.nrParcela = H.nrParcela
                                        AND   DVIS.dtMovimento = H.dtMovtoOrigem 
                                        AND   DVIS.cdTipoHistorico = 31
                                        AND   DVIS.nrSequencia = H.nrSeqOrigem 
                                        AND   DVIS.dtContabil = '{4}' )
                               )

                         GROUP BY d.nrNossoNumero, vmc.cdTipoCadastro, vmc.dtcontabil, vmc.nrNaturezaReceita, vmc.dtMovimento, vmc.cdTipoHistorico, vmc.nrSequencia 
                         , vmc.cdTipoOperacao, vmc.stParcela, vmc.cdTributo, H.dtMovtoOrigem, H.cdTipoHistOrigem, H.nrSeqOrigem, H.cdMotivoHistorico,vmc.inEstorno 
                         , DR.dtAnoAcordo, DR.nrAcordo

                         UNION

                        --****************************************
                        -- Selecionar valores de AS do Principal:
                        --****************************************
                        SELECT d.nrNossoNumero AS NossoNumero
                            ,vmc.cdTipoCadastro AS TipoCadastro
		                    ,dtContabilPagto AS DataContabil
		                    ,vmc.nrNaturezaReceita AS NaturezaReceita
		                    ,vmc.dtMovimento AS DataMovimento
		                    ,vmc.cdTipoHistorico AS TipoHistorico
		                    ,vmc.nrSequencia AS NumeroSequencia
		                    ,vmc.cdTipoOperacao AS TipoOperacao
		                    ,vmc.stParcela AS SituacaoParcela
                            ,vmc.cdTributo AS Tributo
		                    ,TB_PAGTOS.dtMovimentoH31 AS DataMovimentoHistoricoLancamento
		                    ,TB_PAGTOS.cdTipoHistoricoH31 AS TipoHistoricoHistoricoLancamento
		                    ,TB_PAGTOS.nrSequenciaH31 AS NumeroSequenciaHistoricoLancamento
		                    , 'Correção monetária do lançamento' AS DescricaoMotivoEstorno
		                    , TB_PAGTOS.inEstorno AS IndicadorEstorno
		                    ,ROUND(SUM(vmc.vlOperacao), 2) AS ValorOperacao                        
                        from DATAVIEW_MOVIMENTOCONTABIL vmc 
                        INNER JOIN DEBITO D ON D.cdTipoCadastro = vmc.cdTipoCadastro
                        AND D.nrCadastro = vmc.nrCadastro
                        AND D.dtAnoDebito = vmc.dtAnoDebito
                        AND D.cdDivida = vmc.cdDivida
                        AND D.cdSubDivida = vmc.cdSubDivida
                        AND D.nrParcela = vmc.nrParcela
                        inner join TB_PAGTOS
                        on    vmc.cdTipoCadastro = TB_PAGTOS.cdTipoCadastro 
                        and   vmc.nrCadastro = TB_PAGTOS.nrCadastro 
                        and   vmc.dtAnoDebito = TB_PAGTOS.dtAnoDebito 
                        and   vmc.cdDivida = TB_PAGTOS.cdDivida 
                        and   vmc.cdSubDivida = TB_PAGTOS.cdSubDivida 
                        and   vmc.nrParcela = TB_PAGTOS.nrParcela 
                        and   vmc.dtMovimento = TB_PAGTOS.dtMovimentoH31 
                        and   vmc.cdTipoHistorico = TB_PAGTOS.cdTipoHistoricoH31 
                        and   vmc.nrSequencia = TB_PAGTOS.nrSequenciaH31
                        where vmc.cdTipoMovimento = 4
                        and   vmc.cdTipoValor = 1
                        and   vmc.cdTipoOperacao = 1
                        and   vmc.dtContabil between '{5}' and dtContabilPagto
                        and   vmc.inEstorno = 0
                        and   vmc.stMovimento in (1,5,9)
                        and   vmc.vlOperacao > 0
                        GROUP BY d.nrNossoNumero
                        ,vmc.cdTipoCadastro
				        ,dtContabilPagto
				        ,vmc.nrNaturezaReceita
				        ,vmc.dtMovimento
				        ,vmc.cdTipoHistorico
				        ,vmc.nrSequencia
				        ,vmc.cdTipoOperacao
				        ,vmc.stParcela
                        ,vmc.cdTributo
				        ,TB_PAGTOS.dtMovimentoH31
				        ,TB_PAGTOS.cdTipoHistoricoH31
				        ,TB_PAGTOS.nrSequenciaH31				        
				        ,TB_PAGTOS.inEstorno

                        UNION 
                        
                        --****************************************
                        -- Selecionar valores de Correção
                        --****************************************
                        SELECT d.nrNossoNumero AS NossoNumero
                        ,vmc.cdTipoCadastro AS TipoCadastro
                        ,dtContabilPagto AS DataContabil
                        ,vmc.nrNaturezaReceita AS NaturezaReceita
                        ,vmc.dtMovimento AS DataMovimento
                        ,vmc.cdTipoHistorico AS TipoHistorico
                        ,vmc.nrSequencia AS NumeroSequencia
                        ,vmc.cdTipoOperacao AS TipoOperacao
                        ,vmc.stParcela AS SituacaoParcela
                        ,vmc.cdTributo AS Tributo
                        ,TB_PAGTOS.dtMovimentoH31 AS DataMovimentoHistoricoLancamento
                        ,TB_PAGTOS.cdTipoHistoricoH31 AS TipoHistoricoHistoricoLancamento
                        ,TB_PAGTOS.nrSequenciaH31 AS NumeroSequenciaHistoricoLancamento
                        , 'Correção monetária do lançamento' AS DescricaoMotivoEstorno
                        , TB_PAGTOS.inEstorno AS IndicadorEstorno
                        ,ROUND(SUM(vmc.vlOperacao), 2) AS ValorOperacao                        
                        from DATAVIEW_MOVIMENTOCONTABIL vmc 
                        INNER JOIN DEBITO D ON D.cdTipoCadastro = vmc.cdTipoCadastro
                        AND D.nrCadastro = vmc.nrCadastro
                        AND D.dtAnoDebito = vmc.dtAnoDebito
                        AND D.cdDivida = vmc.cdDivida
                        AND D.cdSubDivida = vmc.cdSubDivida
                        AND D.nrParcela = vmc.nrParcela
                        inner join TB_PAGTOS
                        on    vmc.idMovimentoContabilPrincipal = TB_PAGTOS.idMovimentoContabilPrincipal
                        where vmc.cdTipoValor = 4
                        and  (vmc.stMovimento IN (1, 5, 9) or (vmc.inReparcelamento = 'S' and vmc.stMovimento = 7))
                        and  (vmc.cdTipoOperacao = 22 or (vmc.cdTipoOperacao = 12 and vmc.cdTipoHistorico <> 22)) 
                        and   vmc.cdTipoOperacaoOrigem = 0
                        GROUP BY d.nrNossoNumero
                        ,vmc.cdTipoCadastro
                        ,dtContabilPagto
                        ,vmc.nrNaturezaReceita
                        ,vmc.dtMovimento
                        ,vmc.cdTipoHistorico
                        ,vmc.nrSequencia
                        ,vmc.cdTipoOperacao
                        ,vmc.stParcela
                        ,vmc.cdTributo
                        ,TB_PAGTOS.dtMovimentoH31
                        ,TB_PAGTOS.cdTipoHistoricoH31
                        ,TB_PAGTOS.nrSequenciaH31                        
                        ,TB_PAGTOS.inEstorno

                         UNION
                        --****************************************
			            -- Movimentos de Seleção de créditos com estorno da devolução integral de valor (geração do histórico 62) gerados no bimestre, envolvendo CotaUnica 
			            -- Gerando o estorno para as parcelas relacionadas a CotaUnica.
                        --****************************************
                         SELECT NossoNumero, TipoCadastro
	                        ,DataContabil
	                        ,NaturezaReceita
	                        ,DataMovimento
	                        ,TipoHistorico
	                        ,NumeroSequencia
	                        ,TipoOperacao
	                        ,SituacaoParcela
                            ,Tributo
	                        ,DataMovimentoHistoricoLancamento
	                        ,TipoHistoricoHistoricoLancamento
	                        ,NumeroSequenciaHistoricoLancamento
	                        ,DescricaoMotivoEstorno
	                        ,IndicadorEstorno
	                        ,ROUND(SUM(ValorOperacao), 2) AS ValorOperacao
	                        FROM (
		                        SELECT d.nrNossoNumero AS NossoNumero,vmc.cdTipoCadastro as TipoCadastro,vmc.cdTributo Tributo
		                        ,TAB62.dtcontabil AS DataContabil
		                        ,TAB62.nrNaturezaReceita AS NaturezaReceita
		                        ,TAB62.dtMovimento AS DataMovimento
		                        ,TAB62.cdTipoHistorico AS TipoHistorico
		                        ,TAB62.nrSequencia AS NumeroSequencia
		                        ,vmc.cdTipoOperacao AS TipoOperacao
		                        ,vmc.stParcela AS SituacaoParcela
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
				                        ) AS DataMovimentoHistoricoLancamento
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
				                        ) AS TipoHistoricoHistoricoLancamento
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
				                        ) AS NumeroSequenciaHistoricoLancamento
		                        ,COALESCE((SELECT MH.dsMotivoHistorico
			                        FROM MotivoHistorico MH
			                        WHERE MH.cdMotivoHistorico = TAB62.cdMotivoHistorico
				                        AND MH.tpMotivoHistorico = 1
			                        ), 'Estorno de Seleção de Créditos ' + TAB62.nrProcesso) AS DescricaoMotivoEstorno 
		                        ,1 AS IndicadorEstorno
		                        ,vmc.vlOperacao as  ValorOperacao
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

                        CROSS APPLY (SELECT TOP 1 H62.dtMovimento,H62.cdtipoHistorico,H62.nrsequencia, H62.dtcontabil, H62.cdMotivoHistorico, h62.nrProcesso, stParcela, nrNaturezaReceita 
                                FROM DATAVIEW_MOVIMENTOCONTABIL vmc62
		                        INNER JOIN Historico H62 ON H62.cdTipoCadastro = vmc62.cdTipoCadastro
		                        AND H62.nrCadastro = vmc62.nrCadastro
		                        AND H62.dtAnoDebito = vmc62.dtAnoDebito
		                        AND H62.cdDivida = vmc62.cdDivida
		                        AND H62.cdSubDivida = vmc62.cdSubDivida
		                        AND H62.nrParcela = vmc62.nrParcela
		                        AND H62.dtMovimento = vmc62.dtMovimento
		                        AND H62.cdTipoHistorico = vmc62.cdTipoHistorico
		                        AND H62.nrSequencia = vmc62.nrSequencia
                                    WHERE
			                        vmc62.cdTipoCadastro = DCU.cdTipoCadastro
		                        AND vmc62.nrCadastro = DCU.nrCadastro
		                        AND vmc62.dtAnoDebito = DCU.dtAnoDebito
		                        AND vmc62.cdDivida = DCU.cdDivida
		                        AND vmc62.cdSubDivida = DCU.cdSubDivida
		                        AND vmc62.nrParcela = DCU.nrParcela
		                        AND vmc62.cdTributo = DCU.cdTributo
		                        AND vmc62.nrRateio = DCU.nrRateio
		                        AND vmc62.cdTipoMovimento = 1
		                        AND ((vmc62.inReparcelamento = 'N' AND vmc62.stMovimento IN (1, 5, 9))
			                        OR (vmc62.inReparcelamento = 'S' AND vmc62.stMovimento IN (1, 5, 9) AND vmc62.inConfiguracaoReparcelamento = 1 )
			                        OR ( vmc62.stMovimento IN (7) AND vmc62.inConfiguracaoReparcelamento IN (2, 3)))
                                AND vmc62.cdTipoHistorico = 62
		                        AND vmc62.cdTipoOperacao IN (1)
		                        AND vmc62.vlOperacao > 0
		                        AND vmc62.dtContabil BETWEEN '{6}' and '{7}'
		                        AND vmc62.inReconheceFatoGerador = 'S'
		                        AND vmc62.inEstorno = 1
		                        AND vmc62.cdTipoValor = 1
		                        AND vmc62.nrRateio = 1
		                        AND NOT EXISTS (SELECT TOP 1 1 FROM HISTORICO H61 
			                        WHERE   H61.cdTipoCadastro = H62.cdTipoCadastro
				                        AND H61.nrCadastro = H62.nrCadastro
				                        AND H61.dtAnoDebito = H62.dtAnoDebito
				                        AND H61.cdDivida = H62.cdDivida
				                        AND H61.cdSubDivida = H62.cdSubDivida
				                        AND H61.nrParcela = H62.nrParcela
				                        AND H61.cdTipoHistorico = 61
				                        AND H61.dtMovimento = H62.dtMovtoOrigem
				                        AND H61.cdTipoHistorico = H62.cdTipoHistOrigem
				                        AND H61.nrSequencia = H62.nrSeqOrigem
				                        AND H61.dtContabil BETWEEN '{8}' and '{9}')
			                        ) TAB62
                        where   DCU.dtContabil <= '12/31/' + CAST({10}-1 AS VARCHAR)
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
		                        AND vmc.dtContabil <= '12/31/' + CAST({11}-1 AS VARCHAR)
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
				                        AND DVIS.dtContabil = '01/01/' + CAST({12} AS VARCHAR)
			                        )
		                        ) TAB1
                        GROUP BY 
                             NossoNumero, TipoCadastro
	                        ,DataContabil
	                        ,NaturezaReceita
	                        ,DataMovimento
	                        ,TipoHistorico
	                        ,NumeroSequencia
	                        ,TipoOperacao
	                        ,SituacaoParcela
                            ,Tributo
	                        ,DataMovimentoHistoricoLancamento
	                        ,TipoHistoricoHistoricoLancamento
	                        ,NumeroSequenciaHistoricoLancamento
	                        ,DescricaoMotivoEstorno
	                        ,IndicadorEstorno
                    ) TAB

                    ORDER BY NossoNumero, TipoCadastro, DataContabil, NaturezaReceita, DataMovimento, TipoHistorico, NumeroSequencia, TipoOperacao
                    , SituacaoParcela, Tributo, DataMovimentoHistoricoLancamento, TipoHistoricoHistoricoLancamento, NumeroSequenciaHistoricoLancamento
                    , DescricaoMotivoEstorno, IndicadorEstorno",

                DataInicial.ToString("yyyy-MM-dd"), DataFinal.ToString("yyyy-MM-dd"),
                DataInicial.ToString("yyyy-MM-dd"), DataFinal.ToString("yyyy-MM-dd"), new DateTime(DataInicial.Year, 1, 1),
                new DateTime(DataInicial.Year, 1, 1),
                DataInicial.ToString("yyyy-MM-dd"), DataFinal.ToString("yyyy-MM-dd"),
                DataInicial.ToString("yyyy-MM-dd"), DataFinal.ToString("yyyy-MM-dd"), DataInicial.Year, DataInicial.Year, DataInicial.Year
            );

            // Branch five starts from CotaUnica movements with cdTipoHistorico 2 posted by 31
            // December of the previous year. It CROSS APPLYs one history 62 reversal of that
            // parcel posted in the range that has no history 61 origin posted in the range. For
            // each parcel between nrParcelaInicial and nrParcelaFinal whose history 31 movement
            // predates the year and that is absent from the implantation view on 1 January, it
            // emits that parcel's 31 value under the 62 record's date and key. Values are summed
            // per key and IndicadorEstorno is fixed at 1. The description falls back to 'Estorno
            // de Seleção de Créditos' plus nrProcesso.
            return Database.Instancia().SelecionarDados<RevisaoLancamentoCreditoTributarioARDTO>(consulta);
        }

        /// <summary>
        /// Drops dbo.TB_PAGTOS when it exists as a user table and recreates it with SELECT INTO, so
        /// its columns always follow the query below and no rows from an earlier call survive. Each
        /// row is one payment movement key from the range, with idMovimentoContabilPrincipal, the
        /// contábil date renamed dtContabilPagto, inEstorno and the payment history's creation
        /// time. It also carries the date and sequence of the latest history 31 record created at
        /// or before that time, and cdTipoHistoricoH31 is the constant 31. Where no such 31 record
        /// exists, dtMovimentoH31 and nrSequenciaH31 are NULL.
        /// </summary>
        private void PrepararPagamentosComAtualizacaoDeSaldosECorrecao(DateTime DataInicial, DateTime DataFinal)
        {
            // Payments are cdTipoMovimento 1 movements joined to their history record. They need
            // cdTipoOperacao 22, or 12 outside history 22, cdTipoOperacaoOrigem 0, positive
            // vlOperacao and a cdTipoHistorico other than 2, plus stMovimento 1, 5 or 9, or 7 when
            // inReparcelamento is 'S'. The GROUP BY over every selected column turns repeated rows
            // into one without summing anything. The dates are concatenated as yyyy-MM-dd, so
            // DataInicial 2023-03-15 and DataFinal 2023-04-30 give BETWEEN '2023-03-15' and
            // '2023-04-30', inclusive at both ends.
            string consulta =

                @" IF EXISTS(SELECT* FROM sys.objects                                                   
                    	            WHERE object_id = OBJECT_ID(N'[dbo].[TB_PAGTOS]') AND type in (N'U')) 
                    	  DROP TABLE TB_PAGTOS
                  SELECT Tab.*,
                    (SELECT TOP 1 H.dtMovimento FROM Historico H 
                    WHERE H.cdTipoCadastro=Tab.cdTipoCadastro  
                    AND H.nrCadastro=Tab.nrCadastro  
                    AND H.dtAnoDebito =Tab.dtAnoDebito  
                    AND H.cdDivida =Tab.cdDivida  
                    AND H.cdSubDivida =Tab.cdSubDivida  
                    AND H.nrParcela =Tab.nrParcela  
                    AND H.cdTipoHistorico=31 
                    AND H.dtCriacaoRegistro <= Tab.dtCriacaoRegistro 
                    ORDER BY H.dtCriacaoRegistro DESC 
                    ) as dtMovimentoH31 
                    , 31 as cdTipoHistoricoH31  
                    , (SELECT TOP 1 H.nrSequencia FROM Historico H 
                    WHERE H.cdTipoCadastro=Tab.cdTipoCadastro  
                    AND H.nrCadastro=Tab.nrCadastro  
                    AND H.dtAnoDebito =Tab.dtAnoDebito  
                    AND H.cdDivida =Tab.cdDivida  
                    AND H.cdSubDivida =Tab.cdSubDivida  
                    AND H.nrParcela =Tab.nrParcela  
                    AND H.cdTipoHistorico=31 
                    AND H.dtCriacaoRegistro <= Tab.dtCriacaoRegistro 
                    ORDER BY H.dtCriacaoRegistro DESC 
                    ) as nrSequenciaH31                        
                    INTO TB_PAGTOS 
                    FROM (
                        -- ************************************************************************                            
                        -- Seleção das chaves dos pagamentos de Principal e Correção do período
                        -- ************************************************************************
                        select MC.idMovimentoContabilPrincipal,MC.cdTipoCadastro,MC.nrCadastro,MC.dtAnoDebito,MC.cdDivida,MC.cdSubDivida,
                        MC.nrParcela,MC.dtMovimento,MC.cdTipoHistorico,MC.nrSequencia,MC.dtContabil as dtContabilPagto
                        ,MC.inEstorno,HPG.dtCriacaoRegistro  
                        from DATAVIEW_MOVIMENTOCONTABIL MC inner join Historico HPG
                        on  HPG.cdTipoCadastro = MC.cdTipoCadastro 
                        AND HPG.nrCadastro = MC.nrCadastro 
                        AND HPG.dtAnoDebito = MC.dtAnoDebito  
                        AND HPG.cdDivida = MC.cdDivida  
                        AND HPG.cdSubDivida = MC.cdSubDivida  
                        AND HPG.nrParcela = MC.nrParcela  
                        AND HPG.dtMovimento = MC.dtMovimento 
                        AND HPG.cdTipoHistorico = MC.cdTipoHistorico 
                        AND HPG.nrSequencia = MC.nrSequencia 
                        WHERE MC.cdTipoMovimento = 1 
                        and  (MC.stMovimento IN (1, 5, 9) or (MC.inReparcelamento = 'S' and MC.stMovimento = 7))
                        and  (MC.cdTipoOperacao = 22 or (MC.cdTipoOperacao = 12 and MC.cdTipoHistorico <> 22)) 
                        AND   MC.cdTipoOperacaoOrigem = 0
                        and   MC.dtContabil BETWEEN '" + DataInicial.ToString("yyyy-MM-dd") + "' and '" + DataFinal.ToString("yyyy-MM-dd") + @"'                              
                        and   MC.vlOperacao > 0 
                        and   MC.cdTipoHistorico <> 2  
                        group by MC.idMovimentoContabilPrincipal,MC.cdTipoCadastro,MC.nrCadastro,MC.dtAnoDebito,MC.cdDivida,MC.cdSubDivida,
                        MC.nrParcela,MC.dtMovimento,MC.cdTipoHistorico,MC.nrSequencia,MC.dtContabil,MC.inEstorno,HPG.dtCriacaoRegistro
                    ) Tab";

            // Runs the drop and the SELECT INTO as one batch on the shared connection through
            // Dapper. A commandTimeout of 0 lets the command run with no time limit. Nothing here
            // catches an error, so a failure stops ObterRevisaoLancamentoCreditoTributario before
            // its main query is built or run.
            Dapper.SqlMapper.Execute(Database.Instancia().Conexao, consulta, commandTimeout: 0);
        }
    }
}
