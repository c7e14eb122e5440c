/*
 * Marks a property as optional; the constructor sets Opcional to true, and the setter allows
 * overriding it.
 */
using System;

namespace GARMETIX.Febraban.AtributosCustomizados
{
    [AttributeUsage(AttributeTargets.Property)]
    public class SegmentoOpcionalAttribute : Attribute
    {
        public SegmentoOpcionalAttribute()
        {
            Opcional = true;
        }

        public bool Opcional { get; set; }
    }
}
