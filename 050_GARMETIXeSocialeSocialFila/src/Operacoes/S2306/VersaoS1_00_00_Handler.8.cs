/*
 * Maps a dynamic education-institution record onto the S2306 layout object, copying only fields
 * whose source value is present. The CNPJ is formatted first, and the name and address fields are
 * filled only when no CNPJ results, so the returned object never carries both groups.
 */
using GARMETIX.eSocial.Layouts.v_S_01_00_00.S2206;
using GARMETIX.eSocial.Layouts.v_S_01_00_00.S2306;
using GARMETIX.GP.Utils;
using System;
using LYT_S2306 = GARMETIX.eSocial.Layouts.v_S_01_00_00.S2306;

namespace GARMETIX.eSocial.eSocialFila.Operacoes.S2306
{
    public partial class VersaoS1_00_00_Handler : HandlerLayoutNaoPeriodico
    {
        private LYT_S2306.eSocialEvtTSVAltContrInfoTSVAlteracaoInfoComplementaresInfoEstagiarioInstEnsino PreencherInstEnsino(dynamic instEnsino)
        {

            LYT_S2306.eSocialEvtTSVAltContrInfoTSVAlteracaoInfoComplementaresInfoEstagiarioInstEnsino retorono = new LYT_S2306.eSocialEvtTSVAltContrInfoTSVAlteracaoInfoComplementaresInfoEstagiarioInstEnsino();

            // The value goes through a double cast, so it must convert to double at runtime;
            // 1234567000189, for example, becomes "01234567000189" after left-padding to 14
            // digits.
            if ((instEnsino.cnpjInstEnsino) != null && !string.IsNullOrWhiteSpace(Convert.ToString(instEnsino.cnpjInstEnsino)))
                retorono.cnpjInstEnsino = ((double)instEnsino.cnpjInstEnsino).ToString().PadLeft(14, '0');

            // Address fields are read only when the CNPJ step above left the field empty.
            if (string.IsNullOrEmpty(retorono.cnpjInstEnsino))
            {

                if (!string.IsNullOrWhiteSpace(instEnsino.nmRazao))
                    retorono.nmRazao = instEnsino.nmRazao;

                if (!string.IsNullOrWhiteSpace(instEnsino.dscLograd))
                    retorono.dscLograd = instEnsino.dscLograd;

                if ((instEnsino.nrLograd) != null && !IntExtensions.IsNullOrZero(instEnsino.nrLograd))
                    retorono.nrLograd = Convert.ToString(instEnsino.nrLograd);

                if (!string.IsNullOrWhiteSpace(instEnsino.bairro))
                    retorono.bairro = instEnsino.bairro;

                // The value is trimmed and left-padded to 8 digits, so "1234567" becomes
                // "01234567".
                if (!string.IsNullOrEmpty(instEnsino.cep))
                    retorono.cep = instEnsino.cep.ToString().Trim().PadLeft(8, '0');


                // Both parts are required, and the municipality part is padded to 5 digits behind
                // the state code, so cdUF 12 with codMunic 345 gives "1200345".
                if (!string.IsNullOrWhiteSpace(Convert.ToString(instEnsino.cdUF)) && ((instEnsino.codMunic) != null && !string.IsNullOrWhiteSpace(Convert.ToString(instEnsino.codMunic))))
                    retorono.codMunic = instEnsino.cdUF.ToString() + instEnsino.codMunic.ToString().PadLeft(5, '0');

                if (!string.IsNullOrWhiteSpace(instEnsino.uf))
                    retorono.uf = instEnsino.uf;
            }

            // Fields that were never set keep the defaults given by the layout class.
            return retorono;
        }
    }
}
