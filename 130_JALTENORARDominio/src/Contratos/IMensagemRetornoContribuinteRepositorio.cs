/*
 * Repository contract for MensagemRetornoContribuinte entities, adding no members to those of
 * IRepositorio.
 */
using JALTENOR.AR.Dominio.Contratos.Repositorio;

namespace JALTENOR.AR.Dominio.Contratos
{
    public interface IMensagemRetornoContribuinteRepositorio : IRepositorio<MensagemRetornoContribuinte>
    {
    }
}
