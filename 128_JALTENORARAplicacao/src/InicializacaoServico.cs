/*
 * Opens two database connections from the same ini path through the shared Database instance:
 * first the main one, then the ITBI online one.
 */
using JALTENOR.AR.DAL;
using JALTENOR.AR.Repositorio;

namespace JALTENOR.AR.Aplicacao
{
    public class InicializacaoServico
    {
        public static void IniciarConexaoBancoAR(string caminhoIni)
        {
            JALTENOR.AR.DAL.Database.Instancia().Conectar(caminhoIni);
            JALTENOR.AR.DAL.Database.Instancia().ConectarBancoITBIOnline(caminhoIni);
        }
    }
}
