/*
 * Maps ClasseNivelFaixaCorrecaoDominio records to ClasseNivelFaixaCorrecaoLayout, keeping input
 * order. It copies the CodigoCargo and CodigoClasseNivelFaixa pair of each of the Antigo, Novo and
 * Exclusao groups, with no null handling or formatting.
 */
using System.Collections.Generic;
using Torravo.GP.PrestacaoContas.PE.Dominio;
using Torravo.GP.PrestacaoContas.PE.Layout;

namespace Torravo.GP.PrestacaoContas.PE.Conversor.ClasseNivelFaixaCorrecao
{
    public class ConversorClasseNivelFaixaCorrecao : IConversor<ClasseNivelFaixaCorrecaoDominio, ClasseNivelFaixaCorrecaoLayout>
    {
        public IEnumerable<ClasseNivelFaixaCorrecaoLayout> Converter(IEnumerable<ClasseNivelFaixaCorrecaoDominio> lstDominio)
        {
            var lstlayout = new List<ClasseNivelFaixaCorrecaoLayout>();
            // A null lstDominio throws on the foreach, and an empty one gives an empty list.
            foreach (ClasseNivelFaixaCorrecaoDominio item in lstDominio)
            {
                lstlayout.Add(ConverterClasseNivelFaixaCorrecao(item));
            }

            return lstlayout;
        }

        public static ClasseNivelFaixaCorrecaoLayout ConverterClasseNivelFaixaCorrecao(ClasseNivelFaixaCorrecaoDominio item)
        {
            // Every value passes through untouched, so a null or blank code in the domain record
            // reaches the layout as it is.
            var layout = new ClasseNivelFaixaCorrecaoLayout
            {
                CodigoCargoAntigo = item.CodigoCargoAntigo,
                CodigoClasseNivelFaixaAntigo = item.CodigoClasseNivelFaixaAntigo,

                CodigoCargoNovo = item.CodigoCargoNovo,
                CodigoClasseNivelFaixaNovo = item.CodigoClasseNivelFaixaNovo,

                CodigoCargoExclusao = item.CodigoCargoExclusao,
                CodigoClasseNivelFaixaExclusao = item.CodigoClasseNivelFaixaExclusao
            };

            return layout;
        }
    }
}
