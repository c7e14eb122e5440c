/*
 * GP lookup contract: central GPG connection, work database name, per-company connection.
 */
using GARMETIX.GP.AcessoDados.Bancos;

namespace GARMETIX.GP.AcessoDados.ConnFactory
{
    public interface IConexoesGP
    {
        BancoGP ConexaoGPG { get; }
        string NomeBancoWork { get; }
        BancoGP ObterConexao(int cdEmpresa);
    }
}
