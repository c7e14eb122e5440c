/*
 * Gathers company-level eSocial lookups for the GP system: queue access, data access objects,
 * validity start dates and a dismissal check. The constructor builds every DAO from the
 * ConnectionFactory connection properties as they stand when the object is created, and Configurar
 * loads the factory settings from a given path. Start dates come either from the company record's
 * DtFolha or, for initial loads, from ParametrosESocialExtrator keyed by the company's
 * AmbienteESocial. FuncionarioEstaDemitido combines the database, the queue and the communicator
 * status to decide whether a dismissal has been accepted.
 */
using GARMETIX.eSocial.APIComunicacaoEletronica.Models;
using GARMETIX.eSocial.eSocialFila.Operacoes.Fila;
using GARMETIX.eSocial.Layouts.Chaves.GP;
using GARMETIX.eSocial.Model;
using GARMETIX.eSocial.Utils;
using GARMETIX.GP.DAL;
using GARMETIX.GP.Utils;
using System;
using GARMETIX.eSocial.Layouts;
using System.Linq;

namespace GARMETIX.eSocial.eSocialFila.Operacoes
{
    public class Operacoes_EventosGP : Operacoes_Base
    {
        #region das propriedades 
        public virtual OperacoesFilaGP operacoesFila { get; set; }
        public DAOEmpresaAgrupadora DAOEmpresaAgrupadora { get; set; }
        protected DAOEmpresa DAOEmpresa { get; set; }
        protected DAOeSocial_EventoCargaInicial DAOeSocial_EventoCargaInicial { get; set; }
        protected DAOFuncionario DaoFuncionario { get; set; }
        #endregion

        /// <summary>
        /// DaoFuncionario is the only DAO that also receives the extractor connections besides the
        /// GP ones.
        /// </summary>
        public Operacoes_EventosGP() : base()
        {
            operacoesFila = new OperacoesFilaGP();
            DaoFuncionario = new DAOFuncionario(GARMETIX.GP.AcessoDados.ConnFactory.ConnectionFactory.ConexoesGP, GARMETIX.GP.AcessoDados.ConnFactory.ConnectionFactory.ConexoesExtrator);
            DAOEmpresaAgrupadora = new DAOEmpresaAgrupadora(GARMETIX.GP.AcessoDados.ConnFactory.ConnectionFactory.ConexoesGP);
            DAOeSocial_EventoCargaInicial = new DAOeSocial_EventoCargaInicial(GARMETIX.GP.AcessoDados.ConnFactory.ConnectionFactory.ConexoesGP);
            DAOEmpresa = new DAOEmpresa(GARMETIX.GP.AcessoDados.ConnFactory.ConnectionFactory.ConexoesGP);
        }

        public virtual void Configurar(string caminhoCETILINI)
        {
            GARMETIX.GP.AcessoDados.ConnFactory.ConnectionFactory.Configure(caminhoCETILINI, false);
        }

        /// <summary>
        /// Any non-null result from the grouping DAO counts as a grouping company.
        /// </summary>
        public virtual bool EmpresaEhAgrupadora(int cdEmpresa)
        {
            if (DAOEmpresaAgrupadora.ObterDadosEmpresaAgrupadora(cdEmpresa) == null)
                return false;

            return true;
        }

        public virtual void RegistrarLogParaTorravoAnalytics(Exception ex)
        {
            // The employer parameters are read on each call only to get the serial number that the
            // base overload needs.
            var daoParametroEmpregador = new DAOParametros(GARMETIX.GP.AcessoDados.ConnFactory.ConnectionFactory.ConexoesGP);
            var parametrosEmpregador = daoParametroEmpregador.ObterParametros();
            this.RegistrarLogParaTorravoAnalytics(ex, parametrosEmpregador.NrSerie);
        }

        public DateTime DataInicioValidadePorCompetenciaESocial(int cdEmpresa)
        {
            var empregador = DAOEmpresa.ObterDadosEmpresa(cdEmpresa);
            return empregador.DtFolha;
        }

        public virtual bool CargaInicialDoEventoJaFoiEnviada(int cdEmpresa, Layouts.EnumEvento evento)
        {
            return DAOeSocial_EventoCargaInicial.CargaInicialDoEventoJaFoiEnviada(cdEmpresa, evento);
        }

