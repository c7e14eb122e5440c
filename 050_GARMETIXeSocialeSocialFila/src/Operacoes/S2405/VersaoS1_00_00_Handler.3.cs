/*
 * Builds the beneficiary block of an S2405 event from a dynamic record by copying name, sex, race
 * code, marital status and the incFisMen flag, then filling address and dependents through two
 * helper methods of this handler.
 */
using System.Xml.Serialization;
using GARMETIX.eSocial.Layouts;
using GARMETIX.GP.Utils;
using Dapper;
using GARMETIX.GP.AcessoDados;
using GARMETIX.eSocial.Layouts.Layouts.v_S_01_00_00.S2405;
using GARMETIX.eSocial.Layouts.v_S_01_00_00.S2405;
using System.Xml.Schema;
using NLog;
using System.Security.Cryptography;
using static GARMETIX.GP.Utils.GPUtils;

namespace GARMETIX.eSocial.eSocialFila.Operacoes.S2405
{
    public partial class VersaoS1_00_00_Handler : HandlerLayoutNaoPeriodico
    {

        private eSocialEvtCdBenefAltDadosBenef PreencherBeneficiario(dynamic eventoProcessar)
        {
            var dadosBeneficiario = new eSocialEvtCdBenefAltDadosBenef { };

            dadosBeneficiario.nmBenefic = (string)eventoProcessar.beneficiario.nmBenefic;
            dadosBeneficiario.sexo = (string)eventoProcessar.beneficiario.sexo;
            // Keeps only the first element of the value GPUtils.RetornaRacaCoreSocial returns for
            // the record's race text, cast to sbyte.
            dadosBeneficiario.racaCor = (sbyte)GPUtils.RetornaRacaCoreSocial((string)eventoProcessar.beneficiario.racaCor)[0];
            // When estCiv is null or the int minimum, it is left unset on the output.
            if (!IntExtensions.IsNullOrMinValue(eventoProcessar.beneficiario.estCiv))
            {
                dadosBeneficiario.estCiv = (int)eventoProcessar.beneficiario.estCiv;
            }
            // When incFisMen is null, it defaults to "N"; otherwise the record's value is copied.
            if (!(eventoProcessar?.beneficiario.incFisMen != null))
            {
                dadosBeneficiario.incFisMen = "N";
            }
            else
            {
                dadosBeneficiario.incFisMen = (string)eventoProcessar.beneficiario.incFisMen;
            }

            // Both helpers receive the whole event record, not just its beneficiary part.
            dadosBeneficiario.endereco = PreencherBeneficiarioEndereco(eventoProcessar);
            dadosBeneficiario.dependente = PreencherBeneficiarioDependente(eventoProcessar);

            return dadosBeneficiario;
        }
    }
}
