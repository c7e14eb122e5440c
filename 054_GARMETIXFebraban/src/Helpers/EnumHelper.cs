/*
 * Reads the first attribute of type T declared on an enum member, or returns null when there is
 * none.
 */
using System;

namespace GARMETIX.Febraban.Helpers
{
    public static class EnumHelper
    {
        public static T Atributos<T>(this Enum enumVal) where T : Attribute
        {
            var memInfo = enumVal.GetType().GetMember(enumVal.ToString());
            var atributos = memInfo[0].GetCustomAttributes(typeof(T), false);
            return (atributos.Length > 0) ? (T)atributos[0] : null;
        }
    }
}
