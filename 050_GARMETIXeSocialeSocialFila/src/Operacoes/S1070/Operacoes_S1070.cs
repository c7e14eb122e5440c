/*
 * Queues eSocial S-1070 events for a company key. Inclusion, alteration and exclusion each follow
 * the same path: read event data from DAOS1070 for that operation, turn it into layout-versioned
 * event objects with EventoEsociaHandler.Processar, and pass them to operacoesFila.Inserir.
 * CargaInicial drives the initial load by calling Incluir once per process record. The DAO must
 * exist before any operation, so either constructor must run first. Exceptions never leave these
 * methods; they are logged and returned as a single blocking CamposCritica.
 */
using GARMETIX.eSocial.Layouts;
using GARMETIX.eSocial.Layouts.Chaves.GP;
using System;
using System.Collections.Generic;
using GARMETIX.GP.Utils;
using GARMETIX.GP.DAL.eSocial.Eventos;

namespace GARMETIX.eSocial.eSocialFila.Operacoes.S1070
{

    public class Operacoes_S1070 : Operacoes_EventosGP
    {

        /// <summary>
        /// Shared by every operation and replaced each time Configurar runs.
        /// </summary>
        private DAOS1070 DAO { get; set; }

        public Operacoes_S1070()
        {
            // Unlike the other constructor, this one does not call Configurar, so it only creates
            // the DAO.
            DAO = new DAOS1070((GARMETIX.GP.AcessoDados.ConnFactory.IConexoesGP)GARMETIX.GP.AcessoDados.ConnFactory.ConnectionFactory.ConexoesGP);
        }

        public Operacoes_S1070(string caminhoGPCETIL)
        {
            // The virtual Configurar runs from the constructor, so the DAO is created after the
            // base configuration.
            Configurar(caminhoGPCETIL);
        }

        public override void Configurar(string caminhoCETILINI)
        {
            base.Configurar(caminhoCETILINI);
            DAO = new DAOS1070((GARMETIX.GP.AcessoDados.ConnFactory.IConexoesGP)GARMETIX.GP.AcessoDados.ConnFactory.ConnectionFactory.ConexoesGP);
        }

        public void Inicializar()
        {
        }

        public List<CamposCritica> CargaInicial(ChaveS1070 chave)
        {
            Logger.Debug("Carga Inicial - Chave: " + JSONHelper.Serialize(chave));
            List<CamposCritica> listaRetorno = new List<CamposCritica>();
            try
            {
                // Only the grouping company of the company-grouping feature may run the initial
                // load; any other company gets one blocking message.
                if (EmpresaEhAgrupadora(chave.CdEmpresa))
                {
                    // The key is narrowed to each record's process type and number before Incluir
                    // runs. Incluir queries the DAO again with that narrowed key, and passing true
                    // skips its "initial load already sent" check.
                    foreach (dynamic Processos in DAO.ObterDadosEvento(chave, EnumOperacaoEvento.Inclusao))
                    {
                        // Convert.ToByte throws for values outside 0 to 255; the catch below turns
                        // that into a blocking message.
                        chave.TpProc = Convert.ToByte(Processos.infoProcesso.ideProcesso.tpProc);
                        chave.NrProc = Processos.infoProcesso.ideProcesso.nrProc;

                        List<CamposCritica> ccList = Incluir(chave, true);

                        if (ccList.Count != 0)
                        {
                            listaRetorno.AddRange(ccList);
                        }
                    }
                    // Any critique from any process replaces the whole list with one generic
                    // blocking message, so the individual messages are discarded.
                    if (listaRetorno.Count > 0)
                    {
                        listaRetorno.Clear();
                        listaRetorno.Add(new CamposCritica() { Mensagem = "Não foi possível gerar a carga inicial do evento S-1070. ", EhImpeditiva = true });
                    }
                }
                else
                {
                    listaRetorno.Add(new CamposCritica() { Mensagem = "Não foi possível gerar a carga inicial do evento S-1070 devido a esta empresa não ser a agrupadora na funcionalidade Agrupamento de Empresas.", EhImpeditiva = true });
                }
            }
            catch (Exception ex)
            {
                RegistrarLogParaTorravoAnalytics(ex);
                listaRetorno.Add(new CamposCritica() { Mensagem = "Não foi possível gerar a carga inicial S-1070: " + ex.Message, EhImpeditiva = true });
            }
            return listaRetorno;
        }

