using System;
using System.Reflection;

namespace GARMETIX.GP.Utils
{
    /// <summary>
    /// Reads properties of the eSocial event objects by a dotted path, such as
    /// "evtDeslig.infoDeslig.dtDeslig".
    /// </summary>
    public static class ReflectionUtils
    {
        /// <summary>
        /// Value at the end of the path, or null when a step on the way is null or the object has
        /// no public property of that name (the path of another layout version).
        /// </summary>
        public static object GetPropertyValue(object obj, string nomePropriedade)
        {
            object valor = obj;

            foreach (string nome in nomePropriedade.Split('.'))
            {
                if (valor == null)
                    return null;

                PropertyInfo propriedade = valor.GetType().GetProperty(nome, BindingFlags.Public | BindingFlags.Instance);
                if (propriedade == null)
                    return null;

                valor = propriedade.GetValue(valor, null);
            }

            return valor;
        }

        /// <summary>
        /// Sets the property at the end of the path (e.g. "evtAdmissao.vinculo.desligamento.dtDeslig"),
        /// creating the groups on the way that are still null; the value is converted to the
        /// property's type. Returns the object.
        /// </summary>
        public static object SetPropertyValue(object obj, string nomePropriedade, object valor)
        {
            string[] nomes = nomePropriedade.Split('.');
            object atual = obj;
            for (int i = 0; i < nomes.Length; i++)
            {
                PropertyInfo propriedade = atual.GetType().GetProperty(nomes[i], BindingFlags.Public | BindingFlags.Instance);
                if (propriedade == null)
                    throw new ArgumentException("Propriedade " + nomes[i] + " não encontrada em " + atual.GetType().Name, "nomePropriedade");
                if (i == nomes.Length - 1)
                {
                    Type tipo = Nullable.GetUnderlyingType(propriedade.PropertyType) ?? propriedade.PropertyType;
                    propriedade.SetValue(atual, valor == null ? null : Convert.ChangeType(valor, tipo), null);
                    break;
                }
                object proximo = propriedade.GetValue(atual, null);
                if (proximo == null)
                {
                    proximo = Activator.CreateInstance(propriedade.PropertyType);
                    propriedade.SetValue(atual, proximo, null);
                }
                atual = proximo;
            }
            return obj;
        }

        public static void SetPropertyValue(ref object obj, string nomePropriedade, object valor)
        {
            obj = SetPropertyValue(obj, nomePropriedade, valor);
        }
    }
}
