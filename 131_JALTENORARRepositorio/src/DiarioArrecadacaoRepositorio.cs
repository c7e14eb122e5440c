/*
 * Derives the next CodigoSequencial for DiarioArrecadacao records from all stored rows.
 */
using JALTENOR.AR.Dominio;
using System.Linq;

namespace JALTENOR.AR.Repositorio
{
    public class DiarioArrecadacaoRepositorio : RepositorioBase<DiarioArrecadacao>
    {
        public long ObtemProximoCodigoLancamento(short ano)
        {

            var LancamentosCreditoTributario = this.ObterTodos();
            if (LancamentosCreditoTributario == null || LancamentosCreditoTributario.Count() == 0)
            {
                return 0;
            }
            // Example: with a stored maximum of 9 the result is 10, and an empty table yields 0.
            return LancamentosCreditoTributario.Max(x => x.CodigoSequencial) + 1;
        }
    }
}
