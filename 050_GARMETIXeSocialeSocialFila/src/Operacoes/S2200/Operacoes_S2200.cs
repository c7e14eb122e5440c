/*
 * Builds, queues and withdraws S-2200 admission events for one employee contract. Every inclusion
 * path ends in IncluirEvento, which works in this order: it skips dismissed employees, then waits
 * for the company's initial load, then loads the data through the DAO if none was passed in, then
 * builds the XMLs with EventoEsociaHandler, may stamp a dismissal date, and finally inserts the
 * result into the queue. The initial load walks each grouped company of a grouping company and
 * includes each worker. It then cascades into the S-2230, S-2299 and S-2231 operations and stops
 * at the first step that returns critiques. Deletion goes through S-3000, and retification reuses
 * the inclusion path. Configurar creates the DAO and the sibling operations, and both constructors
 * call it.
 */
using Dapper;
using System;
using GARMETIX.GP.Utils;
using GARMETIX.eSocial.Layouts;
using GARMETIX.GP.AcessoDados.ConnFactory;
using GARMETIX.GP.DAL.eSocial.Eventos;
using System.Collections.Generic;
using GARMETIX.eSocial.Layouts.Chaves.GP;
using GARMETIX.eSocial.Model;
using GARMETIX.eSocial.eSocialFila.Operacoes.S3000;
using GARMETIX.eSocial.APIComunicacaoEletronica.Models;
using GARMETIX.eSocial.eSocialFila.Operacoes.S2299;
using GARMETIX.eSocial.eSocialFila.Operacoes.S2230;
using GARMETIX.eSocial.eSocialFila.Operacoes.S2231;
using System.Linq;
using GARMETIX.GP.DAL;
using GARMETIX.Extrator.DAL;
using GARMETIX.eSocial.Layouts.Chaves;

namespace GARMETIX.eSocial.eSocialFila.Operacoes.S2200
{
    /// <summary>
    /// Regra de Operações/Negócio do Evento S2200
    /// Camada de Negócio
    /// </summary>
    public class Operacoes_S2200 : OperacoesContratoBase
    {

        /// <summary>
        /// Contexto Operações
        /// </summary>
        public string XML_Gerado
        {
            set; get;
        }

        /// <summary>
        /// These sibling operations are created in Configurar from the same INI path. They serve
        /// the cascaded initial load and the deletion through S-3000.
        /// </summary>
        private Operacoes_S3000 operacoesS3000;
        private Operacoes_S2230 operacoesS2230;
        private Operacoes_S2299 operacoesS2299;
        private Operacoes_S2231 operacoesS2231;

        private DAOS2200 DAO { set; get; }

        /// <summary>
        /// Takes the INI path from the GP connection already held by ConnectionFactory.
        /// </summary>
        public Operacoes_S2200() : this(ConnectionFactory.ConexoesGP.CaminhoINI)
        {
        }

        /// <param name="caminhoGPCETIL"></param>
        public Operacoes_S2200(string caminhoGPCETIL)
        {
            this.Configurar(caminhoGPCETIL);
        }

        /// <param name="caminhoGPCETIL"></param>
        public override void Configurar(string caminhoGPCETIL)
        {

            // The base is configured before the lines below, which build the DAO and the sibling
            // operations from the ConnectionFactory connections.
            base.Configurar(caminhoGPCETIL);
            this.DAO = new DAOS2200(ConnectionFactory.ConexoesGP, ConnectionFactory.ConexoesExtrator);
            this.operacoesS3000 = new Operacoes_S3000(ConnectionFactory.ConexoesGP.CaminhoINI);
            this.operacoesS2230 = new Operacoes_S2230(ConnectionFactory.ConexoesGP.CaminhoINI);
            this.operacoesS2299 = new Operacoes_S2299(ConnectionFactory.ConexoesGP.CaminhoINI);
            this.operacoesS2231 = new Operacoes_S2231(ConnectionFactory.ConexoesGP.CaminhoINI);
        }

        #region Incluir
        /// <param name="chave"></param>
        /// <param name="ehCargaInicial"></param>
        /// <param name="idEventoOrigem"></param>
        /// <param name="indRetif"></param>
        public List<CamposCritica> Incluir(ChaveS2200 chave, bool ehCargaInicial = default(bool), long idEventoOrigem = default(long), IndicacaoRetificacao indRetif= IndicacaoRetificacao.Original)
        {
            // No preloaded data is passed, so IncluirEvento queries the DAO. DateTime.MinValue
            // means that no dismissal date is written into the XML.
            return IncluirEvento(chave, new List<object>(), ehCargaInicial, idEventoOrigem, DateTime.MinValue, indRetif);
        }

