/*
 * Queues S-2298 events on the eSocial queue and collects every problem as a list of CamposCritica
 * instead of throwing. Incluir checks preconditions, loads the event data through DAOS2298 and
 * makes sure a matching S-2200 entry is queued. It then converts the data with EventoEsociaHandler
 * and inserts the result through operacoesFila. Retificar reuses Incluir with the retification
 * indicator set to 2. Excluir hands the key to the S-3000 operations. The DAO and S-3000 helper
 * come from either constructor or from Configurar.
 */
using GARMETIX.eSocial.eSocialFila.Operacoes.S2200;
using GARMETIX.eSocial.eSocialFila.Operacoes.S3000;
using GARMETIX.eSocial.Layouts;
using GARMETIX.eSocial.Layouts.Chaves.GP;
using GARMETIX.eSocial.Model;
using GARMETIX.eSocial.Utils;
using GARMETIX.GP.AcessoDados.ConnFactory;
using GARMETIX.GP.Utils;
using GARMETIX.GP.DAL.eSocial.Eventos;
using Newtonsoft.Json;
using System;
using System.Collections.Generic;
using System.Linq;

namespace GARMETIX.eSocial.eSocialFila.Operacoes.S2298
{
    public class Operacoes_S2298 : Operacoes_EventosGP
    {
        public DAOS2298 DAO { get; set; }
        internal Operacoes_S3000 OperacoesS3000 { get; private set; }

        public Operacoes_S2298() : base()
        {
            DAO = new DAOS2298(ConnectionFactory.ConexoesGP);
            OperacoesS3000 = new Operacoes_S3000();
        }
        /// <summary>
        /// Delegates to Configurar so the DAO and the S-3000 helper are created with the given
        /// path.
        /// </summary>
        public Operacoes_S2298(string caminhoGPCETIL)
        {
            Configurar(caminhoGPCETIL);
        }

        public override void Configurar(string caminhoGPCETIL)
        {
            // Base configuration runs first, so the DAO and S-3000 helper are created only after
            // base setup for this path.
            base.Configurar(caminhoGPCETIL);
            DAO = new DAOS2298(ConnectionFactory.ConexoesGP);
            OperacoesS3000 = new Operacoes_S3000(caminhoGPCETIL);
        }

        public void Inicializar()
        {
        }

        /// <summary>
        /// Efetuua a inclusäo de um evento na fila eSocial
        /// </summary>
        /// <param name="chave"></param>
        /// <param name="idEventoOrigem"></param>
        /// <returns></returns>
        public List<CamposCritica> Incluir(ChaveS2298 chave, long idEventoOrigem = 0, int indRetif = 0)
        {
            List<CamposCritica> camposCriticas = new List<CamposCritica>();

            // An empty list means no errors, so the caller sees success even though nothing was
            // queued.
            if (!CargaInicialDoEventoJaFoiEnviada(chave.CdEmpresa, EnumEvento.S2200))
                return camposCriticas;

            // The default 0 becomes 1, so a plain inclusion uses 1 while Retificar passes 2.
            if (indRetif == 0)
                indRetif = 1;

            try
            {
                Empresa empresa = DAOEmpresa.ObterDadosEmpresa(chave.CdEmpresa);

                // A return date equal to or earlier than the start date for non-periodic events is
                // skipped silently with no critique.
                if (chave.dtEfetRetorno <= ParametrosESocialExtrator.ObterDataInicioNaoPeriodicos(empresa.AmbienteESocial))
                    return camposCriticas;

                List<object> dadosEvento = DAO.ObterDadosEvento(chave, indRetif);

                // Missing data is both logged and returned as a blocking critique carrying the
                // serialized key.
                if (dadosEvento == null || dadosEvento.Count == 0)
                {
                    Logger.Error("Não foi possível gerar a inclusão do evento S-2298 - Chave: " + JSONHelper.Serialize(chave));
                    camposCriticas.Add(new CamposCritica()
                    {
                        Mensagem = "Não foi possível gerar a inclusão do evento S-2298 - Chave: " + JSONHelper.Serialize(chave),
                        EhImpeditiva = true
                    });

                    return camposCriticas;
                }

                var obj = dadosEvento.FirstOrDefault();

                // The S-2200 entry is handled before conversion, so if a later step throws, that
                // S-2200 may already be queued.
                tratarEnvio2200(chave);

                var eventos = EventoEsociaHandler.Processar(dadosEvento, EnumOperacaoEvento.Inclusao, EnumEvento.S2298, chave.VersaoLayout);

                operacoesFila.Inserir(chave.CdEmpresa, eventos, chave, false, idEventoOrigem);

            }
            catch (Exception ex)
            {
                RegistrarLogParaTorravoAnalytics(ex);
                camposCriticas.Add(new CamposCritica()
                {
                    Mensagem = "Não foi possível gerar a inclusão do evento S-2298: " + ex.Message,
                    EhImpeditiva = true
                });
            }
            return camposCriticas;
        }
        public List<CamposCritica> Retificar(ChaveS2298 chaveS2298, long idEventoOrigem)
        {
            List<CamposCritica> camposCriticas = new List<CamposCritica>();

            Logger.Info("Retificação - Chave: " + JSONHelper.Serialize(chaveS2298));

            // The critiques from Incluir are passed straight through; indRetif 2 marks the call as
            // a retification.
            camposCriticas.AddRange(Incluir(chaveS2298, idEventoOrigem, 2));

            return camposCriticas;
        }
        public List<CamposCritica> Excluir(ChaveS2298 chaveS2298)
        {
            List<CamposCritica> camposCriticas = new List<CamposCritica>();

            try
            {
                Logger.Info("Exclusão - Chave: " + JSONHelper.Serialize(chaveS2298));

                // Exclusion is done entirely by the S-3000 operations, and their critiques are
                // returned as they are.
                camposCriticas.AddRange(OperacoesS3000.Excluir(chaveS2298, 0));
            }
            catch (Exception ex)
            {
                RegistrarLogParaTorravoAnalytics(ex);
                camposCriticas.Add(new CamposCritica()
                {
                    Mensagem = "Não foi possível gerar a exclusão do evento S-2298: " + ex.Message,
                    EhImpeditiva = true
                });
            }

            return camposCriticas;
        }

        private void tratarEnvio2200(ChaveS2298 chave)
        {
            // The cast requires the current GP connection to be ConexoesGARMETIX; otherwise the
            // exception reaches the catch in Incluir.
            var operacoes2200 = new GARMETIX.eSocial.eSocialFila.Operacoes.S2200.Operacoes_S2200(((ConexoesGARMETIX)ConnectionFactory.ConexoesGP).CaminhoINI);
            var chaveS2200 = gerarChaveS2200(chave);
            // Including only when absent keeps a second S-2200 for the same key out of the queue.
            if(!operacoes2200.EventoEstaNaFilaEsocial(chaveS2200))
                operacoes2200.IncluirEventoReintegracao(chaveS2200, false);
        }

        private ChaveS2200 gerarChaveS2200(ChaveS2298 chave)
        {
            // Copies the shared identifying fields so that the S-2200 refers to the same company,
            // registration and contract.
            return new ChaveS2200()
            {
                CdMatricula = chave.CdMatricula,
                SqContrato = chave.SqContrato,
                NrInsc = chave.NrInsc,
                TpInsc = chave.TpInsc,
                VersaoLayout = chave.VersaoLayout,
                CdEmpresa = chave.CdEmpresa
            };
        }
    }
}
