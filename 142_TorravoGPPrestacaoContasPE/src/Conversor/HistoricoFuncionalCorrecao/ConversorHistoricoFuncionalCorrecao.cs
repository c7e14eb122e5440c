/*
 * Maps HistoricoFuncionalCorrecaoDominio records to HistoricoFuncionalCorrecaoLayout, keeping
 * input order. Each record has three groups of the same fields, Antigo, Novo and Exclusao. In
 * every group, nullable admission and movement dates become yyyy-MM-dd text or stay null. Only the
 * Antigo CPF is left-padded with zeros to 11 characters; the Novo and Exclusao CPFs are copied as
 * they are.
 */
using System;
using System.Collections.Generic;
using Torravo.GP.PrestacaoContas.PE.Dominio;
using Torravo.GP.PrestacaoContas.PE.Layout;

namespace Torravo.GP.PrestacaoContas.PE.Conversor.HistoricoFuncionalCorrecao
{
    public class ConversorHistoricoFuncionalCorrecao : IConversor<HistoricoFuncionalCorrecaoDominio, HistoricoFuncionalCorrecaoLayout>
    {
        public IEnumerable<HistoricoFuncionalCorrecaoLayout> Converter(IEnumerable<HistoricoFuncionalCorrecaoDominio> lstDominio)
        {
            var lstLayout = new List<HistoricoFuncionalCorrecaoLayout>();
            // A null lstDominio throws on the foreach, and an empty one gives an empty list.
            foreach (HistoricoFuncionalCorrecaoDominio item in lstDominio)
            {
                lstLayout.Add(ConverterHistoricoFuncionalCorrecao(item));
            }

            return lstLayout;
        }

        public static HistoricoFuncionalCorrecaoLayout ConverterHistoricoFuncionalCorrecao(HistoricoFuncionalCorrecaoDominio item)
        {
            // A null Antigo CPF skips PadLeft, which would throw on null, and stays null. A short
            // Antigo CPF such as "9876543" becomes "00009876543". The same value in the Novo or
            // Exclusao group keeps its seven characters. Matricula, cargo, vinculo and
            // TipoAtoPessoal values are copied in all three groups. Dates use the current
            // culture's calendar because no provider is passed.
            var layout = new HistoricoFuncionalCorrecaoLayout
            {
                CPFServidorAntigo = item.CPFServidorAntigo != null ? item.CPFServidorAntigo.PadLeft(11, '0') : null,
                MatriculaAntigo = item.MatriculaAntigo,
                CodigoCargoAntigo = item.CodigoCargoAntigo,
                TipoVinculoAntigo = item.TipoVinculoAntigo,
                DataAdmissaoAntigo = item.DataAdmissaoAntigo != null ? item.DataAdmissaoAntigo.GetValueOrDefault().ToString("yyyy-MM-dd") : null,
                TipoAtoPessoalAntigo = item.TipoAtoPessoalAntigo,
                DataMovimentacaoAntigo = item.DataMovimentacaoAntigo != null ? item.DataMovimentacaoAntigo.GetValueOrDefault().ToString("yyyy-MM-dd") : null,

                CPFServidorNovo = item.CPFServidorNovo,
                MatriculaNovo = item.MatriculaNovo,
                CodigoCargoNovo = item.CodigoCargoNovo,
                TipoVinculoNovo = item.TipoVinculoNovo,
                DataAdmissaoNovo = item.DataAdmissaoNovo != null ? item.DataAdmissaoNovo.GetValueOrDefault().ToString("yyyy-MM-dd") : null,
                TipoAtoPessoalNovo = item.TipoAtoPessoalNovo,
                DataMovimentacaoNovo = item.DataMovimentacaoNovo != null ? item.DataMovimentacaoNovo.GetValueOrDefault().ToString("yyyy-MM-dd") : null,

                CPFServidorExclusao = item.CPFServidorExclusao,
                MatriculaExclusao = item.MatriculaExclusao,
                CodigoCargoExclusao = item.CodigoCargoExclusao,
                TipoVinculoExclusao = item.TipoVinculoExclusao,
                DataAdmissaoExclusao = item.DataAdmissaoExclusao != null ? item.DataAdmissaoExclusao.GetValueOrDefault().ToString("yyyy-MM-dd") : null,
                TipoAtoPessoalExclusao = item.TipoAtoPessoalExclusao,
                DataMovimentacaoExclusao = item.DataMovimentacaoExclusao != null ? item.DataMovimentacaoExclusao.GetValueOrDefault().ToString("yyyy-MM-dd") : null
            };

            return layout;
        }
    }
}
