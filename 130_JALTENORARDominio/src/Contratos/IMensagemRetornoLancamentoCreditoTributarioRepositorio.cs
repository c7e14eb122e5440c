/*
 * Repository contract for MensagemRetornoLancamentoCreditoTributario entities; it declares nothing
 * beyond the members of IRepositorio.
 */
using JALTENOR.AR.Dominio.Contratos.Repositorio;

namespace JALTENOR.AR.Dominio.Contratos
{
    public interface IMensagemRetornoLancamentoCreditoTributarioRepositorio : IRepositorio<MensagemRetornoLancamentoCreditoTributario>
    {
    }
}
