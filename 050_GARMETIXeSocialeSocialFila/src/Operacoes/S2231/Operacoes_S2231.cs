/*
 * Queues eSocial S-2231 events for one employee contract. Event rows come from DAOS2231 and are
 * turned into event objects by EventoEsociaHandler. Each event is then either scheduled for a
 * future date or inserted into the queue at once, depending on its start or end date. Retificar
 * inspects events already queued for the same key and picks one of four paths: plain inclusion,
 * exclusion followed by re-inclusion, obsoleting pending events, or sending a retification.
 * Exclusion is delegated to the S-3000 operations helper. Exceptions in CargaInicial, Incluir and
 * Excluir are logged and returned as blocking critiques rather than rethrown.
 */
using GARMETIX.eSocial.Layouts;
using GARMETIX.eSocial.Layouts.Chaves;
using GARMETIX.eSocial.Layouts.Chaves.GP;
using GARMETIX.eSocial.Layouts.v_S_01_00_00.S2231.Interfaces;
using GARMETIX.eSocial.Model;
using GARMETIX.eSocial.eSocialFila.Operacoes.S3000;
using GARMETIX.GP.AcessoDados.ConnFactory;
using GARMETIX.GP.DAL.eSocial.Eventos;
using GARMETIX.GP.Utils;
using System;
using System.Collections.Generic;
using System.Linq;

namespace GARMETIX.eSocial.eSocialFila.Operacoes.S2231
{
    public class Operacoes_S2231 : OperacoesContratoBase
    {
        /// <summary>
        /// Used only by Excluir; both constructors build it together with the DAO.
        /// </summary>
        private Operacoes_S3000 _operacoesS3000;
        private DAOS2231 _daoS2231;

        /// <summary>
        /// Template 01 takes the formatted registration number, contract sequence, company and
        /// exception message; template 02 wraps that text with the name of the failing operation.
        /// </summary>
        private readonly string MENSAGEM_CRITICA_01 = "Funcionário matrícula : {0} sequência de contrato : {1} da empresa : {2}. Erro: {3}. Mais informações no Log.";
        private readonly string MENSAGEM_CRITICA_02 = "Não foi possível gerar a {0} do evento S-2231: {1}";

        public Operacoes_S2231()
        {
            _daoS2231 = new DAOS2231(ConnectionFactory.ConexoesGP, ConnectionFactory.ConexoesExtrator);
            _operacoesS3000 = new Operacoes_S3000(((ConexoesGARMETIX)ConnectionFactory.ConexoesGP).CaminhoINI);
        }

        public Operacoes_S2231(string caminhoGPCETIL)
        {
            // Unlike the parameterless constructor, this path runs the base configuration before
            // the DAO and S-3000 helper are built.
            Configurar(caminhoGPCETIL);
        }

        public override void Configurar(string caminhoGPCETIL)
        {
            // Runs first, so the DAO and helper below are created from whatever ConnectionFactory
            // holds after base configuration.
            base.Configurar(caminhoGPCETIL);
            _daoS2231 = new DAOS2231(ConnectionFactory.ConexoesGP, ConnectionFactory.ConexoesExtrator);
            _operacoesS3000 = new Operacoes_S3000(((ConexoesGARMETIX)ConnectionFactory.ConexoesGP).CaminhoINI);
        }

        public List<CamposCritica> CargaInicial(ChaveFuncionario chaveFuncionario)
        {
            List<CamposCritica> listaCriticas = new List<CamposCritica>();
            
            // Both dates start as MinValue; ProcessarCargaInicial overwrites DataInicioCedencia on
            // this same key object for each event.
            var chave = chaveFuncionario.ToChaveS2231(DateTime.MinValue, DateTime.MinValue);
            
            try
            {
                List<dynamic> dados = _daoS2231.ObterDadosEvento(chave, IndicacaoRetificacao.Original, true);
                List<IEventoEsocial> eventos = EventoEsociaHandler.Processar(dados, EnumOperacaoEvento.Inclusao, EnumEvento.S2231, chave.VersaoLayout);

                // A null or empty result yields an empty critique list and queues nothing.
                if (eventos == null || eventos.Count == 0)
                {
                    return listaCriticas;
                }

                foreach (IEventoEsocial evento in eventos)
                {
                    ProcessarCargaInicial(evento, chave, 0);
                }
            }
            catch (Exception ex)
            {
                // An exception stops the remaining events, and the critique is tagged "Carga
                // Inicial".
                listaCriticas.Add(MontarCriticaImpeditiva(ex, chave, "Carga Inicial"));
            }

            return listaCriticas;
        }

