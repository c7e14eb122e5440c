/*
 * Builds S-2399 events and queues them for sending, and hands transfers and exclusions to the
 * S-2299 operations. Inclusion and rectification first check that the company's S-2300 initial
 * load was sent. If it was not, they return an empty criticism list. Inclusion reads event data
 * through the DAO, turns it into inclusion events and inserts them into the queue. Rectification
 * finds a pending queue entry for the same key and reruns inclusion with indicator 2. Inclusion
 * turns failures into blocking CamposCritica entries rather than throwing.
 */
using GARMETIX.eSocial.eSocialFila.Operacoes.S2200;
using GARMETIX.eSocial.eSocialFila.Operacoes.S2299;
using GARMETIX.eSocial.eSocialFila.Operacoes.S3000;
using GARMETIX.eSocial.Layouts;
using GARMETIX.eSocial.Layouts.Chaves.GP;
using GARMETIX.eSocial.Model;
using GARMETIX.eSocial.Utils;
using GARMETIX.Extrator.DAL;
using GARMETIX.GP.AcessoDados;
using GARMETIX.GP.AcessoDados.ConnFactory;
using GARMETIX.GP.DAL.eSocial.Eventos;
using GARMETIX.GP.Utils;
using System;
using System.Collections.Generic;
using System.Linq;

namespace GARMETIX.eSocial.eSocialFila.Operacoes.S2399
{
    public class Operacoes_S2399 : Operacoes_EventosGP
    {
        /// <summary>
        /// The initial-load check and the S-2299 delegations use S-2300 as the base event type, not
        /// S-2399.
        /// </summary>
        protected EnumEvento tipoEventoBase => EnumEvento.S2300;
        internal Operacoes_S3000 OperacoesS3000 { get; private set; }

        protected DAOS2399 DAO { get; set; } = null;

        public Operacoes_S2399() : base()
        {
            // The DAO is given both the GP and the Extrator connections.
            DAO = new DAOS2399(GARMETIX.GP.AcessoDados.ConnFactory.ConnectionFactory.ConexoesGP, GARMETIX.GP.AcessoDados.ConnFactory.ConnectionFactory.ConexoesExtrator);
            OperacoesS3000 = new Operacoes_S3000();
        }

        public Operacoes_S2399(string caminhoGPCETIL)
        {
            // Configurar builds the same DAO and passes the path on to the S-3000 helper.
            Configurar(caminhoGPCETIL);
        }

        public override void Configurar(string caminhoGPCETIL)
        {
            base.Configurar(caminhoGPCETIL);
            DAO = new DAOS2399(GARMETIX.GP.AcessoDados.ConnFactory.ConnectionFactory.ConexoesGP, GARMETIX.GP.AcessoDados.ConnFactory.ConnectionFactory.ConexoesExtrator);
            OperacoesS3000 = new Operacoes_S3000(caminhoGPCETIL);
        }

        #region Métodos Públicos

        public void Inicializar()
        {
        }

