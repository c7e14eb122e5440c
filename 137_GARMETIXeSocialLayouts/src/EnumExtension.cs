using System;
using System.ComponentModel;
using System.Linq;

namespace GARMETIX.eSocial.Layouts
{
    /// <summary>
    /// Reflection helpers reading attributes declared on enum members.
    /// </summary>
    public static class EnumExtension
    {
        /// <summary>
        /// Definir a descrição de um item de um enum
        /// </summary>
        /// https://stackoverflow.com/a/53356814
        public static TAttribute GetAttribute<TAttribute>(this Enum enumValue)
                where TAttribute : Attribute
        {
            // First() throws when the value has no named member, for example a combined or
            // out-of-range value cast to the enum.
            return enumValue.GetType()
                .GetMember(enumValue.ToString())
                .First()
                .GetCustomAttributes(typeof(TAttribute), false)
                .FirstOrDefault() as TAttribute;
        }

        /// <summary>
        /// Clase para retornar a descrição do item enum informado
        /// </summary>
        /// https://stackoverflow.com/a/53356814
        public static string GetDescription(this Enum value)
        {
            var descriptionAttribute = value.GetAttribute<DescriptionAttribute>();

            if (descriptionAttribute != null)
            {
                return descriptionAttribute.Description;
            }

            // Falls back to the member name, so a member without a Description attribute still
            // returns readable text.
            return value.ToString();
        }
    }
}
