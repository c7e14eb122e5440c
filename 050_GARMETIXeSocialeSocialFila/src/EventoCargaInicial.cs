/*
 * Answers whether the initial load of a given event was already sent for a company, delegating the
 * question to a data-access object chosen at construction.
 */
using GARMETIX.eSocial.Layouts;
using GARMETIX.GP.AcessoDados.ConnFactory;
using GARMETIX.GP.DAL;

namespace GARMETIX.eSocial.eSocialFila
{
    public class EventoCargaInicial
    {
        private IDAOeSocial_EventoCargaInicial daoEvtCargaInicial { get; set; }

        /// <summary>
        /// Binds the DAO to ConnectionFactory.ConexoesGP, so the GP connections must be configured
        /// before this constructor runs.
        /// </summary>
        public EventoCargaInicial()
        {
            daoEvtCargaInicial = new DAOeSocial_EventoCargaInicial(ConnectionFactory.ConexoesGP);
        }

        /// <summary>
        /// Accepts any IDAOeSocial_EventoCargaInicial implementation instead of building one from
        /// the connection factory.
        /// </summary>
        public EventoCargaInicial(IDAOeSocial_EventoCargaInicial daoESocial_EventoCargaInicial)
        {
            daoEvtCargaInicial = daoESocial_EventoCargaInicial;
        }

        public bool CargaInicialDoEventoJaFoiEnviada(int cdEmpresa, EnumEvento evento)
        {
            return daoEvtCargaInicial.CargaInicialDoEventoJaFoiEnviada(cdEmpresa, evento);
        }
    }
}
