/*
 * Reads the beneficiary CPF from a dynamic S-2405 event payload and returns it formatted through
 * the layout object, but only when it is present, non-blank and passes CPF validation.
 */
using GARMETIX.GP.Utils;

namespace GARMETIX.eSocial.eSocialFila.Operacoes.S2405
{
    public partial class VersaoS1_00_00_Handler : HandlerLayoutNaoPeriodico
    {

        private string PreencherCpfBenef(dynamic eventoProcessar)
        {
            var eSocialEvt = new GARMETIX.eSocial.Layouts.v_S_01_00_00.S2405.eSocialEvtAltCadastralAltIdeBenef();

            if (eventoProcessar?.beneficiario?.cpfBenef != null)
            {
                if (!string.IsNullOrWhiteSpace(eventoProcessar.beneficiario.cpfBenef.ToString()) && GPUtils.EhCPFValido(eventoProcessar.beneficiario.cpfBenef.ToString()))
                {
                    eSocialEvt.cpfBenef = FormatUtils.FormataCPF(eventoProcessar.beneficiario.cpfBenef.ToString(), true);
                }
            }

            // When any check fails, cpfBenef is never assigned, so the caller gets whatever
            // default the newly created layout object holds.
            return eSocialEvt.cpfBenef;

        }

    }
}
