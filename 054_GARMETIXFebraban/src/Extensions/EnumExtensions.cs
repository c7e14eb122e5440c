/*
 * Finds the member of enum Tipo whose custom attribute of type Atributo has a chosen property
 * equal to a given value. The property is named through a lambda, and members are scanned in the
 * order Enum.GetValues returns them. The first match wins, and a plain Exception is thrown when
 * none matches.
 */
using System;
using System.Linq.Expressions;

namespace GARMETIX.Febraban.Extensions
{
    public static class EnumExtensions
    {
        public static Tipo ObterEnumPorAtributo<Tipo, Atributo>(Expression<Func<Atributo, object>> key, object value) where Tipo : struct, IConvertible where Atributo : Attribute
        {
            if (!typeof(Tipo).IsEnum)
                throw new ArgumentException("Tipo deve ser um tipo enumerador.");

            Type enumeratorType = typeof(Tipo);
            string propertyName;

            Type attributeType = typeof(Atributo);

            //Obtém o nome da propriedade a partir da expression (ela pode ser de membro ou convert)
            if (key.Body is MemberExpression)
                propertyName = (key.Body as MemberExpression).Member.Name;
            else
                propertyName = (((key.Body as UnaryExpression).Operand) as MemberExpression).Member.Name;

            if (!enumeratorType.IsEnum)
                throw new InvalidOperationException();

            foreach (var val in (Array)Enum.GetValues(enumeratorType))
            {
                var memInfo = val.GetType().GetMember(val.ToString());

                if (memInfo == null || memInfo.Length == 0)
                {
                    continue;
                }

                // Members without the attribute, or whose attribute lacks the named property, are
                // skipped rather than failing.
                Attribute attr = Attribute.GetCustomAttribute(memInfo[0], attributeType);

                if (attr == null)
                {
                    continue;
                }

                var propriedade = attr.GetType().GetProperty(propertyName);
                if (propriedade != null)
                {
                    // Both sides are compared as ToString text, so an int 5 and the string "5"
                    // match. A null property value throws here.
                    if (propriedade.GetValue(attr, null).ToString() == value.ToString())
                        return (Tipo)val;
                }
            }

            // Reached only when no member matched. The message carries the enum name, the property
            // name and the value.
            throw new Exception(string.Format("Enumerador do tipo '{0}' não localizado através da propriedade '{1}' com o valor {2}.", enumeratorType.Name, propertyName, value));
        }
    }
}
