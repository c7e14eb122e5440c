/*
 * Copies a dynamic ageIntegracao record into the S2300 layout object, padding the identifier,
 * postal code and municipality code into fixed-width text.
 */
#pragma warning disable 1591


using System;

using NLog;

using GARMETIX.eSocial.Layouts.ver02_05_00.S2300;

using GARMETIX.GP.DAL;
using GARMETIX.eSocial.Model;
using GARMETIX.GP.Utils;

namespace GARMETIX.eSocial.eSocialFila.Operacoes.S2300
{
    public partial class Versao02_05_00_Handler : HandlerLayoutNaoPeriodico
    {
        private eSocialEvtTSVInicioInfoTSVInicioInfoComplementaresInfoEstagiarioAgeIntegracao PreencherAgeIntegracao(dynamic ageIntegracao)
        {
            var ageIntegracaoXml = new eSocialEvtTSVInicioInfoTSVInicioInfoComplementaresInfoEstagiarioAgeIntegracao();

            // When cnpjAgnInteg is null, every field stays unset and the empty object is still
            // returned.
            if (ageIntegracao.cnpjAgnInteg != null)
            {
                // The value is read as a Double and left-padded to 14 digits, so 1234567000189
                // becomes "01234567000189".
                ageIntegracaoXml.cnpjAgntInteg = ((Double)ageIntegracao.cnpjAgnInteg).ToString().PadLeft(14, '0');
                ageIntegracaoXml.nmRazao = ageIntegracao.nmRazao;
                ageIntegracaoXml.dscLograd = ageIntegracao.dscLograd;
                // A null or zero number becomes "S/N".
                ageIntegracaoXml.nrLograd = (ageIntegracao?.nrLograd != null && !IntExtensions.IsNullOrZero(ageIntegracao.nrLograd) ? Convert.ToString(ageIntegracao.nrLograd) : "S/N");
                ageIntegracaoXml.bairro = (!string.IsNullOrWhiteSpace(ageIntegracao.bairro) ? ageIntegracao.bairro : null);
                ageIntegracaoXml.cep = (!string.IsNullOrEmpty(ageIntegracao.cep) ? ageIntegracao.cep.ToString().Trim().PadLeft(8, '0') : null);
                // The code is cdUF followed by codMunic padded to five digits, so 35 and 123 give
                // "3500123"; it is null unless both parts are present.
                ageIntegracaoXml.codMunic = (ageIntegracao.codMunic != null && !string.IsNullOrWhiteSpace(Convert.ToString(ageIntegracao.codMunic)) && !string.IsNullOrWhiteSpace(Convert.ToString(ageIntegracao.cdUF)) ? ageIntegracao.cdUF.ToString() + ageIntegracao.codMunic.ToString("00000") : null);
                ageIntegracaoXml.uf = (!string.IsNullOrWhiteSpace(ageIntegracao.uf) ? ageIntegracao.uf : null);
            }


            return ageIntegracaoXml;
        }
    }
}
