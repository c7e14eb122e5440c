/*
 * Deletes every TipoCondicaoContribuinte whose TIPO_CADASTRO equals ptipoCadastro and leaves rows
 * of other cadastro types untouched. All deletions share one transaction. An exception rolls them
 * back and is rethrown wrapped with a Portuguese message, and the finally block commits only while
 * the transaction is still active.
 */
using System;
using System.Linq;
using JALTENOR.AR.Dominio;
using JALTENOR.AR.Dominio.Contratos;
using JALTENOR.AR.Dominio.Contratos.Repositorio;

namespace JALTENOR.AR.Repositorio
{
    public class TipoCondicaoContribuinteRepositorio : RepositorioBase<TipoCondicaoContribuinte>, ITipoCondicaoContribuinteRepositorio
	{
        public void ExcluirTodos(short ptipoCadastro)
        {
            var transacaoGravacao = sessao.BeginTransaction();
            try
            {
                foreach (var item in ObterTodos().Where(x => x.TIPO_CADASTRO == ptipoCadastro))
                {
                    sessao.Delete(item);
                }
            }
            catch (Exception ex)
            {
                transacaoGravacao.Rollback();
                throw new Exception("Ocorreu uma falha ao deletar tipo condição contribuinte.", ex);
            }
            finally
            {
                if (transacaoGravacao.IsActive)
                    transacaoGravacao.Commit();
            }


        }
        
	}
}
