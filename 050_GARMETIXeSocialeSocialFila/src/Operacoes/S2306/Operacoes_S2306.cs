/*
 * Queues eSocial S-2306 events and checks whether a submitted one exists or is valid. Alterar and
 * Retificar follow the same path: the DAO reads the event data, EventoEsociaHandler.Processar
 * turns it into layout events, and operacoesFila.Inserir queues them for the company. Excluir
 * passes the work to the S-3000 operations. The validity checks read the queue through DAOFila and
 * then ask the API for the status. A constructor or Configurar must run first so that DAO and
 * OperacoesS3000 are set.
 */
using GARMETIX.eSocial.APIComunicacaoEletronica.Models;
using GARMETIX.eSocial.eSocialFila.Operacoes.S3000;
using GARMETIX.eSocial.Layouts;
using GARMETIX.eSocial.Layouts.Chaves.GP;
using GARMETIX.eSocial.Model;
using GARMETIX.GP.AcessoDados.ConnFactory;
using GARMETIX.GP.DAL.eSocial.Eventos;
using GARMETIX.GP.Utils;
using System;
using System.Collections.Generic;
using System.Linq;

namespace GARMETIX.eSocial.eSocialFila.Operacoes.S2306
{
    public class Operacoes_S2306 : Operacoes_EventosGP
    {
        internal Operacoes_S3000 OperacoesS3000 { get; private set; }
        private DAOS2306 DAO { get; set; }
        public Operacoes_S2306()
        {
            // Builds the DAO from the connection factory's current connections without calling
            // Configurar.
            DAO = new DAOS2306(ConnectionFactory.ConexoesGP, ConnectionFactory.ConexoesExtrator);
            OperacoesS3000 = new Operacoes_S3000();
        }

        public Operacoes_S2306(string caminhoGPCETIL)
        {
            // Calls the overridable Configurar so the DAO and the S-3000 operations are built with
            // the given path.
            Configurar(caminhoGPCETIL);
        }

        public override void Configurar(string caminhoGPCETIL)
        {
            // Base configuration runs before the DAO and the S-3000 operations are rebuilt.
            base.Configurar(caminhoGPCETIL);
            DAO = new DAOS2306(GARMETIX.GP.AcessoDados.ConnFactory.ConnectionFactory.ConexoesGP, GARMETIX.GP.AcessoDados.ConnFactory.ConnectionFactory.ConexoesExtrator);
            OperacoesS3000 = new Operacoes_S3000(caminhoGPCETIL);
        }
        public void Inicializar()
        {

        }

        /// <summary>
        /// Problems come back as blocking critiques in the list rather than as exceptions. An empty
        /// list means the event was queued.
        /// </summary>
        public List<CamposCritica> Alterar(ChaveS2306 chave, long idEventoOrigem = 0)
        {
            List<CamposCritica> campos = new List<CamposCritica>();

            Logger.Info("Alteração - Chave: " + JSONHelper.Serialize(chave));

            try
            {
                var DadosEnvio = new List<dynamic>();

                dynamic dadosEvento = DAO.ObterDadosEvento(chave, GARMETIX.GP.Utils.IndicacaoRetificacao.Original);


                DadosEnvio.Add(dadosEvento);

                // The data is processed as Inclusao. Only the Original indicator passed to the DAO
                // above separates this from a retification.
                List<IEventoEsocial> eventos = EventoEsociaHandler.Processar(DadosEnvio, EnumOperacaoEvento.Inclusao, EnumEvento.S2306, chave.VersaoLayout);

                this.operacoesFila.Inserir(chave.CdEmpresa, eventos, chave, false, idEventoOrigem);
            }
            catch (Exception ex)
            {
                this.RegistrarLogParaTorravoAnalytics(ex);
                campos.Add(new CamposCritica() { Mensagem = "Não foi possível gerar a alteração do evento S-2306: " + ex.Message, EhImpeditiva = true });
            }

            return campos;
        }

        public List<CamposCritica> Excluir(ChaveS2306 chaveS2306)
        {
            List<CamposCritica> campos = new List<CamposCritica>();
            try
            {
                Logger.Info("Exclusão - Chave: " + JSONHelper.Serialize(chaveS2306));
                // The exclusion is queued as an S-3000 event keyed by the S-2306 key, with 0 as
                // the origin event id.
                campos.AddRange(OperacoesS3000.Excluir(chaveS2306, 0));
            }
            catch (Exception ex)
            {
                this.RegistrarLogParaTorravoAnalytics(ex);
                campos.Add(new CamposCritica() { Mensagem = "Não foi possível gerar a exclusão do evento S-2306: " + ex.Message, EhImpeditiva = true });
            }

            return campos;
        }
        /// <summary>
        /// Has no try/catch, so any DAO, processing or queue failure reaches the caller.
        /// </summary>
        internal void Retificar(ChaveS2306 chave, long idEventoOrigem)
        {
            Logger.Info("Retificação - Chave: " + JSONHelper.Serialize(chave));

            var DadosEnvio = new List<dynamic>();

            // Same flow as Alterar, but the data is requested with the Retificacao indicator.
            dynamic dadosEvento = DAO.ObterDadosEvento(chave, GARMETIX.GP.Utils.IndicacaoRetificacao.Retificacao);


            DadosEnvio.Add(dadosEvento);

            List<IEventoEsocial> eventos = EventoEsociaHandler.Processar(DadosEnvio, EnumOperacaoEvento.Inclusao, EnumEvento.S2306, chave.VersaoLayout);

            this.operacoesFila.Inserir(chave.CdEmpresa, eventos, chave, false, idEventoOrigem);
        }
        public bool ExisteEventoS2306(ChaveS2306 ChaveS2306)
        {
            // Only queue entries whose status is EnvioConcluido count.
            List<EventoNaFila> eventos = this.DAOFila.ObterEventoPorChave(ChaveS2306).Where(p => p.Status == StatusEventoFilaESocial.EnvioConcluido).ToList();

            return eventos != null && eventos.Count > 0;
        }
        public bool PossuiS2306Valido(ChaveS2306 ChaveS2306)
        {
            List<EventoNaFila> eventos = this.DAOFila.ObterEventoPorChave(ChaveS2306).Where(p => p.Status == StatusEventoFilaESocial.EnvioConcluido).ToList();

            if (eventos != null && eventos.Count > 0)
            {
                // Only the last completed entry in list order is checked. The result is true only
                // when the API reports CORRETO.
                var response = API.ConsultarStatusEvento(eventos.Last().Id_xml_evento);

                return response.Status == StatusEventoComunicador.CORRETO;
            }
            return false;

        }
    }
}
