
/*
 * Partial class piece adding only an empty public constructor.
 */
namespace GARMETIX.eSocial.eSocialFila.Operacoes.S2205
{
    public partial class VersaoS1_00_00_Handler : HandlerLayoutNaoPeriodico
    {
        /// <summary>
        /// Implicitly runs the base class's parameterless constructor.
        /// </summary>
        public VersaoS1_00_00_Handler() { }
    }
}
