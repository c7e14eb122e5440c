/*
 * Builds the establishment identification of an S1005 event from a dynamic payload, copying
 * inscription type, number and validity start, and the validity end only when the payload supplies
 * one.
 */
using GARMETIX.eSocial.APIComunicacaoEletronica;
using GARMETIX.eSocial.Layouts.v_S_01_00_00;
using GARMETIX.eSocial.Layouts.v_S_01_00_00.S1005;
using GARMETIX.eSocial.Utils;

namespace GARMETIX.eSocial.eSocialFila.Operacoes.S1005
{
	public partial class VersaoS1_00_00_Handler : HandlerLayoutTabela
	{
		private static TIdeEstab PreencherIdeEstab(dynamic eventoProcessar)
		{
			var ideEstab = new TIdeEstab();

			// Without an ideEstab node, an empty TIdeEstab is returned rather than null.
			if (eventoProcessar?.infoEstab?.ideEstab != null)
			{
				ideEstab.tpInsc = (int)eventoProcessar?.infoEstab?.ideEstab?.tpInsc;
				ideEstab.nrInsc = (string)eventoProcessar?.infoEstab?.ideEstab?.nrInsc;
				ideEstab.iniValid = (string)eventoProcessar?.infoEstab?.ideEstab?.iniValid;
				if (eventoProcessar?.infoEstab?.ideEstab?.fimValid != null)
				{
					ideEstab.fimValid = (string)eventoProcessar?.infoEstab?.ideEstab?.fimValid;
				}
			}

			return ideEstab;
		}
	}
}
