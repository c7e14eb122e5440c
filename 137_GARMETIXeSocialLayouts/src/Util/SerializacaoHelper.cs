using System;
using System.Collections;
using System.Reflection;
using System.Xml.Serialization;

namespace GARMETIX.eSocial.Layouts.Util
{
    /// <summary>
    /// Tells whether a layout group holds anything that the XmlSerializer would write, so that
    /// the ShouldSerialize methods of the layout classes leave empty optional groups out of the
    /// event XML (the constructors create every group, so callers can fill them in place).
    /// </summary>
    public static class SerializacaoHelper
    {
        public static bool TemConteudo(object grupo)
        {
            if (grupo == null)
                return false;

            Type tipo = grupo.GetType();

            foreach (PropertyInfo propriedade in tipo.GetProperties(BindingFlags.Public | BindingFlags.Instance))
            {
                if (!propriedade.CanRead || propriedade.GetIndexParameters().Length > 0)
                    continue;
                if (propriedade.IsDefined(typeof(XmlIgnoreAttribute), true))
                    continue;

                // The group's own rule for the member decides, as it does for the serializer.
                MethodInfo shouldSerialize = tipo.GetMethod("ShouldSerialize" + propriedade.Name, BindingFlags.Public | BindingFlags.Instance, null, Type.EmptyTypes, null);
                if (shouldSerialize != null && shouldSerialize.ReturnType == typeof(bool))
                {
                    if ((bool)shouldSerialize.Invoke(grupo, null))
                        return true;
                    continue;
                }

                object valor = propriedade.GetValue(grupo, null);
                if (valor == null)
                    continue;

                string texto = valor as string;
                if (texto != null)
                {
                    if (texto.Length > 0)
                        return true;
                    continue;
                }

                IList lista = valor as IList;
                if (lista != null)
                {
                    if (lista.Count > 0)
                        return true;
                    continue;
                }

                Type tipoValor = valor.GetType();
                if (tipoValor.IsValueType)
                    return true;

                if (TemConteudo(valor))
                    return true;
            }

            return false;
        }
    }
}
