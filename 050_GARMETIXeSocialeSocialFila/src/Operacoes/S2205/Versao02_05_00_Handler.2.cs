
/*
 * Declares part of a handler class built on HandlerLayoutNaoPeriodico, adding only an empty
 * constructor.
 */
namespace GARMETIX.eSocial.eSocialFila.Operacoes.S2205
{
    public partial class Versao02_05_00_Handler : HandlerLayoutNaoPeriodico
    {
        /// <summary>
        /// Only runs the implicit parameterless base-class constructor.
        /// </summary>
        public Versao02_05_00_Handler()
        {
        }
    }
}
