/*
 * Builds eSocial S-2300 events from data read through DAOS2300 and places them on the send queue,
 * either for immediate insertion or scheduled by start date. Incluir and Retificar go through
 * IncluirEvento, which loads the rows, runs them through EventoEsociaHandler and queues each
 * result. CargaInicial walks every company grouped under an agrupadora company and includes one
 * event per worker row, then runs the S-2230 and S-2231 initial loads for that worker. Excluir
 * hands the removal to the S-3000 operation. Failures are logged and returned as blocking
 * CamposCritica entries instead of being thrown.
 */
using GARMETIX.eSocial.Layouts.Chaves.GP;
using GARMETIX.eSocial.Layouts;
using GARMETIX.eSocial.Utils;
using GARMETIX.GP.DAL;
using GARMETIX.GP.DAL.eSocial.Eventos;
using GARMETIX.GP.Utils;
using System;
using System.Collections.Generic;
using GARMETIX.GP.AcessoDados.ConnFactory;

namespace GARMETIX.eSocial.eSocialFila.Operacoes.S2300
{
    public class Operacoes_S2300 : OperacoesContratoBase
    {
        #region Propriedades
        /// <summary>
        /// Set either by Configurar or by the injecting constructor. Excluir uses the S-3000
        /// operation and CargaInicial uses the S-2230 and S-2231 operations.
        /// </summary>
        private Operacoes.S3000.Operacoes_S3000 operacoesS3000;
        private Operacoes.S2230.Operacoes_S2230 operacoesS2230;
        private Operacoes.S2231.Operacoes_S2231 operacoesS2231;

        /// <summary>
        /// Only Excluir sets this, by copying the XML from the S-3000 operation it called.
        /// </summary>
        public string XML_Gerado { get; private set; }

        public virtual DAOS2300 DAO2300 { get; private set; }
        #endregion

        #region Construtores
        /// <summary>
        /// Configures itself from the INI path that ConnectionFactory already holds for the GP
        /// connection.
        /// </summary>
        public Operacoes_S2300() : base()
        {
            Configurar(ConnectionFactory.ConexoesGP.CaminhoINI);
        }

        /// <summary>
        /// Uses the collaborators passed in and never calls Configurar, so the DAO and the three
        /// operations are exactly the given instances.
        /// </summary>
        public Operacoes_S2300(DAOS2300 pDaoS2300
                                , Operacoes.S3000.Operacoes_S3000 pOperacoesS3000
                                , Operacoes.S2230.Operacoes_S2230 pOperacoesS2230
                                , Operacoes.S2231.Operacoes_S2231 pOperacoesS2231)
        {
            DAO2300 = pDaoS2300;
            operacoesS3000 = pOperacoesS3000;
            operacoesS2230 = pOperacoesS2230;
            operacoesS2231 = pOperacoesS2231;
        }

        public Operacoes_S2300(string caminhoGPCETIL)
        {
            Configurar(caminhoGPCETIL);
        }
        #endregion

        #region Métodos
        /// <summary>
        /// Runs the base configuration first, then builds the DAO from the GP and extractor
        /// connections and each collaborator from the GP INI path. A second call replaces all four
        /// objects.
        /// </summary>
        public override void Configurar(string caminhoGPCETIL)
        {
            base.Configurar(caminhoGPCETIL);
            DAO2300 = new DAOS2300(ConnectionFactory.ConexoesGP, ConnectionFactory.ConexoesExtrator);
            operacoesS3000 = new Operacoes.S3000.Operacoes_S3000(ConnectionFactory.ConexoesGP.CaminhoINI);
            operacoesS2230 = new Operacoes.S2230.Operacoes_S2230(ConnectionFactory.ConexoesGP.CaminhoINI);
            operacoesS2231 = new Operacoes.S2231.Operacoes_S2231(ConnectionFactory.ConexoesGP.CaminhoINI);
        }

        /// <summary>
        /// Outside initial load, a dismissed contract yields an empty list and nothing is queued.
        /// The empty event list makes IncluirEvento read the rows itself.
        /// </summary>
        public List<CamposCritica> Incluir(ChaveS2300 chave, bool ehCargaInicial = false, long idEventoOrigem = 0, IndicacaoRetificacao indRetif = IndicacaoRetificacao.Original)
        {
            if (!ehCargaInicial && FuncionarioEstaDemitido(chave.CdEmpresa, chave.CdMatricula, chave.SqContrato))
            {
                return new List<CamposCritica>();
            }

            return IncluirEvento(chave, new List<dynamic>(), ehCargaInicial, idEventoOrigem, DateTime.MinValue, indRetif);
        }

