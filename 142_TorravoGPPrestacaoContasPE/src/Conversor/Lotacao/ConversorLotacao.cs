/*
 * Maps lotação domain records to layout records in input order, copying the code and turning a
 * blank name into null.
 */
using Torravo.GP.PrestacaoContas.PE.Dominio;
using Torravo.GP.PrestacaoContas.PE.Layout;
using System.Collections.Generic;

namespace Torravo.GP.PrestacaoContas.PE.Conversor.Lotacao
{
    public class ConversorLotacao : IConversor<LotacaoDominio, LotacaoLayout>
    {
        public IEnumerable<LotacaoLayout> Converter(IEnumerable<LotacaoDominio> lstDominio)
        {
            var lstLayout = new List<LotacaoLayout>();
            foreach (var item in lstDominio)
                lstLayout.Add(ConverterLotacao(item));
            return lstLayout;
        }

        /// <summary>
        /// The code is copied as is; a name of only whitespace, such as "   ", becomes null.
        /// </summary>
        public static LotacaoLayout ConverterLotacao(LotacaoDominio item)
        {
            LotacaoLayout layout = new LotacaoLayout
            {
                LotacaoCodigo = item.LotacaoCodigo,
                Nome = string.IsNullOrWhiteSpace(item.Nome) ? null : item.Nome
            };
            return layout;
        }
    }
}
