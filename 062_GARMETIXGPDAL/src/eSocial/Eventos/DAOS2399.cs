/*
 * Builds a data access object that hands both connection providers to its base and keeps its own
 * extractor connections and company data object.
 */
using GARMETIX.eSocial.DAL;
using Dapper;
using GARMETIX.GP.AcessoDados.ConnFactory;

namespace GARMETIX.GP.DAL.eSocial.Eventos
{
    public partial class DAOS2399 : DAOS2299
    {
        private readonly IConexoesExtrator conexoesExtrator;
        private readonly DAOEmpresa daoEmpresa;

        public DAOS2399(IConexoesGP conexoes, IConexoesExtrator conexoesExtrator) : base(conexoes, conexoesExtrator)
        {
            this.conexoesExtrator = conexoesExtrator;
            // The company data object is built from the GP connections only, not the extractor
            // ones.
            daoEmpresa = new DAOEmpresa(conexoes);
        }
    }
}
