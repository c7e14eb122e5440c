/*
 * Builds the remuneration block for the S-2300 handler from a dynamic event's worker data,
 * rounding the fixed salary and choosing its payment unit.
 */
using GARMETIX.eSocial.Layouts.Comuns;
using System;
using GARMETIX.eSocial.Layouts;
using GARMETIX.eSocial.Model;

namespace GARMETIX.eSocial.eSocialFila.Operacoes.S2300
{
    public partial class VersaoS1_00_00_Handler : HandlerLayoutNaoPeriodico
    {
        private TRemun PreencherRemuneracao(dynamic eventoProcessar)
        {
            TRemun remun = new TRemun();

            decimal vlrSalFix = 0;

            byte unidade = default(byte);

            // A missing or non-positive salary leaves the amount at zero; otherwise it is rounded
            // to two places, so 1234.567 becomes 1234.57.
            if (eventoProcessar?.trabalhador?.vrSalFx != null && eventoProcessar?.trabalhador?.vrSalFx > 0)
            {
                vlrSalFix = Math.Round(eventoProcessar.trabalhador.vrSalFx, 2);
            }

            if (eventoProcessar?.trabalhador?.undSalFixo != null)
            {
                unidade = GARMETIX.GP.Utils.GPUtils.RetornaUnidadePagamento((string)eventoProcessar.trabalhador.undSalFixo)[0];
            }

            remun.vrSalFx = vlrSalFix;

            // The parsed unit is used only when the salary is positive, so a unit sent with a zero
            // salary is discarded.
            if (vlrSalFix > 0)
            {
                remun.undSalFixo = unidade;
            }
            else 
            {
                remun.undSalFixo = 7;//7 - Não aplicável
            }

            remun.dscSalVar = (!string.IsNullOrWhiteSpace(eventoProcessar.trabalhador.dscSalVar) ? remun.dscSalVar : "0") ;

            return remun;
        }
    }
}
