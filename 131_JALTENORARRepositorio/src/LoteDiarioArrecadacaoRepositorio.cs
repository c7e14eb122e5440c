/*
 * Binds LoteDiarioArrecadacao persistence to its contract through inherited base operations.
 */
using JALTENOR.AR.Dominio;
using JALTENOR.AR.Dominio.Contratos;

namespace JALTENOR.AR.Repositorio
{
    public class LoteDiarioArrecadacaoRepositorio : RepositorioBase<LoteDiarioArrecadacao>, ILoteDiarioArrecadacaoRepositorio
    {
    }
}
