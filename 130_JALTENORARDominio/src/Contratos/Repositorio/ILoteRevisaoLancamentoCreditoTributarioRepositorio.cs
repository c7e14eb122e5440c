/*
 * Repository contract for LoteRevisaoLancamentoCreditoTributario entities; it inherits all its
 * members from IRepositorio.
 */
namespace JALTENOR.AR.Dominio.Contratos.Repositorio
{
    public interface ILoteRevisaoLancamentoCreditoTributarioRepositorio : IRepositorio<LoteRevisaoLancamentoCreditoTributario>
    {
    }
}
