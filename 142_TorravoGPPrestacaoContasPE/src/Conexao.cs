/*
 * Holds TEMPOLIMITECONEXAO, a shared connection time limit of 1800.
 */
namespace Torravo.GP.PrestacaoContas.PE
{
    public static class Conexao
    {
        public const int TEMPOLIMITECONEXAO = 1800;
    }
}
