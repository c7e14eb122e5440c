/*
 * Maps CodigoVantagemDescontoDominio records to CodigoVantagemDescontoLayout, keeping input order.
 * TipoLancamento and CodigoVantagemDescontoTCE are cast to int, a blank Descricao becomes null,
 * and the code itself is copied.
 */
using System.Collections.Generic;
using Torravo.GP.PrestacaoContas.PE.Dominio;
using Torravo.GP.PrestacaoContas.PE.Layout;

namespace Torravo.GP.PrestacaoContas.PE.Conversor.CodigoVantagemDesconto
{
    public class ConversorCodigoVantagemDesconto : IConversor<CodigoVantagemDescontoDominio, CodigoVantagemDescontoLayout>
    {
        public IEnumerable<CodigoVantagemDescontoLayout> Converter(IEnumerable<CodigoVantagemDescontoDominio> lstDominio)
        {
            var lstlayout = new List<CodigoVantagemDescontoLayout>();
            // A null lstDominio throws on the foreach, and an empty one gives an empty list.
            foreach (CodigoVantagemDescontoDominio item in lstDominio)
            {
                lstlayout.Add(ConverterCodigoVantagemDesconto(item));
            }

            return lstlayout;
        }

        public static CodigoVantagemDescontoLayout ConverterCodigoVantagemDesconto(CodigoVantagemDescontoDominio item)
        {
            // A whitespace-only Descricao such as "   " is treated like an empty one and written
            // as null.
            var layout = new CodigoVantagemDescontoLayout
            {
                CodigoVantagemDesconto = item.CodigoVantagemDesconto,
                TipoLancamento = (int)item.TipoLancamento,
                Descricao = string.IsNullOrWhiteSpace(item.Descricao) ? null : item.Descricao,
                CodigoVantagemDescontoTCE = (int)item.CodigoVantagemDescontoTCE
            };

            return layout;
        }
    }
}
