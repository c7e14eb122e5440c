/*
 * Computes the next revision sequence number from the stored RevisaoLancamentoCreditoTributario
 * rows.
 */
using System;
using System.Linq;
using JALTENOR.AR.Dominio;
using NHibernate.Criterion;


namespace JALTENOR.AR.Repositorio
{
    public class RevisaoLancamentoCreditoTributarioRepositorio : RepositorioBase<RevisaoLancamentoCreditoTributario>
	{

        public long ObtemProximoCodigoSequencialRevisao()
        {
            IQueryable<RevisaoLancamentoCreditoTributario> lstRevisao =  ObterTodos();

            // An empty table gives 0, not 1. Otherwise the result is the current maximum plus one,
            // so a maximum of 7 gives 8.
            if (lstRevisao == null || lstRevisao.Count() == 0)
                return 0;

            return lstRevisao.Max(x => x.CodigoSequencialRevisao) + 1;
        }
		
	}
}
