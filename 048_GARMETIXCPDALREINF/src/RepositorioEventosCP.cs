/*
 * Base class that gives event repositories identifier, event-identification and employer lookups
 * through three replaceable DAO properties. The constructor stores the connection source and, for
 * ordinary subclasses, creates the three default DAOs sharing it. The helper methods only forward
 * to those properties.
 */
using GARMETIX.CP.DAL.REINF.Eventos.Comuns;
using GARMETIX.eSocial.DAL.DAOEventos.Comuns;
using GARMETIX.eSocial.Layouts.Comuns;
using GARMETIX.GP.AcessoDados.ConnFactory;

namespace GARMETIX.CP.DAL.REINF
{
    public class RepositorioEventosCP
    {
        protected readonly IConexoesCP ConexoesCP;
        /// <summary>
        /// The public setters let callers swap in other implementations after construction.
        /// </summary>
        public IDAOId daoId { get; set; } 
        public IDAOIdeEvento daoIdeEventoCP { get; set; } 
        public IDAOIdeEmpregador daoIdeEmpregador { get; set; } 
        public RepositorioEventosCP(IConexoesCP conexoesCP)
        {
            ConexoesCP = conexoesCP;
            // The DAO classes derive from this class and implement these interfaces. Skipping them
            // avoids endless mutual construction, since DAOIdCP would otherwise create another
            // DAOIdCP. Their three properties stay null unless set.
            if (this is IDAOId || this is IDAOIdeEvento || this is IDAOIdeEmpregador)
                return;
            daoId = new DAOIdCP(ConexoesCP);
            daoIdeEventoCP = new DAOIdeEventoCP(ConexoesCP);
            daoIdeEmpregador = new DAOIdeEmpregadorCP(ConexoesCP);
        }

        public string ObterIdEvento(int cdEmpresa)
        {
            return daoId.ObterId(cdEmpresa);
        }

        protected ITIdeCadastro ObterIdeEvento(int cdEmpresa)
        {
            return daoIdeEventoCP.ObterDadosIdeEvento(cdEmpresa);
        }

        protected ITEmpregador ObterIdeEmpregador(int cdEmpresa)
        {
            return daoIdeEmpregador.ObterDadosIdeEmpregador(cdEmpresa);
        }
    }
}
