/*
 * Repository contract for ParametroSistema entities; it offers only the members inherited from
 * IRepositorio.
 */
namespace JALTENOR.AR.Dominio.Contratos.Repositorio
{
    public interface IParametroSistemaRepositorio : IRepositorio<ParametroSistema>
    {
    }
}
