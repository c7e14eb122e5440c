/*
 * Builds the employment-link records for the reference month by querying each grouped company's
 * database over ODBC and merging the results. It then replaces this file type's rows in
 * TCEPEArquivoVinculo with one insert per distinct record. It also reformats CPF, registration and
 * job codes on the records it returns. Finally it stamps the competence date on
 * TCEPEArquivoGerado. The delete must run before the inserts so reruns do not accumulate rows.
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
    public class VinculoRepositorio : IRepositorio<VinculoDominio>
    {
        private readonly IParametrosPernambuco _configuracao;

        public VinculoRepositorio(IParametrosPernambuco configuracao)
        {
            _configuracao = configuracao;
        }

        /// <summary>
        /// The steps run in a fixed order: query every company, delete old rows, format and insert
        /// each distinct item, then update the competence. The list returned is a sorted,
        /// deduplicated copy that carries the formatted values.
        /// </summary>
        public List<VinculoDominio> BuscarDados()
        {
            List<VinculoDominio> vinculoDominio = new List<VinculoDominio>();
            StringBuilder sql = new StringBuilder();

            string dataReferencia = _configuracao.DataReferencia.ToString("yyyy-MM-dd");
            // Adding one month and subtracting one day gives the last day of the month when
            // DataReferencia falls on day 1; for a reference on day 1 of a 30-day month, the
            // result is day 30 of that month.
            string dataReferenciaUltimoDia = _configuracao.DataReferencia.AddMonths(1).AddDays(-1).ToString("yyyy-MM-dd");

            string strQuery = "";
            foreach (Dominio.EmpresasAgrupadasDominio emp in _configuracao.EmpresasAgrupadas)
            {
                sql.Clear();
                sql.Append(" SELECT {0} AS cdEmpresa,");
                sql.Append("        P.cdPessoa AS cdPessoa,");
                sql.Append("        P.nrCPF AS CPFServidor,");
                sql.Append("        F.cdMatricula,");
                sql.Append("        F.sqContrato,");
                sql.Append("        F.dtAdmissao AS DataAdmissao,");
                sql.Append("        FFH.cdCargo AS cdCargo,");
                sql.Append("        COALESCE(TVGP.cdTipoVinculo, -1) AS TipoVinculo,");
                sql.Append("        COALESCE(TVGP.cdTipoVinculo, -1) AS cdTipoVinculo,");
                sql.Append("        F1.cdMatricula AS cdMatriculaOrigem,");
                sql.Append("        F1.sqContrato AS sqContratoOrigem,");
                sql.Append("        P1.nrCPF AS OrigemBeneficioCPF,");
                sql.Append("        P1.nmPessoa AS OrigemBeneficioNome");
                sql.Append("   FROM {1}.dbo.FUNCIONARIO F");
                sql.Append("  INNER JOIN {1}.dbo.PESSOA P ON P.cdPessoa = F.cdPessoa");
                sql.Append("  INNER JOIN {1}.dbo.FICHAFINANCEIRAHEADER FFH ON FFH.cdMatricula = F.cdMatricula");
                sql.Append("                                              AND FFH.sqContrato = F.sqContrato");
                sql.Append("                                              AND FFH.dtCompetencia = '{2}'");
                sql.Append("                                              AND FFH.tpRegistro = (SELECT MAX(tpRegistro)");
                sql.Append("                                                                      FROM {1}.dbo.FICHAFINANCEIRAHEADER FFH1");
                sql.Append("                                                                     WHERE FFH1.cdMatricula = FFH.cdMatricula");
                sql.Append("                                                                       AND FFH1.sqContrato = FFH.sqContrato");
                sql.Append("                                                                       AND FFH1.dtCompetencia = FFH.dtCompetencia) ");
                sql.Append("   LEFT JOIN {1}.dbo.VINCULOEMPREGATICIO VE ON VE.CdvinculoEmpregaticio = FFH.CdvinculoEmpregaticio");
                sql.Append("   LEFT JOIN {1}.dbo.SOLLERIO_TipoVinculoGP TVGP ON TVGP.cdTipoCargoGP = VE.CdvinculoEmpregaticio");
                sql.Append("   LEFT JOIN {1}.dbo.FUNCIONARIO F1 ON F1.cdMatricula = F.cdMatriculaTitular ");
                sql.Append("                                   AND F1.sqContrato = F.sqContratoTitular ");
                sql.Append("   LEFT JOIN {1}.dbo.PESSOA P1 ON P1.cdPessoa = F1.cdPessoa");
                
                // At the hard-coded starting reference, every contract admitted by month end and
                // not terminated before month start is taken. In every other month, only
                // admissions within the month are taken.
                if (dataReferencia.Equals("2016-01-01"))
                {
                    sql.Append("  WHERE F.dtAdmissao <= '{3}' AND (F.dtRescisao is null or F.dtRescisao >= '{2}')");
                }
                else
                {
                    sql.Append("  WHERE F.dtAdmissao BETWEEN '{2}' AND '{3}'");
                }

                sql.Append("  ORDER BY cdEmpresa, P.cdPessoa");

                // Placeholders are filled as {0} company code, {1} database name from
                // NomeFisicoDB, {2} month start and {3} month end. The values are formatted
                // straight into the SQL text.
                strQuery = string.Format(sql.ToString(), emp.CdEmpresa.ToString(), emp.NomeFisicoDB, dataReferencia, dataReferenciaUltimoDia);

                using (OdbcConnection conn = new OdbcConnection(_configuracao.ConnectionString))
                {
                    // The command timeout is 1800 seconds. Results from all companies accumulate
                    // in one list before anything is written.
                    vinculoDominio.AddRange(conn.Query<VinculoDominio>(strQuery, commandTimeout: 1800).ToList());
                }
            }

            using (OdbcConnection conn = new OdbcConnection(_configuracao.ConnectionString))
            {
                conn.Execute("DELETE FROM TCEPEArquivoVinculo WHERE Idarquivo = " + ((int)Enumeradores.TipoArquivo.Vinculo).ToString());
            }

            // Items skipped as duplicates by VinculoDominioComparer are neither inserted nor
            // formatted. VinculoDominio must be a class for these property assignments to compile,
            // so the edits land on the list's own objects.
            foreach (VinculoDominio item in vinculoDominio.Distinct(new VinculoDominioComparer()))
            {
                item.CPFServidor = Formatar.FormataCPF(item.CPFServidor);
                
                if(!String.IsNullOrWhiteSpace(item.cdMatricula))
                {
                    // The registration is cdMatricula zero-padded to 9 digits followed by a
                    // two-digit contract: "1234" with contract 1 gives "00000123401". It is then
                    // passed to ConcatenaEmpresa with the configuration flag.
                    item.Matricula = Utils.ConcatenaEmpresa(_configuracao.ConcatenaEmpresa, item.cdEmpresa, item.cdMatricula.PadLeft(9,'0') + item.sqContrato.ToString("00"));
                }
                
                if (item.cdMatriculaOrigem > 0)
                {
                    // No padding is applied here: matrícula 57 with contract 3 gives "5703". A
                    // contract of 0 leaves just "57".
                    item.OrigemBeneficioMatricula = item.cdMatriculaOrigem.ToString();
        
                    if(item.sqContratoOrigem > 0)
                    {
                        item.OrigemBeneficioMatricula += item.sqContratoOrigem.ToString("00");
                    }

                    item.OrigemBeneficioCPF = Formatar.FormataCPF(item.OrigemBeneficioCPF);
                }

                // ODBC binds "?" markers by position, so the AddWithValue calls must stay in
                // column order. The parameter names are not used for matching.
                strQuery = "INSERT INTO TCEPEArquivoVinculo (cdEmpresa, cdPessoa, NrCpf, cdMatricula, sqContrato, cdCargo, cdTipoVinculo, DtAdmissao, Idarquivo) VALUES (?, ?, ?, ?, ?, ?, ?, ?, ?)";

                // A new connection is opened per row. Null reference fields are sent as DBNull.
                using (OdbcConnection conn = new OdbcConnection(_configuracao.ConnectionString))
                using (OdbcCommand cmd = new OdbcCommand(strQuery, conn))
                {
                    cmd.Parameters.AddWithValue("@cdEmpresa", item.cdEmpresa);
                    cmd.Parameters.AddWithValue("@cdPessoa", (object)item.cdPessoa ?? DBNull.Value);
                    cmd.Parameters.AddWithValue("@NrCpf", (object)item.CPFServidor ?? DBNull.Value);
                    cmd.Parameters.AddWithValue("@cdMatricula", (object)item.cdMatricula ?? DBNull.Value);
                    cmd.Parameters.AddWithValue("@sqContrato", item.sqContrato);
                    cmd.Parameters.AddWithValue("@cdCargo", (object)item.cdCargo ?? DBNull.Value);
                    cmd.Parameters.AddWithValue("@cdTipoVinculo", (object)item.cdTipoVinculo ?? DBNull.Value);
                    cmd.Parameters.AddWithValue("@DtAdmissao", item.DataAdmissao.ToString("yyyy-MM-dd"));
                    cmd.Parameters.AddWithValue("@Idarquivo", (int)Enumeradores.TipoArquivo.Vinculo);
                    conn.Open();
                    cmd.ExecuteNonQuery();
                }

                // This runs after the insert, so the table keeps the raw cdCargo. Only the
                // returned list gets the code padded to 4 digits ("12" becomes "0012") and
                // combined with the company under a fixed true flag.
                if(!String.IsNullOrWhiteSpace(item.cdCargo))
                {
                    item.cdCargo = Utils.ConcatenaEmpresa(true, item.cdEmpresa, item.cdCargo.PadLeft(4, '0'));
                }
            }

            using (OdbcConnection conn = new OdbcConnection(_configuracao.ConnectionString))
            {
                conn.Execute("UPDATE TCEPEArquivoGerado SET dtCompetencia = '" + dataReferencia + "' WHERE Idarquivo = " + ((int)Enumeradores.TipoArquivo.Vinculo).ToString());
            }


            // Deduplicates again over the now-formatted items and orders them by company, person
            // and cdMatricula.
            return vinculoDominio.Distinct(new VinculoDominioComparer()).OrderBy(x => x.cdEmpresa).ThenBy(x => x.cdPessoa).ThenBy(x => x.cdMatricula).ToList(); ;
        }
    }
}
