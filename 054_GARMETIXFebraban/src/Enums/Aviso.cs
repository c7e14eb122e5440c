/*
 * Notice options whose ValorRetorno codes differ from the ordinals:
 * EmiteAvisoSomenteParaOFavorecido is 2 as an enum value but carries 5.
 */
using GARMETIX.Febraban.AtributosCustomizados;

namespace GARMETIX.Febraban.Enums
{
    public enum Aviso
    {
        [ValorRetorno(0)]
        NaoEmiteAviso = 0,
        [ValorRetorno(2)]
        EmiteAvisoSomenteParaORemetente = 1,
        [ValorRetorno(5)]
        EmiteAvisoSomenteParaOFavorecido = 2,
        [ValorRetorno(6)]
        EmiteAvisoParaORemetenteEFavorecido = 3,
        [ValorRetorno(7)]
        EmiteAvisoParaOFavorecidoE2ViasParaORemetente = 4
    }
}
