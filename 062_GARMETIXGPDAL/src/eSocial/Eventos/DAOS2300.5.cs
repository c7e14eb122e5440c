/*
 * Builds a new expando holding only the cpfSupervisor and nmSuperv values read from a dynamic
 * input, within the partial DAOS2300 class.
 */
using Dapper;
using GARMETIX.eSocial.GP.DAL;
using GARMETIX.eSocial.Utils;
using System.Runtime.CompilerServices;

namespace GARMETIX.GP.DAL.eSocial.Eventos
{
    public partial class DAOS2300 : DAOEventosNaoPeriodicosGP
    {
        internal static dynamic ObterSupervisorEstagio(dynamic dados)
        {
            dynamic ret = new GP.Utils.ExpandoCustom();

            // Both values are copied as they are, with no conversion or null check.
            ret.cpfSupervisor = dados.cpfSupervisor;
            ret.nmSuperv = dados.nmSuperv;
            return ret;
        }
    }
}
