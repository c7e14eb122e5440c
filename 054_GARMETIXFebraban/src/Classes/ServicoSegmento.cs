/*
 * Segment record: a settable 5-digit record number and a 1-character segment code that is fixed by
 * the constructor and can only be read afterwards.
 */
using GARMETIX.Febraban.AtributosCustomizados;
using GARMETIX.Febraban.Enums;

namespace GARMETIX.Febraban.Classes
{
    public class ServicoSegmento
    {
        public ServicoSegmento(string segmento)
        {
            Segmento = segmento;
        }

        [Propriedade(0, TipoPropriedadeSaida.Numerico, 5, 0)]
        public int NumeroRegistro { get; set; }

        [Propriedade(0, TipoPropriedadeSaida.AlfaNumerico, 1, 0)]
        public string Segmento { get; }
    }
}
