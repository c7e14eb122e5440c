/*
 * Builds one SQL Server statement listing debt settlement movements whose accounting date falls in
 * a given range, then runs it through the Database singleton. The public method wraps two text
 * builders. One covers movements on individual parcels. The other covers discounts on parcels paid
 * through a single quota. Their output is joined by UNION inside a derived table, which the public
 * method then groups and orders. Both builders must emit the same columns in the same order, so
 * the parcel builder pads the single-quota columns with 0 and NULL. Nothing is stored between
 * calls, so each call depends only on its two dates.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using Dapper;
using JALTENOR.AR.DAL;
using System.Data.SqlClient;

namespace JALTENOR.AR.DAL
{
    /// <summary>
    /// Keeps no fields, and every call to ObterBaixaCreditoTributario builds the whole statement
    /// again from its two date arguments. The private builders return fragments that only form
    /// valid SQL once wrapped by that method's outer SELECT, GROUP BY and ORDER BY.
    /// </summary>
    public class BaixaCreditoTributarioDAO
    {
        /// <summary>
        /// Returns one row per distinct combination of the grouped columns, with the operation
        /// values of that combination summed. The range bounds are written as yyyy-MM-dd, so only
        /// their date parts count, and BETWEEN keeps both ends. The single-quota branch takes its
        /// calendar year from DataInicial alone, so a range crossing into a new year still uses the
        /// first year's bounds there.
        /// </summary>
        public IEnumerable<BaixaCreditoTributarioARDTO> ObterBaixaCreditoTributario(DateTime DataInicial, DateTime DataFinal)
        {
            // strsql starts empty and is overwritten by the outer SELECT head. The fragments
            // appended next must follow in this order, or the derived table is never closed.
            var strsql = "";

            // Reads from the derived table TAB and renames its columns. Only vlOperacao is
            // aggregated: ROUND(SUM(...), 2) merges every TAB row that agrees on all other
            // selected columns, so movements of 10.25 and 4.75 with identical keys come back as
            // one ValorOperacaoBaixa of 15.00. A column added here must also be added to both
            // branch builders and to the GROUP BY, or SQL Server rejects the statement.
            strsql = strsql = @" SELECT IndicativoEstornoBaixa AS IndicativoEstornoBaixa, 
                            MotivoBaixa as MotivoBaixa, 
                            nrNossoNumero AS NossoNumero, 
                            cdTipoCadastro AS TipoCadastro, 
                            dtcontabil AS DataBaixa, 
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
                            ROUND(SUM(vlOperacao), 2) AS ValorOperacaoBaixa, 
                            nrNossoNumeroCU AS NossoNumeroCU, 
                            cdTipoCadastroCU AS TipoCadastroCU, 
                            nrParcelaCU AS ParcelaCU, 
                            nrParcelaInicial AS ParcelaInicial, 
                            nrParcelaFinal AS ParcelaFinal, 
                            nrNaturezaReceitaCU AS NaturezaReceitaCU, 
                            cdTipoOperacaoCU AS TipoOperacaoCU, 
                            cdTipoValorCU AS TipoValorCU, 
                            dtMovimentoCU AS DataMovimentoCU, 
                            cdTipoHistoricoCU AS TipoHistoricoCU, 
                            nrSequenciaCU AS NumeroSequenciaCU, 
                            stParcelaCU AS SituacaoParcelaCU, 
                            cdTributoCU AS TributoCU, 
                            vlOperacaoCU AS ValorOperacaoCU, 
                            vlDescontoCU AS ValorDescontoCU 
                        FROM ( ";

            // Parcel rows come first, and their single-quota columns are constants, so all of them
            // carry 0 in nrNossoNumeroCU and NULL in the rest.
            strsql += ObterBaixaParcela(DataInicial, DataFinal);
            // UNION matches columns by position, not by name. It also drops rows that are exact
            // duplicates, within or across the branches, before the outer SUM runs, so two
            // identical movements add to the total only once.
            strsql += " UNION ";
            // The single-quota fragment is itself two SELECTs joined by UNION, so it slots in here
            // without parentheses, and its rows go through the same duplicate removal as the
            // parcel rows.
            strsql += ObterBaixaCotaUnica(DataInicial, DataFinal);

            // TAB closes the derived table, and SQL Server requires that alias. GROUP BY and ORDER
            // BY use inner names such as dtContabil because select-list aliases like DataBaixa
            // cannot be referenced in GROUP BY. GROUP BY lists every selected column except
            // vlOperacao. ORDER BY leads with nrNossoNumeroCU, so the parcel rows, which all hold
            // 0 there, sit together, and single-quota rows are grouped by their quota number.
            strsql += @" ) TAB 
                        GROUP BY IndicativoEstornoBaixa, MotivoBaixa, nrNossoNumero, cdTipoCadastro, dtContabil, nrNaturezaReceita, cdTipoOperacao, cdTipoValor, dtMovimento, cdTipoHistorico, nrSequencia 
                          , stParcela, cdTributo, dtmovimentoH31, cdTipoHistoricoH31, nrSequenciaH31 
                          , nrNossoNumeroCU, cdTipoCadastroCU, nrParcelaCU, nrParcelaInicial, nrParcelaFinal, nrNaturezaReceitaCU, cdTipoOperacaoCU 
                          , cdTipoValorCU, dtMovimentoCU, cdTipoHistoricoCU, nrSequenciaCU, stParcelaCU, cdTributoCU, vlOperacaoCU, vlDescontoCU 
                        ORDER BY nrNossoNumeroCU, nrNossoNumero, cdTipoCadastro, dtContabil, nrNaturezaReceita, cdTipoOperacao, cdTipoValor, dtMovimento, cdTipoHistorico, nrSequencia 
                          , stParcela, cdTributo, dtmovimentoH31, cdTipoHistoricoH31, nrSequenciaH31 
                          , nrParcelaCU, nrParcelaInicial, nrParcelaFinal, nrNaturezaReceitaCU, cdTipoOperacaoCU 
                          , cdTipoValorCU, dtMovimentoCU, cdTipoHistoricoCU, nrSequenciaCU, stParcelaCU, vlOperacaoCU, vlDescontoCU";

            // Every value is already inlined into the text, so only the finished statement and the
            // result type are handed to the Database singleton.
            return Database.Instancia().SelecionarDados<BaixaCreditoTributarioARDTO>(strsql);
        }

        /// <summary>
        /// Returns the parcel branch as SQL text with both dates inlined as yyyy-MM-dd. Movements
        /// join their HISTORICO row on the full nine-column key and DEBITO on the parcel key.
        /// MotivoHistorico is a LEFT JOIN, so rows without a reason code survive. Kept rows are
        /// type-1 movements with a positive value, not history type 2, in one of three code groups.
        /// A reversal survives only if its origin history row exists with an accounting date on or
        /// after a fixed cutoff; a missing origin makes COALESCE yield 0 and drops the row. Parcels
        /// listed in DebitoReparcelado with inTipoDebito 0, or in TributoReparcelado, are excluded.
        /// </summary>
        string ObterBaixaParcela(DateTime DataInicial, DateTime DataFinal)
        {
            // MotivoBaixa is picked by operation code. Code 30 reads the INSCRICAO number for the
            // same parcel. Code 10 without reversal reads process, month and year from
            // ISENCAOCADASTRO, matched by taxpayer only. Code 9 reversals read the process of the
            // origin history row. A lookup that finds no row yields NULL, because the inner
            // COALESCE covers only a NULL field. In the ELSE, a missing description nulls the
            // concatenation and COALESCE returns ''. The two H31 subqueries take the latest
            // type-31 history row of the parcel created no later than this one; they share filters
            // and ordering, so edit them together.
            return @" SELECT  d.nrNossoNumero, vmc.cdTipoCadastro, vmc.cdTipoValor, vmc.nrNaturezaReceita, vmc.dtMovimento, vmc.stParcela, vmc.cdTributo  
		, vmc.dtContabil, vmc.cdTipoOperacao, CASE WHEN inEstorno = 0 THEN 'N' ELSE 'S' END as IndicativoEstornoBaixa       
		, CASE WHEN cdTipoOperacao = 30 THEN
              (SELECT TOP 1 COALESCE('Inscrição em Dívida Ativa conforme Processo: ' + cast(i.nrInscricao as varchar(80)), '') as MotivoBaixa
                FROM INSCRICAO i
                WHERE i.cdTipoCadastro = H.cdTipoCadastro
                AND   i.nrCadastro = H.nrCadastro
                AND   i.dtAnoDebito = H.dtAnoDebito
                AND   i.cdDivida = H.cdDivida
                AND   i.cdSubDivida = H.cdSubDivida
                AND   i.nrParcela = H.nrParcela)
              WHEN cdTipoOperacao = 10 AND inEstorno = 0 THEN
              (SELECT TOP 1 COALESCE('Isenção de Débitos conforme Processo ' + cast(i.nrProcesso as varchar(80)) + ', Mês: ' + cast(i.dtMesProcesso as varchar(10)) + ' e Ano: ' + cast(i.dtAnoProcesso as varchar(10)), '') as MotivoBaixa
                FROM ISENCAOCADASTRO i 
                WHERE i.cdTipoCadastro = H.cdTipoCadastro
                AND   i.nrCadastro = H.nrCadastro)
              WHEN cdTipoOperacao = 16 THEN 
                    'Lançamento prescrito conforme processo: ' + COALESCE(H.nrProcesso,'')
              WHEN cdTipoOperacao = 23 THEN 
                    'Desconto concedido conforme Código Tributário Municipal e demais legislações vigentes'
              WHEN cdTipoOperacao = 9 AND inEstorno = 0 THEN 
                    'Baixa por parcelamento - Processo: ' + COALESCE(H.nrProcesso,'')
              WHEN cdTipoOperacao = 9 AND inEstorno = 1 THEN 
                    'Estorno da baixa por parcelamento - Processo: ' + 
                    COALESCE((select H20.nrProcesso from Historico H20
                    where H20.cdTipoCadastro  = H.cdTipoCadastro
                    and   H20.nrCadastro      = H.nrCadastro
                    and   H20.dtAnoDebito     = H.dtAnoDebito
                    and   H20.cdDivida        = H.cdDivida
                    and   H20.cdSubDivida     = H.cdSubDivida
                    and   H20.nrParcela       = H.nrParcela
                    and   H20.dtMovimento     = H.dtMovtoOrigem
                    and   H20.cdTipoHistorico = H.cdTipoHistOrigem
                    and   H20.nrSequencia     = H.nrSeqOrigem),'')
              ELSE COALESCE(MH.dsMotivoHistorico + ' - Processo: '+ COALESCE(H.nrProcesso, ''), '') END as MotivoBaixa
      , vmc.cdTipoHistorico, vmc.nrSequencia, vmc.vlOperacao 
		, (SELECT TOP 1 dtMovimento FROM Historico  
		WHERE cdTipoCadastro=vmc.cdTipoCadastro   
		AND nrCadastro=vmc.nrCadastro   
		AND dtAnoDebito =vmc.dtAnoDebito   
		AND cdDivida =vmc.cdDivida   
		AND cdSubDivida =vmc.cdSubDivida   
		AND nrParcela =vmc.nrParcela   
		AND cdTipoHistorico=31  
		AND dtCriacaoRegistro <= H.dtCriacaoRegistro  
		ORDER BY dtCriacaoRegistro DESC  
		) as dtmovimentoH31  
		, 31 as cdTipoHistoricoH31  
		, (SELECT TOP 1 nrSequencia FROM Historico  
		WHERE cdTipoCadastro=vmc.cdTipoCadastro   
		AND nrCadastro=vmc.nrCadastro   
		AND dtAnoDebito =vmc.dtAnoDebito   
		AND cdDivida =vmc.cdDivida   
		AND cdSubDivida =vmc.cdSubDivida   
		AND nrParcela =vmc.nrParcela   
		AND cdTipoHistorico=31  
		AND dtCriacaoRegistro <= H.dtCriacaoRegistro  
		ORDER BY dtCriacaoRegistro DESC  
		) as nrSequenciaH31
       , 0 nrNossoNumeroCU, null cdTipoCadastroCU, null nrParcelaCU, null nrParcelaInicial, null nrParcelaFinal
       , null nrNaturezaReceitaCU, null cdTipoOperacaoCU, null cdTipoValorCU, null dtMovimentoCU
       , null cdTipoHistoricoCU, null nrSequenciaCU, null stParcelaCU, null cdTributoCU, null vlOperacaoCU
       , null vlDescontoCU
FROM        DATAVIEW_MOVIMENTOCONTABIL vmc INNER JOIN 
            HISTORICO H ON
            H.cdTipoCadastro = vmc.cdTipoCadastro AND
		  H.nrCadastro = vmc.nrCadastro AND
            H.dtAnoDebito = vmc.dtAnoDebito AND
            H.cdDivida = vmc.cdDivida AND
            H.cdSubDivida = vmc.cdSubDivida AND
            H.nrParcela = vmc.nrParcela AND
            H.cdTipoHistorico = vmc.cdTipoHistorico AND
            H.dtMovimento = vmc.dtMovimento AND
            H.nrSequencia = vmc.nrSequencia LEFT JOIN MotivoHistorico MH ON
                H.cdMotivoHistorico = MH.cdMotivoHistorico INNER JOIN 
            DEBITO D ON
                D.cdTipoCadastro = H.cdTipoCadastro AND
            D.nrCadastro = H.nrCadastro AND
            D.dtAnoDebito = H.dtAnoDebito AND
            D.cdDivida = H.cdDivida AND
            D.cdSubDivida = H.cdSubDivida AND
            D.nrParcela = H.nrParcela
WHERE       vmc.cdTipoMovimento = 1 AND
            vmc.dtContabil BETWEEN '" + DataInicial.ToString("yyyy-MM-dd") + "' and '" + DataFinal.ToString("yyyy-MM-dd") + @"' AND
            vmc.vlOperacao > 0 AND
            vmc.cdTipoHistorico<>2 AND
            ((vmc.inReparcelamento = 'N'AND
			vmc.stMovimento in (1,5,9) AND
              vmc.cdTipoOperacao in (10,11,13,15,16,20,21,29,30) AND
			vmc.cdTipoValor = 1) OR
              (vmc.stMovimento in (1,5,7,9) AND vmc.cdTipoOperacao = 9 AND vmc.cdTipoValor = 1) OR
              (vmc.inReparcelamento= 'N' AND
			vmc.stMovimento in (1,5,9) AND
			vmc.cdTipoOperacao = 23 AND
			vmc.cdTipoValor = 5)) AND 
              (CASE WHEN vmc.inestorno=1 then 
               COALESCE( ( SELECT TOP 1 1 FROM Historico HE
			WHERE   HE.cdTipoCadastro = H.cdTipoCadastro
				AND HE.nrCadastro = H.nrCadastro
				AND HE.dtAnoDebito = H.dtAnoDebito
				AND HE.cdDivida = H.cdDivida
				AND HE.cdSubDivida = H.cdSubDivida
				AND HE.nrParcela = H.nrParcela
				AND HE.dtMovimento = H.dtMovtoOrigem
				AND HE.cdTipoHistorico = H.cdTipoHistOrigem
				AND HE.nrSequencia = H.nrSeqOrigem
				AND HE.dtContabil >= '2020-01-01'),0)
       ELSE 1 END)= 1 
       and not (exists (select top 1 1 from DebitoReparcelado DR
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
                 and   TR.nrParcela = D.nrParcela))";
        }

        /// <summary>
        /// Returns the single-quota branch, reporting each matching parcel with operation 23 and a
        /// fixed reason text. TBCOTAUNICA links a quota to its principal movement DCU, and
        /// CotaUnica supplies the parcel range nrParcelaInicial to nrParcelaFinal that the quota
        /// covers. A quota counts only when every parcel in that range has a matching movement:
        /// COUNT(DISTINCT nrParcela) must equal the range size, so a range of 3 to 6 needs four
        /// distinct parcels. vlDescontoCU sums, rounded to two places, the value-type-5 rows
        /// sharing DCU's principal movement, tribute and rateio. When there are none, SUM gives
        /// NULL.
        /// </summary>
        string ObterBaixaCotaUnica(DateTime DataInicial, DateTime DataFinal)
        {
            // The eleven placeholders are filled by position. {0}, {1}, {4} and {5} hold the
            // requested range. {6}, {7}, {9} and {10} span 1 January to 31 December of
            // DataInicial's year. {2}, {3} and {8} receive the 1 January DateTime itself. The
            // first SELECT reads movement-type-3 rows of
            // DATAVIEW_MOVIMENTOCONTABIL_IMPLANTACAO_SALDO dated that 1 January, with history 31
            // for parcel status 1 and 29 otherwise. The second reads type-1 movements of that year
            // with history 31 whose principal operation is 22, or 12 outside history 22. It skips
            // parcels having such a type-3 row, so those are reported only through the first
            // SELECT, if at all.
            return string.Format(@" SELECT D.nrNossoNumero, vmc.cdTipoCadastro, vmc.cdTipoValor, vmc.nrNaturezaReceita, vmc.dtMovimento, vmc.stParcela, vmc.cdTributo, vmc.dtContabil
                            , 23 cdTipoOperacao
                            , CASE WHEN vmc.inEstorno = 0 THEN 'N' ELSE 'S' END AS IndicativoEstornoBaixa
                            , 'Desconto concedido conforme Código Tributário Municipal e demais legislações vigentes' MotivoBaixa
                            , vmc.cdTipoHistorico, vmc.nrSequencia,  vmc.vlOperacao
                            , (SELECT TOP 1 H.dtMovimento FROM Historico H
                                WHERE H.cdTipoCadastro = vmc.cdTipoCadastro 
                                AND H.nrCadastro = vmc.nrCadastro 
                                AND H.dtAnoDebito = vmc.dtAnoDebito 
                                AND H.cdDivida = vmc.cdDivida 
                                AND H.cdSubDivida = vmc.cdSubDivida 
                                AND H.nrParcela = vmc.nrParcela 
                                AND H.cdTipoHistorico=31
                                AND H.dtCriacaoRegistro <= vmc.dtCriacaoRegistro
                                ORDER BY H.dtCriacaoRegistro DESC
                                ) as dtmovimentoH31
                            , 31 as cdTipoHistoricoH31
                            , (SELECT TOP 1 H.nrSequencia FROM Historico H
                                WHERE H.cdTipoCadastro = vmc.cdTipoCadastro 
                                AND H.nrCadastro = vmc.nrCadastro 
                                AND H.dtAnoDebito = vmc.dtAnoDebito 
                                AND H.cdDivida = vmc.cdDivida 
                                AND H.cdSubDivida = vmc.cdSubDivida 
                                AND H.nrParcela = vmc.nrParcela 
                                AND H.cdTipoHistorico=31
                                AND H.dtCriacaoRegistro <= vmc.dtCriacaoRegistro
                                ORDER BY H.dtCriacaoRegistro DESC
                                ) as nrSequenciaH31
                            , TC.nrNossoNumero nrNossoNumeroCU, DCU.cdTipoCadastro cdTipoCadastroCU, DCU.nrParcela nrParcelaCU,CotaUnica.nrParcelaInicial, CotaUnica.nrParcelaFinal
                            , DCU.nrNaturezaReceita nrNaturezaReceitaCU, DCU.cdTipoOperacao cdTipoOperacaoCU, DCU.cdTipoValor cdTipoValorCU, DCU.dtMovimento dtMovimentoCU
                            , DCU.cdTipoHistorico cdTipoHistoricoCU, DCU.nrSequencia nrSequenciaCU, DCU.stParcela stParcelaCU, DCU.cdTributo cdTributoCU, DCU.vlOperacao vlOperacaoCU
                            , CASE WHEN vmc.CDTIPOVALOR=1 THEN 
                                (SELECT ROUND(SUM(DCU2.VLOPERACAO),2) vlDescontoCU FROM DATAVIEW_MOVIMENTOCONTABIL DCU2 
                                WHERE 
                                DCU2.IDMOVIMENTOCONTABILPRINCIPAL=DCU.IDMOVIMENTOCONTABILPRINCIPAL
                                AND DCU2.CDTRIBUTO=DCU.CDTRIBUTO
                                AND DCU2.nrRateio=DCU.nrRateio
                                AND DCU2.CDTIPOVALOR=5)
                              ELSE 0 END vlDescontoCU
                    FROM TBCOTAUNICA TC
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
                        AND vmc.dtContabil = '{2}'
                        and vmc.cdTipoValor = 1
                        and vmc.cdTipoHistorico=CASE WHEN vmc.STPARCELA=1 THEN 31 ELSE 29 END 
                    AND (SELECT COUNT(DISTINCT nrParcela) 
                         FROM DATAVIEW_MOVIMENTOCONTABIL_IMPLANTACAO_SALDO vmc2 
                         WHERE vmc2.cdTipoCadastro = DCU.cdTipoCadastro
                            AND vmc2.nrCadastro = DCU.nrCadastro
                            AND vmc2.dtAnoDebito = DCU.dtAnoDebito
                            AND vmc2.cdDivida = DCU.cdDivida
                            AND vmc2.cdSubDivida = DCU.cdSubDivida
                            AND vmc2.nrParcela BETWEEN CotaUnica.nrParcelaInicial AND CotaUnica.nrParcelaFinal
                            AND vmc2.cdTipoValor = 1
                            AND vmc2.nrRateio=1
                            AND vmc2.dtContabil = '{3}') = (CotaUnica.nrParcelaFinal - CotaUnica.nrParcelaInicial)+1 

                    UNION

                    SELECT D.nrNossoNumero, vmc.cdTipoCadastro, vmc.cdTipoValor, vmc.nrNaturezaReceita, vmc.dtMovimento, vmc.stParcela, vmc.cdTributo, vmc.dtContabil
                         , 23 cdTipoOperacao
                         , CASE WHEN vmc.inEstorno = 0 THEN 'N' ELSE 'S' END AS IndicativoEstornoBaixa
                         , 'Desconto concedido conforme Código Tributário Municipal e demais legislações vigentes' MotivoBaixa
                         , vmc.cdTipoHistorico, vmc.nrSequencia, vmc.vlOperacao
                         , (SELECT TOP 1 H.dtMovimento FROM Historico H
                            WHERE H.cdTipoCadastro = vmc.cdTipoCadastro 
                            AND H.nrCadastro = vmc.nrCadastro 
                            AND H.dtAnoDebito = vmc.dtAnoDebito 
                            AND H.cdDivida = vmc.cdDivida 
                            AND H.cdSubDivida = vmc.cdSubDivida 
                            AND H.nrParcela = vmc.nrParcela 
                            AND H.cdTipoHistorico=31
                            AND H.dtCriacaoRegistro <= vmc.dtCriacaoRegistro
                            ORDER BY H.dtCriacaoRegistro DESC
                            ) as dtmovimentoH31
                         , 31 as cdTipoHistoricoH31
                         , (SELECT TOP 1 H.nrSequencia FROM Historico H
                            WHERE H.cdTipoCadastro = vmc.cdTipoCadastro 
                            AND H.nrCadastro = vmc.nrCadastro 
                            AND H.dtAnoDebito = vmc.dtAnoDebito 
                            AND H.cdDivida = vmc.cdDivida 
                            AND H.cdSubDivida = vmc.cdSubDivida 
                            AND H.nrParcela = vmc.nrParcela 
                            AND H.cdTipoHistorico=31
                            AND H.dtCriacaoRegistro <= vmc.dtCriacaoRegistro
                            ORDER BY H.dtCriacaoRegistro DESC
                            ) as nrSequenciaH31
                         , TC.nrNossoNumero nrNossoNumeroCU, DCU.cdTipoCadastro cdTipoCadastroCU, DCU.nrParcela nrParcelaCU,CotaUnica.nrParcelaInicial, CotaUnica.nrParcelaFinal
                         , DCU.nrNaturezaReceita nrNaturezaReceitaCU, DCU.cdTipoOperacao cdTipoOperacaoCU, DCU.cdTipoValor cdTipoValorCU, DCU.dtMovimento dtMovimentoCU
                         , DCU.cdTipoHistorico cdTipoHistoricoCU, DCU.nrSequencia nrSequenciaCU, DCU.stParcela stParcelaCU, DCU.cdTributo cdTributoCU, DCU.vlOperacao vlOperacaoCU
                         , CASE WHEN vmc.CDTIPOVALOR=1 THEN 
                           (SELECT ROUND(SUM(DCU2.VLOPERACAO),2) vlDescontoCU FROM DATAVIEW_MOVIMENTOCONTABIL DCU2 
                           WHERE 
                           DCU2.IDMOVIMENTOCONTABILPRINCIPAL=DCU.IDMOVIMENTOCONTABILPRINCIPAL
                           AND DCU2.CDTRIBUTO=DCU.CDTRIBUTO
                           AND DCU2.nrRateio=DCU.nrRateio
                           AND DCU2.CDTIPOVALOR=5)
                        ELSE 0 END vlDescontoCU
                    FROM TBCOTAUNICA TC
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
	                    on D.cdTipoCadastro = vmc.cdTipoCadastro 
	                    and D.nrCadastro = vmc.nrCadastro 
	                    and D.dtAnoDebito = vmc.dtAnoDebito 
	                    and D.cdDivida = vmc.cdDivida 
	                    and D.cdSubDivida = vmc.cdSubDivida 
	                    and D.nrParcela = vmc.nrParcela 
	                WHERE DCU.dtContabil BETWEEN '{4}' and '{5}' 
                        AND vmc.dtContabil between '{6}' and '{7}' 
                        and vmc.cdTipoValor = 1
                        and vmc.cdTipoHistorico=31                 
	                    and (DCU.cdTipoOperacao = 22 or (DCU.cdTipoOperacao = 12 and DCU.cdTipoHistorico <> 22))
                    AND NOT EXISTS(
                       SELECT TOP 1 1 FROM DATAVIEW_MOVIMENTOCONTABIL_IMPLANTACAO_SALDO  vmcIS 
                       WHERE vmcIS.cdTipoCadastro = vmc.cdTipoCadastro
                        AND vmcIS.nrCadastro = vmc.nrCadastro
                        AND vmcIS.dtAnoDebito = vmc.dtAnoDebito
                        AND vmcIS.cdDivida = vmc.cdDivida
                        AND vmcIS.cdSubDivida = vmc.cdSubDivida
                        AND vmcIS.nrParcela = vmc.nrParcela
                        AND vmcIS.dtContabil = '{8}'
                        AND vmcIS.cdTipoMovimento = 3)
                    AND (SELECT COUNT(DISTINCT nrParcela) 
                       FROM DATAVIEW_MOVIMENTOCONTABIL vmc2 
                       WHERE vmc2.cdTipoCadastro = vmc.cdTipoCadastro
                       AND vmc2.nrCadastro = vmc.nrCadastro
                       AND vmc2.dtAnoDebito = vmc.dtAnoDebito
                       AND vmc2.cdDivida = vmc.cdDivida
                       AND vmc2.cdSubDivida = vmc.cdSubDivida
                       AND vmc2.nrParcela BETWEEN CotaUnica.nrParcelaInicial AND CotaUnica.nrParcelaFinal
                       AND vmc2.cdTipoValor = vmc.cdTipoValor
                       AND vmc2.nrRateio = vmc.nrRateio
                       AND vmc2.cdTipoMovimento = vmc.cdTipoMovimento
                       AND vmc2.dtContabil between '{9}' and '{10}'
                       ) = (CotaUnica.nrParcelaFinal - CotaUnica.nrParcelaInicial)+1 ", DataInicial.ToString("yyyy-MM-dd")
                        , DataFinal.ToString("yyyy-MM-dd")
                        , new System.DateTime(DataInicial.Year, 1, 1)
                        , new System.DateTime(DataInicial.Year, 1, 1)
                        , DataInicial.ToString("yyyy-MM-dd")
                        , DataFinal.ToString("yyyy-MM-dd")
                        , new System.DateTime(DataInicial.Year, 1, 1).ToString("yyyy-MM-dd")
                        , new System.DateTime(DataInicial.Year, 12, 31).ToString("yyyy-MM-dd")
                        , new System.DateTime(DataInicial.Year, 1, 1)
                        , new System.DateTime(DataInicial.Year, 1, 1).ToString("yyyy-MM-dd")
                        , new System.DateTime(DataInicial.Year, 12, 31).ToString("yyyy-MM-dd"));                      
        }         
    }
}
