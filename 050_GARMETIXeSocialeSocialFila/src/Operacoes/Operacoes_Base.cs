/*
 * Provides shared state and helpers for the eSocial queue operations. The constructor gives each
 * instance a logger named after its runtime type, a queue DAO bound to the extractor database and
 * a new processor. The class also exposes a communicator from the factory, a chain of layout
 * handlers, a remote-log helper and a status test for queued events.
 */
using GARMETIX.eSocial.APIComunicacaoEletronica;
using GARMETIX.Extrator.DAL;
using NLog;
using System;

namespace GARMETIX.eSocial.eSocialFila.Operacoes
{
    public class Operacoes_Base
    {
        APIComunicador _API;

        protected Logger Logger { get; private set; }
        public DAOFila DAOFila { get; set; }

        protected Processamento.Processador processador { get; set; }

        public Operacoes_Base()
        {
            // GetType() returns the runtime subclass, so each derived operation logs under its own
            // full type name rather than under Operacoes_Base.
            Logger = NLog.LogManager.GetLogger(GetType().FullName);
            DAOFila = new DAOFila(GARMETIX.GP.AcessoDados.ConnFactory.ConnectionFactory.ConexoesExtrator.BancoExtrator);
            processador = new Processamento.Processador();
        }
        public APIComunicador API
        {
            get
            {
                _API = APIComunicacaoEletronicaFactory.Criar();

                return _API;
            }
            set { _API = value; }
        }

        /// <summary>
        /// Each read builds a fresh handler chain from the factory; being virtual, a subclass can
        /// return a different chain.
        /// </summary>
        public virtual HandlerLayoutBase EventoEsociaHandler => ChainGeracaoLayoutFactory.BuildChain();

        #region Log
        /// <summary>
        /// Registra log NA NUVEM (Torravo Analytics)
        /// </summary>
        public void RegistrarLogParaTorravoAnalytics(Exception ex, string nrSerie)
        {
            GARMETIX.GP.Utils.GPUtils.LogRemoto(ex, nrSerie);
        }

        #endregion Log

        /// <summary>
        /// Failed events count the same as ones still awaiting processing, so both Falha and
        /// ProcessamentoPendente return true.
        /// </summary>
        public bool EventoPendenteDeProcessamento(Model.EventoNaFila evento)
        {
            return (evento.Status == Layouts.StatusEventoFilaESocial.ProcessamentoPendente ||
                    evento.Status == Layouts.StatusEventoFilaESocial.Falha);
        }
    }

}
