/*
 * Selects which queued S-2231 events are to be removed for a given key. Events returned by the
 * queue lookup for that key are narrowed to the key's inscription type and number. They are then
 * narrowed to events whose submission has completed and which are not regenerated. The rest pass
 * through the base class's ProcessarEventos, and its ordered exclusion list comes back highest ID
 * first.
 */
using GARMETIX.GP.AcessoDados.ConnFactory;
using System.Collections.Generic;
using System.Linq;
using GARMETIX.GP.Utils;
using GARMETIX.eSocial.Model;
using GARMETIX.eSocial.Layouts;
using GARMETIX.eSocial.Layouts.Chaves;
using GARMETIX.eSocial.Layouts.Chaves.GP;
using GARMETIX.eSocial.Utils;

namespace GARMETIX.GP.DAL.Eventos.Exclusao
{
    public class ProcessarExlcusaoS2231 : ProcessarExlcusaoNaoPeriodicoBase
    {
        public ProcessarExlcusaoS2231(IConexoesExtrator conexoesExtrator) : base(conexoesExtrator) { }

        public override IEnumerable<EventoNaFila> ObterEventosASeremExcluidos(ChaveEventoBase chave)
        {
            IEnumerable<EventoNaFila> lstExcluir = DAO_Fila.ObterEventoPorChave(chave);

            // An empty lookup returns a fresh empty list at once, so no filtering or
            // ProcessarEventos call happens for it.
            if (lstExcluir != null && !lstExcluir.Any())
            {
                return new List<EventoNaFila>();
            }

            lstExcluir = lstExcluir.Where(e => e.Tp_Inscricao == chave.TpInsc && e.Nr_Inscricao == chave.NrInsc);
            lstExcluir = lstExcluir.Where(e => e.Status == StatusEventoFilaESocial.EnvioConcluido && !e.EhEventoRegerado);
            lstExcluir = ProcessarEventos(lstExcluir).ListaOrdenadaEventosExcluir.OrderByDescending(p => p.ID).AsEnumerable();

            // Returns a fresh empty list when filtering or ProcessarEventos left nothing.
            if (lstExcluir != null && !lstExcluir.Any())
            {
                return new List<EventoNaFila>();
            }

            return lstExcluir;
        }
    }
}
