/*
 * Answers per-company eSocial questions for events: whether a company is an agrupadora, whether an
 * event's initial load was sent, and which validity start date applies. Configurar must run before
 * most members, because DAOEmpresa, DAOEmpresaAgrupadora and DAOeSocial_EventoCargaInicial are
 * assigned only there. Configurar also rebuilds DAOFila from the configured extractor connection.
 * DataIniValidESocial classifies the event and then reads either the company's DtFolha or an
 * environment-based start date from ParametrosESocialExtrator.
 */
using GARMETIX.eSocial.Layouts;
using GARMETIX.eSocial.Layouts.Chaves.GP;
using GARMETIX.eSocial.Model;
using GARMETIX.eSocial.Utils;
using NLog;
using GARMETIX.GP.AcessoDados.ConnFactory;
using GARMETIX.eSocial.eSocialFila.Processamento;
using GARMETIX.eSocial.eSocialFila.Operacoes.Fila;
using System;
using GARMETIX.eSocial.APIComunicacaoEletronica;
using GARMETIX.GP.DAL;
using GARMETIX.Extrator.DAL;

namespace GARMETIX.eSocial.eSocialFila.Operacoes
{
    public class Operacoes_EventosCP : Operacoes_Base
    {
        APIComunicador _API;

        protected Logger Logger { get; private set; }
        public OperacoesFilaGP operacoesFila { get; set; }