        public List<CamposCritica> Incluir(ChaveS2399 chave, long idEventoOrigem = default, int indRetif = 0)
        {
            var listaCriticas = new List<CamposCritica>();
            // A pending S-2300 initial load yields an empty list, so callers see no criticism at
            // all.
            if (!CargaInicialDoEventoJaFoiEnviada(chave.CdEmpresa, tipoEventoBase)) return listaCriticas;
            // A default of 0 means an original submission (1); Retificar passes 2 explicitly.
            if (indRetif == 0)
                indRetif = 1;

            try
            {
                var dadosEvento = DAO.ObterDadosEvento(chave, indRetif);
                // Missing data is logged with the serialized key and reported as a blocking
                // criticism instead of queuing nothing silently.
                if (dadosEvento == null || dadosEvento.Count == 0)
                {
                    Logger.Error("Não foi possível gerar a inclusão do evento S-2399 - " +
                                   "Chave: " + JSONHelper.Serialize(chave));
                    listaCriticas.Add(new CamposCritica()
                    {
                        Mensagem = "Não foi possível gerar a inclusão do evento S-2399 - " +
                                   "Chave: " + JSONHelper.Serialize(chave),
                        EhImpeditiva = true
                    });
                    return listaCriticas;
                }

                dadosEvento.FirstOrDefault();
                var eventos = EventoEsociaHandler.Processar(dadosEvento, EnumOperacaoEvento.Inclusao, EnumEvento.S2399, chave.VersaoLayout);

                // idEventoOrigem links the queued events to the event they derive from, which is
                // default (0) for plain inclusions.
                operacoesFila.Inserir(chave.CdEmpresa, eventos, chave as ChaveEventoBaseGP,id_Evento_Origem:idEventoOrigem);
            }
            catch (Exception e)
            {
                
                // Any exception is logged and converted into a blocking criticism carrying its
                // message, so the caller always gets a list.
                RegistrarLogParaTorravoAnalytics(e);
                listaCriticas.Add(new CamposCritica()
                    {
                        Mensagem = "Não foi possível gerar a inclusão do evento S-2399: " + e.Message,
                        EhImpeditiva = true
                    }
                );
            }

            return listaCriticas;
        }

        public List<CamposCritica> IncluirViaTranferenciaEmpresa(ChaveS2399 chave)
        {
            // The S-2299 instance is configured from the GP connection's INI path and reuses this
            // DAO, with S-2300 as the base type.
            return new Operacoes_S2299(((ConexoesGARMETIX)GARMETIX.GP.AcessoDados.ConnFactory.ConnectionFactory.ConexoesGP).CaminhoINI) {
                DAO = DAO
            }.IncluirViaTranferenciaEmpresa(chave, tipoEventoBase);
        }

        public List<CamposCritica> Retificar( ChaveS2399 chave, long pIDEventoOrigem )
        {
          var err = new List<CamposCritica>();
          // A key with no entry at all in the extractor queue has nothing to rectify and returns
          // an empty list.
          var eventosNaFila =
            new DAOFila( GARMETIX.GP.AcessoDados.ConnFactory.ConnectionFactory.ConexoesExtrator.BancoExtrator ).ObterEventoPorChave( chave ).ToList();
          if( eventosNaFila.Count == 0 )
            return err;

          if( !CargaInicialDoEventoJaFoiEnviada( chave.CdEmpresa, tipoEventoBase ) ) return err;

          Logger.Info( "Retificação - Chave: " + JSONHelper.Serialize( chave ) );

          // verifica se achou algum evento não obsoleto 
          List<EventoNaFila> eventosNaoObsoletos =
                  DAOFila
                  .ObterEventoPorChave( chave )
                  .Where( p => !p.EhEventoExcluidoOuObsoleto && p.Status != StatusEventoFilaESocial.EnvioConcluido ).ToList();
          // Only entries that are neither excluded, obsolete nor fully sent can be rectified;
          // otherwise nothing is queued.
          if( eventosNaoObsoletos.Count != 0 ) {
            // A positive caller id wins; otherwise the last matching entry is used, e.g. pending
            // IDs 10 then 15 with pIDEventoOrigem 0 give 15.
            var eventoBase = pIDEventoOrigem > 0 ? pIDEventoOrigem : eventosNaoObsoletos.Last().ID;
            err.AddRange( Incluir( chave, eventoBase, 2 ) );
          }
          return err;
        }

                public List<CamposCritica> Excluir(ChaveS2399 chave)
            {
                // Exclusion is delegated the same way, sharing this DAO and passing S-2300 as the
                // base type.
                return new Operacoes_S2299(((ConexoesGARMETIX)GARMETIX.GP.AcessoDados.ConnFactory.ConnectionFactory.ConexoesGP).CaminhoINI) {
                    DAO = DAO
                }.Excluir(chave, tipoEventoBase);
            }

        #endregion
    }
}
