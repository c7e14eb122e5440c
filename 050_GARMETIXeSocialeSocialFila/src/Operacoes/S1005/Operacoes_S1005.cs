/*
 * Builds eSocial S-1005 events for a company key and puts them on the send queue, for inclusion,
 * alteration and exclusion. Each operation first checks that the S-1005 initial load was already
 * sent, then sets the key's validity start. It reads records from the DAO, turns each one into
 * events through the event handler and inserts them into the queue, reusing and changing the same
 * key object along the way. The initial load first queues inclusions for grouped companies of the
 * municipal public-fund legal nature, then the key's own inclusion. Operations log failures and
 * return them as blocking critique messages, while the company-selection helpers rethrow.
 */
using GARMETIX.eSocial.APIComunicacaoEletronica;
using GARMETIX.eSocial.Layouts;
using GARMETIX.eSocial.Layouts.Chaves.GP;
using GARMETIX.eSocial.Model;
using GARMETIX.eSocial.Utils;
using GARMETIX.GP.AcessoDados.ConnFactory;
using GARMETIX.GP.DAL.eSocial.Eventos;
using GARMETIX.GP.Utils;
using System;
using System.Collections.Generic;
using System.Linq;

namespace GARMETIX.eSocial.eSocialFila.Operacoes.S1005
{
    public class Operacoes_S1005 : Operacoes_EventosGP
    {
        /// <summary>
        /// Data access for S-1005 records, built on the GP connections; every Incluir, Alterar and
        /// Excluir call reads its records through it.
        /// </summary>
        DAOS1005 DAO { get; set; }

        public Operacoes_S1005() : base()
        {
            DAO = new DAOS1005(ConnectionFactory.ConexoesGP);
        }

        public Operacoes_S1005(string caminhoGPCETIL) : base()
        {
            Configurar(caminhoGPCETIL);
        }

        /// <summary>
        /// The base configuration runs before the DAO is rebuilt, so the DAO is created from
        /// ConnectionFactory.ConexoesGP as it stands after that setup.
        /// </summary>
        public override void Configurar(string caminhoCETILINI)
        {
            base.Configurar(caminhoCETILINI);
            DAO = new DAOS1005(ConnectionFactory.ConexoesGP);
        }

        public void Inicializar()
        {
        }

        /// <summary>
        /// Returns an empty list when nothing fails, including when no company in the group
        /// qualifies; otherwise it returns Incluir's messages or a single blocking message.
        /// </summary>
        public List<CamposCritica> CargaInicial(ChaveS1005 chave)
        {
            Logger.Info("Carga Inicial - Chave: " + JSONHelper.Serialize(chave));
            var retorno = new List<CamposCritica>();
            try
            {
                  // Runs before the key's own inclusion; if it throws, the catch below turns the
                  // error into a message and the key's inclusion is never reached.
                  ObtemEmpresaAgrupadasFundoPublicoAdministracaoDiretaMunicipal(chave.NrInsc);

                    List<EmpresaAgrupada> empresasAgrupadorasFiliais = DAOEmpresaAgrupadora.ObterEmpresasAgrupadas(chave.CdEmpresa).ToList();

                    foreach (EmpresaAgrupada e in empresasAgrupadorasFiliais)
                    {
                        // Only the first grouping company found matters: the key's inclusion runs
                        // once and the method returns at once, however many grouping companies the
                        // list holds.
                        if (EmpresaEhAgrupadora(e.cdEmpresa))
                        {
                            List<CamposCritica> ret = Incluir(chave, true);

                            if (ret.Count > 0)
                            {
                                retorno.AddRange(ret);
                            }

                            return retorno;
                        }                        
                    }
              
            }
            catch (Exception ex)
            {
                RegistrarLogParaTorravoAnalytics(ex);
                retorno.Add(new CamposCritica
                {
                    Mensagem = "Não foi possível gerar a carga inicial S-1005: " + ex.Message,
                    EhImpeditiva = true
                });
            }
            return retorno;
        }
        
