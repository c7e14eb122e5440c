/*
 * Maps DependenteDominio records to DependenteLayout, keeping input order. Dates become yyyy-MM-dd
 * text, a blank name or dependent CPF becomes null, and TipoVinculo and RelacaoParentesco are cast
 * to int. CPFServidor, Matricula and CodigoCargo are copied as they are.
 */
using System.Collections.Generic;
using Torravo.GP.PrestacaoContas.PE.Dominio;
using Torravo.GP.PrestacaoContas.PE.Layout;

namespace Torravo.GP.PrestacaoContas.PE.Conversor.Dependente
{
    public class ConversorDependente : IConversor<DependenteDominio, DependenteLayout>
    {
        public IEnumerable<DependenteLayout> Converter(IEnumerable<DependenteDominio> lstDominio)
        {
            var lstlayout = new List<DependenteLayout>();
            // A null lstDominio throws on the foreach, and an empty one gives an empty list.
            foreach (DependenteDominio item in lstDominio)
            {
                lstlayout.Add(ConverterDependente(item));
            }

            return lstlayout;
        }

        public static DependenteLayout ConverterDependente(DependenteDominio item)
        {
            var layout = new DependenteLayout();

            layout.CPFServidor = item.CPFServidor;

            layout.Matricula = item.Matricula;
            layout.CodigoCargo = item.CodigoCargo;
            layout.TipoVinculo = (int)item.TipoVinculo;
            // No format provider is passed, so the current culture's calendar applies. With a
            // Gregorian one, 5 March 2020 gives "2020-03-05".
            layout.DataAdmissao = item.DataAdmissao.ToString("yyyy-MM-dd");
            // The layout's Nome comes from NomeDependente.
            layout.Nome = string.IsNullOrWhiteSpace(item.NomeDependente) ? null : item.NomeDependente;
            layout.DataNascimento = item.DataNascimento.ToString("yyyy-MM-dd");
            layout.CPFDependente = string.IsNullOrWhiteSpace(item.CPFDependente) ? null : item.CPFDependente;
            layout.RelacaoParentesco = (int)item.RelacaoParentesco;

            // DateTime.MinValue, the default DateTime, is written as null rather than
            // "0001-01-01". DataAdmissao and DataNascimento get no such check, so a default value
            // there prints as "0001-01-01".
            if (item.DataInclusaoDependente == System.DateTime.MinValue)
            {
                layout.DataInclusaoDependente = null;
            }
            else
            {
                layout.DataInclusaoDependente = item.DataInclusaoDependente.ToString("yyyy-MM-dd");
            }

            return layout;
        }
    }
}
