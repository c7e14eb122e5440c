using System;
using System.Globalization;
using System.Linq;
using System.Reflection;

namespace Torravo.GP.PrestacaoContas.Utils.BaixaLogica.CampoAttribute
{
    /// <summary>
    /// Builds the key and the content of a layout record for BaixaLogicaDadosModelo: the key from
    /// the properties marked with CampoChave, the content from all public properties, both in
    /// declaration order and joined by "|". A change in any field changes the content, and so its
    /// hash, while the key stays the same.
    /// </summary>
    public static class CamposBaixaLogica
    {
        public const string Separador = "|";

        public static string BuscarChave(object layout)
        {
            return Juntar(layout, Propriedades(layout).Where(p => p.IsDefined(typeof(CampoChaveAttribute), true)));
        }

        public static string BuscarConteudo(object layout)
        {
            return Juntar(layout, Propriedades(layout));
        }

        private static PropertyInfo[] Propriedades(object layout)
        {
            return layout.GetType().GetProperties(BindingFlags.Public | BindingFlags.Instance)
                                   .Where(p => p.CanRead && p.GetIndexParameters().Length == 0)
                                   .OrderBy(p => p.MetadataToken)
                                   .ToArray();
        }

        private static string Juntar(object layout, System.Collections.Generic.IEnumerable<PropertyInfo> propriedades)
        {
            return string.Join(Separador, propriedades.Select(p => Convert.ToString(p.GetValue(layout, null), CultureInfo.InvariantCulture) ?? string.Empty));
        }
    }
}
