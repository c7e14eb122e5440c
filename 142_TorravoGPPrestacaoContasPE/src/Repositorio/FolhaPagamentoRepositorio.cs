/*
 * Collects payroll contribution data for the reference month. For each grouped company it formats
 * six SQL statements from FolhaPagamentoSQL: a base query and a rate query for each of the normal,
 * thirteenth-salary and extra payroll types. It runs them in sequence over one ODBC connection
 * with Dapper and parses the rate text of every row into decimals. Rows are then merged per
 * company, CPF, registration, contract, link type, payroll type, position and admission date,
 * summing their bases, rates and contribution value. Each merged record finally gets formatted
 * identifiers plus the month and year of DataReferencia.
 */
using Dapper;
using Torravo.GP.PrestacaoContas.PE.Dominio;
using Torravo.GP.PrestacaoContas.PE.Parametros;
using Torravo.GP.PrestacaoContas.Utils;
using System;
using System.Collections.Generic;
using System.Data;
using System.Data.Odbc;
using System.Linq;
using System.Text.RegularExpressions;

namespace Torravo.GP.PrestacaoContas.PE.Repositorio
{
    /// <summary>
    /// Holds only its IParametrosPernambuco settings, so every BuscarDados call rebuilds and reruns
    /// all queries.
    /// </summary>
    public class FolhaPagamentoRepositorio : IRepositorio<FolhaPagamentoDominio>
    {
        private readonly IParametrosPernambuco _configuracao;

        public FolhaPagamentoRepositorio(IParametrosPernambuco configuracao)
        {
            _configuracao = configuracao;
        }