        /// <param name="chave"></param>
        /// <param name="ehCargaInicial"></param>
        /// <param name="idEventoOrigem"></param>
        public List<CamposCritica> IncluirEventoReintegracao(ChaveS2200 chave, bool ehCargaInicial = default(bool), long idEventoOrigem = default(long))
        {
            // A reinstatement passes the stored dismissal date, so PreencherDataDesligamento may
            // write it into the generated events. The retification indicator stays at its default,
            // Original.
            var dataDesligamento = DAO.buscarDataDesligamento(chave);
            return IncluirEvento(chave, new List<object>(),ehCargaInicial, idEventoOrigem, dataDesligamento);
        }

        /// <summary>
        /// Used by the initial load with one item that is already loaded, so the DAO is not queried
        /// a second time for the same worker.
        /// </summary>
        private List<CamposCritica> Incluir(ChaveS2200 chave, List<object> eventosProcessar, bool ehCargaInicial = default(bool))
        {
            return IncluirEvento(chave, eventosProcessar, ehCargaInicial, 0, DateTime.MinValue);
        }
        private List<CamposCritica> IncluirEvento(ChaveS2200 chave, List<object> eventosProcessar, bool ehCargaInicial, long idEventoOrigem, DateTime dataDesligamento, IndicacaoRetificacao indRetif = IndicacaoRetificacao.Original)
        {
            List<CamposCritica> retorno = new List<CamposCritica>();
            Logger.Info("Inclusão - Chave: " + JSONHelper.Serialize(chave));

            // A dismissed employee gets an empty list with no critique, so to the caller this
            // looks the same as a success.
            if (FuncionarioEstaDemitido(chave.CdEmpresa, chave.CdMatricula, chave.SqContrato))
            {
                Logger.Info($"A inclusão no evento S-2200 para a matricula {chave.CdMatricula}/{chave.SqContrato} para a empresa {chave.CdEmpresa} não ocorreu pois o funcionário está demitido");
                return retorno;
            }

            try
            {
                // Outside the initial load, nothing is generated until the company's S-2200
                // initial load has been sent. The method returns an empty list without any
                // message.
                if (!ehCargaInicial)
                {
                    if (!CargaInicialDoEventoJaFoiEnviada(chave.CdEmpresa, EnumEvento.S2200))
                    {
                        return retorno;
                    }
                }

                // When the caller passed no data, the data is read by key with the retification
                // indicator, so a retification loads the data for the Retificacao case.
                if ((eventosProcessar == null || eventosProcessar.Count == 0))
                {

                    eventosProcessar = DAO.ObterDadosEvento(chave, indRetif);
                }

                // If the DAO finds nothing, no event is queued and no critique is returned.
                if (eventosProcessar.Count > 0)
                {
                    List<IEventoEsocial> xmlsGeradosS2200 = EventoEsociaHandler.Processar(eventosProcessar, EnumOperacaoEvento.Inclusao,
                                                                                         EnumEvento.S2200, chave.VersaoLayout);
                    // The dismissal date must be written before the queue insert, because the
                    // queue receives the final event objects.
                    xmlsGeradosS2200 = PreencherDataDesligamento(xmlsGeradosS2200, dataDesligamento, chave.CdEmpresa);
                    this.operacoesFila.Inserir(chave.CdEmpresa, xmlsGeradosS2200, chave, ehCargaInicial, idEventoOrigem);
                }
            }
            catch (Exception ex)
            {
                // Any failure is turned into a single blocking critique instead of being rethrown,
                // so callers only need to check the list.
                RegistrarLogParaTorravoAnalytics(ex);
                string erro = string.Format("Funcionário matrícula : {0} sequência de contrato : {1} da empresa : {2}. Erro: {3}. Mais informações no Log."
                    , chave.CdMatricula.FormataCdMatricula()
                    , chave.SqContrato
                    , chave.CdEmpresa, ex.Message);
                Logger.Error("Erro ao gerar Inclusão S2200 - Chave: " + JSONHelper.Serialize(chave));
                retorno.Add(new CamposCritica()
                {
                    Mensagem = $"Não foi possível gerar a inclusão do evento S-2200: {erro}",
                    EhImpeditiva = true,
                });
            }
            return retorno;
        }

