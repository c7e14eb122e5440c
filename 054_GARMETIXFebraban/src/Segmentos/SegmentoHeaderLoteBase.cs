/*
 * Base for lote header segments; it tags Controle with the HeaderDeLote record type.
 */
using GARMETIX.Febraban.Enums;

namespace GARMETIX.Febraban.Segmentos
{
    public class SegmentoHeaderLoteBase : SegmentoBase
    {
        public SegmentoHeaderLoteBase() : base(TipoRegistro.HeaderDeLote) { }
    }
}
