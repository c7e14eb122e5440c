/*
 * Adds an unfiltered bulk delete to the TarifaTributo repository.
 */
namespace JALTENOR.AR.Dominio.Contratos.Repositorio
{
    public interface ITarifaTributoRepositorio : IRepositorio<TarifaTributo>
    {
        void ExcluirTodos();
    }
}
