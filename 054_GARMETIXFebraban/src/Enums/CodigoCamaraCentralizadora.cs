/*
 * Ordinals 0-3 map through ValorRetorno to the codes 0, 18, 700 and 988.
 */
using GARMETIX.Febraban.AtributosCustomizados;

namespace GARMETIX.Febraban.Enums
{
    public enum CodigoCamaraCentralizadora
    {

        [ValorRetorno(0)]
        Default = 0,
        [ValorRetorno(18)]
        TED_STR_CIP = 1,
        [ValorRetorno(700)]
        DOC_COMPE = 2,
        [ValorRetorno(988)]
        TED_STR_CIP_ISPB = 3
    }
}
