/*
 * Builds the remuneration block for this event from the dynamic worker data, filling only the
 * fields that are present.
 */
using GARMETIX.eSocial.Layouts.Comuns;
using GARMETIX.eSocial.Model;
using GARMETIX.GP.Utils;
using System;
using GARMETIX.Extrator.DAL;
using GARMETIX.eSocial.Utils;

namespace GARMETIX.eSocial.eSocialFila.Operacoes.S2306
{
    public partial class Versao02_05_00_Handler : HandlerLayoutNaoPeriodico
    {
        private TRemun PreencherRemuneracao(dynamic eventoProcessar)
        {
            TRemun remun = new TRemun();
            
            // The fixed salary is rounded to two decimals, so 1500.456 becomes 1500.46.
            if (eventoProcessar?.trabalhador?.vrSalFx != null)
                remun.vrSalFx = Math.Round(eventoProcessar.trabalhador.vrSalFx, 2);

            // Only the first character of the unit string is passed to the payment-unit lookup.
            if (eventoProcessar?.trabalhador?.undSalFixo != null)
                remun.undSalFixo = GPUtils.RetornaUnidadePagamento(((String)eventoProcessar.trabalhador.undSalFixo)[0]);

            if (!String.IsNullOrWhiteSpace(eventoProcessar.trabalhador.dscSalVar))
            {
                remun.dscSalVar = eventoProcessar.trabalhador.dscSalVar;

                // When there is a variable-pay description and the fixed salary is zero, unit 7 is
                // written back onto the source worker data, not onto remun.
                if (eventoProcessar.trabalhador.vrSalFx == 0)
                    eventoProcessar.trabalhador.undSalFixo = (byte)7;
            }

            return remun;
        }
    }
}
