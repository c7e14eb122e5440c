/*
 * Runs S-2206 eSocial queue operations for a given key. Alteration and rectification read event
 * data through DAOS2206, turn it into events with EventoEsociaHandler and insert them into the
 * queue. Exclusion is handed to Operacoes_S3000. Two checks look at queue entries for the key that
 * have the EnvioConcluido status, and one also asks the API about the most recent entry. DAO and
 * OperacoesS3000 must be built before any operation runs, either by a constructor or by
 * Configurar.
 */
using System;
using System.Collections.Generic;
using System.Linq;

using GARMETIX.GP.DAL.eSocial.Eventos;
using GARMETIX.GP.AcessoDados.ConnFactory;
using GARMETIX.eSocial.eSocialFila.Operacoes.S3000;
using LayoutESocial = GARMETIX.eSocial.Layouts;
using GARMETIX.eSocial.Layouts;
using GARMETIX.GP.Utils;
using NLog;
using GARMETIX.eSocial.Model;
using LayoutsESocial = GARMETIX.eSocial.Layouts;
using GARMETIX.eSocial.Layouts.Chaves.GP;

namespace GARMETIX.eSocial.eSocialFila.Operacoes.S2206
{
    public class Operacoes_S2206 : Operacoes_EventosGP
    {       
        internal Operacoes_S3000 OperacoesS3000 { get; private set; }

        private DAOS2206 DAO { get; set; }     

        public Operacoes_S2206() : base()
        {
            DAO = new DAOS2206(ConnectionFactory.ConexoesGP, ConnectionFactory.ConexoesExtrator);
            OperacoesS3000 = new Operacoes_S3000();
        }

        /// <summary>
        /// This constructor does not build DAO or OperacoesS3000 itself; it relies on the
        /// Configurar override to create both with the given path.
        /// </summary>
        public Operacoes_S2206(string caminhoTELLALOR) : base()
        {
            Configurar(caminhoTELLALOR);
        }

        public override void Configurar(string caminhoTELLALOR)
        {
            base.Configurar(caminhoTELLALOR);

            DAO = new DAOS2206(ConnectionFactory.ConexoesGP, ConnectionFactory.ConexoesExtrator);
            OperacoesS3000 = new Operacoes_S3000(caminhoTELLALOR);            
        }

        public void Inicializar()
        {
            
        }

        /// <summary>
        /// Exceptions never reach the caller: any failure is logged and returned as one blocking
        /// (EhImpeditiva) critique, so an empty list means the event was queued. The data is read
        /// with the Original indication.
        /// </summary>
        public List<CamposCritica> Alterar(ChaveS2206 chave, long idEventoOrigem = 0)
        {
            List<CamposCritica> crtDeserializacaoDTO = new List<CamposCritica>();
            Logger.Info($"Alteração - Chave: {JSONHelper.Serialize(chave)}");
            try
            {
                var registro = DAO.ObterDadosEvento(chave, IndicacaoRetificacao.Original);
                var eventos = EventoEsociaHandler.Processar(registro, EnumOperacaoEvento.Alteracao, EnumEvento.S2206, chave.VersaoLayout);
                operacoesFila.Inserir(chave.CdEmpresa, eventos, chave, false, idEventoOrigem);
            }
            catch (Exception e)
            {
                RegistrarLogParaTorravoAnalytics(e);
                crtDeserializacaoDTO.Add(new CamposCritica() { Mensagem = $"Não foi possível gerar a alteração do evento S-2206: {e.Message}", EhImpeditiva = true });
            }

            return crtDeserializacaoDTO;
        }
        
        public List<CamposCritica> Excluir(ChaveS2206 chaveS2206)
        {
            List<CamposCritica> crtDeserializacaoDTO = new List<CamposCritica>();
            try
            {
                Logger.Info($"Exclusão - Chave: {JSONHelper.Serialize(chaveS2206)}");
                // The exclusion is produced by the S-3000 operations with origin id 0, and their
                // critiques are added to the returned list.
                crtDeserializacaoDTO.AddRange(OperacoesS3000.Excluir(chaveS2206, 0));
            }
            catch (Exception e)
            {
                RegistrarLogParaTorravoAnalytics(e);
                crtDeserializacaoDTO.Add(new CamposCritica() { Mensagem = $"Não foi possível gerar a exclusão do evento S-2206: {e.Message}", EhImpeditiva = true });
            }

            return crtDeserializacaoDTO;
        }
        
        /// <summary>
        /// Unlike Alterar, this reads data with the Retificacao indication and catches nothing, so
        /// failures propagate to the caller. The events are still processed as an Alteracao
        /// operation.
        /// </summary>
        internal void Retificar(ChaveS2206 chave, long idEventoOrigem)
        {
            Logger.Info($"Retificação - Chave: {JSONHelper.Serialize(chave)}");
            var registro = DAO.ObterDadosEvento(chave, IndicacaoRetificacao.Retificacao);
            var eventos = EventoEsociaHandler.Processar(registro, EnumOperacaoEvento.Alteracao, EnumEvento.S2206, chave.VersaoLayout);
            operacoesFila.Inserir(chave.CdEmpresa, eventos, chave, false, idEventoOrigem);
        }

        public bool ExisteEventoS2206(ChaveS2206 ChaveS2206)
        {
            // Only entries whose send has concluded count, so queued or failed events do not make
            // this true.
            List<EventoNaFila> lstListagemIds = DAOFila.ObterEventoPorChave(ChaveS2206).Where(p => p.Status == StatusEventoFilaESocial.EnvioConcluido).ToList();
            return ((lstListagemIds != null) && (lstListagemIds.Count > 0));
        }

        public bool PossuiS2206Valido(ChaveS2206 ChaveS2206)
        {
            List<EventoNaFila> lstListagemIds = DAOFila.ObterEventoPorChave(ChaveS2206).Where(p => p.Status == StatusEventoFilaESocial.EnvioConcluido).ToList();
            if ((lstListagemIds != null) && (lstListagemIds.Count > 0))
            {
                // Only the last concluded entry, in the order DAOFila returns them, is checked,
                // and the result is true only if the API reports CORRETO.
                return (API.ConsultarStatusEvento(lstListagemIds.Last().Id_xml_evento).Status == APIComunicacaoEletronica.Models.StatusEventoComunicador.CORRETO);
            }

            return false;
        }
    }

}
