/*
 * Builds and queues eSocial S-2405 events. Incluir and Retificar load the event data from
 * DAOS2405, turn it into events through EventoEsociaHandler as an alteration, and insert them into
 * the queue through operacoesFila. Excluir hands the key to Operacoes_S3000. The two check methods
 * look for queue entries whose send has completed, and PossuiS2405Valido also asks the API for the
 * status. The constructor taking a path goes through Configurar, which also runs the base
 * configuration; the parameterless one only builds the DAO and the S-3000 helper.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using GARMETIX.eSocial.APIComunicacaoEletronica.Models;
using GARMETIX.eSocial.eSocialFila.Operacoes.S3000;
using GARMETIX.eSocial.Layouts;
using GARMETIX.eSocial.Layouts.Chaves.GP;
using GARMETIX.eSocial.Model;
using GARMETIX.GP.AcessoDados.ConnFactory;
using GARMETIX.GP.DAL;
using GARMETIX.GP.DAL.eSocial.Eventos;
using GARMETIX.GP.Utils;


namespace GARMETIX.eSocial.eSocialFila.Operacoes.S2405
{
    public class Operacoes_S2405 : Operacoes_EventosGP
    {
        /// <summary>
        /// Exclusion is done entirely by this S-3000 helper.
        /// </summary>
        internal Operacoes_S3000 OperacoesS3000 { get; private set; }
        DAOS2405 daoS2405 { get; set; }

        /// <summary>
        /// Base.Configurar is not called here, unlike the path-taking constructor.
        /// </summary>
        public Operacoes_S2405()
        {
            this.daoS2405 = new DAOS2405(ConnectionFactory.ConexoesGP, ConnectionFactory.ConexoesExtrator);
            this.OperacoesS3000 = new Operacoes_S3000();
        }

        public Operacoes_S2405(string caminhoGPCETIL)
        {
            Configurar(caminhoGPCETIL);
        }

        public override void Configurar(string caminhoGPCETIL)
        {
            base.Configurar(caminhoGPCETIL);
            this.daoS2405 = new DAOS2405(ConnectionFactory.ConexoesGP, ConnectionFactory.ConexoesExtrator);
            this.OperacoesS3000 = new Operacoes_S3000(caminhoGPCETIL);
        }

        public void Inicializar()
        {
        }

        /// <summary>
        /// Whatever the name, the data is always processed as an alteration. An empty list means
        /// success; any exception becomes one blocking critique instead of propagating.
        /// </summary>
        public List<CamposCritica> Incluir(ChaveS2405 chave, long idEventoOrigem = 0)
        {
            var retorno = new List<CamposCritica>();
            Logger.Info($"Alteração - Chave: {JSONHelper.Serialize(chave)}");

            try
            {
                // This reads the original-indication data, while Retificar reads the retification
                // data for the same key.
                var dados = daoS2405.ObterDadosEvento(chave, IndicacaoRetificacao.Original);

                var eventos = EventoEsociaHandler.Processar(dados, EnumOperacaoEvento.Alteracao, EnumEvento.S2405, chave.VersaoLayout);
                operacoesFila.Inserir(chave.CdEmpresa, eventos, chave, false, idEventoOrigem);
            }
            catch (Exception e)
            {
                RegistrarLogParaTorravoAnalytics(e);
                retorno.Add(new CamposCritica
                {
                    Mensagem = "Não foi possível gerar a alteração do evento S-2405: " + e.Message,
                    EhImpeditiva = true
                });
            }

            return retorno;
        }

        /// <summary>
        /// This returns the S-3000 critiques unchanged; only an exception adds a blocking critique
        /// of its own.
        /// </summary>
        public List<CamposCritica> Excluir(ChaveS2405 chaveS2405)
        {
            var retorno = new List<CamposCritica>();

            try
            {
                Logger.Info($"Exclusão - Chave: {JSONHelper.Serialize(chaveS2405)}");

                retorno.AddRange(OperacoesS3000.Excluir(chaveS2405, 0L));

                return retorno;
            }
            catch (Exception e)
            {
                RegistrarLogParaTorravoAnalytics(e);
                retorno.Add(new CamposCritica
                {
                    Mensagem = "Não foi possível gerar a exclusão do evento S-2405: " + e.Message,
                    EhImpeditiva = true
                });
            }

            return retorno;
        }

        /// <summary>
        /// Unlike Incluir, there is no try/catch here, so any failure reaches the caller.
        /// </summary>
        internal void Retificar(ChaveS2405 chave, long idEventoOrigem)
        {
            Logger.Info($"Retificação - Chave: {JSONHelper.Serialize(chave)}");

            var dados = daoS2405.ObterDadosEvento(chave, IndicacaoRetificacao.Retificacao);
            var eventos = EventoEsociaHandler.Processar(dados, EnumOperacaoEvento.Alteracao, EnumEvento.S2405, chave.VersaoLayout);
            operacoesFila.Inserir(chave.CdEmpresa, eventos, chave, false, idEventoOrigem);
        }

        public bool ExisteEventoS2405(ChaveS2405 ChaveS2405)
        {
            // This is true only when at least one entry for the key has the EnvioConcluido status.
            List<EventoNaFila> listaS2405 = DAOFila.ObterEventoPorChave(ChaveS2405).Where(p => p.Status == StatusEventoFilaESocial.EnvioConcluido).ToList();
            return (listaS2405 != null && listaS2405.Count > 0);
        }

        /// <summary>
        /// Only the last completed entry is checked, and the result is true only when the API
        /// reports CORRETO for it.
        /// </summary>
        public bool PossuiS2405Valido(ChaveS2405 ChaveS2405)
        {
            //Verificar se existe na fila de EVENTOS
            List<EventoNaFila> listaS2405 = DAOFila.ObterEventoPorChave(ChaveS2405).Where(p => p.Status == StatusEventoFilaESocial.EnvioConcluido).ToList();
            if (listaS2405 != null && listaS2405.Count > 0)
            {
                // The Count check above keeps Last() from throwing. "Last" follows the order
                // returned by ObterEventoPorChave.
                var retStatusEvento = API.ConsultarStatusEvento(listaS2405.Last().Id_xml_evento);

                return retStatusEvento.Status == StatusEventoComunicador.CORRETO;
            }
            else return false;
        }
    }
}
