/*
 * Maps the beneficiary part of a dynamic source event onto the S2400 layout object for this
 * handler. PreencherBeneficiario copies the personal fields, with some clamping and defaults, then
 * delegates address and dependents to sibling methods of the partial class.
 */
using GARMETIX.eSocial.APIComunicacaoEletronica;
using System;
using GARMETIX.eSocial.Layouts;
using System.Security.Cryptography.X509Certificates;
using GARMETIX.GP.Utils;

namespace GARMETIX.eSocial.eSocialFila.Operacoes.S2400
{
    public partial class VersaoS1_00_00_Handler : HandlerLayoutNaoPeriodico
    {
        private GARMETIX.eSocial.Layouts.v_S_01_00_00.S2400.eSocialEvtCdBenefInBeneficiario PreencherBeneficiario(dynamic eventoProcessar)
        {
            GARMETIX.eSocial.Layouts.v_S_01_00_00.S2400.eSocialEvtCdBenefInBeneficiario retorno = new GARMETIX.eSocial.Layouts.v_S_01_00_00.S2400.eSocialEvtCdBenefInBeneficiario();

            // cpfBenef is set only when the value is present, non-blank and passes the CPF check;
            // otherwise it is left unset on the result.
            if ((eventoProcessar?.beneficiario?.cpfBenef) != null)
            {
                if (!string.IsNullOrWhiteSpace(eventoProcessar.beneficiario.cpfBenef.ToString()))
                {
                    if (GARMETIX.GP.Utils.GPUtils.EhCPFValido(eventoProcessar.beneficiario.cpfBenef.ToString()))
                    {
                        retorno.cpfBenef = GARMETIX.GP.Utils.FormatUtils.FormataCPF((eventoProcessar.beneficiario.cpfBenef.ToString()), true);
                    }
                }
            }
            retorno.nmBenefic = eventoProcessar.beneficiario.nmBenefic;
            retorno.dtNascto = eventoProcessar.beneficiario.dtNascto;
            // Environment 2 is assumed when the event gives no tpAmb, so the date adjustment below
            // applies by default.
            var tpAmb = (GARMETIX.eSocial.Layouts.EnumAmbienteESocial)2;
            var dtValida = new DateTime(2021, 11, 22);
            if ((eventoProcessar.ideEvento.tpAmb) != null)
            {
                tpAmb = (GARMETIX.eSocial.Layouts.EnumAmbienteESocial)(eventoProcessar.ideEvento.tpAmb);
            }
            // In environment 2 a start before 2021-11-22 is raised to that date, e.g. 2020-05-10
            // becomes 2021-11-22; later dates and other environments pass through unchanged.
            if (tpAmb == (GARMETIX.eSocial.Layouts.EnumAmbienteESocial)2 && Convert.ToDateTime(eventoProcessar.beneficiario.dtInicio) < dtValida)
            {
                retorno.dtInicio = dtValida;
            }
            else
            {
                retorno.dtInicio = Convert.ToDateTime(eventoProcessar.beneficiario.dtInicio);
            }
            retorno.sexo = eventoProcessar.beneficiario.sexo;
            // Only the first element returned by the conversion is kept, cast to sbyte.
            retorno.racaCor = (sbyte)GARMETIX.GP.Utils.GPUtils.RetornaRacaCoreSocial((string)eventoProcessar.beneficiario.racaCor)[0];
            // estCiv stays unset when the source value is null or the int minimum.
            if (!GARMETIX.GP.Utils.IntExtensions.IsNullOrMinValue(eventoProcessar.beneficiario.estCiv))
            {
                retorno.estCiv = eventoProcessar.beneficiario.estCiv;
            }
            // A missing incFisMen defaults to "N", and dtIncFisMen is copied only when the flag is
            // "S".
            if (eventoProcessar?.beneficiario.incFisMen != null)
            {
                retorno.incFisMen = eventoProcessar.beneficiario.incFisMen;
                if (retorno.incFisMen == "S")
                {
                    retorno.dtIncFisMen = (eventoProcessar.beneficiario.dtIncFisMen);
                }
            }
            else
            {
                retorno.incFisMen = "N";
            }
            // Both helpers receive the whole event, not just the beneficiary node.
            retorno.endereco = PreencherBeneficiarioEndereco(eventoProcessar);
            retorno.dependente = PreencherBeneficiarioDependente(eventoProcessar);

            return retorno;
        }
    }
}
