using GARMETIX.eSocial.GP.DAL;
using System.Collections.Generic;
using GARMETIX.eSocial.Model;
using GARMETIX.eSocial.Layouts.Chaves.GP;
using GARMETIX.eSocial.Layouts.Comuns;
using GARMETIX.eSocial.Layouts;
using GARMETIX.GP.AcessoDados.ConnFactory;
using GARMETIX.GP.Utils;
#if INTEROP
#endif
namespace GARMETIX.GP.DAL.eSocial.Eventos
{
	public class DAOS2405 : DAOEventosNaoPeriodicosGP
	{
		private readonly IConexoesExtrator conexoesExtrator;

		private IndicacaoRetificacao _indRetif;

		public DAOS2405(IConexoesGP conexoes, IConexoesExtrator conexoesExtrator) : base(conexoes)
		{
			this.conexoesExtrator = conexoesExtrator;
		}

		public List<dynamic> ObterDadosEvento(ChaveS2405 chave, IndicacaoRetificacao indRetif = IndicacaoRetificacao.Retificacao)
		{
			_indRetif = indRetif;
			DAOS2400 daoS2400 = new DAOS2400(base.Conexoes, conexoesExtrator);
			return daoS2400.ObterDadosEvento(chave, _indRetif);
		}
	}
}
