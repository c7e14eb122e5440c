/*
 * Builds the transfDom part of the vinculo group for the S2200 event handled by the 02.05.00
 * layout handler.
 */
using GARMETIX.eSocial.Layouts;
using GARMETIX.eSocial.Layouts.ver02_05_00.S2200;
using GARMETIX.eSocial.Layouts.ver02_05_00;
using GARMETIX.eSocial.Utils;
using GARMETIX.GP.Utils;

namespace GARMETIX.eSocial.eSocialFila.Operacoes.S2200
{
	public partial class Versao02_05_00_Handler : HandlerLayoutNaoPeriodico
	{
		#region "Preencher Admissao"

		/// <summary>
		/// Never reads eventoProcessar; each call returns a new eSocialEvtAdmissaoVinculoTransfDom
		/// holding only what its constructor sets.
		/// </summary>
		private eSocialEvtAdmissaoVinculoTransfDom PreencherVinculo_transfDom(object eventoProcessar)
		{
			eSocialEvtAdmissaoVinculoTransfDom evento = new eSocialEvtAdmissaoVinculoTransfDom();

			return evento;
		}
		#endregion
	}
}
