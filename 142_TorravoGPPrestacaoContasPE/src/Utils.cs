/*
 * Prefixes a code with the two-digit company code when asked and otherwise returns it unchanged:
 * company 3 and "0007" give "030007".
 */
namespace Torravo.GP.PrestacaoContas.PE
{
    public static class Utils
    {
        public static string ConcatenaEmpresa(bool concatena, int cdEmpresa, string codigo)
        {
            string retorno = codigo;

            if (concatena)
            {
                retorno = cdEmpresa.ToString("00") + codigo;
            }

            return retorno;
        }
    }
}
