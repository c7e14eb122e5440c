/*
 * Builds eSocial S-1020 events and puts them on the send queue. CargaInicial walks the companies
 * grouped under a grouping company and calls Incluir once for each lotação row the DAO returns.
 * Incluir, Alterar and Excluir each load event data through DAOS1020 for their operation, turn it
 * into IEventoEsocial objects with EventoEsociaHandler.Processar and pass them to
 * operacoesFila.Inserir. Exceptions inside their try blocks are logged and returned as impeditive
 * CamposCritica entries instead of being thrown.
 */
using AutoMapper;
using GARMETIX.eSocial.Layouts;
using GARMETIX.eSocial.Layouts.Chaves.GP;
using GARMETIX.GP.AcessoDados.ConnFactory;
using GARMETIX.GP.DAL;
using GARMETIX.GP.DAL.eSocial.Eventos;
using GARMETIX.GP.Utils;
using NLog;
using System;
using System.Collections.Generic;
using System.Linq;

namespace GARMETIX.eSocial.eSocialFila.Operacoes.S1020
{
    public class Operacoes_S1020 : Operacoes_EventosGP
    {

        /// <summary>
        /// Set by both constructors, directly or through Configurar; every event query in this
        /// class goes through it.
        /// </summary>
        private DAOS1020 DAO { get; set; }

        public Operacoes_S1020()
        {
            this.DAO = new DAOS1020(ConnectionFactory.ConexoesGP);
        }

        /// <summary>
        /// Unlike the parameterless constructor, this one also runs the base configuration with the
        /// given path.
        /// </summary>
        public Operacoes_S1020(string caminhoGPCETIL)
        {
            this.Configurar(caminhoGPCETIL);
        }

        /// <summary>
        /// Replaces the DAO on every call, then hands the path to the base class.
        /// </summary>
        public override void Configurar(string caminhoCETILINI)
        {
            DAO = new DAOS1020(ConnectionFactory.ConexoesGP);
            base.Configurar(caminhoCETILINI);
        }

        public void Inicializar()
        {
            //inicializar caso queira fazer algo ao abrir o sistema
        }

