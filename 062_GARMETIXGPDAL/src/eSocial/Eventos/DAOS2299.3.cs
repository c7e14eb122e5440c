/*
 * Reads one employee contract's transfer data as dismissal fields: destination company, CPF,
 * transfer date as dismissal date and eSocial dismissal reason, queried on the key's company
 * connection.
 */
using Dapper;
using GARMETIX.eSocial.GP.DAL;
using GARMETIX.eSocial.Layouts.Chaves.GP;
using GARMETIX.GP.AcessoDados.Bancos;
using System.Text;

namespace GARMETIX.GP.DAL.eSocial.Eventos
{
public partial class DAOS2299 : DAOEventosNaoPeriodicosGP
{
    protected object ObterDadosTransferencia(ChaveFuncionario chave)
    {
        var sql = new StringBuilder();
        sql.AppendLine("SELECT F.cdEmpresaDestino ");
        // FORMAT left-pads the CPF to eleven digits, so 123 becomes 00000000123.
        sql.AppendLine("      , FORMAT(P.NrCpf, '00000000000') as cpfTrab ");
        sql.AppendLine("      , F.dtTransfDestino as dtDeslig ");
        sql.AppendLine("      , EMD.CD_MOTIVO_Desligamento as mtvDeslig ");
        sql.AppendLine("	  , F.cd_Matricula_esocial as cdMatriculaESocial");
        sql.AppendLine(" FROM funcionario F ");
        sql.AppendLine("    INNER JOIN PESSOA P ON P.cdPessoa = F.cdPessoa ");
        // Both joins are LEFT, so mtvDeslig comes back null when no reason is linked instead of
        // the row being dropped.
        sql.AppendLine("    LEFT JOIN TipoDesligamento TD ON TD.CdDesligamento = F.CdDesligamento ");
        sql.AppendLine("    LEFT JOIN " + Conexoes.ConexaoGPG.NomeCompletoBanco + ".dbo.eSocial_Motivo_Desligamento EMD ON EMD.CD_MOTIVO_Desligamento = TD.cdMtvDeslig_eSocial ");
        sql.AppendLine(" WHERE cdMatricula = @cdMatricula ");
        sql.AppendLine("   AND SqContrato = @sqContrato ");

        using (var connection = Conexoes.ObterConexao(chave.CdEmpresa).Connection)
        {
            connection.Open();
            // QueryFirst throws when no row matches the matricula and contract.
            return connection.QueryFirst<object>(sql.ToString(), new { chave.CdMatricula, chave.SqContrato });
        }
    }
}
}
