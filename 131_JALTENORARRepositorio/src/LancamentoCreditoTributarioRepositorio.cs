/*
 * Numbers launches separately for each AnoLancamento, taking only that year's records into
 * account.
 */
using JALTENOR.AR.Dominio;
using System.Linq;

namespace JALTENOR.AR.Repositorio
{
    public class LancamentoCreditoTributarioRepositorio : RepositorioBase<LancamentoCreditoTributario>
    {
        public long ObtemProximoCodigoLancamento(short ano)
        {

            // Example: codes 1 to 7 in the given year give 8, and a year with no launches starts
            // at 1.
            var LancamentosCreditoTributario = this.ObterTodos().Where(y => y.AnoLancamento == ano);
            if (LancamentosCreditoTributario == null || LancamentosCreditoTributario.Count() == 0)
            {
                return 1;
            }
            return LancamentosCreditoTributario.Max(x => x.CodigoLancamento) + 1;
        }
    }
}
