/*
 * Builds the data for an S2206 event entirely through DAOS2200. It passes along the S2206 key and
 * the retification indicator, which defaults to Original.
 */
using GARMETIX.eSocial.GP.DAL;
using GARMETIX.eSocial.Layouts.Chaves.GP;
using GARMETIX.GP.AcessoDados.ConnFactory;
using GARMETIX.GP.Utils;
using System.Collections.Generic;

namespace GARMETIX.GP.DAL.eSocial.Eventos
{
    public class DAOS2206 : DAOEventosNaoPeriodicosGP
    {
        private readonly IConexoesExtrator conexoesExtrator;
        private readonly IConexoesGP conexoesGP;

        public DAOS2206(IConexoesGP conexoes, IConexoesExtrator conexoesExtrator) : base(conexoes)
        {
            this.conexoesExtrator = conexoesExtrator;
            // One DAOS2200 is created here with the same connections and reused by every call to
            // ObterDadosEvento.
            daoS2200 = new DAOS2200(conexoes, conexoesExtrator);
        }
        private DAOS2200 daoS2200 { get; set; }
        private IndicacaoRetificacao _indRetif;
        public List<object> ObterDadosEvento(ChaveS2206 chave, IndicacaoRetificacao indRetif = IndicacaoRetificacao.Original)
        {
            _indRetif = indRetif;
            return daoS2200.ObterDadosEvento(chave, _indRetif);
        }
    }
}
