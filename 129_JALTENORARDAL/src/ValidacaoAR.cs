/*
 * Asks the shared Database connection whether a closed-period row exists for a year and month. It
 * returns 'bimestreEncerrado' or null.
 */
using System.Runtime.CompilerServices;
using Dapper;

namespace JALTENOR.AR.DAL
{    
    public class ValidacaoAR
    {
        public string ValidaBimestreEncerradoAR(int pAno, int pBimestre)
        {
            var parametros = new DynamicParameters();

            parametros.Add("@ano", pAno);
            parametros.Add("@mes", pBimestre);

            // TOP 1 keeps at most one row, so QuerySingleOrDefault never throws on several
            // matches. For example, pAno 2020 with pBimestre 4 matches dtContabil dates in April
            // 2020.
            var lQuery = "SELECT TOP 1 'bimestreEncerrado' FROM EncerramentoPeriodo";
            lQuery += " WHERE cdTipoEncerramento in (3,11) and stMovimento = 0";
            lQuery += " AND YEAR(dtContabil) = @ano AND MONTH(dtContabil) = @mes";

            return Database.Instancia().Conexao.QuerySingleOrDefault<string>(lQuery, parametros);
        }
    }
}
