/*
 * Builds a dynamic object from a data row, setting indRemunCargo only for three cboCargo codes and
 * the two regime fields only for worker category 304.
 */
using Dapper;
using GARMETIX.eSocial.GP.DAL;
using GARMETIX.eSocial.Model;
using GARMETIX.eSocial.Utils;
using GARMETIX.Extrator.DAL;
using GARMETIX.GP.DAL.eSocial;
using GARMETIX.GP.Utils;
using NLog;
using System;
using System.Data.SqlClient;

namespace GARMETIX.GP.DAL.eSocial.Eventos
{
    public partial class DAOS2300 : DAOEventosNaoPeriodicosGP
    {
        private dynamic ObterInfoMandElet(dynamic dados)
        {
            dynamic novoMandElet = new GARMETIX.GP.Utils.ExpandoCustom();

            if (dados.cboCargo == "111120" || dados.cboCargo == "111250" || dados.cboCargo == "111255")
            {
                // A value of 1 gives "S"; any other value gives "N".
                novoMandElet.indRemunCargo = dados.indRemunCargo == 1 ? "S" : "N";

            }
            else
            {

                novoMandElet.indRemunCargo = null;
            }

            if (dados.CD_CATEGORIA_TRABALHADOR == 304)
            {
                // "C" becomes 1 and any other value becomes 2. For any category other than 304,
                // neither field is added to the object.
                novoMandElet.tpRegTrab = Convert.ToSByte(dados.tpRegTrab == "C" ? 1 : 2);
                novoMandElet.tpRegPrev = Convert.ToSByte(dados.tpRegPrev == "C" ? 1 : 2);
            }


            return novoMandElet;
        }
    }
}
