/*
 * Picks the queued eSocial events to be excluded for an event key. ProcessarExlcusaoBase reads
 * candidates through DAOFila and reduces them with ProcessarEventos: when the newest event is a
 * rectification only it is kept, otherwise all are kept. The S2200 subclass walks events newest
 * first, and at the first one with a non-default status it adds the S2205 and S2206 events found
 * with keys rebuilt from that event's matricula and contract. The S2230 subclass starts from
 * events with status EnvioConcluido that are not regenerated and match the key's inscription.
 * Results from the subclasses run from highest to lowest ID.
 */
using GARMETIX.eSocial.Layouts;
using GARMETIX.eSocial.Layouts.Chaves;
using GARMETIX.eSocial.Layouts.Chaves.GP;
using GARMETIX.eSocial.Model;
using GARMETIX.eSocial.Utils;
using GARMETIX.Extrator.DAL;
using GARMETIX.GP.AcessoDados.Bancos;
using GARMETIX.GP.AcessoDados.ConnFactory;
using System.Collections.Generic;
using System.Linq;

namespace GARMETIX.GP.DAL.Eventos.Exclusao
{

    /// <summary>
    /// Result of ProcessarEventos: the chosen events in ascending ID order, the event with the
    /// highest ID, and whether that event is a rectification.
    /// </summary>
    public class ExclusaoDTO
    {
        public bool EhRetificacaoUltimoEvt { get; set; }

        public List<EventoNaFila> ListaOrdenadaEventosExcluir { get; set; }
        public EventoNaFila UltimoEventoLista { get; set; }

        public ExclusaoDTO()
        {
            // The list starts empty so callers can read it even when no events came in.
            ListaOrdenadaEventosExcluir = new List<EventoNaFila>();
        }
    }
    
    public class ProcessarExlcusaoBase
    {
        protected DAOFila DAO_Fila { get; set; }

        public ProcessarExlcusaoBase(IConexoesExtrator conexoes)
        {
            // DAOFila is built from the extractor database's connection string and is shared by
            // all subclasses.
            DAO_Fila = new DAOFila(((BancoBase)conexoes.BancoExtrator).ConnectionString);
        }

        protected virtual ExclusaoDTO ProcessarEventos(IEnumerable<EventoNaFila> lstEventosExcluir)
        {
            ExclusaoDTO dto = new ExclusaoDTO();
            // Ascending ID order makes Last() the newest event. For example, IDs 7, 3, 9 sort to
            // 3, 7, 9; if event 9's XML is a rectification the list is just [9], otherwise it is
            // [3, 7, 9]. Empty input leaves the list empty, UltimoEventoLista null and the flag
            // false.
            var evtOrdenados = lstEventosExcluir.OrderBy(l => l.ID);

            if (evtOrdenados.Count() > 0)
            {
                dto.UltimoEventoLista = evtOrdenados.Last();
                if (EventoUtils.EhEventoDeRetificacao(dto.UltimoEventoLista.Xml_Evento))
                {
                    dto.EhRetificacaoUltimoEvt = true;
                    dto.ListaOrdenadaEventosExcluir.Add(dto.UltimoEventoLista);
                }
                else
                {
                    dto.EhRetificacaoUltimoEvt = false;
                    dto.ListaOrdenadaEventosExcluir.AddRange(evtOrdenados);
                }
            }
            return dto;
        }


        public virtual IEnumerable<EventoNaFila> ObterEventosASeremExcluidos(ChaveEventoBase chave)
        {
            var eventos = DAO_Fila.ObterEventoAExcluir(chave);
            // Returns the candidates for the given key after the rectification rule, in ascending
            // ID order.
            return ProcessarEventos(eventos).ListaOrdenadaEventosExcluir;
        }
    }

    public class ProcessarExlcusaoNaoPeriodicoBase : ProcessarExlcusaoBase
    {
        public ProcessarExlcusaoNaoPeriodicoBase(IConexoesExtrator conexoesExtrator) : base(conexoesExtrator)
        {

        }

        public virtual List<EventoNaFila> ObterEventoS2205(ChaveEventoBaseGP chave, int cdMatricula, int sqContrato)
        {
            var lstEventosEnviarExcluir = new List<EventoNaFila>();
            // The S2205 key copies company, inscription and layout version from the caller's key
            // and takes matricula and contract from the parameters.
            var chaveNaTabela = new ChaveS2205
            {
                CdEmpresa = chave.CdEmpresa,
                TpInsc = chave.TpInsc,
                NrInsc = chave.NrInsc,
                SqContrato = sqContrato,
                CdMatricula = cdMatricula,
                VersaoLayout = chave.VersaoLayout
            };

            // Sorted newest first. ProcessarEventos re-sorts its own copy, but the
            // non-rectification branch adds this descending list, so the result runs from highest
            // to lowest ID.
            List<EventoNaFila> evts = DAO_Fila.ObterEventoAExcluir(chaveNaTabela).OrderByDescending(p => p.ID).ToList();
            if (evts.Count > 0)
            {
                ExclusaoDTO dto = base.ProcessarEventos(evts);
                if (dto.EhRetificacaoUltimoEvt)
                {
                    lstEventosEnviarExcluir.Add(dto.UltimoEventoLista);
                }
                else
                {
                    lstEventosEnviarExcluir.AddRange(evts);
                }
            }
            return lstEventosEnviarExcluir;
        }


    }

