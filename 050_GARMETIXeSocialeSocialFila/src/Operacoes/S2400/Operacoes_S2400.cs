/*
 * Queues S-2400 events for employees, or removes them. Every inclusion path (Incluir,
 * IncluirEventoReintegracao, Retificar and CargaInicial) ends in IncluirEvento. IncluirEvento
 * loads the employee's data through DAOS2400, turns it into layout objects with
 * EventoEsociaHandler, may stamp a dismissal date for reinstatements, and hands the result to
 * operacoesFila. Exclusion is passed to Operacoes_S3000. Configurar must run before any operation
 * because it creates the DAO and the helper operations, which is why both constructors call it.
 * Most failures are caught and returned as blocking CamposCritica entries instead of being thrown.
 */
using GARMETIX.eSocial.Layouts;
using GARMETIX.eSocial.Layouts.Chaves.GP;
using GARMETIX.GP.DAL;
using GARMETIX.GP.DAL.eSocial.Eventos;
using GARMETIX.GP.Utils;
using GARMETIX.eSocial.APIComunicacaoEletronica;
using GARMETIX.eSocial.eSocialFila.Operacoes.S2230;
using GARMETIX.eSocial.eSocialFila.Operacoes.S2299;
using GARMETIX.eSocial.eSocialFila.Operacoes.S3000;
using GARMETIX.GP.AcessoDados.ConnFactory;
using GARMETIX.eSocial.Model;
using GARMETIX.Extrator.DAL;
using System;
using System.Collections.Generic;
using System.Linq;

namespace GARMETIX.eSocial.eSocialFila.Operacoes.S2400
{
    /// <summary>
    /// Classe que representa evento S-2400 do e-Social.
    /// </summary>
    public class Operacoes_S2400 : OperacoesContratoBase
    {
        /// <summary>
        /// Built in Configurar from the INI path of the GP connection; operacoesS3000 is what
        /// Excluir uses.
        /// </summary>
        private Operacoes_S3000 operacoesS3000;
        private Operacoes_S2230 operacoesS2230;
        private Operacoes_S2299 operacoesS2299;

        public string XML_Gerado { get; set; }

        /// <summary>
        /// Objeto para acessar a base de dados do GP.
        /// </summary>
        private DAOS2400 DAO { get; set; }

        public Operacoes_S2400() : base()
        {
            // The cast throws InvalidCastException if ConexoesGP is not a ConexoesGARMETIX, so the
            // instance cannot be built in that case.
            Configurar(((ConexoesGARMETIX)ConnectionFactory.ConexoesGP).CaminhoINI);
        }

        public Operacoes_S2400(string caminhoGPCETIL)
        {
            // The path given here reaches only base.Configurar; the DAO and helper operations
            // built inside Configurar still take their paths from ConnectionFactory.
            Configurar(caminhoGPCETIL);
        }

        public override void Configurar(string caminhoGPCETIL)
        {
            // Runs first, so the DAO and helpers below are created after the base setup.
            base.Configurar(caminhoGPCETIL);
            DAO = new DAOS2400(ConnectionFactory.ConexoesGP, ConnectionFactory.ConexoesExtrator);
            operacoesS3000 = new Operacoes_S3000(((ConexoesGARMETIX)ConnectionFactory.ConexoesGP).CaminhoINI);
            operacoesS2230 = new Operacoes_S2230(((ConexoesGARMETIX)ConnectionFactory.ConexoesGP).CaminhoINI);
            operacoesS2299 = new Operacoes_S2299(((ConexoesGARMETIX)ConnectionFactory.ConexoesGP).CaminhoINI);
        }

