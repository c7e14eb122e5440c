/*
 * Base for lote trailer segments; it tags Controle with the TrailerDeLote record type.
 */
using GARMETIX.Febraban.Enums;

namespace GARMETIX.Febraban.Segmentos
{
    public class SegmentoTrailerLoteBase : SegmentoBase
    {
        public SegmentoTrailerLoteBase() : base(TipoRegistro.TrailerDeLote) { }
    }
}
