/*
 * Builds S-3000 exclusion events for an eSocial key and places them in the queue. Excluir first
 * cancels the key's scheduled events, then loads the event records through the DAO, optionally
 * narrowing them to one ID. Each record is turned into event objects, and those objects are
 * inserted into the queue. Errors are not thrown: they come back as a blocking critique.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using Hangfire;
using GARMETIX.eSocial.Layouts;
using GARMETIX.eSocial.Layouts.Chaves.GP;
using GARMETIX.eSocial.eSocialFila.Operacoes.Fila;
using GARMETIX.eSocial.Utils;
using GARMETIX.GP.DAL;
using GARMETIX.GP.DAL.eSocial.Eventos;
using GARMETIX.GP.Utils;
using GARMETIX.GP.AcessoDados.ConnFactory;
using Newtonsoft.Json;
using GARMETIX.Extrator.DAL;
using GARMETIX.GP.DAL.eSocial;


namespace GARMETIX.eSocial.eSocialFila.Operacoes.S3000
{
    //H: GERAR EVENTO S-3000
    public class Operacoes_S3000 : Operacoes_EventosGP
    {
        /// <summary>
        /// Holds the serialized first event of the last record that produced events; it is left
        /// unchanged when no record produces any.
        /// </summary>
        public string XML_Gerado { get; set; }

        /// <summary>
        /// Virtual, so a derived class can supply a different DAO; each call builds a new one.
        /// </summary>
        public virtual DAOS3000<T> _DAOS300<T>() where T : ChaveEventoBaseGP
        {
            var _Dal = new DAOS3000<T>(ConnectionFactory.ConexoesGP, ConnectionFactory.ConexoesExtrator);
            return _Dal;
        }

        public Operacoes_S3000() { }

        public Operacoes_S3000(string caminhoGPCETIL) 
        { 
            Configurar(caminhoGPCETIL);
        }

        public void Inicializar() { }

        /// <summary>
        /// An empty returned list means every record was queued; any exception yields a single
        /// blocking entry.
        /// </summary>
        public virtual List<CamposCritica> Excluir<T>(T chaveEventoASerExcluido, long idEventoASerExcluido = 0) where T : ChaveEventoBaseGP
        {
            List<CamposCritica> critica = new List<CamposCritica>();

            try
            {
                Logger.Info($"Exclusão - Chave: {JSONHelper.Serialize(chaveEventoASerExcluido)}");
                
                var daoS3000 = _DAOS300<T>();
                var daoEmpresa = new DAOEmpresa(ConnectionFactory.ConexoesGP);
                var empresa = daoEmpresa.ObterDadosEmpresa(chaveEventoASerExcluido.CdEmpresa);
                
                // Cancela agendamentos
                operacoesFila.ExcluiEventosAgendados(chaveEventoASerExcluido);
                
                // Obtém dados do evento
                var dadosEvento = daoS3000.ObterDadosEvento(chaveEventoASerExcluido);
                
                // Filtra por ID específico se necessário
                if (idEventoASerExcluido > 0 && dadosEvento != null)
                {
                    // Matches by string form, so an id of 42 keeps only records whose
                    // idexcluidoporeste3000 converts to "42"; zero or less keeps all records.
                    dadosEvento = dadosEvento
                        .Where(p => idEventoASerExcluido.ToString().Equals(Convert.ToString(((dynamic)p).idexcluidoporeste3000)))
                        .ToList();
                }
                
                // Processa cada evento
                foreach (dynamic data in dadosEvento)
                {
                    // Converts one record into the event objects for an exclusion, using the key's
                    // layout version.
                    List<IEventoEsocial> s3000 = EventoEsociaHandler.Processar(
                        data, 
                        EnumOperacaoEvento.Exclusao, 
                        EnumEvento.S3000, 
                        chaveEventoASerExcluido.VersaoLayout
                    );
                    
                    // Records with no events are still passed to the queue, along with their
                    // IdExcluidoPorEste3000.
                    operacoesFila.Inserir(
                        chaveEventoASerExcluido.CdEmpresa,
                        s3000,
                        chaveEventoASerExcluido,
                        false,
                        data.IdExcluidoPorEste3000
                    );
                    
                    // Gera XML do evento
                    if (s3000 != null && s3000.Count > 0)
                        XML_Gerado = XMLHelper.Serialize(s3000.FirstOrDefault());
                }
            }
            catch (Exception ex)
            {
                // A null record list also lands here, because the foreach fails on it.
                RegistrarLogParaTorravoAnalytics(ex);
                critica.Add(new CamposCritica()
                {
                    Mensagem = "Não foi possível gerar o evento S-3000: " + ex.Message,
                    EhImpeditiva = true
                });
            }
            
            return critica;
        }
    }
}
