/*
 * Collects the earnings and deduction lines of the reference month. For each grouped company one
 * query is built over that company's database, run on its own ODBC connection, and its rows
 * appended to a single list. Each row is then completed in memory with a formatted CPF and
 * company-prefixed registration, position and pay-item codes. It also gets a payroll type derived
 * from tpCalculo and a value taken from either the integral or the monthly amount according to
 * inValor.
 */
using Dapper;
using Torravo.GP.PrestacaoContas.PE.Dominio;
using Torravo.GP.PrestacaoContas.PE.Parametros;
using Torravo.GP.PrestacaoContas.Utils;
using System.Collections.Generic;
using System.Data.Odbc;
using System.Linq;
using System.Text;

namespace Torravo.GP.PrestacaoContas.PE.Repositorio
{    
    public class VantagemDescontoRepositorio : IRepositorio<VantagemDescontoDominio>
    {
        private readonly IParametrosPernambuco _configuracao;

        public VantagemDescontoRepositorio(IParametrosPernambuco configuracao)
        {
            _configuracao = configuracao;
        }

        public List<VantagemDescontoDominio> BuscarDados()
        {
            List<VantagemDescontoDominio> dados = new List<VantagemDescontoDominio>();
            StringBuilder sb = new StringBuilder();

            string PrimeiroDiaMes = _configuracao.DataReferencia.ToString("yyyy-MM-dd");
            string UltimoDiaMes = _configuracao.DataReferencia.AddMonths(1).AddDays(-1).ToString("yyyy-MM-dd");

            foreach (EmpresasAgrupadasDominio item in _configuracao.EmpresasAgrupadas)
            {
                // The builder is reused for every company, so it must be emptied before the next
                // query text is appended.
                sb.Clear();

                // Placeholders are {0} range start, {1} physical database name, {2} company code
                // and {3} range end, matching the argument order of the string.Format call below.
                sb.Append(" SELECT {2} as cdEmpresa, ");
                sb.Append("        PESSOA.NrCpf as CPFServidor,");
                sb.Append("        FICHAFINANCEIRA.cdMatricula,");
                sb.Append("        FICHAFINANCEIRA.sqContrato,");
                sb.Append("		   FichaFinanceiraHeader.CdCargo as CodigoCargo,");
                sb.Append("		   FichaFinanceira.tpCalculo,");
                // Contracts whose link type has no mapping row get -1 instead of null.
                sb.Append("		   COALESCE(SOLLERIO_TipoVinculoGP.cdTipoVinculo, -1) as TipoVinculo,");
                sb.Append("		   FUNCIONARIO.DtAdmissao as DataAdmissao,");
                // Month and year are computed by the database from the range start text, not taken
                // from DataReferencia in code.
                sb.Append("		   MONTH('{0}') as MesFolha,");
                sb.Append("		   YEAR('{0}') as AnoFolha,");
                sb.Append("		   FichaFinanceira.tpCalculo as TipoFolha,");
                sb.Append("		   FichaFinanceira.cdVerba,");
                sb.Append("		   FICHAFINANCEIRA.vlIntegral as VlIntegral,");
                sb.Append("		   FICHAFINANCEIRA.VlMensal as VlMensal,");
                sb.Append("		   SOLLERIO_UnidadeOrcamentaria_GP.cdTipoFonteRecurso as FonteRecurso,");
                sb.Append("        SOLLERIO_Verba_GP.inValor as inValor");
                sb.Append("   FROM {1}.dbo.FICHAFINANCEIRA ");
                sb.Append("  INNER JOIN {1}.dbo.FUNCIONARIO ON FUNCIONARIO.cdMatricula = FICHAFINANCEIRA.cdMatricula ");
                sb.Append("		                           AND FUNCIONARIO.SqContrato = FICHAFINANCEIRA.sqContrato ");
                sb.Append("  INNER JOIN {1}.dbo.FichaFinanceiraHeader  ON FichaFinanceiraHeader.cdMatricula = FICHAFINANCEIRA.cdMatricula ");
                sb.Append("		                                      AND FichaFinanceiraHeader.SqContrato = FICHAFINANCEIRA.sqContrato and FichaFinanceiraHeader.dtCompetencia = FICHAFINANCEIRA.dtCompetencia ");
                sb.Append("  INNER JOIN {1}.dbo.PESSOA ON PESSOA.CdPessoa = FUNCIONARIO.CdPessoa ");
                // Categories 'F' are excluded. The WHERE on SOLLERIO_Verba_GP.Tipo drops rows with no
                // match, so that LEFT JOIN behaves like an inner join.
                sb.Append("  INNER JOIN {1}.dbo.VERBA ON FichaFinanceira.cdVerba = VERBA.CdVerba AND VERBA.TpCategoria <> 'F'");
                sb.Append("   LEFT JOIN {1}.dbo.SOLLERIO_Verba_GP ON SOLLERIO_Verba_GP.cdVerbaGP = VERBA.CdVerba ");
                sb.Append("   LEFT JOIN {1}.dbo.SOLLERIO_TipoVinculoGP ON SOLLERIO_TipoVinculoGP.cdTipoCargoGP = FichaFinanceiraHeader.cdVinculoEmpregaticio");
                sb.Append("   LEFT JOIN {1}.dbo.SOLLERIO_UnidadeOrcamentaria_GP on (SOLLERIO_UnidadeOrcamentaria_GP.cdUnidadeOrcamentariaGP = FichaFinanceiraHeader.cdLocalTrabalho )");
                // Only lines with sqHabilitacao above zero and pay items whose mapped Tipo is one
                // of the five listed codes are returned.
                sb.Append("	 WHERE FICHAFINANCEIRA.sqHabilitacao > 0 ");
                sb.Append("	   AND SOLLERIO_Verba_GP.Tipo in (900001, 900002, 900003, 900005, 910001)");
                sb.Append("	   ");
                // Calculation types 5, 6, 7 and 9 are selected by a competence date equal to the
                // range start, while type 10 is selected by a payment date anywhere within the
                // range.
                sb.Append("	   AND ((FICHAFINANCEIRA.tpCalculo IN (5, 6, 7, 9) AND FICHAFINANCEIRA.dtCompetencia = '{0}') OR (FICHAFINANCEIRA.tpCalculo = 10 AND FICHAFINANCEIRA.dtPagamento BETWEEN '{0}' AND '{3}'))");
                sb.Append("	 ORDER BY PESSOA.NrCpf, FICHAFINANCEIRA.cdMatricula, FICHAFINANCEIRA.sqContrato, FichaFinanceira.tpCalculo, FichaFinanceira.cdVerba ");

                string strRetornarDados = string.Format(sb.ToString(), PrimeiroDiaMes, item.NomeFisicoDB, item.CdEmpresa.ToString(), UltimoDiaMes);

                // A new connection is opened for each company, with a buffered result and an
                // 1800-second command timeout.
                using (OdbcConnection connexao = new OdbcConnection(_configuracao.ConnectionString))
                {
                    dados.AddRange(connexao.Query<VantagemDescontoDominio>(strRetornarDados, null, null, true, 1800).ToList());
                }
            }

            //diminuir tamanho da Matricula e Contrato para 11 caracteres e completando com zeros a esquerda, e concatenando com o cdEmpresa caso seja necessário
            foreach (VantagemDescontoDominio item in dados)
            {
                item.CPFServidor = Formatar.FormataCPF(item.CPFServidor);
                if (!string.IsNullOrWhiteSpace(item.cdMatricula))
                {
                    item.Matricula = Utils.ConcatenaEmpresa(_configuracao.ConcatenaEmpresa, item.cdEmpresa, item.cdMatricula.PadLeft(9, '0') + item.sqContrato.ToString("00"));
                }
                // CodigoCargo is rewritten in place: padded to 4 digits and always
                // company-prefixed, so "45" becomes a prefixed "0045".
                if (!string.IsNullOrWhiteSpace(item.CodigoCargo))
                {
                    item.CodigoCargo = Utils.ConcatenaEmpresa(true, item.cdEmpresa, item.CodigoCargo.PadLeft(4, '0'));
                }

                // The query already maps tpCalculo into TipoFolha; this switch replaces it with
                // the enum value, turning 5, 6 and 7 into thirteenth salary, 9 into normal and 10
                // into extra payroll. Since the query returns only these five types, the default
                // branch, which keeps the mapped value, is not reached for its rows.
                switch (item.tpCalculo)
                {
                    case 5:
                    case 6:
                    case 7:
                        item.TipoFolha = Enums.TipoFolhaPE.DecimoTerceiroSalario;
                        break;
                    case 9:
                        item.TipoFolha = Enums.TipoFolhaPE.Normal;
                        break;
                    case 10:
                        item.TipoFolha = Enums.TipoFolhaPE.FolhaExtra;
                        break;
                    default:
                        break;
                }

                // The pay-item code is cdVerba padded to 4 digits, so 12 becomes "0012", with the
                // company prefix following the ConcatenaEmpresa setting.
                item.CodigoVantagemDesconto = Utils.ConcatenaEmpresa(_configuracao.ConcatenaEmpresa, item.cdEmpresa, item.cdVerba.ToString("0000"));

                // Only the exact, case-sensitive "I" selects the integral amount; any other
                // inValor, including null, falls back to the monthly amount.
                if (item.inValor == "I")
                {
                    item.ValorVantagemDesconto = item.VlIntegral;
                }
                else {
                    item.ValorVantagemDesconto = item.VlMensal;
                }
            }

            return dados;
        }
    }
}