        private List<IEventoEsocial> PreencherDataDesligamento(List<IEventoEsocial> eventosPreenchidos,
            DateTime dataDesligamento, int cdEmpresa)
        {
            // DateTime.MinValue is the sentinel for "no dismissal date". Only the reinstatement
            // path passes a real date.
            if (dataDesligamento == DateTime.MinValue)
            {
                return eventosPreenchidos;
            }

            Empresa empresa = DAOEmpresa.ObterDadosEmpresa(cdEmpresa);

            // Only dismissal dates on or before the start of non-periodic events for the company's
            // environment are written. For example, a date one day after that start returns the
            // list untouched.
            if (dataDesligamento > ParametrosESocialExtrator.ObterDataInicioNaoPeriodicos(empresa.AmbienteESocial))
            {
                return eventosPreenchidos;
            }

            var eventosEditados = new List<IEventoEsocial>();
            foreach (var evento in eventosPreenchidos)
            {
                object eventoPreenchido = evento;
                // The nested property is set by its dotted path. The event is read back from the
                // same variable after the call, which is why it is passed by ref as an object.
                ReflectionUtils.SetPropertyValue(ref eventoPreenchido, "evtAdmissao.vinculo.desligamento.dtDeslig", dataDesligamento);
                var eventoEditado = (IEventoEsocial)eventoPreenchido;
                eventosEditados.Add(eventoEditado);
            }

            return eventosEditados;
        }
        #endregion

        #region CargaIncial
        /// <param name="chave"></param>
        public List<CamposCritica> CargaInicial(ChaveS2200 chave)
        {


            Logger.Info("Carga Inicial - Chave: " + JSONHelper.Serialize(chave));

            List<CamposCritica> retorno = new List<CamposCritica>();
            try
            {
                // This local variable shadows the DAO property with the same instance.
                DAOS2200 DAO = this.DAO;

                DAOEmpresaAgrupadora DAOEmpresaAgrupadora = new DAOEmpresaAgrupadora(ConnectionFactory.ConexoesGP);

                // Only a grouping company is accepted. Otherwise the exception is caught below and
                // becomes a blocking critique.
                bool ehEmpresaAgrupadora = EmpresaEhAgrupadora(chave.CdEmpresa);

                if (!ehEmpresaAgrupadora)
                {
                    throw new Exception($"Empresa código {chave.CdEmpresa} não é agrupadora.");
                }

                IEnumerable<EmpresaAgrupada> empresasDaAgrupadora = DAOEmpresaAgrupadora.ObterEmpresasAgrupadas(chave.CdEmpresa);

                var itensProcessar = new List<object>();

                foreach (EmpresaAgrupada empresa in empresasDaAgrupadora)
                {
                    // The same key object is changed and reused for every company and worker.
                    // Matricula and contract are set to zero before the query, so the key carries
                    // only the company.
                    chave.CdEmpresa = empresa.cdEmpresa;
                    chave.CdMatricula = 0;
                    chave.SqContrato = 0;

                    // The cast requires the DAO to return a List<object>. Each item is read
                    // dynamically below.
                    itensProcessar = (List<object>)DAO.ObterDadosEvento(chave, IndicacaoRetificacao.Original);

                    foreach (dynamic itemProcessar in itensProcessar)
                    {
                        // The worker's matricula and contract are copied into the shared key
                        // before the dependent loads, which use that key.
                        chave.CdMatricula = itemProcessar.trabalhador.cdMatricula;
                        chave.SqContrato = itemProcessar.trabalhador.sqContrato;
                        chave.VersaoLayout = chave.VersaoLayout;

                        // Passing ehCargaInicial true skips the check that the initial load was
                        // already sent, and it reuses the loaded item.
                        retorno.AddRange(Incluir(chave, new List<object>() { itemProcessar }, ehCargaInicial: true));

                        // The dependent loads run in order: S-2230, then S-2299, then S-2231. The
                        // first non-empty result ends the whole load and returns only that step's
                        // critiques, because retorno is reassigned at each step.
                        retorno = CargaInicialAfastamentosDoFuncionario(chave);
                        if (retorno.Count > 0) { return retorno; }

                        retorno = CargaInicialDesligamentoDoFuncionario(itemProcessar, empresa, chave);
                        if (retorno.Count > 0) { return retorno; }

                        retorno = CargaInicialCessaoFuncionario(chave);
                        if (retorno.Count > 0) { return retorno; }
                    }
                }
                // When every worker passes, this returns the result of the last worker's S-2231
                // step.
                return retorno;
            }
            catch (Exception ex)
            {
                RegistrarLogParaTorravoAnalytics(ex);
                retorno.Add(new CamposCritica()
                {
                    Mensagem = $"Não foi possível gerar a carga inicial S-2200: {ex.Message}",
                    EhImpeditiva = true,
                });
            }
            return retorno;
        }
        #endregion