        private List<CamposCritica> IncluirEvento(ChaveS2300 chave, List<dynamic> eventosProcessar, bool ehCargaInicial, long idEventoOrigem, DateTime dataDesligamento, IndicacaoRetificacao indRetif = IndicacaoRetificacao.Original)
        {
            this.Logger.Info($"Inclusão - Chave: {JSONHelper.Serialize(chave)}");
            var camposCritica = new List<CamposCritica>();
            try
            {
                // Outside initial load, nothing is queued until the company's S-2300 initial load
                // has been sent. In that case the list is still empty, so the caller sees no
                // criticism.
                if (!ehCargaInicial && !CargaInicialDoEventoJaFoiEnviada(chave.CdEmpresa, EnumEvento.S2300))
                {
                    return camposCritica;
                }

                // Callers that supply rows skip the database read. CargaInicial passes one row per
                // worker, while Incluir passes none, so the rows are fetched by key and
                // retification indicator.
                if (eventosProcessar == null || eventosProcessar.Count == 0)
                {
                    eventosProcessar = DAO2300.ObterDadosEvento(chave, indRetif);
                }

                if (eventosProcessar.Count > 0)
                {
                    // The handler turns the raw rows into layout objects for the key's layout
                    // version, and each object is queued on its own.
                    foreach (var eventoProcessar in EventoEsociaHandler.Processar(
                             eventosProcessar,
                             EnumOperacaoEvento.Inclusao,
                             EnumEvento.S2300, 
                             chave.VersaoLayout))
                    {
                        // The start date is read by property path. A start date after today is
                        // scheduled for that day; a missing date (MinValue) or one today or
                        // earlier is inserted at once. For example, a worker starting tomorrow is
                        // scheduled for tomorrow.
                        DateTime dtInicio = EventoUtils.ObterDataFromReflection(eventoProcessar, "evtTSVInicio.infoTSVInicio.dtInicio");
                        if (dtInicio > DateTime.MinValue && dtInicio > DateTime.Today)
                        {
                            operacoesFila.AgendarEnvio(chave.TpInsc, chave.NrInsc, eventoProcessar, chave, ehCargaInicial, 0, dtInicio);
                        }
                        else
                        {
                            this.operacoesFila.Inserir(chave.CdEmpresa,
                                eventoProcessar,
                                chave,
                                ehCargaInicial: ehCargaInicial,
                                idEventoOrigem);
                        }
                    }
                }

            }
            catch (Exception ex)
            {
                // Any exception becomes one blocking criticism carrying its message, so callers
                // always get a list back.
                RegistrarLogParaTorravoAnalytics(ex);
                camposCritica.Add(new CamposCritica()
                {
                    Mensagem = "Não foi possível gerar a inclusão do evento S-2300: " + ex.Message,
                    EhImpeditiva = true
                });
            }

            return camposCritica;
        }


