/*
 * Converts vantagem/desconto domain records into layout records one by one, in input order. Each
 * amount becomes a culture-independent text with two decimals. The enum fields (vínculo, folha,
 * fonte de recurso) become their integer values, and the admission date becomes yyyy-MM-dd text.
 */
using Torravo.GP.PrestacaoContas.PE.Dominio;
using Torravo.GP.PrestacaoContas.PE.Layout;
using System.Collections.Generic;
using System.Globalization;

namespace Torravo.GP.PrestacaoContas.PE.Conversor.VantagemDesconto
{
    public class ConversorVantagemDesconto : IConversor<VantagemDescontoDominio, VantagemDescontoLayout>
    {
        public IEnumerable<VantagemDescontoLayout> Converter(IEnumerable<VantagemDescontoDominio> lstDominio)
        {
            // The list is filled eagerly, with one layout per input record and none skipped.
            var lstLayout = new List<VantagemDescontoLayout>();
            foreach (var item in lstDominio)
                lstLayout.Add(ConverterVantagemDesconto(item));
            return lstLayout;
        }

        public static VantagemDescontoLayout ConverterVantagemDesconto(VantagemDescontoDominio item)
        {
            VantagemDescontoLayout layout = new VantagemDescontoLayout
            {
                CPFServidor = item.CPFServidor,
                Matricula = item.Matricula,
                CodigoCargo = item.CodigoCargo,
                TipoVinculo = (int)item.TipoVinculo,
                DataAdmissao = item.DataAdmissao.ToString("yyyy-MM-dd"),
                MesFolha = item.MesFolha,
                AnoFolha = item.AnoFolha,
                TipoFolha = (int)item.TipoFolha,
                CodigoVantagemDesconto = item.CodigoVantagemDesconto,
                ValorVantagemDesconto = item.ValorVantagemDesconto.ToString("0.00", CultureInfo.InvariantCulture.NumberFormat),
                FonteRecurso = (int)item.FonteRecurso
            };
            return layout;
        }
    }
}