        /// <summary>
        /// The base constructor has already run by this point, creating its own DAOFila, logger and
        /// processor; this one only adds a logger and the GP queue operations.
        /// </summary>
        public Operacoes_EventosCP()
        {
            Logger = NLog.LogManager.GetLogger(GetType().FullName);
            operacoesFila = new OperacoesFilaGP();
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

        public virtual void Configurar(string caminhoCETILINI)
        {
            // This call comes first because every DAO built below reads ConexoesGP or
            // ConexoesExtrator from the configured ConnectionFactory.
            ConnectionFactory.Configure(caminhoCETILINI);
            DAOEmpresaAgrupadora = new DAOEmpresaAgrupadora(ConnectionFactory.ConexoesGP);
            DAOFila = new DAOFila(ConnectionFactory.ConexoesExtrator.BancoExtrator);
            DAOEmpresa = new DAOEmpresa(ConnectionFactory.ConexoesGP);
            DAOeSocial_EventoCargaInicial = new DAOeSocial_EventoCargaInicial(ConnectionFactory.ConexoesGP);
        }
        #region DAOs
        public DAOEmpresaAgrupadora DAOEmpresaAgrupadora { get; set; }
        public DAOFila DAOFila { get; set; }
        protected DAOEmpresa DAOEmpresa { get; set; }
        protected DAOeSocial_EventoCargaInicial DAOeSocial_EventoCargaInicial { get; set; }
        #endregion DAOs
        /// <summary>
        /// Each read builds a new handler chain.
        /// </summary>
        public HandlerLayoutBase EventoEsociaHandler => ChainGeracaoLayoutFactory.BuildChain();

        #region OperacoesS3000
        /// <summary>
        /// The cast fails unless ConexoesGP is a ConexoesGARMETIX; a new instance is built on every
        /// read.
        /// </summary>
        public S3000.Operacoes_S3000 OperacoesS3000 => new S3000.Operacoes_S3000(((ConexoesGARMETIX)ConnectionFactory.ConexoesGP).CaminhoINI);

        #endregion OperacoesS3000

        #region EsocialOuMultiCenter
        /// <summary>
        /// A company counts as agrupadora exactly when the DAO returns data for it; a null result
        /// means false.
        /// </summary>
        public bool EmpresaEhAgrupadora(int cdEmpresa)
        {
            if (DAOEmpresaAgrupadora.ObterDadosEmpresaAgrupadora(cdEmpresa) == null)
                return false;
            return true;
        }
        #endregion EsocialOuMultiCenter

        #region Log
        /// <summary>
        /// Registra log NA NUVEM (Torravo Analytics)
        /// </summary>
        public void RegistrarLogParaTorravoAnalytics(Exception ex)
        {
            // The serial number is read from GP parameters on every call, whereas the base
            // overload receives it as an argument.
            GARMETIX.GP.DAL.DAOParametros dao = new DAOParametros(ConnectionFactory.ConexoesGP); 
            GARMETIX.GP.Utils.GPUtils.LogRemoto(ex, dao.ObterParametros().NrSerie);
        }

        #endregion Log

        public DateTime DataInicioValidadePorCompetenciaESocial(int cdEmpresa) => DAOEmpresa.ObterDadosEmpresa(cdEmpresa).DtFolha;

        #region funcoes reaproveitadas do processador antigo
        /// <summary>
        /// Delegates to a DAO that exists only after Configurar has run.
        /// </summary>
        public bool CargaInicialDoEventoJaFoiEnviada(int cdEmpresa, EnumEvento evento) => DAOeSocial_EventoCargaInicial.CargaInicialDoEventoJaFoiEnviada(cdEmpresa, evento);

		public bool EventoPendenteDeProcessamento(EventoNaFila evento)
        {
            return (evento.Status == Layouts.StatusEventoFilaESocial.ProcessamentoPendente ||
                    evento.Status == Layouts.StatusEventoFilaESocial.Falha);
        }

        /// <summary>
        /// The checks run in order (table events, then non-periodic, then periodic), and the first
        /// match decides the result. Outside initial load, every matched category returns the
        /// company's DtFolha. Only with ehCargaInicial true does the category choose the date: for
        /// example, a periodic event then gets ObterDataInicioPeriodicos for the company's
        /// AmbienteESocial.
        /// </summary>
        public DateTime DataIniValidESocial(ChaveEventoBaseGP ceb, bool ehCargaInicial = false)
        {
            if (EventoUtils.EhEventoDeTabelas(ceb.EnumEvento))
            {
                if (!ehCargaInicial)
                    return DataInicioValidadePorCompetenciaESocial(ceb.CdEmpresa);
                else
                    return ObterDataInicioTabelas(ceb.CdEmpresa);
            }

            if (EventoUtils.EhEventoNaoPeriodico(ceb.EnumEvento))
            {
                if (!ehCargaInicial)
                    return DataInicioValidadePorCompetenciaESocial(ceb.CdEmpresa);
                else
                    return ObterDataInicioNaoPeriodicos(ceb.CdEmpresa);
            }

            if (EventoUtils.EhEventoPeriodico(ceb.EnumEvento))
            {
                if (!ehCargaInicial)
                    return DataInicioValidadePorCompetenciaESocial(ceb.CdEmpresa);
                else
                    return ObterDataInicioPeriodicos(ceb.CdEmpresa);
            }
            // Reached only when the event falls in none of the three categories, and the table
            // start date is returned even when ehCargaInicial is false.
            Logger.Error("Não foi possível encontrar uma data de Inicio do eSocial previamente parametrizada, retornando a data de inicio das tabelas como default");
            return ObterDataInicioTabelas(ceb.CdEmpresa);
        }
        public DateTime ObterDataInicioTabelas(int cdEmpresa)
        {
            // The date is keyed by the company's eSocial environment, not by the company itself,
            // so companies in the same environment get the same date.
            return ParametrosESocialExtrator.ObterDataInicioTabelas(DAOEmpresa.ObterDadosEmpresa(cdEmpresa).AmbienteESocial);
        }
        /// <summary>
        /// Same lookup as ObterDataInicioTabelas, using the non-periodic and periodic parameter
        /// dates respectively.
        /// </summary>
        public DateTime ObterDataInicioNaoPeriodicos(int cdEmpresa) => ParametrosESocialExtrator.ObterDataInicioNaoPeriodicos(DAOEmpresa.ObterDadosEmpresa(cdEmpresa).AmbienteESocial);
        public DateTime ObterDataInicioPeriodicos(int cdEmpresa) => ParametrosESocialExtrator.ObterDataInicioPeriodicos(DAOEmpresa.ObterDadosEmpresa(cdEmpresa).AmbienteESocial);

        #endregion funcoes reaproveitadas do processador antigo
    }
}
