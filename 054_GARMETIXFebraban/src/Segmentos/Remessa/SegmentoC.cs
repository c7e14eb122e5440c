/*
 * Remittance segment C with an optional linked segment. Its Validar adds nothing, so it never
 * blocks generation.
 */
using GARMETIX.Febraban.AtributosCustomizados;

namespace GARMETIX.Febraban.Segmentos.Remessa
{
    public class SegmentoC : Base.SegmentoC, ISegmentoRemessa
    {
        public SegmentoC(SegmentoBase link = null)
        {
            Link = link;
        }

        public void Validar(System.Collections.Generic.List<string> Erros)
        {
        }
    }
}
