/*
 * Copies each field of a discard-log DTO into a new LogDescarte entity and inserts it through a
 * repository created for this single call.
 */
using JALTENOR.AR.Dominio;
using JALTENOR.AR.Repositorio;

namespace JALTENOR.AR.Aplicacao
{
    public class LogDescarteServico
    {
        public static void SalvarLog(LogDescarteDTO dados)
        {
            // The using block disposes the repository after Inserir, even if the insert throws.
            using (var logDescarteRepositorio = new LogDescarteRepositorio())
            {
                LogDescarte logDescarte = new LogDescarte();
                // dados is not checked, so a null argument throws here.
                logDescarte.Ano = dados.ANO;
                logDescarte.Bimestre = dados.BIMESTRE;
                logDescarte.CodigoUsuario = dados.CODIGO_USUARIO;
                logDescarte.NomeUsuario = dados.NOME_USUARIO;
                logDescarte.DataHora = dados.DATA_HORA;

                logDescarteRepositorio.Inserir(logDescarte);
            }
        }
    }
}
