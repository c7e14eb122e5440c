/*
 * Records whether the initial load of an event has been sent, by reading and clearing DT_ENVIO in
 * ESOCIAL_EVENTOCARGAINICIAL in the database of a company's grouping company.
 * BuscacdEmpresaAgrupadora resolves that grouper first, falling back to the company itself.
 * IConexoesGP.ObterConexao then picks the database by company code. Event names are turned into
 * the table's DS_SIGLALAYOUT form by inserting a hyphen after the first character.
 */
using Dapper;
using GARMETIX.GP.AcessoDados.Bancos;
using GARMETIX.GP.AcessoDados.ConnFactory;
using GARMETIX.eSocial.Layouts;
using NLog;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using GARMETIX.GP.Utils;
using GARMETIX.eSocial.Model;

namespace GARMETIX.GP.DAL
{
    public class DAOeSocial_EventoCargaInicial : IDAOeSocial_EventoCargaInicial
    {
        private static Logger logger = NLog.LogManager.GetCurrentClassLogger();

        private readonly IConexoesGP Conexoes;
        public DAOEmpresa daoEmpresa { get; set; }
        public DAOEmpresaAgrupadora daoEmpresaAgrupadora { get; set; }
        /// <summary>
        /// Both helper DAOs share the connections passed in here. BuscacdEmpresaAgrupadora creates
        /// its own DAOEmpresaAgrupadora but uses this daoEmpresa.
        /// </summary>
        public DAOeSocial_EventoCargaInicial(IConexoesGP conexoes)
        {
            Conexoes = conexoes;
            daoEmpresa = new DAOEmpresa(Conexoes);
            daoEmpresaAgrupadora = new DAOEmpresaAgrupadora(Conexoes);
        }

        public bool CargaInicialDoEventoJaFoiEnviada(int cdEmpresa, EnumEvento evento)
        {
            var eventoString = evento.ToString();
            var objSql = new StringBuilder();
            
            EmpresaAgrupadora dadosEmpresaAgrupadora = BuscacdEmpresaAgrupadora(cdEmpresa);

            // A company with no resolvable grouper, or whose grouper code is 0, counts as not
            // sent.
            if (dadosEmpresaAgrupadora == null || dadosEmpresaAgrupadora.cdEmpresaAgrupadora == 0)
            {
                logger.Info("Método: CargaInicialDoEventoJaFoiEnviada: Empresa não está agrupada para fazer a consulta do evento, " + eventoString.ToString());
                return false;
            }

            // An event name such as S1000 becomes S-1000, which is the form stored in
            // DS_SIGLALAYOUT.
            eventoString = eventoString.Insert(1, "-");

            objSql.AppendLine(" Select * ");
            objSql.AppendLine("   from ESOCIAL_EVENTOCARGAINICIAL");
            objSql.AppendLine("  WHERE DS_SIGLALAYOUT = @Evento ");

            int empresaBanco; //Usado quando se faz a parametrizacao das empresas

            // A parametrized grouper overrides the grouper from the parameters join unless it is 0
            // or the same code. Example: grouper 3 with parametrized grouper 7 reads database 7,
            // while parametrized 0 reads database 3.
            if (dadosEmpresaAgrupadora.cdEmpresaAgrupadora == dadosEmpresaAgrupadora.cdEmpresaAgrupadoraParametrizada || 
                dadosEmpresaAgrupadora.cdEmpresaAgrupadoraParametrizada == 0)
            {
                empresaBanco = dadosEmpresaAgrupadora.cdEmpresaAgrupadora;
            }
            else
            {
                empresaBanco = dadosEmpresaAgrupadora.cdEmpresaAgrupadoraParametrizada;
            }

            BancoGP Banco;
            Banco = this.Conexoes.ObterConexao(empresaBanco);

            // When ObterConexao returns no connection for that code, the event is logged and
            // reported as not sent.
            if (Banco != null )
            {
                using (var conn = Banco.Connection)
                {
                    conn.Open();

                    // SingleOrDefault gives null when there is no row and throws if the layout
                    // code appears more than once. The event counts as sent only when its DT_ENVIO
                    // is not NULL.
                    var result = conn.Query(objSql.ToString(), new { Evento = eventoString }).SingleOrDefault();
                    if (result == null) return false;

                    return result.DT_ENVIO != null;
                }
            } 
            else
            {
                logger.Info("Método: CargaInicialDoEventoJaFoiEnviada: A carga inicial do evento, " + eventoString.ToString() + " não foi Executada.");
                return false;
            }
        }

