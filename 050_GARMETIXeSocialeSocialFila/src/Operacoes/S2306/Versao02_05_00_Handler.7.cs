/*
 * Builds the S-2306 educational-institution element of an intern's contract change from a dynamic
 * source record, copying each field only when it has a value and zero-padding numeric codes to
 * fixed widths.
 */
using GARMETIX.eSocial.Layouts.ver02_05_00.S2306;
using GARMETIX.eSocial.Utils;
using GARMETIX.GP.Utils;
using Hangfire;
using NLog;
using System;

namespace GARMETIX.eSocial.eSocialFila.Operacoes.S2306
{
    public partial class Versao02_05_00_Handler : HandlerLayoutNaoPeriodico
    {
				

		#region - PreencherInstEnsino 



		private eSocialEvtTSVAltContrInfoTSVAlteracaoInfoComplementaresInfoEstagiarioInstEnsino PreencherInstEnsino(dynamic instEnsino)
		{
			eSocialEvtTSVAltContrInfoTSVAlteracaoInfoComplementaresInfoEstagiarioInstEnsino retorno = new
		                                                    eSocialEvtTSVAltContrInfoTSVAlteracaoInfoComplementaresInfoEstagiarioInstEnsino();



														if (instEnsino.cnpjInstEnsino != (dynamic)null && !String.IsNullOrWhiteSpace(Convert.ToString(instEnsino.cnpjInstEnsino)))
										{
											// The value is cast to double before formatting, then
											// left-padded to 14 digits, so 1234567000190 becomes
											// "01234567000190".
											retorno.cnpjInstEnsino = ((double)instEnsino.cnpjInstEnsino).ToString().PadLeft(14, '0');
										}
										if (!String.IsNullOrWhiteSpace(instEnsino.nmRazao))
										{
											retorno.nmRazao = instEnsino.nmRazao;
										}
										if (!String.IsNullOrWhiteSpace(instEnsino.dscLograd))
										{
											retorno.dscLograd = instEnsino.dscLograd;
										}
										// A zero street number counts as absent, like null.
										if (instEnsino.nrLograd != (dynamic)null && !IntExtensions.IsNullOrZero(instEnsino.nrLograd))
										{
											retorno.nrLograd = Convert.ToString(instEnsino.nrLograd);
										}
										if (!String.IsNullOrWhiteSpace(instEnsino.bairro))
										{
											retorno.bairro = instEnsino.bairro;
										}
										if (!String.IsNullOrEmpty(instEnsino.cep))
										{
											// The postal code is trimmed and left-padded to eight
											// digits, so "1310100" becomes "01310100".
											retorno.cep = instEnsino.cep.ToString().Trim().PadLeft(8, '0');
										}
										if (!String.IsNullOrWhiteSpace(Convert.ToString(instEnsino.cdUF)) && instEnsino.codMunic != (dynamic)null && !String.IsNullOrWhiteSpace(Convert.ToString(instEnsino.codMunic)))
										{
											// The municipality code joins the state code with the
											// city code padded to five digits, so cdUF 35 and
											// codMunic 308 give "3500308".
											retorno.codMunic = instEnsino.cdUF.ToString() + instEnsino.codMunic.ToString().PadLeft(5, '0');
										}
										if (!String.IsNullOrWhiteSpace(instEnsino.uf))
										{
											retorno.uf = instEnsino.uf;
										}

							// Fields whose source was empty keep the defaults of the new object.
							return retorno;
		}
				#endregion

	}
}