        #region Excluir
        /// <param name="chaveS2200"></param>
        public List<CamposCritica> Excluir(ChaveS2200 chaveS2200)
        {
            List<CamposCritica> retorno = new List<CamposCritica>();
            try
            {
                // No S-3000 is generated for a dismissed employee, and no critique is returned.
                if (FuncionarioEstaDemitido(chaveS2200.CdEmpresa, chaveS2200.CdMatricula, chaveS2200.SqContrato))
                {
                    return retorno;
                }

                Logger.Info("Exclusão - Chave: " + JSONHelper.Serialize(chaveS2200));
                // Deletion is sent as an S-3000 for this key with a zero second argument.
                retorno.AddRange(operacoesS3000.Excluir(chaveS2200, 0));
            }
            catch (Exception ex)
            {
                RegistrarLogParaTorravoAnalytics(ex);
                retorno.Add(new CamposCritica()
                {
                    Mensagem = $"Não foi possível gerar a S-3000 para S-2200:{ex.Message}",
                    EhImpeditiva = true,
                });

            }
            return retorno;
        }
        #endregion

        #region Retificar
        /// <summary>
        /// Retification reuses the inclusion path, so the same dismissal and initial-load checks
        /// apply, and the data is loaded with the Retificacao indicator.
        /// </summary>
        internal void Retificar(ChaveS2200 chaveS2200, long idEventoOrigem)
        {

            Logger.Info("Retificação - Chave: " + JSONHelper.Serialize(chaveS2200));
            Incluir(chaveS2200, false, idEventoOrigem, IndicacaoRetificacao.Retificacao);
        }

        public bool PossuiS2200Valido(ChaveS2200 ChaveS2200)
        {
            DAOFila _DAOFila = new DAOFila(ConnectionFactory.ConexoesExtrator.BancoExtrator);

            // Only queue entries for this key that are still in Processando status are considered.
            List<EventoNaFila> eventosNaFila = _DAOFila.ObterEventoPorChave(ChaveS2200).Where(p=>p.Status == StatusEventoFilaESocial.Processando).ToList();


            // The API is queried only for the last such entry. When there are none the result is
            // null, and the short-circuit on the next line avoids reading it.
            var consultaAPI = eventosNaFila != null && eventosNaFila.Count > 0 ?
                              API.ConsultarStatusEvento(eventosNaFila.Last().Id_xml_evento) :
                              null;
            

            // Returns true only when the last entry still processing is reported as CORRETO by the
            // API.
            return eventosNaFila != null && eventosNaFila.Count > 0 && consultaAPI.Status == StatusEventoComunicador.CORRETO;
        }

        #endregion


        private bool FuncionarioDesligado(dynamic dtDeslig)
        {
            // A null or invalid date means the worker is treated as not dismissed.
            return dtDeslig != null && Date.EhDataValida(dtDeslig);
        }

        private List<CamposCritica> CargaInicialAfastamentosDoFuncionario(ChaveFuncionario chave)
        {
            return this.operacoesS2230.CargaInicial(chave);
        }

        private List<CamposCritica> CargaInicialCessaoFuncionario(ChaveFuncionario chave)
        {
            return this.operacoesS2231.CargaInicial(chave);
        }

        private List<CamposCritica> CargaInicialDesligamentoDoFuncionario(dynamic itemProcessar, EmpresaAgrupada empresa, ChaveS2200 chaveFuncionario)
        {
            var retorno = new List<CamposCritica>();

            // S-2299 is queued only for a valid dismissal date later than the start of
            // non-periodic events. On the reinstatement path, earlier dates are written into
            // S-2200 by PreencherDataDesligamento instead.
            if (this.FuncionarioDesligado(itemProcessar.trabalhador.dtDeslig)
                &&
                itemProcessar.trabalhador.dtDeslig > this.ObterDataInicioNaoPeriodicos(empresa.cdEmpresa))
            {
                // The S-2299 inclusion is flagged as an initial load and linked to
                // EnumEvento.S2200, with both numeric arguments set to zero.
                retorno.AddRange(this.operacoesS2299.Incluir(chaveFuncionario, 0, 0, EnumEvento.S2200, true));
            }

            return retorno;
        }
    }
}
