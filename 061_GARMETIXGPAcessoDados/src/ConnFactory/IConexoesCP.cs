/*
 * Contract for looking up CP connections, by competency year or another rule.
 */
using GARMETIX.GP.AcessoDados.Bancos;

namespace GARMETIX.GP.AcessoDados.ConnFactory
{
    public interface IConexoesCP
    {
        BancoCP ObterConexao(int anoCompetencia);

        BancoCP ObterPorAlgumaOutraRegra();
    }
}
