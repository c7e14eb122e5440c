/*
 * Reports whether the GPG connection passes its test, returning TestarConexao's result for
 * argument 0 unchanged.
 */
using System.Data.SqlClient;
using GARMETIX.GP.AcessoDados.ConnFactory;

namespace GARMETIX.eSocial.DAL.GP
{
    public class DAOTeste : IDAOTeste
    {
        private readonly IConexoesGP Conexoes;

        public DAOTeste(IConexoesGP conexoes)
        {
            Conexoes = conexoes;
        }

        public bool ObterAlgo()
        {
            return Conexoes.ConexaoGPG.TestarConexao(0);
        }

    }
}
