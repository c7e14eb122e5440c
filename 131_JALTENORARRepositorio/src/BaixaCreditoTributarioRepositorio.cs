/*
 * Computes the next CodigoSequencialBaixa by scanning every stored record through the base
 * repository's query.
 */
using JALTENOR.AR.Dominio;
using System.Linq;

namespace JALTENOR.AR.Repositorio
{
    public class BaixaCreditoTributarioRepositorio : RepositorioBase<BaixaCreditoTributario>
    {
        public long ObtemProximoCodigoBaixaCreditoTributario()
        {

            var baixaCreditoTributario = this.ObterTodos();
            if (baixaCreditoTributario == null || baixaCreditoTributario.Count() == 0)
            {
                return 0;
            }
            // Example: a stored maximum of 4 gives 5, and an empty table returns 0.
            return baixaCreditoTributario.Max(x => x.CodigoSequencialBaixa) + 1;
        }
    }
}
