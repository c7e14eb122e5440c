/*
 * Maps DependenteCorrecaoDominio records to DependenteCorrecaoLayout, keeping input order. Each
 * record carries three parallel groups of the same fields, Antigo, Novo and Exclusao, and each
 * group is handled the same way. CPFs are left-padded with zeros to 11 characters, nullable dates
 * become yyyy-MM-dd text, and the rest is copied unchanged. A null CPF or date stays null instead
 * of becoming a padded or default value.
 */
using System;
using System.Collections.Generic;
using Torravo.GP.PrestacaoContas.PE.Dominio;
using Torravo.GP.PrestacaoContas.PE.Layout;

namespace Torravo.GP.PrestacaoContas.PE.Conversor.DependenteCorrecao
{
    public class ConversorDependenteCorrecao : IConversor<DependenteCorrecaoDominio, DependenteCorrecaoLayout>
    {
        public IEnumerable<DependenteCorrecaoLayout> Converter(IEnumerable<DependenteCorrecaoDominio> lstDominio)
        {
            var lstLayout = new List<DependenteCorrecaoLayout>();
            // A null lstDominio throws on the foreach, and an empty one gives an empty list.
            foreach (DependenteCorrecaoDominio item in lstDominio)
            {
                lstLayout.Add(ConverterDependenteCorrecao(item));
            }

            return lstLayout;
        }

        public static DependenteCorrecaoLayout ConverterDependenteCorrecao(DependenteCorrecaoDominio item)
        {
            // The null checks come first because PadLeft on a null string would throw. Once a date
            // has passed its null check, GetValueOrDefault returns the stored date. PadLeft only
            // adds zeros: "123456789" becomes "00123456789", and a value already 11 or more
            // characters long is returned as it is, never cut.
            var layout = new DependenteCorrecaoLayout
            {
                CPFServidorAntigo = item.CPFServidorAntigo != null ? item.CPFServidorAntigo.PadLeft(11, '0') : null,
                MatriculaAntigo = item.MatriculaAntigo,
                CodigoCargoAntigo = item.CodigoCargoAntigo,
                TipoVinculoAntigo = item.TipoVinculoAntigo,
                DataAdmissaoAntigo = item.DataAdmissaoAntigo != null ? item.DataAdmissaoAntigo.GetValueOrDefault().ToString("yyyy-MM-dd") : null,
                NomeAntigo = item.NomeAntigo,
                DataNascimentoAntigo = item.DataNascimentoAntigo != null ? item.DataNascimentoAntigo.GetValueOrDefault().ToString("yyyy-MM-dd") : null,

                CPFServidorNovo = item.CPFServidorNovo != null ? item.CPFServidorNovo.PadLeft(11, '0') : null,
                MatriculaNovo = item.MatriculaNovo,
                CodigoCargoNovo = item.CodigoCargoNovo,
                TipoVinculoNovo = item.TipoVinculoNovo,
                DataAdmissaoNovo = item.DataAdmissaoNovo != null ? item.DataAdmissaoNovo.GetValueOrDefault().ToString("yyyy-MM-dd") : null,
                NomeNovo = item.NomeNovo,
                DataNascimentoNovo = item.DataNascimentoNovo != null ? item.DataNascimentoNovo.GetValueOrDefault().ToString("yyyy-MM-dd") : null,

                CPFServidorExclusao = item.CPFServidorExclusao != null ? item.CPFServidorExclusao.PadLeft(11, '0') : null,
                MatriculaExclusao = item.MatriculaExclusao,
                CodigoCargoExclusao = item.CodigoCargoExclusao,
                TipoVinculoExclusao = item.TipoVinculoExclusao,
                DataAdmissaoExclusao = item.DataAdmissaoExclusao != null ? item.DataAdmissaoExclusao.GetValueOrDefault().ToString("yyyy-MM-dd") : null,
                NomeExclusao = item.NomeExclusao,
                DataNascimentoExclusao = item.DataNascimentoExclusao != null ? item.DataNascimentoExclusao.GetValueOrDefault().ToString("yyyy-MM-dd") : null
            };

            return layout;
        }
    }
}
