/*
 * Builds the integration-agent block for an intern in a worker-contract change event from a
 * dynamic source record; when the agent's CNPJ is null the block is returned empty.
 */
using GARMETIX.eSocial.APIComunicacaoEletronica;
using GARMETIX.eSocial.Layouts.ver02_05_00.S1010;
using GARMETIX.eSocial.Layouts.ver02_05_00.S2306;
using GARMETIX.eSocial.Model;
using GARMETIX.GP.AcessoDados;
using GARMETIX.GP.DAL;
using GARMETIX.GP.Utils;
using GARMETIX.eSocial.Utils;
using System;

namespace GARMETIX.eSocial.eSocialFila.Operacoes.S2306
{
    public partial class Versao02_05_00_Handler : HandlerLayoutNaoPeriodico
    {
        /// <summary>
        /// Metodo de preenchimento do agente de integração do estagiário
        /// </summary>
        private eSocialEvtTSVAltContrInfoTSVAlteracaoInfoComplementaresInfoEstagiarioAgeIntegracao PreencherAgeIntegracao(dynamic ageIntegracao)
        {
            eSocialEvtTSVAltContrInfoTSVAlteracaoInfoComplementaresInfoEstagiarioAgeIntegracao infoEstag = new eSocialEvtTSVAltContrInfoTSVAlteracaoInfoComplementaresInfoEstagiarioAgeIntegracao();

            if (ageIntegracao.cnpjAgnInteg != null)
            {
                // The CNPJ is read as a number, so leading zeros are restored: 1234567000189
                // becomes "01234567000189".
                infoEstag.cnpjAgntInteg = ((double)ageIntegracao.cnpjAgnInteg).ToString().PadLeft(14, '0');
                infoEstag.nmRazao = ageIntegracao.nmRazao;
                infoEstag.dscLograd = ageIntegracao.dscLograd;
                // A null number, or one that IntExtensions.IsNullOrZero flags, is sent as "S/N"
                // instead.
                infoEstag.nrLograd = ageIntegracao?.nrLograd != null && !IntExtensions.IsNullOrZero(ageIntegracao.nrLograd) ? Convert.ToString(ageIntegracao.nrLograd) : "S/N";
                if (!String.IsNullOrWhiteSpace(ageIntegracao.bairro))
                {
                    infoEstag.bairro = ageIntegracao.bairro;
                }

                if (!String.IsNullOrEmpty(ageIntegracao.cep))
                {
                    // Trimmed and left-padded to 8 digits, so "1310100" becomes "01310100".
                    infoEstag.cep = ageIntegracao.cep.ToString().Trim().PadLeft(8, '0');
                }

                if (ageIntegracao.codMunic != null && !String.IsNullOrWhiteSpace(Convert.ToString(ageIntegracao.codMunic)) && !String.IsNullOrWhiteSpace(Convert.ToString(ageIntegracao.cdUF)))
                {
                    // The state code is prefixed to a five-digit city code: cdUF 35 with codMunic
                    // 308 gives "3500308".
                    infoEstag.codMunic = ageIntegracao.cdUF.ToString() + ageIntegracao.codMunic.ToString("00000");
                }

                // Blank optional fields such as bairro, cep and uf are left unset instead of sent
                // empty.
                if (!String.IsNullOrWhiteSpace(ageIntegracao.uf))
                {
                    infoEstag.uf = ageIntegracao.uf;
                }
            }

            return infoEstag;
        }
    }
}
