/*
 * Supplies the parameterless constructor of the partial handler derived from
 * HandlerLayoutNaoPeriodico.
 */
using GARMETIX.eSocial.eSocialFila.Operacoes.S2205;

namespace GARMETIX.eSocial.eSocialFila.Operacoes.S2206
{
    public partial class Versao02_05_00_Handler : HandlerLayoutNaoPeriodico
    {
        /// <summary>
        /// The body is empty, so only the base class's parameterless constructor runs.
        /// </summary>
        public Versao02_05_00_Handler()
        {

        }
    }
}
