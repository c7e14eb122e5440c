/*
 * Repository for TipoUtilizacaoImovel, with bulk deletion scoped to one cadastro type.
 */
namespace JALTENOR.AR.Dominio.Contratos.Repositorio
{
    public interface ITipoUtilizacaoImovelRepositorio : IRepositorio<TipoUtilizacaoImovel>
    {
        void ExcluirTodos(short ptipoCadastro);
    }
}
