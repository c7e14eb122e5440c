/*
 * Reads the dependents of every configured company's active employees for the reference period and
 * replaces the Idarquivo 3 rows of TCEPEArquivoDependente with them. It then sets the competency
 * of TCEPEArquivoGerado to that period. The steps run in a fixed order: query all companies,
 * delete the old rows, insert one row per distinct dependent while formatting CPFs, registration
 * and job codes, update the competency, and return the distinct list.
 * DependenteCorrecaoRepositorio reads the rows written here as its stored snapshot.
 */
using Dapper;
using Torravo.GP.PrestacaoContas.PE.Dominio;
using Torravo.GP.PrestacaoContas.PE.Parametros;
using Torravo.GP.PrestacaoContas.Utils;
using System;
using System.Collections.Generic;
using System.Data.Odbc;
using System.Linq;
using System.Text;

namespace Torravo.GP.PrestacaoContas.PE.Repositorio
{
    public class DependenteRepositorio : IRepositorio<DependenteDominio>
    {
        /// <summary>
        /// Supplies the reference date, the companies, the connection string, the database names
        /// and the ConcatenaEmpresa flag used for registrations.
        /// </summary>
        private readonly IParametrosPernambuco _configuracao;

        public DependenteRepositorio(IParametrosPernambuco configuracao)
        {
            _configuracao = configuracao;
        }