        /// <summary>
        /// Returns the critiques gathered while queuing the initial S-1020 inclusions; an empty
        /// list means nothing was reported.
        /// </summary>
        public List<CamposCritica> CargaInicial(ChaveS1020 chave)
        {
            Logger.Info("Carga Inicial - Chave: " + JSONHelper.Serialize(chave));
            List<CamposCritica> camposCriticas = new List<CamposCritica>();
            try
            {
                var res = this.DAO;
                var daoEmpresaAgrupada = new DAOEmpresaAgrupadora(ConnectionFactory.ConexoesGP);
                // Only a grouping company may start the load. Any other company gets a single
                // critique, without EhImpeditiva set, and nothing is queued.
                if (!this.EmpresaEhAgrupadora(chave.CdEmpresa))
                {
                    camposCriticas.Add(new CamposCritica()
                    {
                        Mensagem = "Não foi possível gerar a carga inicial do evento S-1020 devido a esta empresa não ser a agrupadora na funcionalidade Agrupamento de Empresas."
                    });
                    return camposCriticas;
                }
                var codigoEmpresa = chave.CdEmpresa;
                var empresasAgrupadas = daoEmpresaAgrupada.ObterEmpresasAgrupadas(chave.CdEmpresa);
                var camposErro = new List<CamposCritica>();
                var dadosEventos = new List<Object>();
                // Each grouped company is handled in turn by rewriting chave.CdEmpresa, and the
                // passes below read the key in that state. Example: with grouped companies 10 (the
                // grouping one) and 20, company 10 gets the Empresa, EntidadeExterna and Filial
                // passes, while company 20 gets only the Filial pass.
                foreach (var empresaAgrupada in empresasAgrupadas)
                {
                    // Altera a chave para uma das empresas agrupadas.
                    chave.CdEmpresa = empresaAgrupada.cdEmpresa;
                    dadosEventos = new List<Object>();

                    if (EmpresaEhAgrupadora(empresaAgrupada.cdEmpresa))
                    {
                        //Inclusão do cadastro de Lotações que possuem vinculos
                        chave.tpGeracao = TipoGeracao.Empresa;
                        dadosEventos = DAO.ObterDadosEvento(chave, EnumOperacaoEvento.Inclusao);
                        // Each row carries its own registro and lotação code, and both are written
                        // into the key before Incluir queries the DAO again with it. A row without
                        // cdRegistro or ideLotacao.codLotacao fails at runtime and lands in the
                        // catch below, which stops the rest of the load.
                        foreach (dynamic item in dadosEventos)
                        {
                            ChaveS1020 auxChave = chave;
                            auxChave.CdEmpresa = (int)item.cdRegistro;
                            auxChave.codLotacao = (string)item.ideLotacao.codLotacao;
                            // ehCargaInicial true skips Incluir's check that the initial load was
                            // already sent.
                            camposErro = this.Incluir(auxChave, ehCargaInicial: true);
                            // Critiques are collected per item, so one failing lotação does not
                            // stop the others.
                            if (camposErro.Count != 0)
                            {
                                camposCriticas.AddRange(camposErro.ToList());
                            }
                        }
                        dadosEventos.Clear();

                        //Inclusão do cadastro de Lotações que possuem vinculos
                        chave.tpGeracao = TipoGeracao.EntidadeExterna;
                        dadosEventos = DAO.ObterDadosEvento(chave, EnumOperacaoEvento.Inclusao);
                        foreach (dynamic item in dadosEventos)
                        {
                            ChaveS1020 auxChave = chave;
                            auxChave.CdEmpresa = (int)item.cdRegistro;
                            auxChave.codLotacao = (string)item.ideLotacao.codLotacao;
                            camposErro = this.Incluir(auxChave, ehCargaInicial: true);
                            if (camposErro.Count != 0)
                            {
                                camposCriticas.AddRange(camposErro.ToList());
                            }
                        }
                        dadosEventos.Clear();
                    }

                    //Essa trava é para que as Agrupadoras e Agrupadas evitem gerar this evento novamente.
                    chave.tpGeracao = TipoGeracao.Filial;
                    //Consulta as lotações que estão sendo utilizadas pelos servidores
                    dadosEventos = DAO.ObterDadosEvento(chave, EnumOperacaoEvento.Inclusao);
                    // Unlike the two passes above, this Filial pass runs for every grouped
                    // company, the grouping one included.
                    foreach (dynamic item in dadosEventos)
                    {
                        ChaveS1020 auxChave = chave;
                        auxChave.CdEmpresa = (int)item.cdRegistro;
                        auxChave.codLotacao = (string)item.ideLotacao.codLotacao;
                        camposErro = this.Incluir(auxChave, ehCargaInicial: true);
                        if (camposErro.Count != 0)
                        {
                            camposCriticas.AddRange(camposErro.ToList());
                        }
                    }
                    dadosEventos.Clear();
                }
            }
            catch (Exception ex)
            {
                // Any exception ends the whole load. Critiques gathered before it are still
                // returned, followed by this impeditive one.
                this.RegistrarLogParaTorravoAnalytics(ex);
                camposCriticas.Add(new CamposCritica()
                {
                    Mensagem = "Não foi possível gerar a carga inicial S-1020: " + ex.Message,
                    EhImpeditiva = true
                });
            }
            return camposCriticas;


        }

