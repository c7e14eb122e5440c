/*
 * Bundles the complementary data of a B segment: favoured-party details, payment data and an
 * AlfaNumerico document code. The constructor creates both nested objects so SegmentoB can fill
 * them directly.
 */
using GARMETIX.Febraban.AtributosCustomizados;
using GARMETIX.Febraban.Enums;

namespace GARMETIX.Febraban.Classes
{
    public class DadosComplementaresSegmentoB
    {
        public DadosComplementaresSegmentoB()
        {
            Favorecido = new FavorecidoDadosComplementares();
            Pagamento = new Pagamento();
        }

        #region "Propriedades"

        public FavorecidoDadosComplementares Favorecido { get; set; }
        public Pagamento Pagamento { get; set; }

        [Propriedade(0, TipoPropriedadeSaida.AlfaNumerico, 15)]
        public string CodDocFavorecido { get; set; }

        #endregion
    }
}
