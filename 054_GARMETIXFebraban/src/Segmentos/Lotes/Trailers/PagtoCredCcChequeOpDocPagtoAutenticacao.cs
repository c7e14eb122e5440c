/*
 * Describes the lote trailer record for this payment lote. Each property's PropriedadeAttribute
 * gives its output type, width and decimals, and SegmentoBase renders the fields in their
 * collected order. Unset CNAB fields print as spaces.
 */
using GARMETIX.Febraban.AtributosCustomizados;
using GARMETIX.Febraban.Enums;

namespace GARMETIX.Febraban.Segmentos.Lotes.Trailers
{
    public class PagtoCredCcChequeOpDocPagtoAutenticacao : SegmentoTrailerLoteBase
    {
        [PropriedadeAttribute(0, TipoPropriedadeSaida.AlfaNumerico, 9, 0)]
        public string CNAB1 { get; set; }

        [PropriedadeAttribute(0, TipoPropriedadeSaida.Numerico, 6, 0)]
        public int QtdeRegistros { get; set; }

        /// <summary>
        /// With decimals the field takes width plus decimals characters, so Valor uses 16 + 2 = 18
        /// and QtdeMoeda uses 13 + 5 = 18.
        /// </summary>
        [PropriedadeAttribute(0, TipoPropriedadeSaida.Numerico, 16, 2)]
        public decimal Valor { get; set; }

        [PropriedadeAttribute(0, TipoPropriedadeSaida.Numerico, 13, 5)]
        public decimal QtdeMoeda { get; set; }

        [PropriedadeAttribute(0, TipoPropriedadeSaida.Numerico, 6, 0)]
        public long NumeroAvisoDebito { get; set; }

        [PropriedadeAttribute(0, TipoPropriedadeSaida.AlfaNumerico, 165, 0)]
        public string CNAB2 { get; set; }

        [PropriedadeAttribute(0, TipoPropriedadeSaida.AlfaNumerico, 10, 0)]
        public string Ocorrencias { get; set; }
    }
}
