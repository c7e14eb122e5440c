/*
 * Supplies the employer inscription type and number used in event identifiers. The query selects
 * literal values and reads no table, so every cdEmpresa yields tpInsc 1 and fourteen zeros.
 */
using Dapper;
using GARMETIX.eSocial.DAL.DAOEventos.Comuns;
using GARMETIX.eSocial.Layouts.Comuns;
using GARMETIX.GP.AcessoDados.ConnFactory;
using System.Linq;

namespace GARMETIX.CP.DAL.REINF.Eventos.Comuns
{
    public class DAOIdeEmpregadorCP : RepositorioEventosCP, IDAOIdeEmpregador
    {
        public DAOIdeEmpregadorCP(IConexoesCP conexoesCP) : base(conexoesCP)
        {
        }

        public ITEmpregador ObterDadosIdeEmpregador(int cdEmpresa)
        {
            ITEmpregador ITEmpregador = null;

            using (var cnn = ConexoesCP.ObterPorAlgumaOutraRegra().Connection)
            {
                cnn.Open();

                // FirstOrDefault would give null on an empty result, but this literal SELECT
                // always returns exactly one row.
                ITEmpregador = cnn.Query<TEmpregador>(@" SELECT 1 as tpInsc, '00000000000000' as nrInsc").FirstOrDefault();
            }

            return ITEmpregador;
        }

       
    }
}
