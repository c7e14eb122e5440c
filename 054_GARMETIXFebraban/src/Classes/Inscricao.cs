/*
 * Registration pair: a one-digit type code from TipoInscricao, whose values 0-3 and 9 all fit, and
 * a 14-digit number.
 */
using GARMETIX.Febraban.AtributosCustomizados;
using GARMETIX.Febraban.Enums;

namespace GARMETIX.Febraban.Classes
{
    public class Inscricao
    {
        [Propriedade(0, TipoPropriedadeSaida.Numerico, 1, 0)]
        public TipoInscricao Tipo { get; set; }

        [Propriedade(0, TipoPropriedadeSaida.Numerico, 14, 0)]
        public long Numero { get; set; }
    }
}
