/*
 * Builds the elected-mandate info object for an S-2306 event from a dynamic row, setting the
 * remuneration flag only for three CBO codes and the regime codes only for worker category 304.
 */
using GARMETIX.eSocial.GP.DAL;
using GARMETIX.GP.Utils;
using System;
using System.Data.SqlClient;

namespace GARMETIX.GP.DAL.eSocial.Eventos
{
    public partial class DAOS2306: DAOEventosNaoPeriodicosGP
    {
        private object ObterInfoMandElet(dynamic dados)
        {
            dynamic infoMandElet = new ExpandoCustom();

            // INFORMAR 'N' SE FOR R$ 0,00
            if (dados.cboCargo == "111120" || dados.cboCargo == "111250" || dados.cboCargo == "111255")
            {
                // Any value other than 1, including null, gives "N".
                infoMandElet.indRemunCargo = dados.indRemunCargo == 1 ? "S" : "N";
            }
            else
            {
                infoMandElet.indRemunCargo = null;
            }

            if (dados.CD_CATEGORIA_TRABALHADOR == 304)
            {
                // "C" maps to 1, and every other value, including null, maps to 2.
                infoMandElet.tpRegTrab = Convert.ToSByte(dados.tpRegTrab == "C" ? 1 : 2);
                infoMandElet.tpRegPrev = Convert.ToSByte(dados.tpRegPrev == "C" ? 1 : 2);
            }

            // For other categories, tpRegTrab and tpRegPrev are never set.
            return infoMandElet;
        }
    }

}
