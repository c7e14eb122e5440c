/*
 * Queues the employer-removal event for the eSocial restricted production environment and later
 * checks how it turned out through the communicator. Incluir builds the event from the DAO's data
 * with EventoEsociaHandler, inserts it into the queue, and then sends the most recent queued
 * removal event right away. ConsultaSituacaoEventoRemocaoEmpregador asks the communicator for that
 * queued event's status. When its incidents match one of the two static helper cases, it asks the
 * processor to finish the local exclusion.
 */
using GARMETIX.eSocial.APIComunicacaoEletronica;
using GARMETIX.eSocial.Layouts;
using GARMETIX.eSocial.Layouts.Chaves;
using GARMETIX.eSocial.Layouts.Chaves.GP;
using GARMETIX.eSocial.Model;
using GARMETIX.GP.AcessoDados.ConnFactory;
using GARMETIX.GP.DAL.eSocial.Eventos;
using GARMETIX.GP.Utils;
using System;
using System.Collections.Generic;
using System.Linq;

namespace GARMETIX.eSocial.eSocialFila.Operacoes.SRemoverEmpregador
{
    public class Operacoes_SRemoverEmpregador : Operacoes_EventosGP
    {
        /// <summary>
        /// Reads the employer data that Incluir turns into the removal event.
        /// </summary>
        readonly DAOSRemoverEmpregador DAO;

        public Operacoes_SRemoverEmpregador()
        {
            DAO = new DAOSRemoverEmpregador(ConnectionFactory.ConexoesGP);
        }

        public Operacoes_SRemoverEmpregador(string caminhoGPCETIL)
        {
            Configurar(caminhoGPCETIL);
        }

        public void Inicializar() { }

        /// <summary>
        /// Reports failures as critiques instead of throwing. A failure while building or queuing
        /// the event gives one blocking critique (EhImpeditiva). A failure during the immediate
        /// send gives a non-blocking one, because the event is already queued by then. An empty
        /// list means both steps went through.
        /// </summary>
        public List<CamposCritica> Incluir(ChaveS1000 chave)
        {
            Logger.Info($"Remover Empregador - Chave: {JSONHelper.Serialize(chave)}");
            var camposCritica = new List<CamposCritica>();
            try
            {
                // The validity start is set on the key before the key goes to the DAO and the
                // event handler.
                chave.IniValid = DataIniValidESocial(chave);
                var dadosEvento = DAO.ObterDadosEvento(chave);
                var eventoAEnviar = EventoEsociaHandler.Processar(dadosEvento, EnumOperacaoEvento.Inclusao, EnumEvento.SRemoverEmpregador, chave.VersaoLayout);//S-9999

                operacoesFila.Inserir(chave.TpInsc, chave.NrInsc, eventoAEnviar, chave);

                try
                {
                    Logger.Info("Iniciando processamento da fila para efetivar a exclusão");
                    // Re-reads the queue for removal events of this registration. If there are
                    // several, only the last one returned is marked Processando and sent.
                    var statusEventoRemocaoEmpregador = DAOFila.ObterPorTipoEventos(EnumEvento.SRemoverEmpregador, chave.TpInsc, chave.NrInsc);
                    if (statusEventoRemocaoEmpregador.Count() > 0)
                    {
                        operacoesFila.daoFila.UpdateStatus(statusEventoRemocaoEmpregador.Last(), StatusEventoFilaESocial.Processando);
                        operacoesFila.EnviarEvento(statusEventoRemocaoEmpregador.Last());
                    }
                }
                catch (Exception ex)
                {
                    camposCritica.Add(new CamposCritica() { Mensagem = $"Ocorreu um erro ao processar a exclusão do Empregador. Erro: {ex.Message}" });
                }
            }
            catch (Exception ex)
            {
                RegistrarLogParaTorravoAnalytics(ex);
                camposCritica.Add(new CamposCritica() { Mensagem = $"Não foi possível gerar a exclusão dos Eventos na Produção Restrita: {ex.Message}", EhImpeditiva = true });
            }

            return camposCritica;
        }