        /// <summary>
        /// Clears DT_ENVIO on every row of the table in the grouper's database, which is named
        /// through NomeCompletoBanco. Errors are logged and rethrown, so a normal return always
        /// yields true.
        /// </summary>
        public bool SetarCargaInicialComoNaoEnviada(int cdEmpresa)
        {
            bool result = false;

            var EmpresaAgrupador = BuscacdEmpresaAgrupadora(cdEmpresa);

            try
            {
                using (var conn = Conexoes.ObterConexao(EmpresaAgrupador.cdEmpresaAgrupadora).Connection)
                {
                    conn.Open();
                    try
                    {
                        var cmdUpdate = new StringBuilder();
                        cmdUpdate.AppendLine(" UPDATE " + Conexoes.ObterConexao(EmpresaAgrupador.cdEmpresaAgrupadora).NomeCompletoBanco
                            + ".dbo.ESOCIAL_EVENTOCARGAINICIAL SET DT_ENVIO = NULL ");

                        conn.Execute(cmdUpdate.ToString(), new { tpInc = EmpresaAgrupador.tpIncricao, nrInsc = EmpresaAgrupador.NrInscricao });
                        result = true;
                    }
                    catch (Exception ex)
                    {
                        logger.Error(ex);
                        throw;
                    }
                }
            }
            catch (Exception ex)
            {
                logger.Error(ex);
                throw;
            }
            return result;
        }

        /// <summary>
        /// Prefers ObterDadosEmpresaAgrupadoraAtravesEmpresaAtual. When that finds nothing, the
        /// company becomes its own grouper with its own inscription type and number. An unknown
        /// company gives null, and the fallback never sets cdEmpresaAgrupadoraParametrizada.
        /// </summary>
        public EmpresaAgrupadora BuscacdEmpresaAgrupadora(int cdEmpresa)
        {
            DAOEmpresaAgrupadora daoEmpresaAgrupadora = new DAOEmpresaAgrupadora(Conexoes);
            var DadosEmpresaAgrupadora = daoEmpresaAgrupadora.ObterDadosEmpresaAgrupadoraAtravesEmpresaAtual(cdEmpresa);

            if (DadosEmpresaAgrupadora != null)
            {
                return DadosEmpresaAgrupadora;
            }

            var empresa = daoEmpresa.ObterDadosEmpresa(cdEmpresa);
            if (empresa == null) return null;
            var result = new EmpresaAgrupadora();
            result.cdEmpresaAgrupadora = empresa.CdEmpresa;
            result.tpIncricao = empresa.TpInsc;
            result.NrInscricao = empresa.NrInsc;

            return result;
        }

        /// <summary>
        /// Works like SetarCargaInicialComoNaoEnviada but clears only the row whose DS_SIGLALAYOUT
        /// matches evento, after S2200 has become S-2200. A null evento skips the conversion and is
        /// bound as an empty string.
        /// </summary>
        public bool SetarCargaInicialComoNaoEnviadaNoEvento(int cdEmpresa, string evento)
        {
            bool result = false;

            if (!String.IsNullOrEmpty(evento))
            {
                evento = evento[0] + "-" + evento.Remove(0, 1);
            }

            var EmpresaAgrupador = BuscacdEmpresaAgrupadora(cdEmpresa);

            try
            {
                using (var conn = Conexoes.ObterConexao(EmpresaAgrupador.cdEmpresaAgrupadora).Connection)
                {
                    conn.Open();
                    try
                    {
                        var cmdUpdate = new StringBuilder();
                        cmdUpdate.AppendLine(" UPDATE " + Conexoes.ObterConexao(EmpresaAgrupador.cdEmpresaAgrupadora).NomeCompletoBanco
                            + ".dbo.ESOCIAL_EVENTOCARGAINICIAL SET DT_ENVIO = NULL WHERE DS_SIGLALAYOUT = @Evento");

                        conn.Execute(cmdUpdate.ToString(), new { tpInc = EmpresaAgrupador.tpIncricao, nrInsc = EmpresaAgrupador.NrInscricao, Evento = evento ?? "" });
                        result = true;
                    }
                    catch (Exception ex)
                    {
                        logger.Error(ex);
                        throw;
                    }
                }
            }
            catch (Exception ex)
            {
                logger.Error(ex);
                throw;
            }
            return result;
        }
    }
}
