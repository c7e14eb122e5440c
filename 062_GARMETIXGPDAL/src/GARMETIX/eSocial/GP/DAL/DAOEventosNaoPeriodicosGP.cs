/*
 * Extends the event base with a worker-event identification helper; the base constructor runs
 * first, so the ID, employer and transmitter helpers already exist when this one is added.
 */
using GARMETIX.eSocial.DAL.DAOEventos.Comuns;
using GARMETIX.GP.DAL.eSocial.Eventos.Comuns;
using GARMETIX.eSocial.Layouts.Comuns;
using GARMETIX.GP.AcessoDados.ConnFactory;

namespace GARMETIX.eSocial.GP.DAL
{
    public partial class DAOEventosNaoPeriodicosGP : DAOEventosBaseGP
    {
        public IDAOIdeEventoTrab daoIdeEvento { get; set; }

        public DAOEventosNaoPeriodicosGP(IConexoesGP conexoes) : base(conexoes)
        {
            daoIdeEvento = new DAOideEventoTrabGP(conexoes); 
        }

        protected ITIdeEveTrab ObterIdeEvento(int cdEmpresa)
        {
            return daoIdeEvento.ObterDadosIdeEventoTrab(cdEmpresa);
        }

    }
}
