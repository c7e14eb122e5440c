using GARMETIX.eSocial.APIComunicacaoEletronica;
using GARMETIX.eSocial.Layouts.v_S_01_00_00.S1005;
using GARMETIX.eSocial.Model;

namespace GARMETIX.eSocial.eSocialFila.Operacoes.S1005
{
	/// <summary>
	/// Versão 1.0 da classe que engloba o Handler de eSocial.
	/// Contém todos os métodos necessários para captar e
	/// preencher os dados de uma tabela de eSocial recebida.
	/// </summary>
	public partial class VersaoS1_00_00_Handler : HandlerLayoutTabela
	{
		/// <summary>
		/// Preenche os dados do eSocial-S1005 para transmissão, para layout S1.0.0
		/// </summary>
		private static TDadosEstab PreencherDadosEstab(dynamic eventoProcessar)
		{
			// A new record is always returned, even when the event is null.
			TDadosEstab lItem = new TDadosEstab();

			// A null event or null infoEstab makes the whole check null, so cnaePrep keeps its
			// default. A dynamic object that lacks the member still throws at runtime.
			if (eventoProcessar?.infoEstab?.cnaePrep != null)
				lItem.cnaePrep = eventoProcessar.infoEstab.cnaePrep;

			return lItem;
		}
	}
}
