/*
 * Supplies the data access used to fill the S2299 layout: the base class gets the GP connections,
 * and the constructor adds parameter, company and financial-record DAOs.
 */
using GARMETIX.eSocial.Utils;
using GARMETIX.GP.AcessoDados.ConnFactory;
using GARMETIX.GP.Utils;
using GARMETIX.eSocial.DAL;
using GARMETIX.eSocial.Model;
using GARMETIX.eSocial.GP.DAL;
using GARMETIX.Extrator.DAL;

namespace GARMETIX.GP.DAL.eSocial.Eventos
{
    public partial class DAOS2299 : DAOEventosNaoPeriodicosGP
    {
        /// <summary>
        /// Protected so derived code can read and set them; both start at zero.
        /// </summary>
        protected int _indRetif = 0;
        protected int _tpCalculo = 0;
        private readonly DAOESocialParametrosExtrator daoESocialParametrosExtrator;
        private readonly DAOEmpresa daoEmpresa;
        private readonly DAOFichaFinanceira daoFichaFinanceira;

        public DAOS2299(IConexoesGP conexoes, IConexoesExtrator conexoesExtrator) : base(conexoes)
        {
            // Only the parameters DAO uses the extractor database; the other two DAOs share the GP
            // connections.
            this.daoESocialParametrosExtrator = new DAOESocialParametrosExtrator(conexoesExtrator.BancoExtrator);
            this.daoEmpresa = new DAOEmpresa(conexoes);
            this.daoFichaFinanceira = new DAOFichaFinanceira(conexoes);
        }
    }
}
