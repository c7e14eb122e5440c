/*
 * Supplies DataAnnotations validators that carry an extra Tutorial string. It also provides a
 * reflection-based runner that turns failing validation attributes on an object's public
 * properties into blocking CamposCritica entries. The runner reads attributes from the object's
 * runtime type, evaluates each one against the property's current value, and formats the
 * attribute's ErrorMessage with caller data.
 */
namespace Torravo.GP.PrestacaoContas.PE.Criticas.CustomValidators
{
    using System;
    using System.Collections.Generic;
    using System.ComponentModel.DataAnnotations;
    using System.Reflection;
    using Torravo.GP.PrestacaoContas.Utils.Critica;

    /// <summary>
    /// Each Custom* class keeps its base attribute's validation unchanged and only adds Tutorial
    /// through ICustomValidator.
    /// </summary>
    public class CustomRange : RangeAttribute, ICustomValidator
    {
        public CustomRange(double minimum, double maximum)
            : base(minimum, maximum)
        {
        }

        public CustomRange(int minimum, int maximum)
            : base(minimum, maximum)
        {
        }

        public CustomRange(Type type, string minimum, string maximum)
            : base(type, minimum, maximum)
        {
        }

        public string Tutorial { get; set; }
    }

    public class CustomRegularExpression : RegularExpressionAttribute, ICustomValidator
    {
        public CustomRegularExpression(string pattern)
            : base(pattern)
        {
        }

        public string Tutorial { get; set; }
    }

    public class CustomStringLength : StringLengthAttribute, ICustomValidator
    {
        public CustomStringLength(int maximumLength)
            : base(maximumLength)
        {
        }

        public string Tutorial { get; set; }
    }

    public class CustomRequired : RequiredAttribute, ICustomValidator
    {
        public CustomRequired()
            : base()
        {
        }

        public string Tutorial { get; set; }
    }

    public static class ValidadorAnnotation
    {
        /// <summary>
        /// Passes a single empty string, so a {0} placeholder in a message becomes empty text.
        /// </summary>
        public static List<CamposCritica> Validate(object o, string nomeArquivo)
        {
            return Validate(o, nomeArquivo, new object[] { string.Empty });
        }

        public static List<CamposCritica> Validate(object o, string nomeArquivo, params object[] paramsStringFormat)
        {
            PropertyInfo[] propertyInfos = o.GetType().GetProperties();
            Type validatorType = typeof(ValidationAttribute);
            List<CamposCritica> listaCriticas = new List<CamposCritica>();

            foreach (var properyInfo in propertyInfos)
            {
                // Any ValidationAttribute subclass counts here, inherited ones included, not only
                // the Custom* types above.
                var attributes = properyInfo.GetCustomAttributes(validatorType, true);
                var linha = 1;
                foreach (ValidationAttribute attribute in attributes)
                {
                    // Under DataAnnotations rules, only Required fails on null. Range,
                    // StringLength and RegularExpression treat a null value as valid.
                    if (!attribute.IsValid(properyInfo.GetValue(o, BindingFlags.GetProperty, null, null, null)))
                    {
                        var critica = new CamposCritica();
                        critica.NomeArquivo = nomeArquivo;
                        // ErrorMessage must be set, since string.Format throws on a null format.
                        // For example, "Bad {0}" with arguments {"X"} yields "Bad X".
                        critica.Mensagem = string.Format(attribute.ErrorMessage, paramsStringFormat);
                        critica.Tutorial = string.Empty;
                        critica.EhImpeditiva = true;

                        listaCriticas.Add(critica);
                    }

                    linha++;
                }
            }

            return listaCriticas;
        }
    }
}