        /// <summary>
        /// Returns the distinct dependents ordered by company, dependent person and registration.
        /// The objects returned are the ones changed in the insert loop, so they hold the formatted
        /// CPF, Matricula and CodigoCargo values.
        /// </summary>
        public List<DependenteDominio> BuscarDados()
        {
            var retorno = new List<DependenteDominio>();

            // The period runs from the reference date to one day before the same day of the next
            // month, so a reference on the 1st of a 30-day month ends on the 30th.
            var dtCompetenciaInicial = _configuracao.DataReferencia.ToString("yyyy-MM-dd");
            var dtCompetenciaFinal = _configuracao.DataReferencia.AddMonths(1).AddDays(-1).ToString("yyyy-MM-dd");

            StringBuilder str = new StringBuilder();
            var sql = "";

            foreach (var empresa in _configuracao.EmpresasAgrupadas)
            {
                str.Clear();

                str.Append("SELECT {0} AS cdEmpresa,");
                str.Append("       P.nmPessoa AS NomeServidor,");
                str.Append("       F.cdMatricula AS cdMatricula,");
                str.Append("       F.sqContrato AS sqContrato,");
                str.Append("       P.NrCpf AS CPFServidor,");
                str.Append("       F.DtAdmissao AS DataAdmissao,");
                str.Append("       DEP.CdDependente AS cdDependente,");
                str.Append("       DEP.cdPessoaDependente AS cdPessoaDependente,");
                str.Append("       DEP.DtInicioRelacao AS DataInclusaoDependente,");
                str.Append("       PESDEP.nmPessoa AS NomeDependente,");
                str.Append("       PESDEP.NrCpf AS CPFDependente,");
                str.Append("       PESDEP.DtNascimento AS DataNascimento,");
                str.Append("       FFH.CdCargo AS cdCargo,");
                // The same bond value is selected under two aliases, TipoVinculo and
                // cdTipoVinculo, so both domain properties are filled. Either one is -1 when no
                // mapping row exists.
                str.Append("\t\t  COALESCE(SOLLERIO_TipoVinculoGP.cdTipoVinculo, -1) as TipoVinculo,");
                str.Append("\t\t  COALESCE(SOLLERIO_TipoVinculoGP.cdTipoVinculo, -1) as cdTipoVinculo,");
                // Comes from a LEFT JOIN, so it is null when the dependency grade has no mapping.
                str.Append("       SOLLERIO_GrauParentesco_GP.cdGrauParentesco AS RelacaoParentesco");
                str.Append("  FROM {1}.dbo.FUNCIONARIO F");
                str.Append(" INNER JOIN {1}.dbo.PESSOA P ON P.cdPessoa = F.cdPessoa");
                str.Append(" INNER JOIN {1}.dbo.DEPENDENTE DEP ON DEP.CdPessoa = P.cdPessoa");
                str.Append(" INNER JOIN {1}.dbo.PESSOA PESDEP ON PESDEP.CDPESSOA = DEP.CDPESSOADEPENDENTE");
                str.Append(" INNER JOIN {1}.dbo.FICHAFINANCEIRAHEADER FFH ON FFH.cdMatricula = F.cdMatricula");
                str.Append("                                             AND FFH.sqContrato = F.sqContrato");
                str.Append("                                             AND FFH.dtCompetencia = '{2}'");
                str.Append("                                             AND FFH.tpRegistro = (SELECT MAX(tpRegistro)");
                str.Append("                                                                     FROM {1}.dbo.FICHAFINANCEIRAHEADER FFH1");
                str.Append("                                                                    WHERE FFH1.cdMatricula = FFH.cdMatricula");
                str.Append("                                                                      AND FFH1.sqContrato = FFH.sqContrato");
                str.Append("                                                                      AND FFH1.dtCompetencia = FFH.dtCompetencia)");
                str.Append("  LEFT JOIN {1}.dbo.SOLLERIO_TipoVinculoGP ON SOLLERIO_TipoVinculoGP.cdTipoCargoGP = FFH.cdVinculoEmpregaticio");
                str.Append("  LEFT JOIN {1}.dbo.SOLLERIO_GrauParentesco_GP ON SOLLERIO_GrauParentesco_GP.cdGrauParentescoGP = DEP.CdGrauDependencia");
                str.Append("  LEFT JOIN {1}.dbo.SOLLERIO_GrauParentesco ON SOLLERIO_GrauParentesco_GP.cdGrauParentesco = SOLLERIO_GrauParentesco.cdGrauParentesco");
                // Employees must be admitted by the end of the period and not dismissed before it.
                // Dependents must have a relationship that overlaps the period and be born by its
                // end.
                str.Append(" WHERE COALESCE(F.dtRescisao, '12/31/2999') > '{3}'");
                str.Append("   AND F.dtAdmissao <= '{3}'");
                str.Append("   AND ((DEP.dtInicioRelacao <= '{3}') OR (DEP.dtInicioRelacao IS NULL))");
                str.Append("   AND COALESCE(DEP.dtFimRelacao, '12/31/2999') >= '{2}'");
                str.Append("   AND PESDEP.DtNascimento <= '{3}' ORDER BY cdEmpresa, DEP.cdPessoaDependente, F.cdMatricula, PESDEP.NrCpf");

                // {0} is the company code, {1} is the database prefix, and {2} and {3} are the
                // period's start and end dates.
                sql = string.Format(str.ToString(), empresa.CdEmpresa.ToString(), empresa.NomeFisicoDB, dtCompetenciaInicial, dtCompetenciaFinal);

                using (var con = new OdbcConnection(_configuracao.ConnectionString))
                {
                    // Rows from every company collect in one list before any delete or insert is
                    // done.
                    retorno.AddRange(con.Query<DependenteDominio>(sql, commandTimeout: 1800).ToList());
                }
            }

            using (var con = new OdbcConnection(_configuracao.ConnectionString))
            {
                // The delete runs only after every company's query has finished.
                con.Execute("DELETE FROM TCEPEArquivoDependente WHERE Idarquivo = 3");
            }

            // DependenteDominioComparer decides which rows count as duplicates. Only the first row
            // of each duplicate group is formatted and inserted.
            foreach (var item in retorno.Distinct(new DependenteDominioComparer()))
            {
                item.CPFServidor = Torravo.GP.PrestacaoContas.Utils.Formatar.FormataCPF(item.CPFServidor);
                // A CPF of "0" marks a dependent without a CPF. It becomes null here, and the
                // insert then stores it as an empty string.
                if (item.CPFDependente != "0")
                {
                    item.CPFDependente = Formatar.FormataCPF(item.CPFDependente);
                }
                else
                {
                    item.CPFDependente = null;
                }
                if (!string.IsNullOrWhiteSpace(item.cdMatricula))
                {
                    // Pads the registration to 9 digits and adds the contract as 2 digits. For
                    // example, "1234" with contract 1 gives "00000123401" before the company rule
                    // is applied.
                    item.Matricula = Utils.ConcatenaEmpresa(_configuracao.ConcatenaEmpresa, item.cdEmpresa, item.cdMatricula.PadLeft(9, '0') + item.sqContrato.ToString("00"));
                }
                if (!string.IsNullOrWhiteSpace(item.cdCargo))
                {
                    // The job code is always combined with the company, padded to 4 digits, so "7"
                    // becomes "0007". The insert stores the raw cdCargo, not this value.
                    item.CodigoCargo = Utils.ConcatenaEmpresa(true, item.cdEmpresa, item.cdCargo.PadLeft(4, '0'));
                }

                // ODBC parameters are positional, so the order of the values must match the column
                // list exactly. Idarquivo is fixed at 3.
                sql = "INSERT INTO TCEPEArquivoDependente (cdEmpresa, cdPessoaDependente, NrCpfServidor, NrCpf, cdMatricula, sqContrato, cdCargo, cdTipoVinculo, DtAdmissao, nmDependente, dtNascimento, Idarquivo) VALUES (?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, 3)";
                // The dates are sent as yyyy-MM-dd strings, and a null CPF is stored as an empty
                // string.
                var valores = new object[] { item.cdEmpresa, item.cdPessoaDependente, item.CPFServidor ?? "", item.CPFDependente ?? "", item.cdMatricula, item.sqContrato, item.cdCargo, item.cdTipoVinculo, item.DataAdmissao.ToString("yyyy-MM-dd"), item.NomeDependente, item.DataNascimento.ToString("yyyy-MM-dd") };

                using (var con = new OdbcConnection(_configuracao.ConnectionString))
                using (var cmd = new OdbcCommand(sql, con))
                {
                    foreach (var valor in valores)
                    {
                        // A null value is sent as DBNull.Value so that the ODBC parameter carries
                        // a database NULL.
                        cmd.Parameters.AddWithValue("?", valor ?? DBNull.Value);
                    }
                    // Unlike the Dapper calls, a plain OdbcCommand needs the connection opened by
                    // hand before it runs.
                    con.Open();
                    cmd.ExecuteNonQuery();
                }
            }

            using (var con = new OdbcConnection(_configuracao.ConnectionString))
            {
                // Records the start of the period that the rows just written belong to.
                con.Execute("UPDATE TCEPEArquivoGerado SET dtCompetencia = '" + dtCompetenciaInicial + "' WHERE Idarquivo = 3");
            }

            // Distinct keeps the first instance of each group, the same instances that were
            // formatted above.
            return retorno.Distinct(new DependenteDominioComparer()).OrderBy(x => x.cdEmpresa).ThenBy(x => x.cdPessoaDependente).ThenBy(x => x.cdMatricula).ToList();
        }
    }
}
