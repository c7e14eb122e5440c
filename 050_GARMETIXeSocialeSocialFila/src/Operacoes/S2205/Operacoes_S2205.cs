/*
 * Builds S-2205 eSocial events from database data and queues them, and hands their exclusion to
 * the S-3000 operations. The parameterless constructor creates the data-access object and S-3000
 * helper from the default connections. The string constructor leaves that to Configurar, which
 * rebuilds both after the base configuration. Incluir and Retificar follow one path: fetch the
 * event data for the key with an original or rectification indicator, process it as an inclusion
 * for the key's layout version, then insert the result into the queue. The two checks look at
 * pending queue entries for the key.
 */
using GARMETIX.eSocial.eSocialFila.Operacoes.S3000;
using GARMETIX.eSocial.Layouts;
using GARMETIX.eSocial.Layouts.Chaves.GP;
using GARMETIX.eSocial.Model;
using GARMETIX.GP.AcessoDados.ConnFactory;
using GARMETIX.GP.Utils;
using System;
using System.Collections.Generic;
using System.Linq;

namespace GARMETIX.eSocial.eSocialFila.Operacoes.S2205
{
    public class Operacoes_S2205 : Operacoes_EventosGP
    {
        internal Operacoes_S3000 OperacoesS3000 { get; private set; }
        private GARMETIX.GP.DAL.eSocial.Eventos.DAOS2205 daoS2205 { get; set; }

        public Operacoes_S2205() : base()
        {
            daoS2205 = new GARMETIX.GP.DAL.eSocial.Eventos.DAOS2205(ConnectionFactory.ConexoesGP, ConnectionFactory.ConexoesExtrator);
            OperacoesS3000 = new Operacoes_S3000();
        }

        /// <summary>
        /// Construtor para uso da Migração
        /// </summary>
        /// <param name="caminhoGPCETIL">Caminho[+Arquivo] do GPCETIL a ser utilizado na Hangfire</param>
        public Operacoes_S2205(string caminhoGPCETIL)
        {
            Configurar(caminhoGPCETIL);
        }

        public override void Configurar(string caminhoGPCETIL)
        {
            base.Configurar(caminhoGPCETIL);
            daoS2205 = new GARMETIX.GP.DAL.eSocial.Eventos.DAOS2205(ConnectionFactory.ConexoesGP, ConnectionFactory.ConexoesExtrator);
            this.OperacoesS3000 = new Operacoes_S3000(caminhoGPCETIL);
        }

        public void Inicializar()
        {
        }

        /// <summary>
        /// Errors are never thrown here: any exception is logged and returned as one blocking
        /// criticism, so an empty list means the event was queued.
        /// </summary>
        public List<CamposCritica> Incluir(ChaveS2205 chave, long idEventoOrigem = 0)
        {
            var criticas = new List<CamposCritica>();

            Logger.Info("Alteração - Chave: " + JSONHelper.Serialize(chave));

            try
            {
                // The Original indicator is what separates this path from Retificar, which reads
                // the same key with the Retificacao indicator.
                var eventos = daoS2205.ObterDadosEvento(chave, IndicacaoRetificacao.Original);

                var eventosProcessados = EventoEsociaHandler.Processar(eventos, EnumOperacaoEvento.Inclusao, EnumEvento.S2205, chave.VersaoLayout);

                this.operacoesFila.Inserir(chave.CdEmpresa, eventosProcessados, chave, false, idEventoOrigem);
            }
            catch (Exception ex)
            {
                RegistrarLogParaTorravoAnalytics(ex);
                criticas.Add(new CamposCritica { Mensagem = "Não foi possível gerar a alteração do evento S-2205: " + ex.Message, EhImpeditiva = true });
            }

            return criticas;
        }

        public List<CamposCritica> Excluir(ChaveS2205 chaveS2205)
        {
            var criticas = new List<CamposCritica>();

            try
            {
                Logger.Info("Exclusão - Chave: " + JSONHelper.Serialize(chaveS2205));

                // Nothing is queued here directly; the S-3000 operations handle the exclusion, and
                // their criticisms are passed back unchanged.
                criticas.AddRange(OperacoesS3000.Excluir(chaveS2205));

                return criticas;
            }
            catch (Exception ex)
            {
                RegistrarLogParaTorravoAnalytics(ex);
                criticas.Add(new CamposCritica { Mensagem = "Não foi possível gerar a exclusão do evento S-2205: " + ex.Message, EhImpeditiva = true });
            }

            return criticas;
        }

        /// <summary>
        /// Unlike Incluir, exceptions are not caught here and reach the caller. Processing still
        /// uses the Inclusao operation; only the indicator given to the data-access object differs.
        /// </summary>
        internal void Retificar(ChaveS2205 chave, long idEventoOrigem)
        {
            Logger.Info("Retificação - Chave: " + JSONHelper.Serialize(chave));

            var eventos = daoS2205.ObterDadosEvento(chave, IndicacaoRetificacao.Retificacao);

            var eventosProcessados = EventoEsociaHandler.Processar(eventos, EnumOperacaoEvento.Inclusao, EnumEvento.S2205, chave.VersaoLayout);

            this.operacoesFila.Inserir(chave.CdEmpresa, eventosProcessados, chave, false, idEventoOrigem);
        }

        public bool ExisteEventoS2205(ChaveS2205 ChaveS2205)
        {
            // Only entries with status ProcessamentoPendente count, so a key whose entries are all
            // in other states returns false.
            var eventos = DAOFila.ObterEventoPorChave(ChaveS2205).Where(p => p.Status == StatusEventoFilaESocial.ProcessamentoPendente);
            return eventos != null && eventos.Count() > 0;
        }
        public bool PossuiS2205Valido(ChaveS2205 ChaveS2205)
        {

            var eventos = DAOFila.ObterEventoPorChave(ChaveS2205).Where(p => p.Status == StatusEventoFilaESocial.ProcessamentoPendente);
            if (eventos != null && eventos.Count() > 0)
            {
                // Only the last pending entry, in the order the queue lookup returns them, is
                // checked with the API. The method returns true when that entry's status is
                // CORRETO, and false otherwise, including when nothing is pending.
                if (API.ConsultarStatusEvento(eventos.Last().Id_xml_evento).Status == APIComunicacaoEletronica.Models.StatusEventoComunicador.CORRETO)
                {
                    return true;
                }
            }
            return false;
        }
    }
}
