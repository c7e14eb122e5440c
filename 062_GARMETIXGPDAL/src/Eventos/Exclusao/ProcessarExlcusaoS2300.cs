/*
 * Builds the list of queued events to remove when an S-2300 is excluded. The main method walks the
 * events processed by the base class's ProcessarEventos from highest ID down. It keeps every event
 * still pending processing. At the first event that is not pending, it adds that worker's S-2205
 * events, then any S-2306 events, then the event itself, and stops. Later lower-ID events are
 * never examined. The private helper derives an S-2306 key from the S-2300 key to find those
 * S-2306 events.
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
    public class ProcessarExlcusaoS2300 : ProcessarExlcusaoNaoPeriodicoBase
    {
        public ProcessarExlcusaoS2300(IConexoesExtrator conexoesExtrator) : base(conexoesExtrator) { }

        /// <summary>
        /// Copies the company, contract, registration, inscription and layout version from the
        /// S-2300 key into an S-2306 key. It looks up that key's events to exclude, highest ID
        /// first. If ProcessarEventos reports a rectification of the last event, only that last
        /// event is returned; otherwise every found event is. When nothing is found, the result is
        /// an empty list rather than null.
        /// </summary>
        private List<EventoNaFila> ObterEventoS2306(ChaveS2300 ChaveS2300)
        {
            List<EventoNaFila> lst = new List<EventoNaFila>();

            ChaveS2306 chaveS2306 = new ChaveS2306();
            chaveS2306.CdEmpresa = ChaveS2300.CdEmpresa;
            chaveS2306.SqContrato = ChaveS2300.SqContrato;
            chaveS2306.CdMatricula = ChaveS2300.CdMatricula;
            chaveS2306.TpInsc = ChaveS2300.TpInsc;
            chaveS2306.NrInsc = ChaveS2300.NrInsc;
            chaveS2306.VersaoLayout = ChaveS2300.VersaoLayout;

            var lista = DAO_Fila.ObterEventoAExcluir(chaveS2306)
                                           .OrderByDescending(p => p.ID)
                                           .ToList();

            if (lista.Count != 0)
            {
                ExclusaoDTO dto = ProcessarEventos(lista);

                if (dto.EhRetificacaoUltimoEvt)
                {
                    lst.Add(dto.UltimoEventoLista);
                }
                else
                {
                    lst.AddRange(lista);
                }
            }

            return lst;
        }

        /// <summary>
        /// The result is ordered pending events first (in descending ID), then S-2205 events, then
        /// S-2306 events, and finally the first non-pending event.
        /// </summary>
        public IEnumerable<EventoNaFila> ObterEventosASeremExcluidos(ChaveEventoBaseGP chave)
        {
            List<EventoNaFila> lstExcluir = new List<EventoNaFila>();

            IEnumerable<EventoNaFila> eventosASerExcluido = DAO_Fila.ObterEventoAExcluir(chave);
            foreach (var evento in ProcessarEventos(eventosASerExcluido).ListaOrdenadaEventosExcluir.OrderByDescending(p => p.ID))
            {
                // Pending events are collected and the walk continues, so several of them can be
                // returned together.
                if (evento.Status == StatusEventoFilaESocial.ProcessamentoPendente)
                {
                    lstExcluir.Add(evento);
                    continue;
                }
                else
                {
                    // The S-2300 key is read from the event's stored key, not from the key passed
                    // in, so related events are looked up for that specific event.
                    ChaveS2300 chaveS2300 = evento.Chave_Evento.ObterChavePorEvento<ChaveS2300>();
                    
                    //Exclui o S-2205 do funcionario
                    var lstEventoS2205 = ObterEventoS2205(    chaveS2300, chaveS2300.CdMatricula, chaveS2300.SqContrato);
                    if (lstEventoS2205 != null)
                    {
                        lstExcluir.AddRange(lstEventoS2205);
                    }
                    
                    //Exclui se existir S-2306 (Sem validar vinculo, uma vez que o S-2300 excluido anteriormente aponta)
                    var lstEventoS2306 = ObterEventoS2306(chaveS2300);
                    if (lstEventoS2306 != null)
                    {
                        lstExcluir.AddRange(lstEventoS2306);
                    }
                    lstExcluir.Add(evento);
                    // Stops after the first non-pending event, so its related events are gathered
                    // at most once per call.
                    break;
                }
            }
            return lstExcluir;
        }
    }
}