        public List<FolhaPagamentoDominio> BuscarDados()
        {
            List<FolhaPagamentoBD> dados = new List<FolhaPagamentoBD>();

            string PrimeiroDiaMes = _configuracao.DataReferencia.ToString("yyyy-MM-dd");
            // The range ends one month after DataReferencia minus one day, so when DataReferencia
            // is the first of a month the range covers that whole month; both bounds are
            // yyyy-MM-dd text for the SQL templates.
            string UltimoDiaMes = _configuracao.DataReferencia.AddMonths(1).AddDays(-1).ToString("yyyy-MM-dd");

            bool checaCasoDezembro = false;
            List<string> lstSQLs = new List<string>();

            foreach (EmpresasAgrupadasDominio item in _configuracao.EmpresasAgrupadas)
            {
                // Recomputed for each company: true only when that company's dtFolha equals
                // DataReferencia, and passed to the template builders to choose the query variant
                // for all six statements.
                checaCasoDezembro = (item.dtFolha == _configuracao.DataReferencia);
                // Template arguments are, in order, company code, physical database name, range
                // start and range end, inserted as text rather than as command parameters.
                lstSQLs.Add(String.Format(FolhaPagamentoSQL.SQL_FolhaPagamento_Base(Enums.TipoFolhaPE.Normal, checaCasoDezembro), item.CdEmpresa, item.NomeFisicoDB, PrimeiroDiaMes, UltimoDiaMes));
                lstSQLs.Add(String.Format(FolhaPagamentoSQL.SQL_FolhaPagamento_Aliquota(Enums.TipoFolhaPE.Normal, checaCasoDezembro), item.CdEmpresa, item.NomeFisicoDB, PrimeiroDiaMes, UltimoDiaMes));
                lstSQLs.Add(String.Format(FolhaPagamentoSQL.SQL_FolhaPagamento_Base(Enums.TipoFolhaPE.DecimoTerceiroSalario, checaCasoDezembro), item.CdEmpresa, item.NomeFisicoDB, PrimeiroDiaMes, UltimoDiaMes));
                lstSQLs.Add(String.Format(FolhaPagamentoSQL.SQL_FolhaPagamento_Aliquota(Enums.TipoFolhaPE.DecimoTerceiroSalario, checaCasoDezembro), item.CdEmpresa, item.NomeFisicoDB, PrimeiroDiaMes, UltimoDiaMes));
                lstSQLs.Add(String.Format(FolhaPagamentoSQL.SQL_FolhaPagamento_Base(Enums.TipoFolhaPE.FolhaExtra, checaCasoDezembro), item.CdEmpresa, item.NomeFisicoDB, PrimeiroDiaMes, UltimoDiaMes));
                lstSQLs.Add(String.Format(FolhaPagamentoSQL.SQL_FolhaPagamento_Aliquota(Enums.TipoFolhaPE.FolhaExtra, checaCasoDezembro), item.CdEmpresa, item.NomeFisicoDB, PrimeiroDiaMes, UltimoDiaMes));                
            }

            // One connection serves every statement; Dapper opens it when it is closed, and each
            // query buffers its full result (the true argument) with an 1800-second command
            // timeout.
            using (OdbcConnection connexao = new OdbcConnection(_configuracao.ConnectionString))
            {
                foreach (string item in lstSQLs)
                {
                    dados.AddRange(connexao.Query<FolhaPagamentoBD>(item, null, null, true, 1800));
                }
            }

            foreach (FolhaPagamentoBD item in dados)
            {
                // Rates arrive as text, and blank or null becomes 0. Otherwise every character
                // except digits, dot and comma is stripped before Convert.ToDecimal, which parses
                // with the current culture, so "11,00 %" becomes "11,00". Text left with no digits
                // makes the conversion throw.
                if ((string.IsNullOrWhiteSpace(item.aliqPatronal)))
                {
                    item.AlicotaDescPrevPatronal = 0;
                }
                else
                {
                    item.AlicotaDescPrevPatronal = Convert.ToDecimal(Regex.Replace(item.aliqPatronal, "[^0-9.,]", ""));
                }

                if ((string.IsNullOrWhiteSpace(item.aliqServidor)))
                {
                    item.AlicotaDescPrevServidor = 0;
                }
                else
                {
                    item.AlicotaDescPrevServidor = Convert.ToDecimal(Regex.Replace(item.aliqServidor, "[^0-9.,]", ""));
                }
            }

            // Summing inside each group merges rows of the same contract and payroll type into one
            // record: a row carrying only a base and another carrying only a rate give one record
            // with both, while two rows that each carry a rate add their rates together.
            List<FolhaPagamentoDominio> resultado = new List<FolhaPagamentoDominio>();

            //agrupando por nº Matricula e Contrato e acumulando BaseCalculo, Aliquotas e valor do Desconto p/ esse registro da Folha
            resultado = dados.GroupBy(t => new
            {
                t.cdEmpresa,
                t.CPFServidor,
                t.cdMatricula,
                t.sqContrato,
                t.TipoVinculo,
                t.TipoFolha,
                t.cdCargo,
                t.DataAdmissao
            })
            .Select(g => new FolhaPagamentoDominio
            {
                cdEmpresa = g.Key.cdEmpresa, 
                CPFServidor = g.Key.CPFServidor, 
                cdMatricula = g.Key.cdMatricula, 
                sqContrato = g.Key.sqContrato, 
                TipoVinculo = g.Key.TipoVinculo,
                TipoFolha = g.Key.TipoFolha,
                cdCargo = g.Key.cdCargo, 
                DataAdmissao = g.Key.DataAdmissao,
                BaseCalcPrevServidor = g.Sum(x => x.BaseCalcPrevServidor), 
                BaseCalcPrevPatronal = g.Sum(x => x.BaseCalcPrevPatronal), 
                BaseCalculoIR = g.Sum(x => x.BaseCalculoIR), 
                AlicotaDescPrevServidor = g.Sum(x => x.AlicotaDescPrevServidor), 
                AlicotaDescPrevPatronal = g.Sum(x => x.AlicotaDescPrevPatronal), 
                ValorDescPrevPatronal = g.Sum(x => x.ValorDescPrevPatronal)
            }).ToList();

            foreach (FolhaPagamentoDominio item in resultado)
            {
                item.CPFServidor = Formatar.FormataCPF(item.CPFServidor);
                item.MesFolha = _configuracao.DataReferencia.Month;
                item.AnoFolha = _configuracao.DataReferencia.Year;
                if (!string.IsNullOrWhiteSpace(item.cdMatricula))
                {
                    // Registration is the code left-padded to 9 digits plus the contract as 2
                    // digits, so "123" with contract 4 gives "00000012304". The company prefix
                    // depends on the ConcatenaEmpresa setting, whereas the position code below
                    // always passes true.
                    item.Matricula = Utils.ConcatenaEmpresa(_configuracao.ConcatenaEmpresa, item.cdEmpresa, item.cdMatricula.PadLeft(9, '0') + item.sqContrato.ToString("00"));
                }
                if (!string.IsNullOrWhiteSpace(item.cdCargo))
                {
                    item.CodigoCargo = Utils.ConcatenaEmpresa(true, item.cdEmpresa, item.cdCargo.PadLeft(4, '0'));
                }
            }

            return resultado;
        }
    }
}
