/*
 * Maps ClasseNivelFaixaDominio records to ClasseNivelFaixaLayout, keeping input order. Blank names
 * become null, and VencimentoBase is turned into text with two decimals.
 */
using System.Collections.Generic;
using System.Globalization;
using Torravo.GP.PrestacaoContas.PE.Dominio;
using Torravo.GP.PrestacaoContas.PE.Layout;

namespace Torravo.GP.PrestacaoContas.PE.Conversor.ClasseNivelFaixa
{
    public class ConversorClasseNivelFaixa : IConversor<ClasseNivelFaixaDominio, ClasseNivelFaixaLayout>
    {
        public IEnumerable<ClasseNivelFaixaLayout> Converter(IEnumerable<ClasseNivelFaixaDominio> lstDominio)
        {
            var lstlayout = new List<ClasseNivelFaixaLayout>();
            // A null lstDominio throws on the foreach, and an empty one gives an empty list.
            foreach (ClasseNivelFaixaDominio item in lstDominio)
            {
                lstlayout.Add(ConverterClasseNivelFaixa(item));
            }

            return lstlayout;
        }

        public static ClasseNivelFaixaLayout ConverterClasseNivelFaixa(ClasseNivelFaixaDominio item)
        {
            // The "0.00" format under InvariantCulture always uses a dot and adds no thousands
            // separator, whatever the machine's culture. For example, 1234.5 becomes "1234.50".
            var layout = new ClasseNivelFaixaLayout
            {
                CodigoClasseNivelFaixa = item.CodigoClasseNivelFaixa,
                CodigoCargo = item.CodigoCargo,
                Nome = string.IsNullOrWhiteSpace(item.Nome) ? null : item.Nome,
                VencimentoBase = item.VencimentoBase.ToString("0.00", CultureInfo.InvariantCulture.NumberFormat)
            };

            return layout;
        }
    }
}