        /// <summary>
        /// Always returns a message for the user and throws nothing from the communicator setup.
        /// The local exclusion runs only when the communicator is online, the queued event exists
        /// remotely, and its incidents match one of the two helper cases. Any other remote status
        /// is only reported back.
        /// </summary>
        public string ConsultaSituacaoEventoRemocaoEmpregador(ChaveS1000 chave)
        {
            APIComunicador comunicador;
            try
            {
                comunicador = APIComunicacaoEletronicaFactory.Criar();
            }
            catch (Exception)
            {
                return ("Não foi possível acessar o Comunicador. Verifique se o Extrator esta instalado e configurado corretamente");
            }

            bool existeComunicador = comunicador.TestarComunicacao().sucesso;

            if (!existeComunicador)
                return "O Comunicador está offline. Não é possível obter o status do evento de exclusão do empregador.";


            // A null result means nothing is queued for this registration, so the communicator is
            // not queried.
            var statusEventoRemocaoEmpregador = operacoesFila.ObterEventoLimpezaProducaoRestrita(chave.TpInsc, chave.NrInsc);

            if (statusEventoRemocaoEmpregador == null)
            {
                return $"Não existe nenhum evento de exclusão aguardando processamento.";
            }

            // The communicator looks the event up by its XML event id, passed as a string.
            var statusUtimoEventoDeRemocao = comunicador.ConsultarStatusEvento(statusEventoRemocaoEmpregador.Id_xml_evento.ToString());

            if (!statusUtimoEventoDeRemocao.Existe)
                return $"O evento de exclusão ainda não foi submetido ao ambiente do eSocial.";

            // Either matching incident lets the local exclusion go ahead. The processor's boolean
            // result picks the success or error message.
            if (EmpregadorFoiRemovidoComSucessoNoESocial(statusUtimoEventoDeRemocao) ||
                NaoExisteEmpregadorASerRemovido(statusUtimoEventoDeRemocao))
            {
                //Chama serviço para efetivar a remoção dos dados de termo de desligamento, remuneração
                if (processador.ProcessarExclusaoEmpregador())
                {
                    return $"Exclusão do empregador processada com sucesso.";
                }
                else
                {
                    return $"Ocorreu um erro ao processar a exclusão do empregador.";
                }
            }

            return $"O evento de exclusão do empregador já foi submetido ao eSocial e seu status é: {statusUtimoEventoDeRemocao.Status.ToString()} ";
        }

        /// <summary>
        /// A null event or a null incident list gives false. Otherwise it returns true if any
        /// incident contains the removal-success text. Contains is an ordinal, case-sensitive
        /// substring test, so the text must appear exactly as written.
        /// </summary>
        public static bool EmpregadorFoiRemovidoComSucessoNoESocial(APIComunicacaoEletronica.Models.EventoNoComunicador statusUtimoEventoDeRemocao)
        {
            if (statusUtimoEventoDeRemocao == null)
                return false;

            if (statusUtimoEventoDeRemocao.incidents != null)
                return statusUtimoEventoDeRemocao.incidents.Any(msg => msg.Contains("foi removido com sucesso da base de dados da produção restrita do eSocial"));

            return false;
        }

        /// <summary>
        /// Uses the same null handling as the method above, but matches the incident whose
        /// suggested action mentions Tabela 8 (Classificação Tributária). The status check treats
        /// this the same as a successful removal.
        /// </summary>
        public static bool NaoExisteEmpregadorASerRemovido(APIComunicacaoEletronica.Models.EventoNoComunicador statusUtimoEventoDeRemocao)
        {
            if (statusUtimoEventoDeRemocao == null)
                return false;

            if (statusUtimoEventoDeRemocao.incidents != null)
                return statusUtimoEventoDeRemocao.incidents.Any(msg => msg.Contains("Ação Sugerida: O valor informado no campo deverá existir na Tabela 8 (Classificação Tributária)"));

            return false;
        }
    }
}
