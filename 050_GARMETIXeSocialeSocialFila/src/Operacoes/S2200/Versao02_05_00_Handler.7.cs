using GARMETIX.eSocial.Layouts.ver02_05_00.S2200;
using GARMETIX.eSocial.Utils;
using GARMETIX.GP.AcessoDados;
using NLog;

#pragma warning disable CS1587 // XML comment is not placed on a valid language element

namespace GARMETIX.eSocial.eSocialFila.Operacoes.S2200
{
#pragma warning restore CS1587 // XML comment is not placed on a valid language element
    /// <summary>
    /// E-Social Versão 02.05.00 - 2.2.4 – Processar os eventos.
    /// </summary>
    public partial class Versao02_05_00_Handler : HandlerLayoutNaoPeriodico
    {

        /// <summary>
        /// Builds the retirement block for the admission event. A new block is always returned, so
        /// callers never get null; trabAposent is set only when the retirement date is known and
        /// does not come after the reference date.
        /// </summary>
        private eSocialEvtAdmissaoTrabalhadorAposentadoria PreencherTrabalhador_aposentadoria(dynamic eventoProcessar)
        {
            eSocialEvtAdmissaoTrabalhadorAposentadoria evtAposentadoria = new eSocialEvtAdmissaoTrabalhadorAposentadoria() { };

            // Both dates must be present; if either is null, trabAposent stays unset.
            if (eventoProcessar.trabalhador.DtRef != null && eventoProcessar.trabalhador.dtAposent != null)
            {
                // verifica se a data de aposentadoria do trabalhador é igual ou menor que a data de referência
                if (eventoProcessar.trabalhador.dtAposent <= eventoProcessar.trabalhador.DtRef)
                    evtAposentadoria.trabAposent = "S";
            }

            return evtAposentadoria;
        }

    }
}