        /// <summary>
        /// ehCargaInicial bypasses the initial-load check and is passed on to both the validity
        /// date and the queue insert; idEventoOrigem defaults to 0 and goes straight to the queue.
        /// </summary>
        public List<CamposCritica> Incluir(ChaveS1005 chave, bool ehCargaInicial = false, long idEventoOrigem=0)
        {
            List<CamposCritica> retorno = new List<CamposCritica>();

            //Se não é carga inicial e a carga inicial não foi enviada nada tem que ser enviado
            if (!ehCargaInicial && !CargaInicialDoEventoJaFoiEnviada(chave.CdEmpresa, EnumEvento.S1005))
            {
                // Outside the initial load this return is silent: no event is queued and no
                // message is returned.
                return retorno;
            }

            Logger.Info("Inclusão - Chave: " + JSONHelper.Serialize(chave));

            // The validity start is written into the caller's key object, so the caller sees it
            // after the call.
            chave.iniValid = DataIniValidESocial(chave, ehCargaInicial);

            try
            {

                // Each record yields its own event set; the shared key's cdCodigo is overwritten
                // per record, so after the loop it holds the last record's branch.
                foreach (dynamic parametrosECodigo in DAO.ObterDadosEvento(chave, EnumOperacaoEvento.Inclusao))
                {
                    // Obter a filial do registro de referência (parametrosECodigo)
                    chave.cdCodigo = parametrosECodigo.cdFilial;
                    
                    List<dynamic> parametros = new List<dynamic>();
                    // The handler takes a list, so each record is wrapped in a one-element list to
                    // build events for that record alone.
                    parametros.Add(parametrosECodigo);

                    var eventosEsocial = EventoEsociaHandler.Processar(parametros, EnumOperacaoEvento.Inclusao, EnumEvento.S1005, chave.VersaoLayout);

                    operacoesFila.Inserir(chave.TpInsc, chave.NrInsc, eventosEsocial, chave, ehCargaInicial, idEventoOrigem);
                }
            }
            catch (Exception ex)
            {
                RegistrarLogParaTorravoAnalytics(ex);
                // An exception stops the remaining records, but records already inserted stay
                // queued; the caller receives one blocking message with the exception text.
                retorno.Add(new CamposCritica
                {
                    Mensagem = "Não foi possível gerar a inclusão do evento S-1005: " + ex.Message,
                    EhImpeditiva = true
                });
            }

            return retorno;
        }
        
        /// <summary>
        /// Same flow as Incluir with the alteration operation, but with no initial-load bypass; the
        /// alteration is queued only when the status check below returns false.
        /// </summary>
        public List<CamposCritica> Alterar(ChaveS1005 chave, long idEventoOrigem=0)
        {
            List<CamposCritica> retorno = new List<CamposCritica>();

            //Se a carga inicial não foi enviada não pode ser enviado evento por alteração
            if (!CargaInicialDoEventoJaFoiEnviada(chave.CdEmpresa, EnumEvento.S1005))
            {
                return retorno;
            }

            Logger.Info("Alteração - Chave: " + JSONHelper.Serialize(chave));

            chave.iniValid = DataIniValidESocial(chave);

            try
            {
                foreach (dynamic parametrosECodigo in DAO.ObterDadosEvento(chave, EnumOperacaoEvento.Alteracao))
                {
                    // Obter a filial do registro de referência (parametrosECodigo)
                    chave.cdCodigo = parametrosECodigo.cdFilial;

                    List<dynamic> parametros = new List<dynamic>();
                    parametros.Add(parametrosECodigo);

                    var eventosEsocial = EventoEsociaHandler.Processar(parametros, EnumOperacaoEvento.Alteracao, EnumEvento.S1005, chave.VersaoLayout);

                    // The check returns true only when the latest concluded S-1005 event for this
                    // inscription is reported CORRETO by the communicator; in that case the
                    // alteration is skipped.
                    if (VerificarStatusEventoComunicador(chave) == false){
                        operacoesFila.Inserir(chave.TpInsc, chave.NrInsc, eventosEsocial, chave, false, idEventoOrigem);
                    }
                }
            }
            catch (Exception ex)
            {
                RegistrarLogParaTorravoAnalytics(ex);
                retorno.Add(new CamposCritica
                {
                    Mensagem = "Não foi possível gerar a alteração do evento S-1005: " + ex.Message,
                    EhImpeditiva = true
                });
            }

            return retorno;
        }
        
    
        /// <summary>
        /// Mirrors Incluir for exclusion, always gated on the initial load and always queued with
        /// the initial-load flag false.
        /// </summary>
        public List<CamposCritica> Excluir(ChaveS1005 chave, long idEventoOrigem=0)
        {
            List<CamposCritica> retorno = new List<CamposCritica>();

            //Se a carga inicial não foi enviada não pode ser enviado evento por exclusão
            if (!CargaInicialDoEventoJaFoiEnviada(chave.CdEmpresa, EnumEvento.S1005))
            {
                return retorno;
            }

            Logger.Info("Exclusão - Chave: " + JSONHelper.Serialize(chave));

            chave.iniValid = DataIniValidESocial(chave);

            try
            {
                foreach (dynamic parametrosECodigo in DAO.ObterDadosEvento(chave, EnumOperacaoEvento.Exclusao))
                {
                    // Obter a filial do registro de referência (parametrosECodigo)
                    chave.cdCodigo = parametrosECodigo.cdFilial;

                    List<dynamic> parametros = new List<dynamic>();
                    parametros.Add(parametrosECodigo);

                    var eventosEsocial = EventoEsociaHandler.Processar(parametros, EnumOperacaoEvento.Exclusao, EnumEvento.S1005, chave.VersaoLayout);
                    operacoesFila.Inserir(chave.TpInsc, chave.NrInsc, eventosEsocial, chave, false, idEventoOrigem);
                }
            }
            catch (Exception ex)
            {
                RegistrarLogParaTorravoAnalytics(ex);
                retorno.Add(new CamposCritica
                {
                    Mensagem = "Não foi possível gerar a exclusão do evento S-1005: " + ex.Message,
                    EhImpeditiva = true
                });
            }

            return retorno;
        }

