/*
 * Adds to the chain base the services that event handlers share, plus checks on an event's
 * previous queue entry as the communicator sees it. The queue DAO, communicator API, queue manager
 * and queue operations are each created on first access and kept per handler instance, so handlers
 * in one chain do not share them. Every check reads EventoAnteriorNaFila.EventoNoComunicador, and
 * most of them build on EventoExisteNoComunicador.
 */
using GARMETIX.eSocial.eSocialFila.Operacoes.Fila;
using GARMETIX.eSocial.Model;
using GARMETIX.eSocial.APIComunicacaoEletronica;
using GARMETIX.eSocial.Layouts;
using GARMETIX.eSocial.APIComunicacaoEletronica.Models;
using GARMETIX.GP.AcessoDados;
using GARMETIX.Extrator.DAL;
using GARMETIX.eSocial.Layouts.Chaves.GP;
using GARMETIX.eSocial.Utils;
using GARMETIX.GP.Utils;
using NLog;

namespace GARMETIX.eSocial.eSocialFila.Processamento.ChainProcessamentoEvento.HandlersComuns
{
    public abstract class HandlerEventoBase : HandlerBase
    {
        private OperacoesFilaGP _operacoesFilaGP;

        protected Logger Logger { get; private set; }

        public HandlerEventoBase()
        {
            // Named after the runtime type, so each concrete handler logs under its own name
            // rather than under this base class.
            Logger = LogManager.GetLogger(GetType().FullName);
        }

        private DAOFila _daoFila { get; set; }
        private APIComunicador _apiComunicador { get; set; }


        protected APIComunicador apiComunicador
        {
            get
            {
                if (_apiComunicador == null)
                {
                    // Built on the first read and reused by later reads of the same handler.
                    _apiComunicador = APIComunicacaoEletronicaFactory.Criar(null, false);
                }
                return _apiComunicador;
            }
            private set => _apiComunicador = value;
        }


        protected DAOFila daoFila
        {
            get
            {
                if (_daoFila == null)
                {
                    _daoFila = new DAOFila(GARMETIX.GP.AcessoDados.ConnFactory.ConnectionFactory.ConexoesExtrator.BancoExtrator);
                }
                return _daoFila;
            }
        }

        private eSocialFilaManager _eSocialFilaManager { get; set; }

        protected eSocialFilaManager eSocialFilaManager 
        {
            get 
            {
                if (_eSocialFilaManager == null)
                    _eSocialFilaManager = new eSocialFilaManager();
                return _eSocialFilaManager;
            }
        }

        public OperacoesFilaGP operacoesFilaGP
        {
            get
            {
                if (_operacoesFilaGP == null)
                {
                    _operacoesFilaGP = new OperacoesFilaGP();
                }
                return _operacoesFilaGP;
            }
        }

        public bool EhEventoExcluido(EventoNaFila evento)
        {
            return evento != null && evento.Status == StatusEventoFilaESocial.ExclusaoEfetivada;
        }

        /// <summary>
        /// Counts as existing when Existe has any value (true or false), the emp code is not blank
        /// and the operation is not NENHUM; a null event, previous entry or communicator record
        /// gives false.
        /// </summary>
        protected bool EventoExisteNoComunicador(EventoNaFila eventoNaFila)
        {
            var existe = eventoNaFila?.EventoAnteriorNaFila?.EventoNoComunicador?.Existe;
            if (existe.HasValue && !string.IsNullOrWhiteSpace(eventoNaFila.EventoAnteriorNaFila.EventoNoComunicador.emp) && eventoNaFila.EventoAnteriorNaFila.EventoNoComunicador.EnumOperacao != OperacaoComunicador.NENHUM)
            {
                return true;
            }
            return false;
        }

        protected bool EventoPossuiReciboNoComunicador(EventoNoComunicador eventoNoComunicador)
        {
            if (eventoNoComunicador != null)
            {
                if (string.IsNullOrWhiteSpace(eventoNoComunicador.receipt))
                {
                    return false;
                }
                return true;
            }
            return false;
        }

        /// <summary>
        /// True only when the previous entry exists in the communicator, has status INCORRETO and
        /// has a blank receipt; EhInclusao uses this to still treat such an event as an inclusion.
        /// </summary>
        protected bool EventoAnteriorIncorretoESemRecibo(EventoNaFila eventoNaFila)
        {
            var _eventoExisteNoComunicador = EventoExisteNoComunicador(eventoNaFila);
            var _eventoIncorreto = eventoNaFila?.EventoAnteriorNaFila?.EventoNoComunicador?.Status == StatusEventoComunicador.INCORRETO;
            var _eventoNaoPossueReciboNoComunicador = !EventoPossuiReciboNoComunicador(eventoNaFila.EventoAnteriorNaFila.EventoNoComunicador);

            return _eventoExisteNoComunicador && _eventoIncorreto && _eventoNaoPossueReciboNoComunicador;
        }

        /// <summary>
        /// Applies the existence check before reading the status, so a previous entry absent from
        /// the communicator is never reported as correct.
        /// </summary>
        public bool EventoAnteriorEstaCorretoNoComunicador(EventoNaFila eventoNaFila)
        {
            if (EventoExisteNoComunicador(eventoNaFila))
            {
                return eventoNaFila.EventoAnteriorNaFila.EventoNoComunicador.Status == StatusEventoComunicador.CORRETO;
            }
            return false;
        }

        /// <summary>
        /// True when the previous entry exists in the communicator as an EXCLUSAO operation with
        /// status CORRETO, meaning its deletion was accepted.
        /// </summary>
        protected bool UltimoEventoEhUmaExclusaoEfetivada(EventoNaFila eventoNaFila)
        {
            if (EventoExisteNoComunicador(eventoNaFila) && eventoNaFila.EventoAnteriorNaFila.EventoNoComunicador.EnumOperacao == OperacaoComunicador.EXCLUSAO
                && eventoNaFila.EventoAnteriorNaFila.EventoNoComunicador.Status == StatusEventoComunicador.CORRETO)
            {
                return true;
            }
            return false;
        }

    }
}
