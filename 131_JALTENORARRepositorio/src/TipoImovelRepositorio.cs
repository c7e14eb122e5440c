/*
 * Removes the TipoImovel rows whose TIPO_CADASTRO equals ptipoCadastro and keeps the other
 * cadastro types. The deletions run inside one transaction. A failure rolls them all back and is
 * rethrown wrapped with a Portuguese message, so the commit in finally happens only on the success
 * path.
 */
using System;
using System.Linq;
using JALTENOR.AR.Dominio;
using JALTENOR.AR.Dominio.Contratos;
using JALTENOR.AR.Dominio.Contratos.Repositorio;

namespace JALTENOR.AR.Repositorio
{
    public class TipoImovelRepositorio : RepositorioBase<TipoImovel>, ITipoImovelRepositorio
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
                throw new Exception("Ocorreu uma falha ao deletar tipo imovel.", ex);
            }
            finally
            {
                if (transacaoGravacao.IsActive)
                    transacaoGravacao.Commit();
            }


        }
        
	}
}
