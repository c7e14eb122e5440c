/*
 * Repository contract for TipoContribuinte entities; it offers only the members inherited from
 * IRepositorio.
 */
namespace JALTENOR.AR.Dominio.Contratos.Repositorio
{
    public interface ITipoContribuinteRepositorio : IRepositorio<TipoContribuinte>
    {
    }
}
