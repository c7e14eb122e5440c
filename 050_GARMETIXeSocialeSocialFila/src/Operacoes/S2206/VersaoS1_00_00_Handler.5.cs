/*
 * Maps the dynamic event's worker data into S-2206 layout values: the social-security regime code,
 * narrowed to sbyte, and a remuneration object holding the rounded fixed salary, the pay unit and
 * the trimmed variable-salary description.
 */
using GARMETIX.eSocial.Layouts.Comuns;
using GARMETIX.eSocial.Utils;
using System;

namespace GARMETIX.eSocial.eSocialFila.Operacoes.S2206
{
    public partial class VersaoS1_00_00_Handler : HandlerLayoutNaoPeriodico
    {
        #region PreencherValoresPrevidenciaria
        /// <summary>
        /// Tipo do Regime Previdenciário ao qual o trabalhador está vinculado
        /// </summary>
        private sbyte PreencherValorTpRegPrev(dynamic eventoProcessar)
        {
            // The raw string is converted by EventoUtils, and the result is then cast down to
            // sbyte.
            var tpRegPrev = EventoUtils.RetornaTipoRegimePrevidenciario((string)eventoProcessar.trabalhador.tpRegPrev);
            return (sbyte)tpRegPrev;
        }
        #endregion PreencherValoresPrevidenciaria

        #region PreencherValoresRemunTrab
        /// <summary>
        /// Informar o último valor do salário/remuneração combinado entre o empregado e o empregador ( Carteira de trabalho)
        /// </summary>
        private TRemun PreencherObjetoRemuneracao(dynamic eventoProcessar)
        {
            TRemun remunTrab = new TRemun();
            if (eventoProcessar.trabalhador.vrSalFx != null)
            {
                // Rounds to two decimals, so 1500.456 becomes 1500.46; a null value leaves the
                // field unset.
                remunTrab.vrSalFx = Math.Round(eventoProcessar.trabalhador.vrSalFx, 2);
            }

            // Only the first element of the returned value becomes the unit.
            remunTrab.undSalFixo = GARMETIX.GP.Utils.GPUtils.RetornaUnidadePagamento((string)eventoProcessar.trabalhador.undSalFixo)[0];
            
            // Null or whitespace-only descriptions are skipped, so the description and the unit
            // stay as set above.
            if (!string.IsNullOrWhiteSpace(eventoProcessar.trabalhador.dscSalVar))
            {
                remunTrab.dscSalVar = eventoProcessar.trabalhador.dscSalVar.Trim();
                // The unit chosen above is replaced with 0x07 only when a description exists and
                // the fixed value equals zero.
                if (remunTrab.vrSalFx == decimal.Zero)
                    remunTrab.undSalFixo = 0x07;
            }

            return remunTrab;
        }
        #endregion PreencherValoresRemunTrab
    }
}