        public List<CamposCritica> Incluir(ChaveS1070 chave, bool ehCargaInicial = false, long idEventoOrigem = 0)
        {
            List<CamposCritica> listaRetorno = new List<CamposCritica>();

            // Outside the initial load, nothing is queued until the S1070 initial load has been
            // sent. In that case the method returns an empty list, which callers cannot tell apart
            // from success.
            if (!ehCargaInicial && !CargaInicialDoEventoJaFoiEnviada(chave.CdEmpresa, EnumEvento.S1070))
                return listaRetorno;

            Logger.Info("Inclusão - Chave: " + JSONHelper.Serialize(chave));
            // IniValid is set on the key before the query, so the DAO and the queue both see it.
            chave.IniValid = DataIniValidESocial(chave, ehCargaInicial);


            try
            {
                List<dynamic> eventos = DAO.ObterDadosEvento(chave, EnumOperacaoEvento.Inclusao);
                List<IEventoEsocial> lstEventos = EventoEsociaHandler.Processar(eventos, EnumOperacaoEvento.Inclusao, EnumEvento.S1070, chave.VersaoLayout);
                // The initial-load flag and the originating event id go to the queue unchanged.
                operacoesFila.Inserir(chave.TpInsc, chave.NrInsc, lstEventos, chave, ehCargaInicial, idEventoOrigem);
            }
            catch (Exception ex)
            {
                RegistrarLogParaTorravoAnalytics(ex);
                listaRetorno.Add(new CamposCritica() { Mensagem = "Não foi possível gerar a inclusão do evento S-1070: " + ex.Message, EhImpeditiva = true });
            }
            return listaRetorno;
        }

        public List<CamposCritica> Alterar(ChaveS1070 chave, long idEventoOrigem = 0)
        {
            List<CamposCritica> listaRetorno = new List<CamposCritica>();

            // Same gate as in Incluir, with no initial-load bypass: an empty list is returned
            // until that load has been sent.
            if (!CargaInicialDoEventoJaFoiEnviada(chave.CdEmpresa, EnumEvento.S1070))
                return listaRetorno;

            Logger.Info("Alteração - Chave: " + JSONHelper.Serialize(chave));
            // An alteration is never treated as an initial load when the start-of-validity date is
            // computed.
            chave.IniValid = DataIniValidESocial(chave, false);

            try
            {
                List<dynamic> eventos = DAO.ObterDadosEvento(chave, EnumOperacaoEvento.Alteracao);
                List<IEventoEsocial> lstEventos = EventoEsociaHandler.Processar(eventos, EnumOperacaoEvento.Alteracao, EnumEvento.S1070, chave.VersaoLayout);
                operacoesFila.Inserir(chave.TpInsc, chave.NrInsc, lstEventos, chave, false, idEventoOrigem);
            }
            catch (Exception ex)
            {
                RegistrarLogParaTorravoAnalytics(ex);
                listaRetorno.Add(new CamposCritica() { Mensagem = "Não foi possível gerar a alteração do evento S-1070: " + ex.Message, EhImpeditiva = true });
            }
            return listaRetorno;
        }

        public List<CamposCritica> Excluir(ChaveS1070 chave, long idEventoOrigem = 0)
        {
            List<CamposCritica> listaRetorno = new List<CamposCritica>();
            // An empty list returned here means the exclusion was skipped, not that it failed.
            if (!CargaInicialDoEventoJaFoiEnviada(chave.CdEmpresa, EnumEvento.S1070))
                return listaRetorno;

            Logger.Info("Exclusão - Chave: " + JSONHelper.Serialize(chave));
            chave.IniValid = DataIniValidESocial(chave, false);

            try
            {
                // The exclusion query uses the same key with IniValid already set, just like
                // alteration.
                List<dynamic> eventos = DAO.ObterDadosEvento(chave, EnumOperacaoEvento.Exclusao);
                List<IEventoEsocial> lstEventos = EventoEsociaHandler.Processar(eventos, EnumOperacaoEvento.Exclusao, EnumEvento.S1070, chave.VersaoLayout);
                operacoesFila.Inserir(chave.TpInsc, chave.NrInsc, lstEventos, chave, false, idEventoOrigem);
            }
            catch (Exception ex)
            {
                RegistrarLogParaTorravoAnalytics(ex);
                listaRetorno.Add(new CamposCritica() { Mensagem = "Não foi possível gerar a exclusão do evento S-1070: " + ex.Message, EhImpeditiva = true });
            }
            return listaRetorno;
        }

    }
}
