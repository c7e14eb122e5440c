using GARMETIX.eSocial.APIComunicacaoEletronica.v1_1_0;
using GARMETIX.eSocial.Layouts;
using GARMETIX.eSocial.Layouts.EnviaLoteEventos;
using GARMETIX.GP.AcessoDados;

namespace GARMETIX.eSocial.eSocialFila.Operacoes.S2299
{
    public partial class VersaoS1_00_00_Handler : HandlerLayoutNaoPeriodico
    {
    }
}
