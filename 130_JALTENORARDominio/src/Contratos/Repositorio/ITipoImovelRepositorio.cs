/*
 * Repository for TipoImovel, adding bulk deletion filtered by cadastro type.
 */
namespace JALTENOR.AR.Dominio.Contratos.Repositorio
{
    public interface ITipoImovelRepositorio : IRepositorio<TipoImovel>
    {
        void ExcluirTodos(short ptipoCadastro);
    }
}
