/*
 * Loads active job positions from every grouped company database and shapes their codes for the
 * report. One query per company runs on a shared ODBC connection, and all rows go into one list. A
 * second pass then derives the company-prefixed position code, the CBO code and the creation law
 * text from raw columns.
 */
namespace Torravo.GP.PrestacaoContas.PE.Repositorio
{
    using Dapper;
    using Parametros;
    using System.Collections.Generic;
    using System.Data.Odbc;
    using System.Text;

    public class CargoRepositorio : IRepositorio<Dominio.CargoDominio>
    {
        private readonly IParametrosPernambuco _configuracao;

        public CargoRepositorio(IParametrosPernambuco configuracao)
        {
            _configuracao = configuracao;
        }

        public List<Dominio.CargoDominio> BuscarDados()
        {
            List<Dominio.CargoDominio> lstCargos = new List<Dominio.CargoDominio>();
            // The reference date is moved one month ahead and one day back, so a reference on the
            // first day of a month becomes the last day of that month. This is the cut-off used
            // below.
            var dataAlteracao = _configuracao.DataReferencia;

            dataAlteracao = dataAlteracao.AddMonths(1);
            dataAlteracao = dataAlteracao.AddDays(-1);

            string strData = dataAlteracao.ToString("yyyy-MM-dd");
            var sb = new StringBuilder();

            using (var conexao = new OdbcConnection(_configuracao.ConnectionString))
            {
                foreach (var e in _configuracao.EmpresasAgrupadas)
                {
                    sb.Clear();

                    // {0} takes the company code, {1} the company's physical database name and {2}
                    // the cut-off date, all filled by string.Format below.
                    sb.Append("SELECT {0} AS cdEmpresa,");
                    sb.Append("       C.cdCargo AS cdCargo,");
                    sb.Append("       C.cdCargo AS CodigoCargo,");
                    sb.Append("       C.dsCargo AS Nome,");
                    sb.Append("       C.nrCargaHoraria AS CargaHoraria,");
                    sb.Append("       COALESCE(TEC.cdTipoEscolaridade, 0) AS Escolaridade,");
                    sb.Append("       C.nrLeiCargo LeiCriacao,");
                    sb.Append("       MAT.dtAnoDocumentoLegal,");
                    sb.Append("       MAT.nrDocumentoLegal,");
                    sb.Append("       C.cdGrupoCBOCargo,");
                    sb.Append("       C.cdCBOCargo");
                    sb.Append("  FROM {1}.dbo.CARGO C");
                    sb.Append("  LEFT JOIN {1}.dbo.SOLLERIO_TipoEscolaridadeCargo TEC ON TEC.cdCargo = C.cdCargo");
                    // OUTER APPLY keeps positions with no matching act; the row picked is the most
                    // recent one already valid at the cut-off.
                    sb.Append(" OUTER APPLY (SELECT TOP 1 ");
                    sb.Append("                     dtAnoDocumentoLegal, nrDocumentoLegal");
                    sb.Append("                FROM {1}.dbo.MOVIMENTOATOLEGALTABELA");
                    sb.Append("               WHERE cdChave = C.cdCargo");
                    sb.Append("                 AND cdTabela = 1");
                    sb.Append("                 AND cdTipoMovimentoAto = 7");
                    sb.Append("                 AND dtInicioValidade <= '{2}' ");
                    sb.Append("               ORDER BY dtInicioValidade DESC) MAT ");
                    // A null deactivation date becomes a far-future one, so positions never
                    // deactivated always pass.
                    sb.Append(" WHERE COALESCE(C.dtDesativacao, '12/31/2999') > '{2}' ");
                    sb.Append(" ORDER BY 1, 2");

                    string query = string.Format(sb.ToString(), e.CdEmpresa, e.NomeFisicoDB.ToString(), strData);

                    lstCargos.AddRange(conexao.Query<Dominio.CargoDominio>(query, commandTimeout: 1800));
                }
            }

            foreach (var a in lstCargos)
            {
                if (!string.IsNullOrWhiteSpace(a.CodigoCargo))
                {
                    // The code is padded to four digits and prefixed with the two-digit company
                    // code: company 3 and position "7" give "030007".
                    a.CodigoCargo = Utils.ConcatenaEmpresa(true, a.cdEmpresa, a.CodigoCargo.PadLeft(4, '0'));
                }

                if (a.cdGrupoCBOCargo > 0 && a.cdCBOCargo > 0)
                {
                    // Both parts must be positive; group 2231 and code 5 give "223105".
                    a.CBOCodigo = a.cdGrupoCBOCargo.ToString("0000") + a.cdCBOCargo.ToString("00");
                }

                if (a.dtAnoDocumentoLegal > 0 && a.nrDocumentoLegal > 0)
                {
                    // When both act values are positive they replace the LeiCriacao read from
                    // nrLeiCargo: year 1999 and number 42 give "1999/42".
                    a.LeiCriacao = a.dtAnoDocumentoLegal.ToString("0000") + "/" + a.nrDocumentoLegal.ToString();
                }
            }
            return lstCargos;
        }
    }
}
