/*
 * Reads reversal entries from the accounting movement view over a range of accounting dates and
 * returns them as EstornoDiarioArrecadacaoARDTO rows. The single method builds one SQL text and
 * passes it to the shared Database instance. That query joins each movement to its DEBITO row for
 * nrNossoNumero, and to the Historico row with the same key, history type, movement date and
 * sequence for the origin fields and reason code. No state is kept between calls.
 */
using Dapper;
using JALTENOR.AR.Dominio;
using System;
using System.Collections.Generic;
using Torravo.AdmDados.Common;

namespace JALTENOR.AR.DAL
{
    /// <summary>
    /// Representa o <see cref="EstornoDiarioArrecadacaoDAO"/>.
    /// </summary>
    public class EstornoDiarioArrecadacaoDAO 
    {
        /// <summary>
        /// Obtem o estorno diário da arrecadação
        /// </summary>
        public IEnumerable<EstornoDiarioArrecadacaoARDTO> ObterEstornoDiarioArrecadacaoAR(DateTime DataInicial, DateTime DataFinal)
        {
            // The dates are inlined as yyyy-MM-dd literals, so any time of day in DataInicial or
            // DataFinal is ignored. BETWEEN includes both ends, so passing the same day twice
            // selects that one day, and a DataInicial later than DataFinal selects nothing. The
            // COALESCE returns 'Motivo não informado.' when no MotivoHistorico row of type 1
            // matches the history's reason code. vlOperacao is summed only over positive values
            // and rounded to 2 places. Each group covers every other selected column plus
            // H.cdMotivoHistorico, so rows that differ only in reason code stay separate.
            string sql = 
                " SELECT d.nrNossoNumero AS NossoNumero " +
                "   , vmc.dtcontabil AS DataContabil " +
                "   , vmc.nrNaturezaReceita AS NaturezaReceita " +
                "   , vmc.cdTipoOperacao AS TipoOperacao " +
                "   , vmc.cdTipoValor AS TipoValor " +
                "   , vmc.dtMovimento AS DataMovimento " +
                "   , vmc.cdTipoHistorico AS TipoHistorico " +
                "   , vmc.nrSequencia AS NumeroSequencia " +
                "   , vmc.stParcela AS SituacaoParcela " +
                "   , h.dtMovtoOrigem AS DataMovimentoHistoricoArrecadacao " +
                "   , h.cdTipoHistOrigem AS TipoHistoricoHistoricoArrecadacao " +
                "   , h.nrSeqOrigem AS NumeroSequenciaHistoricoArrecadacao " +
                "   , COALESCE((SELECT MH.dsMotivoHistorico " +
                "   FROM MotivoHistorico MH " +
                "  WHERE MH.cdMotivoHistorico = H.cdMotivoHistorico " +
                "  AND MH.tpMotivoHistorico = 1 " +
                "  ), 'Motivo não informado.') AS DescricaoMotivoEstorno " +
                "  , ROUND(SUM(vlOperacao),2) AS ValorOperacao " +
                                " FROM DATAVIEW_MOVIMENTOCONTABIL vmc " +
                " inner join DEBITO D " +
                " on D.cdTipoCadastro=vmc.cdTipoCadastro " +
                "  and D.nrCadastro=vmc.nrCadastro " +
                "  and D.dtAnoDebito =vmc.dtAnoDebito " +
                "  and D.cdDivida =vmc.cdDivida " +
                "  and D.cdSubDivida =vmc.cdSubDivida " +
                "  and D.nrParcela =vmc.nrParcela " +
                " INNER JOIN Historico H ON " +
                "  H.cdTipoCadastro=vmc.cdTipoCadastro " +
                "   and H.nrCadastro=vmc.nrCadastro " +
                "   and H.dtAnoDebito =vmc.dtAnoDebito " +
                "   and H.cdDivida =vmc.cdDivida " +
                "   and H.cdSubDivida =vmc.cdSubDivida " +
                " and H.nrParcela =vmc.nrParcela " +
                "  and H.cdTipoHistorico = vmc.cdTipoHistorico " +
                "  AND H.dtMovimento = vmc.dtMovimento " +
                "  AND H.nrSequencia = vmc.nrSequencia " +
                "  WHERE vmc.cdTipoMovimento = 1 " +
                " and vmc.stMovimento IN (1, 5, 9) " +
                " and (vmc.cdTipoOperacao = 22 " +
                " or (vmc.cdTipoOperacao = 12 and vmc.cdTipoHistorico <> 42)) " +
                " and vmc.cdTipoOperacaoOrigem = 0 and vmc.dtContabil  between '" + DataInicial.ToString("yyyy-MM-dd") +
                "' and '" + DataFinal.ToString("yyyy-MM-dd") + "' and vmc.inEstorno = 1 " +
                " and vmc.vlOperacao > 0 " +
                " and vmc.cdTipoValor IN (1,2,3,4,9) " +
                " GROUP BY d.nrNossoNumero, vmc.dtcontabil, vmc.nrNaturezaReceita, vmc.cdTipoOperacao, vmc.cdTipoValor, vmc.dtMovimento, vmc.cdTipoHistorico, vmc.nrSequencia, vmc.stParcela " +
                " , H.dtMovtoOrigem, H.cdTipoHistOrigem, H.nrSeqOrigem, H.cdMotivoHistorico " +
                " ORDER BY d.nrNossoNumero, vmc.dtcontabil, vmc.nrNaturezaReceita, vmc.cdTipoOperacao, vmc.cdTipoValor, vmc.dtMovimento, vmc.cdTipoHistorico, vmc.nrSequencia, vmc.stParcela " +
                " , H.dtMovtoOrigem, H.cdTipoHistOrigem, H.nrSeqOrigem, H.cdMotivoHistorico ";

            // The AS aliases in the query are the column names handed to SelecionarDados, and the
            // rows come back in the ORDER BY sequence of the query.
            return Database.Instancia().SelecionarDados<EstornoDiarioArrecadacaoARDTO>(sql);
        }
    }
}
