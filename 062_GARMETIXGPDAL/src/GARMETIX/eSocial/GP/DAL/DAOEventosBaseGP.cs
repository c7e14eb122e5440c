/*
 * Shared base for event DAOs: the constructor builds helper DAOs for event ID, employer
 * identification and transmitter identification, and the methods below only delegate to them. The
 * helper properties are public and settable, so callers or subclasses may swap implementations
 * after construction.
 */
using GARMETIX.eSocial.DAL.DAOEventos.Comuns;
using GARMETIX.GP.DAL.eSocial.Eventos.Comuns;
using GARMETIX.eSocial.Layouts.Comuns;
using GARMETIX.GP.AcessoDados.ConnFactory;

namespace GARMETIX.eSocial.GP.DAL
{
    public class DAOEventosBaseGP
    {
        protected readonly IConexoesGP Conexoes;

        public IDAOId daoId { get; set; }

        public IDAOIdeEmpregador daoIdeEmpregador { get; set; }

        public IDAOIdeTransmissor daoIdeTransmissor { get; set; }

        public DAOEventosBaseGP(IConexoesGP conexoes)
        {
            Conexoes = conexoes;

            daoId = new DAOIdGP(Conexoes);
            daoIdeEmpregador = new DAOIdeEmpregadorGP(Conexoes);
            // Unlike the other two helpers, this one is built without the connection set.
            daoIdeTransmissor = new DAOIdeTransmissorGP();
        }

        public string ObterIdEvento(int cdEmpresa)
        {
            return daoId.ObterId(cdEmpresa);
        }

        protected ITEmpregador ObterIdeEmpregador(int cdEmpresa)
        {
            return daoIdeEmpregador.ObterDadosIdeEmpregador(cdEmpresa);
        }

        protected ITTransmissor ObterIdeTransmissor()
        {
            return daoIdeTransmissor.ObterDadosIdeTransmissor();
        }

    }
}