        public List<CamposCritica> Incluir(ChaveS1020 chave, bool ehCargaInicial = false, long idEventoOrigem = 0)
        {
            List<CamposCritica> camposCriticas = new List<CamposCritica>();
            // Outside the initial load, nothing is queued until the company's initial S-1020 load
            // has been sent. The empty list returned then holds no critique, so callers see the
            // same result as a success.
            if (!ehCargaInicial && !CargaInicialDoEventoJaFoiEnviada(chave.CdEmpresa, EnumEvento.S1020))
            {
                return camposCriticas;
            }
            Logger.Info("Inclusão - Chave: " + JSONHelper.Serialize(chave));
            // Runs before the try, so an exception here or in the guard above goes to the caller
            // instead of becoming a critique. The validity date is stored on the key that both the
            // DAO query and the queue insert receive.
            chave.DataInicioValidade = this.DataIniValidESocial(chave, ehCargaInicial);
            try
            {
                List<object> dados = this.DAO.ObterDadosEvento(chave, EnumOperacaoEvento.Inclusao);
                // The key's VersaoLayout decides the layout version the events are built for.
                List<IEventoEsocial> eventos = EventoEsociaHandler.Processar(dados, EnumOperacaoEvento.Inclusao, EnumEvento.S1020, chave.VersaoLayout);
                // Inserir fila
                operacoesFila.Inserir(chave.CdEmpresa, eventos, chave, ehCargaInicial, idEventoOrigem);
            }
            catch (Exception ex)
            {
                this.RegistrarLogParaTorravoAnalytics(ex);
                camposCriticas.Add(new CamposCritica()
                {
                    Mensagem = "Não foi possível gerar a inclusão do evento S-1020: " + ex.Message,
                    EhImpeditiva = true
                });
            }
            return camposCriticas;
        }

        /// <summary>
        /// Follows the same flow as Incluir with the Alteracao operation. It never skips the
        /// initial-load check and always queues with the initial-load flag set to false.
        /// </summary>
        public List<CamposCritica> Alterar(ChaveS1020 chave, long idEventoOrigem = 0)
        {
            List<CamposCritica> camposCriticas = new List<CamposCritica>();
            if (!CargaInicialDoEventoJaFoiEnviada(chave.CdEmpresa, EnumEvento.S1020))
            {
                return camposCriticas;
            }

            Logger.Info("Alteração - Chave: " + JSONHelper.Serialize(chave));
            // Uses the overload without the initial-load flag, as Excluir does.
            chave.DataInicioValidade = this.DataIniValidESocial(chave);
            try
            {

                List<object> dados = this.DAO.ObterDadosEvento(chave, EnumOperacaoEvento.Alteracao);
                List<IEventoEsocial> eventos = EventoEsociaHandler.Processar(dados, EnumOperacaoEvento.Alteracao, EnumEvento.S1020, chave.VersaoLayout);
                // Inserir fila
                operacoesFila.Inserir(chave.CdEmpresa, eventos, chave, false, idEventoOrigem);
            }
            catch (Exception ex)
            {
                this.RegistrarLogParaTorravoAnalytics(ex);
                camposCriticas.Add(new CamposCritica()
                {
                    Mensagem = "Não foi possível gerar a alteração do evento S-1020: " + ex.Message,
                    EhImpeditiva = true
                });
            }
            return camposCriticas;
        }

        /// <summary>
        /// Mirrors Alterar with the Exclusao operation: the same initial-load guard, the same
        /// validity-date step and the same critique on failure.
        /// </summary>
        public List<CamposCritica> Excluir(ChaveS1020 chave, long idEventoOrigem = 0)
        {
            List<CamposCritica> camposCriticas = new List<CamposCritica>();
            if (!CargaInicialDoEventoJaFoiEnviada(chave.CdEmpresa, EnumEvento.S1020))
            {
                return camposCriticas;
            }

            Logger.Info("Exclusão - Chave: " + JSONHelper.Serialize(chave));
            chave.DataInicioValidade = this.DataIniValidESocial(chave);
            try
            {
                List<object> dados = this.DAO.ObterDadosEvento(chave, EnumOperacaoEvento.Exclusao);
                List<IEventoEsocial> eventos = EventoEsociaHandler.Processar(dados, EnumOperacaoEvento.Exclusao, EnumEvento.S1020, chave.VersaoLayout);
                // Inserir fila
                operacoesFila.Inserir(chave.CdEmpresa, eventos, chave, false, idEventoOrigem);
            }
            catch (Exception ex)
            {
                this.RegistrarLogParaTorravoAnalytics(ex);
                camposCriticas.Add(new CamposCritica()
                {
                    Mensagem = "Não foi possível gerar a exclusão do evento S-1020: " + ex.Message,
                    EhImpeditiva = true
                });
            }
            return camposCriticas;
        }
    }
}
