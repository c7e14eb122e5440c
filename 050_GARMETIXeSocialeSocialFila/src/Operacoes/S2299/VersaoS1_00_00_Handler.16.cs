using GARMETIX.eSocial.Layouts;
using GARMETIX.GP.AcessoDados;

namespace GARMETIX.eSocial.eSocialFila.Operacoes.S2299
{
    public partial class VersaoS1_00_00_Handler : HandlerLayoutNaoPeriodico
    {
    }
}
