/*
 * Turns DataAnnotations attributes into criticas by reflection. Every public property of the
 * object is read, and each ValidationAttribute on it is asked whether the value is valid. Every
 * failure becomes a CamposCritica tagged with the given file name.
 */
using System.Collections.Generic;
using System.ComponentModel.DataAnnotations;
using System.Reflection;
using Torravo.GP.PrestacaoContas.Utils.Critica;

namespace Torravo.GP.PrestacaoContas.PR.Criticas
{
    public static class ValidadorAnnotation
    {
        public static List<CamposCritica> Validate(object o, string nomeArquivo)
        {
            // Passes a single empty string, so a {0} in an ErrorMessage is replaced by nothing;
            // "Campo {0} obrigatório" becomes "Campo  obrigatório".
            return Validate(o, nomeArquivo, new object[] { "" });
        }

        public static List<CamposCritica> Validate(object o, string nomeArquivo, object[] paramsStringFormat)
        {
            PropertyInfo[] properties = o.GetType().GetProperties();

            var validationType = typeof(ValidationAttribute);
            var errors = new List<CamposCritica>();
            foreach (PropertyInfo info in properties)
            {
                // The true flag also returns attributes inherited from overridden properties, and
                // a property with two failing attributes yields two criticas.
                var validations = info.GetCustomAttributes(validationType, true);
                foreach (ValidationAttribute validation in validations)
                {
                    if (!validation.IsValid(info.GetValue(o, BindingFlags.GetProperty, null, null, null)))
                    {
                        CamposCritica campoCritica = new CamposCritica();
                        campoCritica.NomeArquivo = nomeArquivo;
                        // ErrorMessage is used as a format string filled with the caller's
                        // arguments.
                        campoCritica.Mensagem = string.Format(validation.ErrorMessage, paramsStringFormat);
                        errors.Add(campoCritica);
                    }
                }
            }

            return errors;
        }
    }
}
