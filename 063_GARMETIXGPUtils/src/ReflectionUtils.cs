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
    }
}
