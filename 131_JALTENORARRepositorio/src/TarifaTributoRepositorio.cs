/*
 * Deletes every TarifaTributo that ObterTodos returns, all in a single transaction. Any failure
 * rolls back every deletion and is rethrown wrapped with a Portuguese message. The rollback leaves
 * the transaction inactive, so the commit in finally runs only when no exception occurred.
 */
using System;
using JALTENOR.AR.Dominio;
using JALTENOR.AR.Dominio.Contratos;
using JALTENOR.AR.Dominio.Contratos.Repositorio;

namespace JALTENOR.AR.Repositorio
{
    public class TarifaTributoRepositorio : RepositorioBase<TarifaTributo>, ITarifaTributoRepositorio
	{
        public void ExcluirTodos()
        {
            var transacaoGravacao = sessao.BeginTransaction();
            try
            {
                foreach (var item in ObterTodos())
                {
                    sessao.Delete(item);
                }
            }
            catch (Exception ex)
            {
                transacaoGravacao.Rollback();
                throw new Exception("Ocorreu uma falha ao deletar tarifa_tributo.", ex);
            }
            finally
            {
                if (transacaoGravacao.IsActive)
                    transacaoGravacao.Commit();
            }


        }
        
	}
}
