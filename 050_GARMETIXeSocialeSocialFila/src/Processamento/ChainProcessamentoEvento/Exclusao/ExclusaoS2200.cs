/*
 * Decides how to delete an S-2200 event. It first looks for S3000 events for the same registration
 * and contract that still target an S-2205 or S-2206 and still need deleting. If it finds one, the
 * current queue item goes back to ProcessamentoPendente so it can be retried later. Otherwise the
 * shared S3000 deletion flow runs.
 */
using System.Linq;
using GARMETIX.eSocial.Layouts.Chaves.GP;
using GARMETIX.eSocial.Model;
using GARMETIX.eSocial.Utils;
using GARMETIX.eSocial.Layouts;

namespace GARMETIX.eSocial.eSocialFila.Processamento.ChainProcessamentoEvento.Exclusao
{
    public class ExclusaoS2200 : ExclusaoS3000Base
    {
        #region Metodos

        private bool PossuiS2205OuS2206ASerExcluido(ChaveS2200 chaveS2200)
        {
            var eventos = this.operacoesFila.ObterEventosPorMatricula(chaveS2200.TpInsc, chaveS2200.NrInsc, chaveS2200.CdMatricula, chaveS2200.SqContrato, "S3000");

            // Skips deleted, obsolete and regenerated entries. The S-2205/S-2206 match is a plain
            // substring search on the raw XML text, so it finds those codes anywhere in the
            // document.
            foreach (var evt in eventos.Where(p => !p.EhEventoExcluidoOuObsoleto && !p.EhEventoRegerado && (p.Xml_Evento.Contains("S-2205") || p.Xml_Evento.Contains("S-2206"))).ToList())
            {
                if (PossuiS3000ASerExcluido(evt))
                {
                    return true;
                }
            }

            return false;
        }

        public override void ProcessarExclusao(EventoNaFila eventoNaFila, EventoNaFila eventoASerExcluido)
        {
            var chaveS2200 = EventoUtils.ObterChavePorEvento<ChaveS2200>(eventoASerExcluido.Chave_Evento);

            if (this.PossuiS2205OuS2206ASerExcluido(chaveS2200))
            {
                eventoNaFila.Status = StatusEventoFilaESocial.ProcessamentoPendente;
                this.DAOFila.Update(eventoNaFila);
            }
            else
            {
                base.ProcessarExclusao(eventoNaFila, eventoASerExcluido);
            }
        }
        #endregion
    }
}
