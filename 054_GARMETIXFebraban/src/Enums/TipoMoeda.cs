/*
 * Currencies and indexes, each carrying a three-letter ValorRetorno string that fills the
 * 3-character Moeda.Tipo field. Ordinals run 0-16, so Real, the Moeda default, is 1 and carries
 * BRL.
 */
using GARMETIX.Febraban.AtributosCustomizados;

namespace GARMETIX.Febraban.Enums
{
    public enum TipoMoeda
    {
        /// <summary>
        /// Ordinal 0 is this member, so an unset TipoMoeda field means BTN rather than BRL; the
        /// Moeda constructor sets Real explicitly.
        /// </summary>
        [ValorRetorno("BTN")]
        BonusDoTesouroNacional_TR = 0,
        [ValorRetorno("BRL")]
        Real = 1,
        [ValorRetorno("USD")]
        DolarAmericano = 2,
        [ValorRetorno("PTE")]
        EscudoPortugues = 3,
        [ValorRetorno("FRF")]
        FrancoFrances = 4,
        [ValorRetorno("CHF")]
        FrancoSuico = 5,
        [ValorRetorno("JPY")]
        IenJapones = 6,
        [ValorRetorno("IGP")]
        IndiceGeralDePrecos = 7,
        [ValorRetorno("IGM")]
        IndiceGeralDePrecosDeMercado = 8,
        [ValorRetorno("GBP")]
        LibraEsterlina = 9,
        [ValorRetorno("ITL")]
        LiraItaliana = 10,
        [ValorRetorno("DEM")]
        MarcoAlemao = 11,
        [ValorRetorno("TRD")]
        TaxaReferencialDiaria = 12,
        [ValorRetorno("UPC")]
        UnidadePadraoDeCapital = 13,
        [ValorRetorno("UPF")]
        UnidadePadraoDeFinanciamento = 14,
        [ValorRetorno("UFR")]
        UnidadeFiscalDeReferencia = 15,
        [ValorRetorno("XEU")]
        UnidadeMonetariaEuropeia = 16
    }
}
