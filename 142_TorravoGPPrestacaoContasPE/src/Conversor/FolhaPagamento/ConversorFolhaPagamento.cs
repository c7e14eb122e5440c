/*
 * Maps FolhaPagamentoDominio records to FolhaPagamentoLayout, keeping input order. Identity fields
 * are copied, DataAdmissao becomes yyyy-MM-dd text, and TipoVinculo and TipoFolha are cast to int.
 * Six amounts are written as two-decimal text with a dot: the three calculation bases, the two
 * rates and ValorDescPrevPatronal.
 */
using System.Collections.Generic;
using System.Globalization;
using Torravo.GP.PrestacaoContas.PE.Dominio;
using Torravo.GP.PrestacaoContas.PE.Layout;

namespace Torravo.GP.PrestacaoContas.PE.Conversor.FolhaPagamento
{
    public class ConversorFolhaPagamento : IConversor<FolhaPagamentoDominio, FolhaPagamentoLayout>
    {
        public IEnumerable<FolhaPagamentoLayout> Converter(IEnumerable<FolhaPagamentoDominio> lstDominio)
        {
            var lstlayout = new List<FolhaPagamentoLayout>();
            // A null lstDominio throws on the foreach, and an empty one gives an empty list.
            foreach (FolhaPagamentoDominio item in lstDominio)
            {
                lstlayout.Add(ConverterFolhaPagamento(item));
            }

            return lstlayout;
        }

        public static FolhaPagamentoLayout ConverterFolhaPagamento(FolhaPagamentoDominio item)
        {
            // InvariantCulture with "0.00" gives the same text on any machine. For example, 11.5
            // becomes "11.50" and 2500 becomes "2500.00", with no thousands separator. MesFolha
            // and AnoFolha pass through unformatted. DataAdmissao has no MinValue check, so a
            // default date prints as "0001-01-01".
            var layout = new FolhaPagamentoLayout
            {
                CPFServidor = item.CPFServidor,
                Matricula = item.Matricula,
                CodigoCargo = item.CodigoCargo,
                TipoVinculo = (int)item.TipoVinculo,
                DataAdmissao = item.DataAdmissao.ToString("yyyy-MM-dd"),
                MesFolha = item.MesFolha,
                AnoFolha = item.AnoFolha,
                TipoFolha = (int) item.TipoFolha,
                BaseCalcPrevServidor = item.BaseCalcPrevServidor.ToString("0.00", CultureInfo.InvariantCulture.NumberFormat),
                BaseCalcPrevPatronal = item.BaseCalcPrevPatronal.ToString("0.00", CultureInfo.InvariantCulture.NumberFormat),
                BaseCalculoIR = item.BaseCalculoIR.ToString("0.00", CultureInfo.InvariantCulture.NumberFormat),
                AlicotaDescPrevServidor = item.AlicotaDescPrevServidor.ToString("0.00", CultureInfo.InvariantCulture.NumberFormat),
                AlicotaDescPrevPatronal = item.AlicotaDescPrevPatronal.ToString("0.00", CultureInfo.InvariantCulture.NumberFormat),
                ValorDescPrevPatronal = item.ValorDescPrevPatronal.ToString("0.00", CultureInfo.InvariantCulture.NumberFormat)
            };

            return layout;
        }
    }
}
