/*
 * Builds the education-institution part of an S-2300 intern record from a dynamic source object,
 * copying each field only when it holds a value so that empty fields stay unset on the returned
 * object.
 */
using System;
using GARMETIX.eSocial.Layouts.ver02_05_00.S2300;
using GARMETIX.GP.Utils;

namespace GARMETIX.eSocial.eSocialFila.Operacoes.S2300
{
    public partial class Versao02_05_00_Handler : HandlerLayoutNaoPeriodico
    {
        private eSocialEvtTSVInicioInfoTSVInicioInfoComplementaresInfoEstagiarioInstEnsino PreencherInstEnsino(dynamic instEnsino)
        {
            eSocialEvtTSVInicioInfoTSVInicioInfoComplementaresInfoEstagiarioInstEnsino IE = new eSocialEvtTSVInicioInfoTSVInicioInfoComplementaresInfoEstagiarioInstEnsino();
            if (instEnsino.cnpjInstEnsino != null && !string.IsNullOrWhiteSpace(Convert.ToString(instEnsino.cnpjInstEnsino)))
            {
                // The CNPJ is cast to double, turned into text and left-padded with zeros to 14
                // digits, so 1234567000189 becomes "01234567000189".
                IE.cnpjInstEnsino = ((double)instEnsino.cnpjInstEnsino).ToString().PadLeft(14, '0');
            }
            if (!string.IsNullOrWhiteSpace(instEnsino.nmRazao))
            {
                IE.nmRazao = instEnsino.nmRazao;
            }
            if (!string.IsNullOrWhiteSpace(instEnsino.dscLograd))
            {
                IE.dscLograd = instEnsino.dscLograd;
            }
            // A street number of zero counts as absent and is not written.
            if (instEnsino.nrLograd != null && !IntExtensions.IsNullOrZero(instEnsino.nrLograd))
            {
                IE.nrLograd = Convert.ToString(instEnsino.nrLograd);
            }
            if (!string.IsNullOrWhiteSpace(instEnsino.bairro))
            {
                IE.bairro = instEnsino.bairro;
            }
            if (!string.IsNullOrEmpty(instEnsino.cep))
            {
                // e.g. cep "1310100" becomes "01310100".
                IE.cep = instEnsino.cep.ToString().Trim().PadLeft(8, '0');
            }
            if (!string.IsNullOrWhiteSpace(Convert.ToString(instEnsino.cdUF)) && instEnsino.codMunic != null && !string.IsNullOrWhiteSpace(Convert.ToString(instEnsino.codMunic)))
            {
                // The state code goes in front of the municipal code padded to five digits: cdUF
                // 35 with codMunic 308 gives "3500308".
                IE.codMunic = instEnsino.cdUF.ToString() + instEnsino.codMunic.ToString().PadLeft(5, '0');
            }
            if (!string.IsNullOrWhiteSpace(instEnsino.uf))
            {
                IE.uf = instEnsino.uf;
            }
            return IE;
        }
    }
}
