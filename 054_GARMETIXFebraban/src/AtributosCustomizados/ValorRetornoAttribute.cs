/*
 * Attaches a boxed value to an enum field; the enums here pass int or string values.
 */
using System;

namespace GARMETIX.Febraban.AtributosCustomizados
{
    [AttributeUsage(AttributeTargets.Field)]
    public class ValorRetornoAttribute : Attribute
    {
        public ValorRetornoAttribute(object valor)
        {
            Valor = valor;
        }

        public object Valor { get; set; }
    }
}
