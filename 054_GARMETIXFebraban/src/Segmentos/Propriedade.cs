/*
 * Holds one collected output field: its name, its format attribute, its value and its sort
 * position.
 */
using GARMETIX.Febraban.AtributosCustomizados;

namespace GARMETIX.Febraban.Segmentos
{
    public class Propriedade
    {
        public string Nome { get; set; }
        public PropriedadeAttribute Propriedades { get; set; }
        public object Valor { get; set; }
        public int Ordem { get; set; }
    }
}
