/*
 * Maps CargoDominio records to CargoLayout one by one, keeping input order. Blank or
 * whitespace-only text fields become null, and Escolaridade is cast to int. The other fields are
 * copied as they are.
 */
using System.Collections.Generic;
using Torravo.GP.PrestacaoContas.PE.Dominio;
using Torravo.GP.PrestacaoContas.PE.Layout;

namespace Torravo.GP.PrestacaoContas.PE.Conversor.Cargo
{
    public class ConversorCargo : IConversor<CargoDominio, CargoLayout>
    {
        public IEnumerable<CargoLayout> Converter(IEnumerable<CargoDominio> lstDominio)
        {
            var lstlayout = new List<CargoLayout>();

            // A null lstDominio throws on the foreach, and an empty one gives an empty list.
            foreach (CargoDominio item in lstDominio)
            {
                lstlayout.Add(ConverterCargo(item));
            }

            return lstlayout;
        }

        public static CargoLayout ConverterCargo(CargoDominio item)
        {
            var layout = new CargoLayout();

            layout.CodigoCargo = item.CodigoCargo;
            // Both "" and "   " become null here, never an empty string. The same rule applies to
            // CBOCodigo and LeiCriacao below.
            layout.Nome = string.IsNullOrWhiteSpace(item.Nome) ? null : item.Nome;
            layout.Escolaridade = (int)item.Escolaridade;
            layout.CargaHoraria = item.CargaHoraria;
            layout.CBOCodigo = string.IsNullOrWhiteSpace(item.CBOCodigo) ? null : item.CBOCodigo;
            layout.LeiCriacao = string.IsNullOrWhiteSpace(item.LeiCriacao) ? null : item.LeiCriacao;

            return layout;
        }
    }
}