        /// <summary>
        /// Inclui novo evento S-2400.
        /// </summary>
        /// <param name="chave">Chave do funcionário.</param>
        /// <returns>Lista de campos criticados.</returns>		
        public List<CamposCritica> Incluir(ChaveS2400 chave, bool ehCargaInicial = false, long idEventoOrigem = 0, IndicacaoRetificacao indRetif = IndicacaoRetificacao.Original)
        {
            // DateTime.MinValue means there is no dismissal date, so PreencherDataDesligamento
            // returns the events unchanged.
            return IncluirEvento(chave, new List<object>(), ehCargaInicial, idEventoOrigem, DateTime.MinValue, indRetif);
        }

        public List<CamposCritica> IncluirEventoReintegracao(ChaveS2400 chave, bool ehCargaInicial = false, long idEventoOrigem = 0)
        {
            // A real date here marks the inclusion as a reinstatement, which lets
            // PreencherDataDesligamento fill dtDeslig.
            DateTime dataDesligamento = DAO.buscarDataDesligamento(chave);
            return IncluirEvento(chave, new List<object>(), ehCargaInicial, idEventoOrigem, dataDesligamento);
        }

        /// <summary>
        /// Used by CargaInicial with data it has already fetched, so IncluirEvento does not query
        /// the DAO again.
        /// </summary>
        private List<CamposCritica> Incluir(ChaveS2400 chave, List<object> eventosProcessar, bool ehCargaInicial = false)
        {
            return IncluirEvento(chave, eventosProcessar, ehCargaInicial, 0, DateTime.MinValue);
        }

        private List<CamposCritica> IncluirEvento(ChaveS2400 chave, List<object> eventosProcessar, bool ehCargaInicial, long idEventoOrigem, DateTime dataDesligamento, IndicacaoRetificacao indRetif = IndicacaoRetificacao.Original)
        {
            List<CamposCritica> camposCriticados = new List<CamposCritica>();

            Logger.Info("Inclusão - Chave: " + JSONHelper.Serialize(chave));

            // This check runs outside the try, so an exception here reaches the caller instead of
            // becoming a critique.
            if (FuncionarioEstaDemitido(chave.CdEmpresa, chave.CdMatricula, chave.SqContrato))
            {
                Logger.Info(string.Format("A inclusão no evento S-2400 para a matricula {0}/{1} para a empresa {2} não ocorreu pois o funcionário está demitido",
                                                chave.CdMatricula, chave.SqContrato, chave.CdEmpresa));
                return camposCriticados;
            }

            try
            {
                if (!ehCargaInicial)
                {
                    // Outside the initial load, nothing is queued until the company's S-2400
                    // initial load has been sent, and an empty list is returned without any
                    // critique.
                    if (!CargaInicialDoEventoJaFoiEnviada(chave.CdEmpresa, EnumEvento.S2400))
                    {
                        return camposCriticados;
                    }
                }

                // A null or empty list is replaced by fresh DAO data, and the retification
                // indicator shapes that query.
                if (eventosProcessar == null || eventosProcessar.Count == 0)
                {
                    eventosProcessar = DAO.ObterDadosEvento(chave, indRetif);
                }

                // When the DAO returns no rows, nothing is queued and the result is an empty list.
                if (eventosProcessar.Count > 0)
                {
                    List<IEventoEsocial> camposPreenchidos = EventoEsociaHandler.Processar(eventosProcessar, EnumOperacaoEvento.Inclusao, EnumEvento.S2400, chave.VersaoLayout);
                    // Runs after processing because the date is written into the built layout
                    // objects, and before insertion so the queued events carry it.
                    camposPreenchidos = PreencherDataDesligamento(camposPreenchidos, dataDesligamento, chave.CdEmpresa);
                    operacoesFila.Inserir(chave.CdEmpresa, camposPreenchidos, chave, ehCargaInicial, idEventoOrigem);
                }
            }
            catch (Exception ex)
            {
                // Any failure becomes one blocking critique that names the employee, and the full
                // details go to the log.
                RegistrarLogParaTorravoAnalytics(ex);
                string mensagemDeErro = $"Funcionário matrícula : {GPUtils.FormataCdMatricula(chave.CdMatricula)} sequência de contrato : {chave.SqContrato} da empresa : {chave.CdEmpresa}. Erro: {ex.Message}. Mais informações no Log.";
                Logger.Error("Erro ao gerar Inclusão S2400 - Chave: " + JSONHelper.Serialize(chave));
                camposCriticados.Add(new CamposCritica() { Mensagem = $"Não foi possível gerar a inclusão do evento S-2400: {mensagemDeErro}", EhImpeditiva = true });
            }
            return camposCriticados;
        }

