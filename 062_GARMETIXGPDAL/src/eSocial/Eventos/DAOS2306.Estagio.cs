/*
 * Reads an intern's supervisor for S-2306 by handing the row to DAOS2300's ObterSupervisorEstagio.
 */
using GARMETIX.eSocial.GP.DAL;

namespace GARMETIX.GP.DAL.eSocial.Eventos
{
    public partial class DAOS2306 : DAOEventosNaoPeriodicosGP
    {
        private dynamic ObterSupervisorEstagio(dynamic dados)
        {
            return DAOS2300.ObterSupervisorEstagio(dados);
        }
    }
}