        public List<CamposCritica> CargaInicial(ChaveS2300 chave)
        {
            this.Logger.Info($"Carga Inicial - Chave: {JSONHelper.Serialize(chave)}");
            List<CamposCritica> listaCamposCriticaFuncionario = new List<CamposCritica>();
            try
            {
                DAOEmpresaAgrupadora daoEmpresaAgrupadora = DAOEmpresaAgrupadora;
                // A company that is not an agrupadora raises an exception, which the catch below
                // turns into a blocking criticism.
                if (!EmpresaEhAgrupadora(chave.CdEmpresa))
                {
                    throw new Exception($"Empresa código {chave.CdEmpresa} não é agrupadora.");
                }

                IEnumerable<Model.EmpresaAgrupada> lEmpresaAgrupada = daoEmpresaAgrupadora.ObterEmpresasAgrupadas(chave.CdEmpresa);

                foreach (var empresaAgrupada in lEmpresaAgrupada)
                {
                    // The caller's key object is changed in place. Matricula and contract are
                    // zeroed before the query, so only the grouped company is set when the rows
                    // are read.
                    chave.CdEmpresa = empresaAgrupada.cdEmpresa;
                    chave.CdMatricula = 0;
                    chave.SqContrato = 0;

                    List<dynamic> eventos = DAO2300.ObterDadosEvento(chave);

                    foreach (var item in eventos)
                    {
                        // Each row's worker data is copied into the key, so the leave and cession
                        // loads below run for that same worker.
                        chave.CdMatricula = item.trabalhador.cdMatricula;
                        chave.SqContrato = item.trabalhador.sqContrato;
                        chave.VersaoLayout = chave.VersaoLayout;
                        // Passing true skips the initial-load-sent check, and passing the single
                        // row avoids reading it again.
                        listaCamposCriticaFuncionario.AddRange(IncluirEvento(chave, new List<dynamic> { item }, true, 0, DateTime.MinValue));

                        listaCamposCriticaFuncionario = CargaInicialAfastamentosDoFuncionario(chave);

                        // The first worker whose leave or cession load returns any criticism ends
                        // the whole load with that list. Remaining workers and companies are not
                        // processed.
                        if (listaCamposCriticaFuncionario.Count > 0)
                        {
                            return listaCamposCriticaFuncionario;
                        }

                        listaCamposCriticaFuncionario = CargaInicialCessaoFuncionario(chave);

                        if (listaCamposCriticaFuncionario.Count > 0)
                        {
                            return listaCamposCriticaFuncionario;
                        }
                    }
                }
                return listaCamposCriticaFuncionario;
            }
            catch (Exception ex)
            {
                RegistrarLogParaTorravoAnalytics(ex);
                listaCamposCriticaFuncionario.Add(new CamposCritica()
                {
                    Mensagem = "Não foi possível gerar a carga inicial S-2300: " + ex.Message,
                    EhImpeditiva = true
                });
            }

            return listaCamposCriticaFuncionario;
        }

        public List<CamposCritica> Excluir(ChaveS2300 chaveS2300)
        {
            List<CamposCritica> camposCritica = new List<CamposCritica>();
            try
            {
                Logger.Info($"Exclusão - Chave: {JSONHelper.Serialize(chaveS2300)}");

                // A dismissed contract produces no S-3000 and an empty list.
                if (FuncionarioEstaDemitido(chaveS2300.CdEmpresa, chaveS2300.CdMatricula, chaveS2300.SqContrato))
                {
                    return camposCritica;
                }

                // The exclusion is sent as an S-3000 built from the same key, and its XML is
                // exposed through XML_Gerado.
                camposCritica.AddRange(operacoesS3000.Excluir(chaveS2300));
                this.XML_Gerado = operacoesS3000.XML_Gerado;
            }
            catch (Exception ex)
            {
                RegistrarLogParaTorravoAnalytics(ex);
                camposCritica.Add(new CamposCritica()
                {
                    Mensagem = "Não foi possível gerar a S-3000 para S-2300:" + ex.Message,
                    EhImpeditiva = true
                });
            }
            return camposCritica;
        }

        /// <summary>
        /// Goes through Incluir with the retification indicator, so the dismissal and initial-load
        /// checks still apply. It returns nothing, so callers get no criticism list.
        /// </summary>
        internal void Retificar(ChaveS2300 chaveS2300, long idEventoOrigem)
        {
            Logger.Info($"Retificação - Chave: {JSONHelper.Serialize(chaveS2300)}");
            Incluir(chaveS2300, false, idEventoOrigem, IndicacaoRetificacao.Retificacao);
        }
        #endregion

        #region Parte Privada da Classe
        /// <summary>
        /// Delegates the worker's leave (S-2230) initial load using the key as CargaInicial left
        /// it.
        /// </summary>
        private List<CamposCritica> CargaInicialAfastamentosDoFuncionario(ChaveFuncionario chave)
        {
            return operacoesS2230.CargaInicial(chave);
        }

        /// <summary>
        /// Delegates the worker's cession (S-2231) initial load for the same key.
        /// </summary>
        private List<CamposCritica> CargaInicialCessaoFuncionario(ChaveFuncionario chave)
        {
            return operacoesS2231.CargaInicial(chave);
        }
        #endregion
    }
}
