/*
 * Repository contract for MensagemRetornoBaixaCreditoTributario entities, adding no members to
 * those of IRepositorio.
 */
namespace JALTENOR.AR.Dominio.Contratos.Repositorio
{
    public interface IMensagemRetornoBaixaCreditoTributarioRepositorio : IRepositorio<MensagemRetornoBaixaCreditoTributario>
    {
    }
}
