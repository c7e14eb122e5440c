/*
 * Compares the dependents that payroll currently shows for each company with the dependent rows
 * kept in table TCEPEArquivoDependente under Idarquivo 3, and turns the result into change and
 * removal records. For each company in the configuration, a live query and a read of the stored
 * rows feed two LINQ set operations driven by comparers. Those stored rows are the ones
 * DependenteRepositorio deletes and writes again, so this comparison sees whatever that class last
 * saved.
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
    public class DependenteCorrecaoRepositorio : IRepositorio<DependenteCorrecaoDominio>
    {
        /// <summary>
        /// Supplies the reference date, the company list, the ODBC connection string and each
        /// company's physical database name.
        /// </summary>
        private readonly IParametrosPernambuco _configuracao;

        public DependenteCorrecaoRepositorio(IParametrosPernambuco configuracao)
        {
            _configuracao = configuracao;
        }

        /// <summary>
        /// Returns change records for matched dependents followed by removal records for stored
        /// dependents with no live match, grouped by company in the order of the loop.
        /// </summary>
        public List<DependenteCorrecaoDominio> BuscarDados()
        {
            var retorno = new List<DependenteCorrecaoDominioAux>();
            var lstDependenteCorrecao = new List<DependenteCorrecaoDominioAux>();
            List<DependenteCorrecaoDominio> dadosArquivo = new List<DependenteCorrecaoDominio>();

            // The period starts at the reference date and ends one day before the same day of the
            // next month. A reference on the 1st of a 31-day month gives the 1st to the 31st,
            // while a reference on the 15th would end on the 14th of the next month.
            var dtCompetenciaInicial = _configuracao.DataReferencia.ToString("yyyy-MM-dd");
            var dtCompetenciaFinal = _configuracao.DataReferencia.AddMonths(1).AddDays(-1).ToString("yyyy-MM-dd");

            StringBuilder str = new StringBuilder();
            var sql = "";

            // The StringBuilder is cleared on each pass so one company's SQL text is never added
            // to the next.
            foreach (var empresa in _configuracao.EmpresasAgrupadas)
            {
                str.Clear();

                str.Append("SELECT {0} AS cdEmpresa,");
                str.Append("       PESDEP.cdPessoa AS cdPessoaDependente,");
                str.Append("       P.NrCpf AS NrCpfServidor,");
                str.Append("       PESDEP.NrCpf,");
                str.Append("       F.cdMatricula AS cdMatricula,");
                str.Append("       F.sqContrato AS sqContrato,");
                str.Append("       FFH.CdCargo AS cdCargo,");
                // Dependents whose bond type has no mapping still come back, with cdTipoVinculo
                // set to -1 instead of null.
                str.Append("\t\t  COALESCE(SOLLERIO_TipoVinculoGP.cdTipoVinculo, -1) as cdTipoVinculo,");
                str.Append("       F.DtAdmissao,");
                str.Append("       PESDEP.nmPessoa AS nmDependente,");
                str.Append("       PESDEP.DtNascimento");
                str.Append("  FROM {1}.dbo.FUNCIONARIO F");
                str.Append(" INNER JOIN {1}.dbo.PESSOA P ON P.cdPessoa = F.cdPessoa");
                str.Append(" INNER JOIN {1}.dbo.Dependente DEP ON DEP.CdPessoa = P.cdPessoa");
                str.Append(" INNER JOIN {1}.dbo.PESSOA PESDEP ON PESDEP.CDPESSOA = DEP.CDPESSOADependente");
                str.Append(" INNER JOIN {1}.dbo.FICHAFINANCEIRAHEADER FFH ON FFH.cdMatricula = F.cdMatricula");
                str.Append("                                             AND FFH.sqContrato = F.sqContrato");
                str.Append("                                             AND FFH.dtCompetencia = '{2}'");
                // When several payroll headers exist for the same registration, contract and
                // competency, only the one with the highest tpRegistro joins, so each contract
                // gives at most one header per dependent.
                str.Append("                                             AND FFH.tpRegistro = (SELECT MAX(tpRegistro)");
                str.Append("                                                                     FROM {1}.dbo.FICHAFINANCEIRAHEADER FFH1");
                str.Append("                                                                    WHERE FFH1.cdMatricula = FFH.cdMatricula");
                str.Append("                                                                      AND FFH1.sqContrato = FFH.sqContrato");
                str.Append("                                                                      AND FFH1.dtCompetencia = FFH.dtCompetencia)");
                str.Append("  LEFT JOIN {1}.dbo.SOLLERIO_TipoVinculoGP ON SOLLERIO_TipoVinculoGP.cdTipoCargoGP = FFH.cdVinculoEmpregaticio");
                str.Append("  LEFT JOIN {1}.dbo.SOLLERIO_GrauParentesco_GP ON SOLLERIO_GrauParentesco_GP.cdGrauParentescoGP = DEP.CdGrauDependencia");
                str.Append("  LEFT JOIN {1}.dbo.SOLLERIO_GrauParentesco ON SOLLERIO_GrauParentesco_GP.cdGrauParentesco = SOLLERIO_GrauParentesco.cdGrauParentesco");
                // Keeps employees admitted by the end of the period and not dismissed before its
                // end, with 2999 standing in for "no dismissal". It also keeps dependents whose
                // relationship overlaps the period and who were born by its end.
                str.Append(" WHERE COALESCE(F.dtRescisao, '12/31/2999') > '{3}'");
                str.Append("   AND F.dtAdmissao <= '{3}'");
                str.Append("   AND ((DEP.dtInicioRelacao <= '{3}') OR (DEP.dtInicioRelacao IS NULL))");
                str.Append("   AND COALESCE(DEP.dtFimRelacao, '12/31/2999') >= '{2}'");
                str.Append("   AND PESDEP.DtNascimento <= '{3}' ORDER BY cdEmpresa, PESDEP.cdPessoa, F.cdMatricula, PESDEP.NrCpf");

                // Placeholders: {0} is the company code, {1} is the database prefix for every
                // table, and {2} and {3} are the period's start and end as yyyy-MM-dd.
                sql = string.Format(str.ToString(), empresa.CdEmpresa, empresa.NomeFisicoDB, dtCompetenciaInicial, dtCompetenciaFinal);

                using (var con = new OdbcConnection(_configuracao.ConnectionString))
                {
                    // Dapper's commandTimeout is in seconds, so each query may run for up to 30
                    // minutes.
                    retorno.AddRange(con.Query<DependenteCorrecaoDominioAux>(sql, commandTimeout: 1800).ToList());
                }

                // Reads back the stored snapshot and sorts it by the same keys as the live query.
                sql = "SELECT cdEmpresa, cdPessoaDependente, NrCpfServidor, NrCpf, cdMatricula, sqContrato, cdCargo, cdTipoVinculo, DtAdmissao, nmDependente, dtNascimento FROM TCEPEArquivoDependente WHERE Idarquivo = 3 ORDER BY cdEmpresa, cdPessoaDependente, cdMatricula, NrCpf";

                using (var con = new OdbcConnection(_configuracao.ConnectionString))
                {
                    lstDependenteCorrecao.AddRange(con.Query<DependenteCorrecaoDominioAux>(sql, commandTimeout: 1800).ToList());
                }

                if (lstDependenteCorrecao.Any() || retorno.Any())
                {
                    // Intersect yields the distinct live rows that the
                    // DependenteCorrecaoDominioDiferente comparer pairs with some stored row.
                    IEnumerable<DependenteCorrecaoDominioAux> diferencas = retorno.Intersect(lstDependenteCorrecao, new DependenteCorrecaoDominioDiferente());
                    // Except yields the distinct stored rows that
                    // DependenteCorrecaoDominioComparer cannot match to any live row, which makes
                    // them candidates for removal.
                    IEnumerable<DependenteCorrecaoDominioAux> exclusoes = lstDependenteCorrecao.Except(retorno, new DependenteCorrecaoDominioComparer());

                    // The stored counterpart passed to criaDadosAlteracao is the first stored row
                    // with the same company and dependent person. If no stored row has both,
                    // FirstOrDefault passes null.
                    dadosArquivo.AddRange(diferencas.Select(x => x.criaDadosAlteracao(lstDependenteCorrecao.FirstOrDefault(a => a.cdEmpresa == x.cdEmpresa && a.cdPessoaDependente == x.cdPessoaDependente))));
                    dadosArquivo.AddRange(exclusoes.Select(x => x.criaDadosExclusao()));
                }
            }

            return dadosArquivo;
        }
    }
}
