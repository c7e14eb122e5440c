/*
 * Repository contract for MensagemRetornoRevisaoLancamentoCreditoTributario entities, adding no
 * members to those of IRepositorio.
 */
namespace JALTENOR.AR.Dominio.Contratos.Repositorio
{
    public interface IMensagemRetornoRevisaoLancamentoCreditoTributarioRepositorio : IRepositorio<MensagemRetornoRevisaoLancamentoCreditoTributario>
    {
    }
}