        /// <summary>
        /// Picks the validity start by event category, testing tables, then non-periodic, then
        /// periodic, so the first matching category wins. Outside an initial load every category
        /// yields the company's DtFolha. With ehCargaInicial true, each category takes its own
        /// environment-specific date; for example, a periodic event gets ObterDataInicioPeriodicos.
        /// </summary>
        public DateTime DataIniValidESocial(ChaveEventoBaseGP ceb, bool ehCargaInicial = false)
        {
            if (ceb.EnumEvento.EhEventoDeTabelas())
            {
                if (ehCargaInicial)
                    return this.ObterDataInicioTabelas(ceb.CdEmpresa);
                else
                    return this.DataInicioValidadePorCompetenciaESocial(ceb.CdEmpresa);
            }
            else if (ceb.EnumEvento.EhEventoNaoPeriodico())
            {
                if (ehCargaInicial)
                    return this.ObterDataInicioNaoPeriodicos(ceb.CdEmpresa);
                else
                    return this.DataInicioValidadePorCompetenciaESocial(ceb.CdEmpresa);
            }
            else if (ceb.EnumEvento.EhEventoPeriodico())
            {
                if (ehCargaInicial)
                    return this.ObterDataInicioPeriodicos(ceb.CdEmpresa);
                else
                    return this.DataInicioValidadePorCompetenciaESocial(ceb.CdEmpresa);
            }
            else
            {
                // Events in none of the three categories are logged and then fall back to the
                // table start date.
                Logger.Error("Não foi possível encontrar uma data de Inicio do eSocial previamente parametrizada, retornando a data de inicio das tabelas como default");
                return this.ObterDataInicioTabelas(ceb.CdEmpresa);
            }
        }



        /// <summary>
        /// The company's AmbienteESocial selects which configured date is returned; the two methods
        /// below follow the same pattern.
        /// </summary>
        public DateTime ObterDataInicioTabelas(int cdEmpresa)
        {
            var ambiente = DAOEmpresa.ObterDadosEmpresa(cdEmpresa).AmbienteESocial;
            return ParametrosESocialExtrator.ObterDataInicioTabelas(ambiente);
        }

        public virtual DateTime ObterDataInicioNaoPeriodicos(int cdEmpresa)
        {
            var ambiente = DAOEmpresa.ObterDadosEmpresa(cdEmpresa).AmbienteESocial;
            return ParametrosESocialExtrator.ObterDataInicioNaoPeriodicos(ambiente);
        }

        public DateTime ObterDataInicioPeriodicos(int cdEmpresa)
        {
            var ambiente = DAOEmpresa.ObterDadosEmpresa(cdEmpresa).AmbienteESocial;
            return ParametrosESocialExtrator.ObterDataInicioPeriodicos(ambiente);
        }

        /// <summary>
        /// Returns true only when the database marks the contract as dismissed and a processed
        /// S2299 or S2399 for it in the queue shows acceptance. Acceptance means a nrRecibo tag in
        /// its XML, a communicator status of CORRETO, or INCORRETO with a receipt. A dismissal
        /// recorded in the database without such queue evidence still yields false.
        /// </summary>
        public bool FuncionarioEstaDemitido(int cdEmpresa, int cdMatricula, int sqContrato)
        {
            var empregador = DAOEmpresa.ObterDadosEmpresa(cdEmpresa);

            bool estaDemitido = DaoFuncionario.FuncionarioEstaDemitido(cdEmpresa, cdMatricula, sqContrato);

            if (estaDemitido)
            {
                // The queue is searched by the employer's inscription type and number plus the
                // registration and contract sequence.
                var eventosFuncionario = this.operacoesFila.ObterEventosPorMatricula(empregador.TpInsc, empregador.NrInsc, cdMatricula, sqContrato);

                if (eventosFuncionario != null && eventosFuncionario.Count > 0)
                {
                    // Only the first processed termination event found is examined; later matches
                    // are ignored.
                    var eventoS2299Enviado = eventosFuncionario.Where(e => (e.Evento.EnumEvento == EnumEvento.S2299 || e.Evento.EnumEvento == EnumEvento.S2399) && e.EhEventoProcessado).FirstOrDefault();

                    if (eventoS2299Enviado != null)
                    {
                        // A receipt number already stored in the XML settles the question without
                        // contacting the communicator.
                        var nrRecibo = XMLHelper.RecuperarValorTagXml(eventoS2299Enviado.Xml_Evento, "nrRecibo");
                        if (!string.IsNullOrWhiteSpace(nrRecibo))
                            return true;

                        //se for o caso, verificar diretamente no analytics
                        EventoNoComunicador statusMsgS2299 = API.ConsultarStatusEvento(eventoS2299Enviado.Id_xml_evento);
                        if (statusMsgS2299 != null)
                        {
                            // An INCORRETO status still counts as accepted when a receipt is
                            // present.
                            if (statusMsgS2299.Status == StatusEventoComunicador.CORRETO || (statusMsgS2299.Status == StatusEventoComunicador.INCORRETO && statusMsgS2299.receipt != null))
                                return true;
                        }
                    }
                }
            }

            return false;
        }

    }
}
