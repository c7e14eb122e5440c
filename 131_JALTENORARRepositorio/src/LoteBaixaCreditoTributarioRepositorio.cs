/*
 * Binds LoteBaixaCreditoTributario persistence to its contract using only inherited base
 * operations.
 */
using JALTENOR.AR.Dominio;
using JALTENOR.AR.Dominio.Contratos;

namespace JALTENOR.AR.Repositorio
{
    public class LoteBaixaCreditoTributarioRepositorio : RepositorioBase<LoteBaixaCreditoTributario>, ILoteBaixaCreditoTributarioRepositorio
    {
    }
}
