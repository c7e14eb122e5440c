/*
 * Builds the education-institution block of an internship record from a dynamic source object. If
 * a CNPJ is present it is written as a 14-digit string and all other fields stay unset. Otherwise
 * the name and address fields are copied one by one, and only those with values are set.
 */
using GARMETIX.eSocial.Layouts.v_S_01_00_00.S2300;
using GARMETIX.GP.Utils;
using System;

namespace GARMETIX.eSocial.eSocialFila.Operacoes.S2300
{
    public partial class VersaoS1_00_00_Handler : HandlerLayoutNaoPeriodico
    {
        private eSocialEvtTSVInicioInfoTSVInicioInfoComplementaresInfoEstagiarioInstEnsino PreencherInstEnsino(dynamic instEnsino)
        {
            var ret = new eSocialEvtTSVInicioInfoTSVInicioInfoComplementaresInfoEstagiarioInstEnsino();

            if (null != instEnsino.cnpjInstEnsino && !string.IsNullOrWhiteSpace(Convert.ToString(instEnsino.cnpjInstEnsino)))
            {
                // The value is cast to double and left-padded with zeros, so 1234567000189 becomes
                // "01234567000189".
                ret.cnpjInstEnsino = ((double)instEnsino.cnpjInstEnsino).ToString().PadLeft(14, '0');
            }

            // The name and address fields are filled only when no CNPJ was set above.
            if (String.IsNullOrEmpty(ret.cnpjInstEnsino))
            {
                if (!string.IsNullOrWhiteSpace(instEnsino.nmRazao) )
                    ret.nmRazao = instEnsino.nmRazao;

                if (!string.IsNullOrWhiteSpace(instEnsino.dscLograd))
                    ret.dscLograd = instEnsino.dscLograd;

                if (null != instEnsino.nrLograd && !IntExtensions.IsNullOrZero(instEnsino.nrLograd))
                {
                    ret.nrLograd = Convert.ToString(instEnsino.nrLograd);
                }

                if (!string.IsNullOrWhiteSpace(instEnsino.bairro) )
                    ret.bairro = instEnsino.bairro;

                if (!string.IsNullOrEmpty(instEnsino.cep))
                    ret.cep = instEnsino.cep.ToString().Trim().PadLeft(8, '0');

                if (!string.IsNullOrWhiteSpace(Convert.ToString(instEnsino.cdUF)) && (null != instEnsino.codMunic && !string.IsNullOrWhiteSpace(Convert.ToString(instEnsino.codMunic))))
                {
                    // Both parts are required. With cdUF 35 and codMunic 123, the code becomes
                    // "3500123".
                    ret.codMunic = instEnsino.cdUF.ToString() + instEnsino.codMunic.ToString().PadLeft(5, '0');
                }

                if (!string.IsNullOrWhiteSpace(instEnsino.uf))
                    ret.uf = instEnsino.uf;
            }

            return ret;
        }

    }
}
