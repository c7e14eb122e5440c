/*
 * Business-logic class whose only rule returns the injected IDAOTeste's ObterAlgo result
 * unchanged.
 */
using GARMETIX.eSocial.DAL.GP;

namespace GARMETIX.eSocial.eSocialFila
{
    public class BLLTest
    {
        private IDAOTeste daoTest;
        public BLLTest(IDAOTeste dt)
        {
            daoTest = dt;
        }

        public bool FazAlgumaRegraDeNegocio()
        {
            return daoTest.ObterAlgo();
        }
    }
}
