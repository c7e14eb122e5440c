/*
 * Produces the next CodigoSequencialEstorno by reading every stored EstornoDiarioArrecadacao
 * record.
 */
using JALTENOR.AR.Dominio;
using System.Linq;

namespace JALTENOR.AR.Repositorio
{
    public class EstornoDiarioArrecadacaoRepositorio : RepositorioBase<EstornoDiarioArrecadacao>
    {
        public long ObtemProximoCodigoSequencialEstornoDiario()
        {
            var estornosDiariosArrecadacao = this.ObterTodos();

            if (estornosDiariosArrecadacao == null || estornosDiariosArrecadacao.Count() == 0)
            {
                return 0;
            }
            // Example: a stored maximum of 3 gives 4, and no records at all give 0.
            return estornosDiariosArrecadacao.Max(x => x.CodigoSequencialEstorno) + 1;
        }
    }
}
