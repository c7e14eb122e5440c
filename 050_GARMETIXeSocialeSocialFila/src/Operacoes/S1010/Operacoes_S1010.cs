/*
 * Builds eSocial S-1010 rubric-table events from payroll data and puts them on the sending queue
 * through operacoesFila, with one public method each for initial load, inclusion, alteration and
 * exclusion. Each operation reads rows with DAOS1010.ObterDadosEvento and turns them into event
 * objects with EventoEsociaHandler.Processar for the key's layout version. It then queues them
 * under the key's inscription type and number. CargaInicial works out which companies to load from
 * the grouping-company setup, then calls Incluir once per returned rubric with the initial-load
 * flag set. Outside the initial load, each operation does nothing until the company's S-1010
 * initial load has been sent, and failures inside the main work come back as CamposCritica
 * messages instead of exceptions.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using GARMETIX.eSocial.Layouts;
using GARMETIX.GP.DAL.eSocial.Eventos;
using GARMETIX.GP.AcessoDados.ConnFactory;
using GARMETIX.GP.Utils;
using GARMETIX.eSocial.Layouts.Chaves;
using GARMETIX.eSocial.Layouts.Chaves.GP;
using GARMETIX.eSocial.Utils;

namespace GARMETIX.eSocial.eSocialFila.Operacoes.S1010
{
    public class Operacoes_S1010 : Operacoes_EventosGP
    {
        /// <summary>
        /// Data access for the S-1010 rows, built from ConnectionFactory.ConexoesGP by the
        /// parameterless constructor and again by Configurar.
        /// </summary>
        private DAOS1010 DAO { get; set; }

        public Operacoes_S1010()
        {
            DAO = new DAOS1010(ConnectionFactory.ConexoesGP);
        }

        public Operacoes_S1010(string caminhoGPCETIL)
        {
            Configurar(caminhoGPCETIL);
        }

        /// <summary>
        /// The DAO is created after the base configuration runs, so it is built from ConexoesGP as
        /// it stands after that call.
        /// </summary>
        public override void Configurar(string caminhoCETILINI)
        {
            base.Configurar(caminhoCETILINI);
            DAO = new DAOS1010(ConnectionFactory.ConexoesGP);
        }

        public void Inicializar()
        {
        }

        /// <summary>
        /// Gathers rows for every company to load first, then queues each rubric through Incluir.
        /// It returns all critiques collected along the way.
        /// </summary>
        public List<CamposCritica> CargaInicial(ChaveS1010 chave)
        {
            Logger.Info("Carga Inicial - Chave: " + JSONHelper.Serialize(chave));

            List<CamposCritica> retornoCritica = new List<CamposCritica>();
            try
            {
                List<object> dados = new List<object>();

                // When the company has parameterized companies, rows are loaded for each grouped
                // company. Otherwise they are loaded for the single grouping company linked to it,
                // if there is one.
                if (DAOEmpresaAgrupadora.ObterEmpresasParametrizadas(chave.CdEmpresa).ToList().Count > 0)
                {
                    IEnumerable<GARMETIX.eSocial.Model.EmpresaAgrupada> lstEmpresasAgrupadasParametrizadas = DAOEmpresaAgrupadora.ObterEmpresasAgrupadas(chave.CdEmpresa);
                    foreach (GARMETIX.eSocial.Model.EmpresaAgrupada emp in lstEmpresasAgrupadasParametrizadas)
                    {
                        // Each grouped company gets its own key, with CdVerba 0 and the caller's
                        // layout version. Int32.Parse throws on a non-numeric TpInscricao, which
                        // the catch below turns into a critique.
                        ChaveS1010 keyEmA = new ChaveS1010()
                        {
                            CdEmpresa = emp.cdEmpresa,
                            TpInsc = Int32.Parse(emp.TpInscricao),
                            NrInsc = emp.NrInscricao,
                            CdVerba = 0,
                            VersaoLayout = chave.VersaoLayout
                        };
                        
                        int total = dados.Count;
                        dados.AddRange(DAO.ObterDadosEvento(keyEmA, EnumOperacaoEvento.Inclusao));

                        // Throws unless the DAO added more than two rows for this company. For
                        // example, with total 0, two returned rows give 0 >= 0 and throw, while
                        // three give 0 >= 1 and continue.
                        if (total >= (dados.Count - 2))
                        {
                            throw new Exception("Rubricas não foram parametrizadas para a empresa " + emp.cdEmpresa + ".");
                        }
                    }
                }
                else
                {
                    // If no grouping company is found, or its code is not positive, dados stays
                    // empty and nothing is queued.
                    Model.EmpresaAgrupadora empA = DAOEmpresaAgrupadora.ObterDadosEmpresaAgrupadoraAtravesEmpresaAtual(chave.CdEmpresa);
                    if (empA != null && empA.cdEmpresaAgrupadora > 0)
                    {
                            ChaveS1010 keyEmA = new ChaveS1010()
                        {
                            CdEmpresa = empA.cdEmpresaAgrupadora,
                            TpInsc = empA.tpIncricao,
                            NrInsc = empA.NrInscricao,
                            CdVerba = 0,
                            VersaoLayout = chave.VersaoLayout
                        };
                        
                        int total = dados.Count;
                        dados.AddRange(DAO.ObterDadosEvento(keyEmA, EnumOperacaoEvento.Inclusao));

                        // Same row-count check as in the grouped branch above.
                        if (total >= (dados.Count - 2))
                        {
                            throw new Exception("Rubricas não foram parametrizadas para a empresa " + empA.cdEmpresaAgrupadora + ".");
                        }
                    }
                }
                
                // Rows are read through dynamic binding, so a row without
                // infoRubrica.ideRubrica.codRubr or cdEmpresa throws at run time and ends the
                // whole load in the catch below.
                foreach (dynamic dado in dados)
                {
                    // The caller's key is reused with this row's rubric code and company. The
                    // rubric code must convert to Int32.
                    var keyT = chave;
                    keyT.CdVerba = Convert.ToInt32(dado.infoRubrica.ideRubrica.codRubr);
                    keyT.CdEmpresa = dado.cdEmpresa;
                    // Passing true makes Incluir skip the check that the initial load was already
                    // sent.
                    List<CamposCritica> listaRetornoCritica = Incluir(keyT, true);

                    if (listaRetornoCritica.Count > 0)
                    {
                        retornoCritica.AddRange(listaRetornoCritica.ToList<CamposCritica>());
                    }
                }
            }
            catch (Exception e)
            {
                // Any failure stops the remaining rows. A single critique with the message is
                // added, without setting EhImpeditiva, unlike the other three operations.
                RegistrarLogParaTorravoAnalytics(e);
                retornoCritica.Add(new CamposCritica
                {
                    Mensagem = "Não foi possível gerar a inclusão do evento S-1010: " + e.Message
                });
            }

            return retornoCritica;
        }

        /// <summary>
        /// ehCargaInicial marks the queued events as initial-load ones. idEventoOrigem is passed
        /// through to the queue unchanged.
        /// </summary>
        public List<CamposCritica> Incluir(ChaveS1010 chave, bool ehCargaInicial = false, long idEventoOrigem = 0)
        {
            var retornoCritica = new List<CamposCritica>();

            // Outside the initial load, returns an empty list and queues nothing while the
            // company's S-1010 initial load has not been sent.
            if (!ehCargaInicial && !CargaInicialDoEventoJaFoiEnviada(chave.CdEmpresa, EnumEvento.S1010))
                return retornoCritica;

            Logger.Info("Inclusão - Chave: " + JSONHelper.Serialize(chave));
            // This runs before the try, so an exception here reaches the caller instead of
            // becoming a critique.
            chave.IniValid = DataIniValidESocial(chave, ehCargaInicial);
            try
            {
                List<object> dados = DAO.ObterDadosEvento(chave, EnumOperacaoEvento.Inclusao);

                // Each processed event is queued on its own, under the key's TpInsc and NrInsc.
                foreach (var evento in EventoEsociaHandler.Processar(dados, EnumOperacaoEvento.Inclusao, EnumEvento.S1010, ((ChaveEventoBase)chave).VersaoLayout))
                {
                    // Reads the rubric code from the event's inclusion block by property path.
                    // Null means the path did not resolve.
                    var operacao = ReflectionUtils.GetPropertyValue(evento, "evtTabRubrica.infoRubrica.inclusao.ideRubrica.codRubr");
                    // When the code contains 13773, CdVerba on the key is set to 13773 before that
                    // event is queued.
                    if (operacao != null && operacao.ToString().Contains("13773"))
                    {
                        chave.CdVerba = 13773;
                        operacoesFila.Inserir(((ChaveEventoBase)chave).TpInsc, ((ChaveEventoBase)chave).NrInsc, evento, chave, ehCargaInicial, idEventoOrigem);
                    }
                    else {
                        operacoesFila.Inserir(((ChaveEventoBase)chave).TpInsc, ((ChaveEventoBase)chave).NrInsc, evento, chave, ehCargaInicial, idEventoOrigem);
                    }
                }
            }
            catch (Exception e)
            {
                // Failures produce one blocking critique (EhImpeditiva true). Events queued before
                // the failure stay queued.
                RegistrarLogParaTorravoAnalytics(e);
                retornoCritica.Add(new CamposCritica
                {
                    Mensagem = "Não foi possível gerar a inclusão do evento S-1010: " + e.Message,
                    EhImpeditiva = true
                });
            }

            return retornoCritica;
        }

        /// <summary>
        /// Same flow as Incluir but for alterations, never as initial load.
        /// </summary>
        public List<CamposCritica> Alterar(ChaveS1010 chave, long idEventoOrigem = 0)
        {
            List<CamposCritica> retornoCritica = new List<CamposCritica>();

            if (!CargaInicialDoEventoJaFoiEnviada(chave.CdEmpresa, EnumEvento.S1010))
                return retornoCritica;

            Logger.Info("Alteração - Chave: " + JSONHelper.Serialize(chave));
            chave.IniValid = DataIniValidESocial(chave, false);
            try
            {
                List<object> dados = DAO.ObterDadosEvento(chave, EnumOperacaoEvento.Alteracao);

                foreach (IEventoEsocial evento in EventoEsociaHandler.Processar(dados, EnumOperacaoEvento.Alteracao, EnumEvento.S1010, ((ChaveEventoBase)chave).VersaoLayout))
                {
                    // Here the rubric code is read from the alteration block of the event.
                    var operacao = ReflectionUtils.GetPropertyValue(evento, "evtTabRubrica.infoRubrica.alteracao.ideRubrica.codRubr");
                    if (operacao != null && operacao.ToString().Contains("13773"))
                    {
                        chave.CdVerba = 13773;
                        operacoesFila.Inserir(((ChaveEventoBase)chave).TpInsc, ((ChaveEventoBase)chave).NrInsc, evento, chave, false, idEventoOrigem);
                    }
                    else{
                        operacoesFila.Inserir(((ChaveEventoBase)chave).TpInsc, ((ChaveEventoBase)chave).NrInsc, evento, chave, false, idEventoOrigem);
                    }
                }
            }
            catch (Exception e)
            {
                RegistrarLogParaTorravoAnalytics(e);
                retornoCritica.Add(new CamposCritica
                {
                    Mensagem = "Não foi possível gerar a alteração do evento S-1010: " + e.Message,
                    EhImpeditiva = true
                });
            }

            return retornoCritica;
        }

        /// <summary>
        /// Unlike inclusion and alteration, exclusion hands the whole processed list to the queue
        /// in one Inserir call.
        /// </summary>
        public List<CamposCritica> Excluir(ChaveS1010 chave, long idEventoOrigem = 0)
        {
            List<CamposCritica> retornoCritica = new List<CamposCritica>();

            if (!CargaInicialDoEventoJaFoiEnviada(chave.CdEmpresa, EnumEvento.S1010))
                return retornoCritica;

            Logger.Info("Exclusão - Chave: " + JSONHelper.Serialize(chave));
            chave.IniValid = DataIniValidESocial(chave, false);
            try
            {
                List<object> dados = DAO.ObterDadosEvento(chave, EnumOperacaoEvento.Exclusao);

                List<IEventoEsocial> xml =
                    EventoEsociaHandler.Processar(dados, EnumOperacaoEvento.Exclusao, EnumEvento.S1010, ((ChaveEventoBase)chave).VersaoLayout);
                operacoesFila.Inserir(((ChaveEventoBase)chave).TpInsc, ((ChaveEventoBase)chave).NrInsc, xml, chave, false, idEventoOrigem);
            }
            catch (Exception e)
            {
                // Failures return one blocking critique carrying the exception message.
                RegistrarLogParaTorravoAnalytics(e);
                retornoCritica.Add(new CamposCritica
                {
                    Mensagem = "Não foi possível gerar a exclusão do evento S-1010: " + e.Message,
                    EhImpeditiva = true
                });
            }

            return retornoCritica;
        }
    }
}
