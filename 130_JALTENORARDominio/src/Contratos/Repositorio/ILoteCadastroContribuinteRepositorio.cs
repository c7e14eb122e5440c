/*
 * Repository contract for LoteCadastroContribuinte entities, in the namespace of IRepositorio,
 * with no members of its own.
 */
namespace JALTENOR.AR.Dominio.Contratos.Repositorio
{
    public interface ILoteCadastroContribuinteRepositorio : IRepositorio<LoteCadastroContribuinte>
    {
    }
}
