/*
 * Keeps the injected connection source in a read-only field for this DAO.
 */
using GARMETIX.GP.AcessoDados.ConnFactory;

namespace GARMETIX.CP.DAL.REINF.Eventos
{
    public class DAOR1000
    {
        private readonly IConexoesCP Conexoes;

        public DAOR1000(IConexoesCP conexoes)
        {
            Conexoes = conexoes;
        }
    }
}
