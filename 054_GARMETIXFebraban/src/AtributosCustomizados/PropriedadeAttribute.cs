/*
 * Describes a property's output layout: the first batch layout version it applies to, its output
 * type, its width and its decimal places.
 */
using GARMETIX.Febraban.Enums;
using System;

namespace GARMETIX.Febraban.AtributosCustomizados
{
    /// <summary>
    /// AllowMultiple lets several of these stack on one property.
    /// </summary>
    [AttributeUsage(AttributeTargets.Property, AllowMultiple = true)]
    public class PropriedadeAttribute : Attribute
    {
        public PropriedadeAttribute(int versaoLoteInicial, TipoPropriedadeSaida tipo, int tamanho, int decimais = 0)
        {
            VersaoLoteInicial = versaoLoteInicial;
            Tipo = tipo;
            Tamanho = tamanho;
            Decimais = decimais;
        }

        public int VersaoLoteInicial { get; set; }

        public TipoPropriedadeSaida Tipo { get; set; }

        public int Tamanho { get; set; }

        public int Decimais { get; set; }
    }
}