        public List<CamposCritica> Incluir(ChaveS2231 chave, long idEventoOrigem = 0, IndicacaoRetificacao indRetif = IndicacaoRetificacao.Original, bool realizarValidacao = true)
        {
            List<CamposCritica> listaCriticas = new List<CamposCritica>();

            try
            {
                // Passing true makes the check also reject a cession start date earlier than the
                // company's non-periodic start date.
                if (realizarValidacao && !HeParaGerarEvento(chave, true))
                {
                    return listaCriticas;
                }

                List<dynamic> dados = null;

                dados = _daoS2231.ObterDadosEvento(chave, indRetif, false);


                // Null or empty data returns no critiques and queues nothing.
                if (dados == null || dados.Count == 0)
                {
                    return listaCriticas;
                }
                List<IEventoEsocial> eventos = EventoEsociaHandler.Processar(dados, EnumOperacaoEvento.Inclusao, EnumEvento.S2231, chave.VersaoLayout);

                // For a retification, events already scheduled for this key are removed before the
                // new ones are queued, so stale scheduled copies are not sent alongside them.
                if (indRetif == IndicacaoRetificacao.Retificacao)
                {
                    operacoesFila.ExcluiEventosAgendados(chave);
                }

                foreach (IEventoEsocial evento in eventos)
                {
                    ProcessarNaoPeriodico(evento, chave, idEventoOrigem);
                }
            }
            catch (Exception ex)
            {
                listaCriticas.Add(MontarCriticaImpeditiva(ex, chave, "Incluir"));
            }

            return listaCriticas;
        }

        public List<CamposCritica> Retificar(ChaveS2231 chave)
        {
            List<CamposCritica> listaCriticas = new List<CamposCritica>();

            // This call and the queue lookup below are not inside a try, so their exceptions reach
            // the caller instead of becoming critiques.
            if (!HeParaGerarEvento(chave))
            {
                return listaCriticas;
            }
            // Only queued events that are neither excluded nor obsolete are kept, newest ID first.
            var eventosPendentesDeProcessamento = DAOFila.ObterEventoPorChave(chave)
                                             .Where(p => !p.EhEventoExcluidoOuObsoleto)
                                             .OrderByDescending(e => e.ID).ToList();

            // With nothing queued for the key, the event is included as a retification and the
            // validation already done is not repeated.
            if (!eventosPendentesDeProcessamento.Any())
            {
                listaCriticas.AddRange(Incluir(chave, indRetif: IndicacaoRetificacao.Retificacao, realizarValidacao: false));
                return listaCriticas;
            }
            // When no queued XML contains "iniAfastamento", the existing event is excluded through
            // S-3000 and then included again as an original.
            if (!eventosPendentesDeProcessamento.Any(e => e.Xml_Evento.Contains("iniAfastamento")))
            {
                listaCriticas.AddRange(Excluir(chave, realizarValidacao: false));
                listaCriticas.AddRange(Incluir(chave, indRetif: IndicacaoRetificacao.Original, realizarValidacao: false));
                return listaCriticas;
            }
            // Example: if two events are queued and one is still pending, that one is set obsolete
            // and a new original is included; if none is pending, a retification is sent.
            if (eventosPendentesDeProcessamento.Any(e => EventoPendenteDeProcessamento(e)))
            {
                SetarEventoComoObsoleto(eventosPendentesDeProcessamento);
                listaCriticas.AddRange(Incluir(chave, indRetif: IndicacaoRetificacao.Original, realizarValidacao: true));
            }
            else
            {
                listaCriticas.AddRange(Incluir(chave, indRetif: IndicacaoRetificacao.Retificacao, realizarValidacao: true));
            }

            return listaCriticas;
        }

        public List<CamposCritica> Excluir(ChaveS2231 chave, bool realizarValidacao = true)
        {
            List<CamposCritica> listaCriticas = new List<CamposCritica>();

            try
            {
                if (realizarValidacao && !HeParaGerarEvento(chave))
                {
                    return listaCriticas;
                }

                // The S-3000 exclusion receives an origin event id of 0.
                listaCriticas.AddRange(_operacoesS3000.Excluir(chave, 0));
            }
            catch (Exception ex)
            {
                listaCriticas.Add(MontarCriticaImpeditiva(ex, chave, "Excluir"));
            }

            return listaCriticas;
        }