        private List<IEventoEsocial> PreencherDataDesligamento(List<IEventoEsocial> eventosPreenchidos, DateTime dataDesligamento, int cdEmpresa)
        {
            // A MinValue date marks an ordinary inclusion, so the list is returned untouched.
            if (dataDesligamento == DateTime.MinValue) return eventosPreenchidos;// Se nao for reintegração

            Empresa empDados = DAOEmpresa.ObterDadosEmpresa(cdEmpresa);
            // The date is stamped only when the dismissal falls on or before the environment's
            // start date for non-periodic events. For example, a dismissal one day after that
            // start date leaves the events untouched.
            if (dataDesligamento > ParametrosESocialExtrator.ObterDataInicioNaoPeriodicos(empDados.AmbienteESocial)) return eventosPreenchidos;// Se o funcionário não ficar residual
            List<IEventoEsocial> eventosComDesligamento = new List<IEventoEsocial>();
            foreach (var ev in eventosPreenchidos)
            {
                // Cast to dynamic so the object can be passed by ref to SetPropertyValue, which
                // walks the dotted path through the nested objects.
                var evento = (dynamic)ev;
                ReflectionUtils.SetPropertyValue(ref evento, "evtCdBenefIn.vinculo.desligamento.dtDeslig", dataDesligamento);
                IEventoEsocial eventoConvertido = evento as IEventoEsocial;
                eventosComDesligamento.Add(eventoConvertido);
            }
            return eventosComDesligamento;
        }

        /// <summary>
		/// Inclui funcionários de uma empresa agrupadora no evento S-2400.
		/// </summary>
		public List<CamposCritica> CargaInicial(ChaveS2400 chave)
        {
            Logger.Info("Carga Inicial - Chave: " + JSONHelper.Serialize(chave));

            List<CamposCritica> camposCriticados = new List<CamposCritica>();
            try
            {
                DAOEmpresaAgrupadora daoEmpresaAgrupadora = new DAOEmpresaAgrupadora(ConnectionFactory.ConexoesGP);

                // A non-grouping company throws, and the catch below turns it into a blocking
                // critique.
                if (!EmpresaEhAgrupadora(chave.CdEmpresa))
                {
                    throw new Exception($"Empresa código {chave.CdEmpresa} não é agrupadora.");
                }

                IEnumerable<EmpresaAgrupada> empresasDaAgrupadora = daoEmpresaAgrupadora.ObterEmpresasAgrupadas(chave.CdEmpresa);

                foreach (EmpresaAgrupada empresa in empresasDaAgrupadora)
                {
                    // This changes the caller's key object, which ends holding the last company
                    // and employee that were processed.
                    chave.CdEmpresa = empresa.cdEmpresa;
                    // Reset before each company's query, so the previous company's last employee
                    // does not carry into it.
                    chave.CdMatricula = 0;
                    chave.SqContrato = 0;

                    foreach (dynamic evento in DAO.ObterDadosEvento(chave))
                    {
                        // The key is pointed at each returned beneficiary so that the inclusion
                        // and its queue entry belong to that employee.
                        chave.CdMatricula = evento.beneficiario.cdMatricula;
                        chave.SqContrato = evento.beneficiario.sqContrato;

                        List<object> eventosProcessar = new List<object> { evento };
                        // Passing true skips the initial-load-sent check. Errors inside
                        // IncluirEvento become critiques and the loop goes on, but an exception
                        // outside its try ends the whole load.
                        camposCriticados.AddRange(Incluir(chave, eventosProcessar, true));
                    }
                }
                return camposCriticados;
            }
            catch (Exception ex)
            {
                RegistrarLogParaTorravoAnalytics(ex);
                camposCriticados.Add(new CamposCritica() { Mensagem = $"Não foi possível gerar a carga inicial S-2400: {ex.Message}", EhImpeditiva = true });
            }
            return camposCriticados;
        }

