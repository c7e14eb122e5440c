using System;
using System.Linq;
using GARMETIX.eSocial.GP.DAL;
using GARMETIX.GP.Utils;

namespace GARMETIX.GP.DAL.eSocial.Eventos
{
    public partial class DAOS2300 : DAOEventosNaoPeriodicosGP
    {
        /// <summary>
        /// The categories of workers without a bond, as a list for an IN clause: every category
        /// but the employees (1xx) and the statutory servants that S-2200 takes.
        /// </summary>
        private string ObterFiltroCategoriaTrabalhador()
        {
            int[] categoriasS2200 = { 301, 302, 303, 306, 307, 309 };
            var categorias = Enum.GetValues(typeof(CategoriaTrabalhador)).Cast<int>()
                                 .Where(c => c / 100 != 1 && !categoriasS2200.Contains(c));
            return string.Join(", ", categorias);
        }
    }
}
