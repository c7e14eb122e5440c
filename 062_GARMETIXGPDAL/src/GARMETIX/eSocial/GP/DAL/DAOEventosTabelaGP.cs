/*
 * Adds a registration-event identification helper to the event base.
 */
using GARMETIX.eSocial.DAL.DAOEventos.Comuns;
using GARMETIX.GP.DAL.eSocial.Eventos.Comuns;
using GARMETIX.eSocial.Layouts.Comuns;
using GARMETIX.GP.AcessoDados.ConnFactory;

namespace GARMETIX.eSocial.GP.DAL
{
    public class DAOEventosTabelaGP : DAOEventosBaseGP
    {
        public IDAOIdeEvento daoIdeEvento { get; set; }

        public DAOEventosTabelaGP(IConexoesGP conexoes) : base(conexoes)
        {
            // The base constructor has already set daoId and daoIdeEmpregador; these lines replace
            // them with new instances of the same types, built from the same connections.
            daoId = new DAOIdGP(Conexoes);
            daoIdeEvento = new DAOIdeEventoGP(Conexoes);
            daoIdeEmpregador = new DAOIdeEmpregadorGP(Conexoes);

        }

        protected ITIdeCadastro ObterIdeEvento(int cdEmpresa)
        {
            return daoIdeEvento.ObterDadosIdeEvento(cdEmpresa);
        }
    }
}