        /// <summary>
        /// Exclui evento S-2400.
        /// </summary>
        /// <param name="chaveS2400">Chave do funcionário.</param>		
        public List<CamposCritica> Excluir(ChaveS2400 chaveS2400)
        {
            List<CamposCritica> camposCriticados = new List<CamposCritica>();
            try
            {
                // Dismissed employees get no S-3000, and an empty list is returned.
                if (FuncionarioEstaDemitido(chaveS2400.CdEmpresa, chaveS2400.CdMatricula, chaveS2400.SqContrato))
                {
                    return camposCriticados;
                }

                Logger.Info("Exclusão - Chave: " + JSONHelper.Serialize(chaveS2400));

                // Gera a S-3000, todos os eventos da chave serão removidos da tabela.
                camposCriticados.AddRange(operacoesS3000.Excluir(chaveS2400, 0));
            }
            catch (Exception ex)
            {
                RegistrarLogParaTorravoAnalytics(ex);
                camposCriticados.Add(new CamposCritica() { Mensagem = "Não foi possível gerar a S-3000 para S-2400:" + ex.Message, EhImpeditiva = true });
            }

            return camposCriticados;
        }

        /// <summary>
        /// Retifica evento S-2400.
        /// </summary>
        /// <param name="chaveS2400">Chave do funcionário.</param>		
        internal void Retificar(ChaveS2400 chaveS2400, long idEventoOrigem)
        {
            // The critiques returned by Incluir are discarded, so a failed retification shows only
            // in the log.
            Logger.Info("Retificação - Chave: " + JSONHelper.Serialize(chaveS2400));
            // Retificacao is passed on to DAO.ObterDadosEvento along with the event it corrects,
            // which is passed on to the queue insertion.
            Incluir(chaveS2400, false, idEventoOrigem, IndicacaoRetificacao.Retificacao);
        }

        /// <summary>
        /// Caso o funcionario, tenha sido desligado e dsp reintegrado, tera S-2299,
        /// logo tem que mandar S-2230 e tb S-2400, mas se ja tenha um S-2400 processado
        /// deve pular esse S-2230.
        /// </summary>
        public bool PossuiS2400Valido(ChaveS2400 ChaveS2400)
        {
            // Only queue entries for this key whose send has finished are kept.
            List<EventoNaFila> eventosPegar = new GARMETIX.Extrator.DAL.DAOFila(ConnectionFactory.ConexoesExtrator.BancoExtrator)
                .ObterEventoPorChave(ChaveS2400).Where(p => p.Status == Layouts.StatusEventoFilaESocial.EnvioConcluido).ToList();

            // Only the last kept entry, in the order the DAO returns them, is checked with the
            // API. True requires that status to be CORRETO.
            if (eventosPegar != null && eventosPegar.Count > 0 && API.ConsultarStatusEvento(eventosPegar.Last().Id_xml_evento).Status == APIComunicacaoEletronica.Models.StatusEventoComunicador.CORRETO) return true;

            return false;
        }

        /// <summary>
        /// Verifica se existe no contexto a data de desligamento.
        /// Se o funcionario não foi desligado, a SQL retorna DbNull e o comportamento é esperado
        /// </summary>
        private bool FuncionarioDesligado(dynamic dtDeslig)
        {           
            // Null is rejected before Date.EhDataValida is called, and any other value is judged
            // by that method.
            return dtDeslig != null && Date.EhDataValida(dtDeslig);
        }
    }
}
