/*
 * Runs the shared flow that deletes an event by means of an S3000 exclusion event. Given the
 * exclusion item and the event it targets, it takes one of several paths: ignore both if the
 * target never finished sending, wait while the communicator is still busy, delete an unsent
 * target directly in the communicator, or write the target's receipt into the S3000 XML and queue
 * its sending on Hangfire. The API and DAOFila properties create the communicator client and the
 * queue DAO on first use and cache them in the backing properties. Subclasses override
 * ProcessarExclusao to add preconditions, and can use PossuiS3000ASerExcluido to ask whether an
 * S3000 still has work left.
 */
using System;
using System.Linq;
using GARMETIX.eSocial.APIComunicacaoEletronica;
using GARMETIX.eSocial.APIComunicacaoEletronica.Models;
using GARMETIX.eSocial.APIComunicacaoEletronica.Models.Responses;
using GARMETIX.eSocial.eSocialFila.Operacoes.Fila;
using GARMETIX.eSocial.Layouts;
using GARMETIX.eSocial.Layouts.Chaves;
using GARMETIX.eSocial.Layouts.Chaves.GP;
using GARMETIX.eSocial.Layouts.v_S_01_00_00.S3000;
using GARMETIX.eSocial.Model;
using GARMETIX.eSocial.Utils;
using GARMETIX.GP.AcessoDados;
using GARMETIX.GP.AcessoDados.Bancos;
using GARMETIX.GP.AcessoDados.ConnFactory;
using GARMETIX.GP.Utils;
using GARMETIX.Extrator.DAL;
using Hangfire;
using NLog;

namespace GARMETIX.eSocial.eSocialFila.Processamento.ChainProcessamentoEvento.Exclusao
{
    public abstract class ExclusaoS3000Base
    {
        #region Propriedades

        /// <summary>
        /// Backing field for API. If it is assigned before first use, the factory is never called.
        /// </summary>
        protected APIComunicador _API { get; set; }

        protected DAOFila _DAO { get; set; }

        protected EventoNaFila _eventoExclusao { get; set; }

        protected Processador _processador { get; set; }

        protected APIComunicador API
        {
            get
            {
                if (_API == null)
                {
                    // Created once per instance with the arguments null and false, then reused.
                    _API = APIComunicacaoEletronicaFactory.Criar(null, false);
                }

                return _API;
            }
        }

        protected DAOFila DAOFila
        {
            get
            {
                if (_DAO == null)
                {
                    // Built on the extractor database connection and cached for the lifetime of
                    // this instance.
                    _DAO = new DAOFila((BancoBase)ConnectionFactory.ConexoesExtrator.BancoExtrator);
                }

                return _DAO;
            }
        }

        protected Logger Logger { get; private set; }

        public OperacoesFilaGP operacoesFila { get; set; }

        #endregion Propriedades

        #region Metodos

        public ExclusaoS3000Base()
        {
            // The logger is named after the runtime type, so subclasses log under their own names.
            this.Logger = LogManager.GetLogger(this.GetType().FullName);
            this.operacoesFila = new OperacoesFilaGP();

            this._processador = new Processador();
        }

        /// <summary>
        /// Returns false for null. Returns true when the S3000 has not reached EnvioConcluido. When
        /// it has, returns true if the communicator reports any status other than CORRETO.
        /// </summary>
        public bool PossuiS3000ASerExcluido(EventoNaFila evtS3000)
        {
            bool possuiEventoASerExcluido = false;

            if (evtS3000 != null)
            {
                if (evtS3000.Status != StatusEventoFilaESocial.EnvioConcluido)
                {
                    possuiEventoASerExcluido = true;
                }
                else
                {
                    var evtExcluido = this.ObterEventoNoComunicador(evtS3000);

                    possuiEventoASerExcluido = evtExcluido.Status != StatusEventoComunicador.CORRETO;
                }
            }

            return possuiEventoASerExcluido;
        }

        /// <summary>
        /// Writes the target's receipt into the S3000 XML and persists it. It then queues the send
        /// as a Hangfire job, stores that job id on the item, and queues a run of
        /// ProcessarExclusoesS3000.
        /// </summary>
        private void EnviarEventoComunicador(EventoNaFila evento, EventoNoComunicador eventoASerExcluidoNoComunicador)
        {
            var evS3000 = evento;
            this.AtualizarNrRecibo(ref evS3000, eventoASerExcluidoNoComunicador.receipt);
            // Hangfire returns the job id as a string, and Convert.ToInt32 throws FormatException
            // if that string is not numeric.
            evS3000.HangfireJobId = System.Convert.ToInt32(BackgroundJob.Enqueue(() => this.operacoesFila.EnviarEvento(evS3000)));
            DAOFila.Update(evS3000);
            // This is a separate job with no continuation link to the send job, so Hangfire may
            // run the two in either order.
            BackgroundJob.Enqueue(() => this._processador.ProcessarExclusoesS3000());
            evento.HangfireJobId = evS3000.HangfireJobId;
        }