    public class ProcessarExlcusaoS2200 : ProcessarExlcusaoNaoPeriodicoBase
    {
        public ProcessarExlcusaoS2200(IConexoesExtrator conexoesExtrator) : base(conexoesExtrator)
        {

        }

        private List<EventoNaFila> ObterEventoS2206(ChaveS2200 ChaveS2200)
        {

            var lstEventosEnviarExcluir = new List<EventoNaFila>();
            // Uses the same selection as ObterEventoS2205, for S2206 events, with every key field
            // taken from the S2200 key.
            var chaveNaTabela = new ChaveS2206
            {
                CdEmpresa = ChaveS2200.CdEmpresa,
                SqContrato = ChaveS2200.SqContrato,
                CdMatricula = ChaveS2200.CdMatricula,
                TpInsc = ChaveS2200.TpInsc,
                NrInsc = ChaveS2200.NrInsc,
                VersaoLayout = ChaveS2200.VersaoLayout
            };

            List<EventoNaFila> evts = DAO_Fila.ObterEventoAExcluir(chaveNaTabela).OrderByDescending(p => p.ID).ToList();
            if (evts.Count > 0)
            {
                ExclusaoDTO dto = base.ProcessarEventos(evts);
                if (dto.EhRetificacaoUltimoEvt)
                {
                    lstEventosEnviarExcluir.Add(dto.UltimoEventoLista);
                }
                else
                {
                    lstEventosEnviarExcluir.AddRange(evts);
                }
            }
            return lstEventosEnviarExcluir;
        }

        public override IEnumerable<EventoNaFila> ObterEventosASeremExcluidos(ChaveEventoBase chave)
        {
            var lstEventosEnviarExcluir = new List<EventoNaFila>();
            var eventos = DAO_Fila.ObterEventoAExcluir(chave);
            var evtOrdenados = base.ProcessarEventos(eventos).ListaOrdenadaEventosExcluir.OrderByDescending(p => p.ID);
            foreach (EventoNaFila evento in evtOrdenados)
            {
                // An event whose Status is the enum's default value is added and the walk
                // continues. The first event with any other status brings in its S2205 and S2206
                // events, then itself, and ends the walk, so older events are dropped. For
                // example, IDs 12 (default) and 10 (other) give [12, the S2205 events, the S2206
                // events, 10].
                if (evento.Status != default(StatusEventoFilaESocial))
                {
                    // The matricula and contract for the related lookups come from this event's
                    // stored key, not from the key passed in.
                    var chaveS2200 = evento.Chave_Evento.ObterChavePorEvento<ChaveS2200>();

                    //Buscar alteraçao contratual enviada e a de exclusao
                    var evts2205 = ObterEventoS2205(chaveS2200, chaveS2200.CdMatricula, chaveS2200.SqContrato);
                    if (evts2205 != null)
                    {
                        lstEventosEnviarExcluir.AddRange(evts2205);
                    }


                    //Buscar evento Estimado Enviado e evento Estimado de exclusao
                    var evts2206 = ObterEventoS2206(chaveS2200);
                    if (evts2206 != null)
                    {
                        lstEventosEnviarExcluir.AddRange(evts2206);
                    }


                    lstEventosEnviarExcluir.Add(evento);
                    break;
                }
                else
                {
                    lstEventosEnviarExcluir.Add(evento);
                }
            }
            return lstEventosEnviarExcluir;
        }
    }

    public class ProcessarExlcusaoS2230 : ProcessarExlcusaoNaoPeriodicoBase
    {
        public ProcessarExlcusaoS2230(IConexoesExtrator conexoesExtrator) : base(conexoesExtrator)
        {

        }

        public override IEnumerable<EventoNaFila> ObterEventosASeremExcluidos(ChaveEventoBase chave)
        {
            var lstEventosEnviarExcluir = new List<EventoNaFila>();
            // Only events matching the key's inscription type and number, with status
            // EnvioConcluido and not regenerated, are candidates.
            var eventosSucesso = DAO_Fila.ObterEventoPorChave(chave)
				.Where(e => e.Tp_Inscricao == chave.TpInsc && e.Nr_Inscricao == chave.NrInsc)
				.Where(e => e.Status == StatusEventoFilaESocial.EnvioConcluido && ! e.EhEventoRegerado);
            var eventosOrdenados = base.ProcessarEventos(eventosSucesso).ListaOrdenadaEventosExcluir.OrderByDescending(p => p.ID);
            foreach (EventoNaFila evento in eventosOrdenados)
            {
                // Both branches add the event, so the result is the processed list in descending
                // ID order.
                if (evento.Status != default(StatusEventoFilaESocial))
                {
                    var chaveS2230 = evento.Chave_Evento.ObterChavePorEvento<ChaveS2230>();
                    lstEventosEnviarExcluir.Add(evento);
                }
                else
                {
                    lstEventosEnviarExcluir.Add(evento);
                }
            }
            return lstEventosEnviarExcluir;
        }

    }


}
