/*
 * Adds a bulk delete limited to one cadastro type code.
 */
namespace JALTENOR.AR.Dominio.Contratos.Repositorio
{
    public interface ITipoCondicaoContribuinteRepositorio : IRepositorio<TipoCondicaoContribuinte>
    {
        void ExcluirTodos(short ptipoCadastro);
    }
}
