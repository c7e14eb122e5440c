/*
 * Holds the constant PE, set to 10, as a shared file count.
 */
namespace Torravo.GP.PrestacaoContas.PE
{
    public static class QuantidadeArquivosExigidosTCE
    {
        public const int PE = 10;
    }
}
