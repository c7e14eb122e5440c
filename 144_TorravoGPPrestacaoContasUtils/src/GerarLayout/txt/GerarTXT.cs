using System;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;
using System.Reflection;
using System.Text;

namespace Torravo.GP.PrestacaoContas.Utils.GerarLayout.txt
{
    /// <summary>
    /// Writes a layout list as the text of a SIAP file: one line per object, its public properties
    /// in the order the layout class declares them, separated by " | ", the line closed by " \n",
    /// the same line form the GP's own SIAP files (Verba.csv) are written in. Null values give
    /// empty fields; there is no header line.
    /// </summary>
    public class GerarTXT : IGeraLayout
    {
        public const string Separador = " | ";
        public const string FimLinha = " \\n";

        public string ObterArquivoDeLayoutSerializado<T>(IEnumerable<T> lstObjeto)
        {
            PropertyInfo[] propriedades = typeof(T).GetProperties(BindingFlags.Public | BindingFlags.Instance)
                                                   .Where(p => p.CanRead && p.GetIndexParameters().Length == 0)
                                                   .OrderBy(p => p.MetadataToken)
                                                   .ToArray();

            StringBuilder sb = new StringBuilder();

            foreach (T objeto in lstObjeto)
            {
                string[] campos = propriedades.Select(p => Convert.ToString(p.GetValue(objeto, null), CultureInfo.InvariantCulture) ?? string.Empty)
                                              .ToArray();
                sb.Append(string.Join(Separador, campos));
                sb.Append(FimLinha);
                sb.Append("\r\n");
            }

            return sb.ToString();
        }
    }
}