        /// <summary>
        /// Example: if the target's send completed and the communicator reports CORRETO, the
        /// receipt is stamped into the S3000 and the S3000 is sent. If the target is still ABERTO,
        /// the exclusion item is simply set back to pending.
        /// </summary>
        public virtual void ProcessarExclusao(EventoNaFila eventoAtualNaFila, EventoNaFila eventoASerExcluido)
        {
            if (eventoASerExcluido.Status != StatusEventoFilaESocial.EnvioConcluido)
            {
                this.IgnorarExclusao(eventoAtualNaFila, eventoASerExcluido);
            }
            else
            {
                EventoNoComunicador evtExcluido = this.ObterEventoNoComunicador(eventoASerExcluido);

                if (evtExcluido.Existe)
                {
                    switch (evtExcluido.Status)
                    {
                        // The communicator has not finished with the target yet, so the exclusion
                        // item returns to ProcessamentoPendente to be picked up again later.
                        case StatusEventoComunicador.ABERTO:
                        case StatusEventoComunicador.PROCESSAMENTO:
                            eventoAtualNaFila.Status = StatusEventoFilaESocial.ProcessamentoPendente;
                            this.DAOFila.Update(eventoAtualNaFila);
                            break;

                        case StatusEventoComunicador.INCORRETO:
                            // An INCORRETO event with no receipt is deleted directly in the
                            // communicator. On success both items become Ignorado; on an error the
                            // exclusion item returns to pending. An INCORRETO event that does have
                            // a receipt is handled like CORRETO and gets an S3000 sent.
                            if (string.IsNullOrEmpty(evtExcluido.receipt))
                            {
                                var response = this.ExcluirEventoNoComunicador(eventoASerExcluido);

                                if (!response.TemErro)
                                {
                                    eventoAtualNaFila.Status = StatusEventoFilaESocial.Ignorado;
                                    this.DAOFila.Update(eventoAtualNaFila);

                                    eventoASerExcluido.Status = StatusEventoFilaESocial.Ignorado;
                                    this.DAOFila.Update(eventoASerExcluido);
                                }
                                else
                                {
                                    eventoAtualNaFila.Status = StatusEventoFilaESocial.ProcessamentoPendente;
                                    this.DAOFila.Update(eventoAtualNaFila);
                                }
                            }
                            else
                            {
                                this.EnviarEventoComunicador(eventoAtualNaFila, evtExcluido);
                            }

                            break;

                        case StatusEventoComunicador.CORRETO:
                            this.EnviarEventoComunicador(eventoAtualNaFila, evtExcluido);

                            break;

                        // Any other communicator status leaves both items unchanged.
                        default:
                            break;
                    }
                }
                else
                {
                    // A target missing from the communicator is only logged; neither queue item's
                    // status changes.
                    this.Logger.Error("O Evento com ID eSocial: " + eventoASerExcluido.Id_xml_evento + " não pode ser excluído pois não existe no comunicador. ");
                }
            }
        }

        /// <summary>
        /// Deserializes the XML into S3000, sets nrRecEvt, serializes it back and persists it. A
        /// null item is a no-op, and any exception is rethrown unchanged.
        /// </summary>
        protected void AtualizarNrRecibo(ref EventoNaFila evtS3000NaFila, string recibo)
        {
            try
            {
                if (evtS3000NaFila != null)
                {
                    var evS3000 = XMLHelper.Deserialize<S3000>(evtS3000NaFila.Xml_Evento);
                    evS3000.evtExclusao.infoExclusao.nrRecEvt = recibo;
                    evtS3000NaFila.Xml_Evento = XMLHelper.Serialize(evS3000);

                    this.DAOFila.Update(evtS3000NaFila);
                }
            }
            catch (Exception)
            {
                throw;
            }
        }

        protected EventoNoComunicador ObterEventoNoComunicador(EventoNaFila evtExcluido)
        {
            return API.ConsultarStatusEvento(evtExcluido.Id_xml_evento);
        }

        protected ExcluirEventoResponse ExcluirEventoNoComunicador(EventoNaFila evtExcluido)
        {
            return API.ExcluirEvento(evtExcluido.Id_xml_evento);
        }

        /// <summary>
        /// Returns the last of the events matching the key, in the order the DAO returns them, or
        /// null when none match.
        /// </summary>
        protected EventoNaFila ObterEventoASerExcluido(ChaveEventoBaseGP chaveEvento)
        {
            EventoNaFila evento = null;

            var eventos = DAOFila.ObterEventoPorChave(chaveEvento);

            if (eventos.Count() > 0)
                evento = eventos.LastOrDefault();
            return evento;
        }

        /// <summary>
        /// Reads tpEvento from the S3000 XML and strips hyphens, so "S-2200" becomes "S2200", then
        /// parses that as EnumEvento. Enum.Parse throws ArgumentException for a value that is not a
        /// member. The key is then built from the exclusion item's Chave_Evento.
        /// </summary>
        protected ChaveEventoBaseGP ObterChaveEventoExcluirFromXML_S3000(EventoNaFila eventoNaFila)
        {
            var xmlEventoExclusao = XMLHelper.Deserialize<S3000>(eventoNaFila.Xml_Evento);
            var tipoEvento = xmlEventoExclusao.evtExclusao.infoExclusao.tpEvento;
            tipoEvento = tipoEvento.Replace("-", string.Empty);
            var chaveSerApagada = EventoUtils.ObterChavePorEvento((EnumEvento)Enum.Parse(typeof(EnumEvento), tipoEvento), eventoNaFila.Chave_Evento);

            return chaveSerApagada;
        }

        /// <summary>
        /// Marks the target first and then the exclusion item, using two separate updates.
        /// </summary>
        private void IgnorarExclusao(EventoNaFila eventoNaFila, EventoNaFila eventoASerExcluido)
        {
            //Altera o status do evento na lista de exclusões para Ignorado, pois o status do evento que esta pendente
            eventoASerExcluido.Status = StatusEventoFilaESocial.Ignorado;
            this.DAOFila.Update(eventoASerExcluido);

            // Faz a alteração do status pois o evento Ainda não foi enviado, logo não necessita do evento de exclusão
            eventoNaFila.Status = StatusEventoFilaESocial.Ignorado;
            this.DAOFila.Update(eventoNaFila);
        }
        #endregion
    }
}
