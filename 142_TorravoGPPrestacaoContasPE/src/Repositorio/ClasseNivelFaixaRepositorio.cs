/*
 * Reads each company's salary class/level/band rows for active positions, stores a fresh snapshot
 * of them and returns them. Rows from all companies are gathered first. Only then is the
 * TCEPEArquivoClasseNivelFaixa snapshot for Idarquivo 1 deleted and rebuilt, with one INSERT per
 * distinct row, each on its own connection. TCEPEArquivoGerado then gets the reference date as its
 * competence. ClasseNivelFaixaCorrecaoRepositorio compares against this snapshot, so the order in
 * which the two run decides which snapshot that comparison sees.
 */
namespace Torravo.GP.PrestacaoContas.PE.Repositorio
{
    using Dapper;
    using Dominio;
    using Parametros;
    using System.Collections.Generic;
    using System.Data.Odbc;
    using System.Linq;
    using System.Text;

    public class ClasseNivelFaixaRepositorio : IRepositorio<ClasseNivelFaixaDominio>
    {
        private readonly IParametrosPernambuco _configuracao;

        public ClasseNivelFaixaRepositorio(IParametrosPernambuco configuracao)
        {
            _configuracao = configuracao;
        }

        public List<ClasseNivelFaixaDominio> BuscarDados()
        {
            var lstCargos = new List<ClasseNivelFaixaDominio>();
            string strData = _configuracao.DataReferencia.ToString("yyyy-MM-dd");

            var sb = new StringBuilder();

            foreach (var e in _configuracao.EmpresasAgrupadas)
            {
                sb.Clear();

                sb.Append(" SELECT DISTINCT {0} AS cdEmpresa,");
                sb.Append("        CSF.cdCargo AS cdCargo,");
                sb.Append("        CSF.cdEstruturaSalarial,");
                sb.Append("        CSF.cdGrupoFaixaSalarial,");
                sb.Append("        CSF.nrSequenciaFaixa,");
                sb.Append("        CSF.nrNivelCargo,");
                sb.Append("        CSF.nrId,");
                sb.Append("        SF.dsFaixaSalarial AS Nome,");
                sb.Append("        SF.vlFaixaSalarial AS VencimentoBase");
                sb.Append("   FROM {1}.dbo.CARGO C");
                sb.Append("  INNER JOIN {1}.dbo.CargoSalarioFaixa CSF ON CSF.cdCargo = C.cdCargo");
                sb.Append("  INNER JOIN {1}.dbo.SalarioFaixa SF ON SF.cdEstruturaSalarial = CSF.cdEstruturaSalarial");
                sb.Append("                                    AND SF.cdGrupoFaixaSalarial = CSF.cdGrupoFaixaSalarial");
                sb.Append("                                    AND SF.nrSequenciaFaixa = CSF.nrSequenciaFaixa");
                // Positions with no deactivation date, or with one after the reference date, are
                // kept.
                sb.Append(" WHERE COALESCE(C.dtDesativacao, '12/31/2999') > '{2}'");
                sb.Append(" ORDER BY cdEmpresa, CSF.cdCargo, CSF.nrId");

                string query = string.Format(sb.ToString(), e.CdEmpresa.ToString(), e.NomeFisicoDB, strData);

                using (var conexao = new OdbcConnection(_configuracao.ConnectionString))
                {
                    lstCargos.AddRange(conexao.Query<ClasseNivelFaixaDominio>(query, commandTimeout: 1800).ToList());
                }
            }

            // Deleting only after all reads have succeeded means a failed query leaves the
            // previous snapshot in place.
            using (var conexao = new OdbcConnection(_configuracao.ConnectionString))
            {
                conexao.Execute("DELETE FROM TCEPEArquivoClasseNivelFaixa WHERE Idarquivo = 1");
            }

            // Duplicates are dropped with ClasseNivelFaixaDominioComparer. The same comparer is
            // used for the returned list, so the inserted rows and the result match.
            foreach (var c in lstCargos.Distinct(new ClasseNivelFaixaDominioComparer()))
            {
                if (c.cdCargo > 0)
                {
                    // Company 3 and position 7 give "030007".
                    c.CodigoCargo = Utils.ConcatenaEmpresa(true, c.cdEmpresa, c.cdCargo.ToString("0000"));
                }

                if (c.cdEstruturaSalarial > 0)
                {
                    // This is the same ten-digit layout the correction query builds in SQL: 1, 25,
                    // 3 and 2 give "0100250302". Rows with no positive structure keep whatever
                    // CodigoClasseNivelFaixa they already had.
                    c.CodigoClasseNivelFaixa = c.cdEstruturaSalarial.ToString("00")
                                               + c.cdGrupoFaixaSalarial.ToString("0000")
                                               + c.nrSequenciaFaixa.ToString("00")
                                               + c.nrNivelCargo.ToString("00");
                }

                if (!string.IsNullOrWhiteSpace(c.Nome))
                {
                    c.Nome = c.Nome.Trim();
                }

                // The code is sent as an unquoted numeric literal, so its leading zeros do not
                // survive. The correction query pads them back to ten digits.
                string query = string.Format("INSERT INTO TCEPEArquivoClasseNivelFaixa (cdEmpresa, cdCargo, nrId, cdClasseNivelFaixa, Idarquivo) VALUES ({0}, {1}, {2}, {3}, {4})", c.cdEmpresa, c.cdCargo, c.nrId, c.CodigoClasseNivelFaixa, 1);

                using (var conexao = new OdbcConnection(_configuracao.ConnectionString))
                {
                    conexao.Execute(query);
                }
            }

            using (var conexao = new OdbcConnection(_configuracao.ConnectionString))
            {
                conexao.Execute("UPDATE TCEPEArquivoGerado SET dtCompetencia = '" + strData + "' WHERE Idarquivo = 1");
            }

            // The second Distinct yields the same objects edited in the loop, now ordered by
            // company and then by nrId.
            return lstCargos.Distinct(new ClasseNivelFaixaDominioComparer()).OrderBy(x => x.cdEmpresa).ThenBy(x => x.nrId).ToList();
        }
    }
}
