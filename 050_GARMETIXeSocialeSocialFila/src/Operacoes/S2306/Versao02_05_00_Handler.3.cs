/*
 * Builds the S2306 alteration block from a dynamic input event: the outer method stamps the
 * alteration date and delegates complementary data, which fills remuneration from the whole event
 * and intern data from its infoTSVInicio section.
 */
using System;
using System.Dynamic;
using System.Security.Cryptography.X509Certificates;
using GARMETIX.eSocial.APIComunicacaoEletronica;
using GARMETIX.eSocial.Layouts.ver02_05_00.S2306;

namespace GARMETIX.eSocial.eSocialFila.Operacoes.S2306
{
	public partial class Versao02_05_00_Handler  : HandlerLayoutNaoPeriodico
	{
		#region S2306

		private eSocialEvtTSVAltContrInfoTSVAlteracao PreencherinfoTSVAlteracao(dynamic eventoProcessar)
		{
			var alteracao = new eSocialEvtTSVAltContrInfoTSVAlteracao();
			// Pads the category code to three digits, so 5 becomes "005".
			string codCateg = eventoProcessar.trabalhador.codCateg.ToString().PadLeft(3, '0');
			// The date is the local clock when the block is built, not an input value.
			alteracao.dtAlteracao = DateTime.Now;
			alteracao.infoComplementares = PreencherInfoComplementares(eventoProcessar);
			return alteracao;
		}
		
		private eSocialEvtTSVAltContrInfoTSVAlteracaoInfoComplementares PreencherInfoComplementares(dynamic eventoProcessar)
		{
			var infoComplementares = new eSocialEvtTSVAltContrInfoTSVAlteracaoInfoComplementares();
			// Members of the dynamic event are resolved only at runtime.
			var infoTSVInicio = eventoProcessar.infoTSVInicio;

			if (!String.IsNullOrEmpty(eventoProcessar.trabalhador.tpProv))
				Convert.ToInt32(eventoProcessar.trabalhador.tpProv);

			infoComplementares.remuneracao = PreencherRemuneracao(eventoProcessar);

			// Intern data comes from infoTSVInicio, not from trabalhador.
			infoComplementares.infoEstagiario = PreencherInfoEstagiario(infoTSVInicio.infoComplementares);

			return infoComplementares;
		}
		#endregion
	}
}
