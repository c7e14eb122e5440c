/*
 * Implements ILoteEstornoDiarioArrecadacaoRepositorio entirely through inherited base operations.
 */
using JALTENOR.AR.Dominio;

namespace JALTENOR.AR.Repositorio
{
    public class LoteEstornoDiarioArrecadacaoRepositorio : RepositorioBase<LoteEstornoDiarioArrecadacao>, ILoteEstornoDiarioArrecadacaoRepositorio
    {
    }
}
