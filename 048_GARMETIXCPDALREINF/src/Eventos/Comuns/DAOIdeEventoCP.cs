/*
 * Supplies the event identification fields verProc, tpAmb and procEmi. Every cdEmpresa gets the
 * same literal values.
 */
using Dapper;
using GARMETIX.eSocial.DAL.DAOEventos.Comuns;
using GARMETIX.eSocial.Layouts.Comuns;
using GARMETIX.GP.AcessoDados.ConnFactory;

namespace GARMETIX.CP.DAL.REINF.Eventos.Comuns
{
    public class DAOIdeEventoCP : RepositorioEventosCP, IDAOIdeEvento
    {
        public DAOIdeEventoCP(IConexoesCP conexoesCP) : base(conexoesCP)
        {
        }

        public ITIdeCadastro ObterDadosIdeEvento(int cdEmpresa)
        {
            // These initial values are thrown away, because the query result replaces ideEvento
            // entirely.
            ITIdeCadastro ideEvento = new TIdeCadastro();
            ideEvento.tpAmb = 2;
            ideEvento.procEmi = (int)eSocial.Layouts.Comuns.EProcEmi.Um;

            using (var cnn = ConexoesCP.ObterPorAlgumaOutraRegra().Connection)
            {
                cnn.Open();

                // QueryFirst throws when no row comes back. The literal SELECT always yields one,
                // so only these three columns reach the caller.
                ideEvento = cnn.QueryFirst<TIdeCadastro>(@"SELECT 5190101 as verProc , 2 as tpAmb , 1 as procEmi");
            }

            return ideEvento;
        }

       
    }
}