        private void ProcessarCargaInicial(IEventoEsocial evento, ChaveS2231 chave, long idEventoOrigem)
        {
            // The cast throws if the event is not an IS2231; the caller's catch turns that into a
            // critique.
            var evinfoCessao = (IS2231)evento;
            var tipoEventoCessao = evinfoCessao.evtCessao.infoCessao.Tipo;
            var dataDeCessao = evinfoCessao.evtCessao.infoCessao.iniCessao.dtIniCessao;
            var dataFinalCessao = evinfoCessao.evtCessao.infoCessao.fimCessao.dtTermCessao;
            
            // Mutates the shared key, so every scheduled event carries its own start date at the
            // moment it is queued.
            chave.DataInicioCedencia = dataDeCessao;
            
            if (tipoEventoCessao == TipoEventoCessao.InicioCessao)
            {
                // A start-of-cession event is scheduled at its start date, and any other type at
                // its end date; both pass true, unlike ProcessarEvento.
                operacoesFila.AgendarEnvio(chave.TpInsc, chave.NrInsc, evento, chave, true, idEventoOrigem, dataDeCessao);
            }
            else
            {
                operacoesFila.AgendarEnvio(chave.TpInsc, chave.NrInsc, evento, chave, true, idEventoOrigem, dataFinalCessao);
            }
        }

        private void ProcessarNaoPeriodico(IEventoEsocial evento, ChaveS2231 chave, long idEventoOrigem)
        {
            var evinfoCessao = (IS2231)evento;
            var dataDeCessao = evinfoCessao.evtCessao.infoCessao.iniCessao.dtIniCessao;
            var dataFinalCessao = evinfoCessao.evtCessao.infoCessao.fimCessao.dtTermCessao;

            if (evinfoCessao.evtCessao.infoCessao.Tipo == TipoEventoCessao.InicioCessao)
            {
                ProcessarEvento(evento, chave, idEventoOrigem, dataDeCessao);
            }
            else
            {
                ProcessarEvento(evento, chave, idEventoOrigem, dataFinalCessao);
            }
        }

        private void ProcessarEvento(IEventoEsocial evento, ChaveS2231 chave, long idEventoOrigem, DateTime data)
        {
            // Example: a date of tomorrow is scheduled, today or earlier is inserted immediately,
            // and MinValue queues nothing.
            if (data != DateTime.MinValue && data > DateTime.Today)
            {
                operacoesFila.AgendarEnvio(chave.TpInsc, chave.NrInsc, evento, chave, false, idEventoOrigem, data);
            }
            else if (data != DateTime.MinValue)
            {
                operacoesFila.Inserir(chave.CdEmpresa, evento, chave, false, idEventoOrigem);
            }
        }

        private CamposCritica MontarCriticaImpeditiva(Exception ex, ChaveS2231 chave, string funcao)
        {
            var critica = new CamposCritica();

            // The inner message is built first and then wrapped. For example, a failure in Excluir
            // yields "Não foi possível gerar a Excluir do evento S-2231: Funcionário matrícula :
            // …".
            var mensagemCritica = string.Format(MENSAGEM_CRITICA_01, GPUtils.FormataCdMatricula(chave.CdMatricula), chave.SqContrato, chave.CdEmpresa, ex.Message);
            mensagemCritica = string.Format(MENSAGEM_CRITICA_02, funcao, mensagemCritica);

            Logger.Error(mensagemCritica);

            critica.Mensagem = mensagemCritica;
            critica.EhImpeditiva = true;

            return critica;
        }

        private bool HeParaGerarEvento(ChaveS2231 chave, bool heInclusao = false)
        {
            // Generation requires that the initial load of either S-2200 or S-2300 has already
            // been sent for the company.
            if (!CargaInicialDoEventoJaFoiEnviada(chave.CdEmpresa, EnumEvento.S2200) &&
                !CargaInicialDoEventoJaFoiEnviada(chave.CdEmpresa, EnumEvento.S2300))
            {
                return false;
            }

            // Dismissed contracts never generate this event.
            if (FuncionarioEstaDemitido(chave.CdEmpresa, chave.CdMatricula, chave.SqContrato))
            {
                return false;
            }

            // The start-date check applies only to inclusions; Retificar and Excluir call without
            // it.
            if (heInclusao && chave.DataInicioCedencia < ObterDataInicioNaoPeriodicos(chave.CdEmpresa))
            {
                return false;
            }

            return true;
        }

        private void SetarEventoComoObsoleto(List<EventoNaFila> eventos)
        {
            foreach (var evento in eventos)
            {
                // Only pending events change status, and each one is persisted with its own update
                // call.
                if (EventoPendenteDeProcessamento(evento))
                {
                    evento.Status = StatusEventoFilaESocial.Obsoleto;
                    DAOFila.Update(evento);
                }
            }
        }
    }
}