        /// <summary>
        /// Any failure yields false: no communication, no matching event, or an exception, which is
        /// logged and swallowed.
        /// </summary>
        public bool VerificarStatusEventoComunicador(ChaveS1005 chave)
        {
            try
            {
                ConfigurarApiComunicador();

                if (!API.TestarComunicacao().sucesso)
                    return false;

                // Primeiro, encontra o evento mais recente com Status Publicado
                EventoNaFila eventoMaisRecente = DAOFila.ObterPorTipoEventos(EnumEvento.S1005, chave.TpInsc, chave.NrInsc)
                    .Where(x => x.Status == StatusEventoFilaESocial.EnvioConcluido)
                    .OrderByDescending(e => e.ID)
                    .First();

                // The event used is the one with the highest ID among EnvioConcluido events for
                // the key's TpInsc and NrInsc; if none exists, First throws, the catch logs it,
                // and the method returns false.
                var status = API.ConsultarStatusEvento(eventoMaisRecente.Id_xml_evento);

                //se for igual a publicado retorna true
                if (status.Status == APIComunicacaoEletronica.Models.StatusEventoComunicador.CORRETO)
                {
                    return true;
                }
            }
            catch (Exception ex)
            {
                RegistrarLogParaTorravoAnalytics(ex);
            }

            return false;
        }
        /// <summary>
        /// Creates a communicator through the factory with a null first argument and false; any
        /// factory exception is rethrown to the caller.
        /// </summary>
        public APIComunicador ConfigurarApiComunicador()
        {
            try
            {
                return APIComunicacaoEletronicaFactory.Criar(null, false);
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }

        /// <summary>
        /// Selects grouped companies of the municipal public-fund legal nature and hands the whole
        /// list to the initial-load inclusion. With an empty list the loop never runs and nothing
        /// is queued.
        /// </summary>
        public void ObtemEmpresaAgrupadasFundoPublicoAdministracaoDiretaMunicipal(string NrInsc)
        { 
            // A one-argument call resolves to the overload without the optional parameter, because
            // C# prefers the candidate that needs no default filled in.
            List<EmpresaAgrupada> empresaFundoPublicoAdministracaoDiretaMunicipal = ObtemEmpresasAgrupadasPorNaturezaJuridica(EnumNaturezaJuridica.FundoPúblicoDaAdministracaoDiretaMunicipal);   
           
            foreach (EmpresaAgrupada e in empresaFundoPublicoAdministracaoDiretaMunicipal) 
            {
                string Insc = e.NrInscricao;

                if (NrInsc == Insc)
                {
                    // São empresas não  agrupadas que podem criar evento S-1005 + empresas agrupadas que são fundos públicos, administração direta ou administração municipal.
                    IncluirEmpresasAgrupadasFundoPublicoAdministracaoDiretaMunicipal(empresaFundoPublicoAdministracaoDiretaMunicipal);
                }
                else if (empresaFundoPublicoAdministracaoDiretaMunicipal.Count > 0)
                {
                    IncluirEmpresasAgrupadasFundoPublicoAdministracaoDiretaMunicipal(empresaFundoPublicoAdministracaoDiretaMunicipal);
                }
            }
      }

        /// <summary>
        /// cdEmpresaAgrupadoraParam 0 keeps every parametrized company; for example, 7 keeps only
        /// rows whose cdEmpresaAgrupadora is 7. Exceptions propagate to the caller.
        /// </summary>
        public List<EmpresaAgrupada> ObtemEmpresasAgrupadasPorNaturezaJuridica(EnumNaturezaJuridica naturezaJuridica, int cdEmpresaAgrupadoraParam = 0 )
        {                      
          IEnumerable<EmpresaAgrupada> empresaAgrupadoPorNaturezaJuridica = DAOEmpresaAgrupadora.ObterEmpresasParametrizadas();
          List<EmpresaAgrupada> agrupadasComEventosEnviados = new List<EmpresaAgrupada>();
            try
            {
                // Para cada empresa agrupada, seleciona as que têm a natureza jurídica informada e não são a própria agrupadora.
                foreach (EmpresaAgrupada empresaAgrupada in empresaAgrupadoPorNaturezaJuridica)
                {                   
                    if(cdEmpresaAgrupadoraParam == empresaAgrupada.cdEmpresaAgrupadora || cdEmpresaAgrupadoraParam == 0)
                    {
                        IEnumerable<EmpresaAgrupada> empresasAgrupadoras = DAOEmpresaAgrupadora.ObterEmpresasAgrupadas(empresaAgrupada.cdEmpresa);

                        // A row is kept only when its inscription differs from its grouping
                        // company's inscription, which excludes the grouping company itself, and
                        // its legal nature matches. A null grouping-company lookup throws here.
                        if (!empresaAgrupada.NrInscricao.Equals(DAOEmpresaAgrupadora.ObterDadosEmpresaAgrupadora(empresaAgrupada.cdEmpresaAgrupadora).NrInscricao) && DAOEmpresa.ObterDadosEmpresa(empresaAgrupada.cdEmpresa).NaturezaJuridica == naturezaJuridica)
                        {
                            agrupadasComEventosEnviados.Add(empresaAgrupada);
                        }
                    }                    
                }

                return agrupadasComEventosEnviados;
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }
        
        /// <summary>
        /// Same filter with no grouping-company restriction. Here a missing grouping company gives
        /// a null inscription, Equals returns false, and the row can still be kept.
        /// </summary>
        public List<EmpresaAgrupada> ObtemEmpresasAgrupadasPorNaturezaJuridica(EnumNaturezaJuridica naturezaJuridica)
        {
            IEnumerable<EmpresaAgrupada> empresaAgrupadoPorNaturezaJuridica = DAOEmpresaAgrupadora.ObterEmpresasParametrizadas();
            List<EmpresaAgrupada> agrupadasComEventosEnviados = new List<EmpresaAgrupada>();
            try
            {
                // Para cada empresa agrupada, seleciona as que têm a natureza jurídica informada e não são a própria agrupadora.
                foreach (EmpresaAgrupada empresaAgrupada in empresaAgrupadoPorNaturezaJuridica)
                {
                    IEnumerable<EmpresaAgrupada> empresasAgrupadoras = DAOEmpresaAgrupadora.ObterEmpresasAgrupadas(empresaAgrupada.cdEmpresa);

                    if (!empresaAgrupada.NrInscricao.Equals(DAOEmpresaAgrupadora?.ObterDadosEmpresaAgrupadora(empresaAgrupada.cdEmpresaAgrupadora)?.NrInscricao) && DAOEmpresa.ObterDadosEmpresa(empresaAgrupada.cdEmpresa).NaturezaJuridica == naturezaJuridica)
                    {
                        agrupadasComEventosEnviados.Add(empresaAgrupada);
                    }
                }

                return agrupadasComEventosEnviados; 
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }
        
        /// <summary>
        /// Queues initial-load inclusions for each company in the list; the messages Incluir
        /// returns are discarded here.
        /// </summary>
        private void IncluirEmpresasAgrupadasFundoPublicoAdministracaoDiretaMunicipal(List<EmpresaAgrupada> empresaFundoPublicoAdministracaoDiretaMunicipal)
        {
            // One key object serves every company; each pass overwrites its company fields, and
            // Incluir also overwrites its validity and branch code.
            ChaveS1005 chave = new ChaveS1005();

            try
            {
                foreach (EmpresaAgrupada e in empresaFundoPublicoAdministracaoDiretaMunicipal)
                {
                    chave.CdEmpresa = e.cdEmpresa;
                    // A TpInscricao that is not numeric makes Parse throw, which stops the
                    // remaining companies and is rethrown.
                    chave.TpInsc =  Int32.Parse(e.TpInscricao);
                    chave.NrInsc = e.NrInscricao;
                    // The layout version is fixed here rather than taken from the caller.
                    chave.VersaoLayout = EnumVersaoLayout.ver02_05_00;
                    
                    this.Incluir(chave, true);
                }
            }
            catch(Exception ex)
            {
                throw ex;
            }
        }
        /// <summary>
        /// Delegates directly to the queue operations with the given inscription type and number.
        /// </summary>
        public void ExcluirProducaoRestritaEmpresasAgrupadasFundoPublicoAdministracaoDiretaMunicipal(int tpInscricao, string nrInscricao)
        {
            operacoesFila.ExcluirProducaoRestritaEmpresasAgrupadasFundoPublicoAdministracaoDiretaMunicipal(tpInscricao, nrInscricao);
        }
    }
}
