/*
 * Stores, reads and deletes per-contributor return messages, each identified by Ano, Bimestre and
 * NrMatriculaContribuinte. Each write method opens a transaction on the base class's session and
 * queries through ObterTodos. On an exception it rolls back and throws a new Exception that
 * carries a Portuguese message and keeps the original as inner exception. Bimester queries match
 * Ano to the Year of the bimester's DataInicial and Bimestre to its Numero.
 */
using System.Collections.Generic;
using JALTENOR.AR.Dominio;
using JALTENOR.AR.Dominio.Contratos;
using System;
using System.Linq;

namespace JALTENOR.AR.Repositorio
{
	public class MensagemRetornoContribuinteRepositorio : RepositorioBase<MensagemRetornoContribuinte>, IMensagemRetornoContribuinteRepositorio
    {
		/// <summary>
		/// Upsert: an existing match receives only Descricao, DtInclusao and CodigoRetornoTCE from
		/// the argument, and its key fields stay untouched. With no match, the argument itself is
		/// saved as a new record.
		/// </summary>
		public void AtualizarMensagemRetorno(MensagemRetornoContribuinte mensagemRetornoContribuinte)
		{
			var transacao = sessao.BeginTransaction();

			try
			{
				// FirstOrDefault picks a single record, so if several share the key only the first
				// one found is updated.
				var registro = ObterTodos().FirstOrDefault(
					f => f.Ano == mensagemRetornoContribuinte.Ano
					&& f.Bimestre == mensagemRetornoContribuinte.Bimestre
					&& f.NrMatriculaContribuinte == mensagemRetornoContribuinte.NrMatriculaContribuinte);

				if (registro != null)
				{
					registro.Descricao = mensagemRetornoContribuinte.Descricao;
					registro.DtInclusao = mensagemRetornoContribuinte.DtInclusao;
					registro.CodigoRetornoTCE = mensagemRetornoContribuinte.CodigoRetornoTCE;
					sessao.SaveOrUpdate(registro);
				}
				else
				{
					sessao.Save(mensagemRetornoContribuinte);
				}
			}
			catch (Exception ex)
			{
				transacao.Rollback();
				throw new Exception("Ocorreu uma falha ao registrar o mensagem de retorno do contribuinte.", ex);
			}
			finally
			{
				transacao.Commit();
			}
		}

		public IList<MensagemRetornoContribuinte> ObterPorBimestre(Bimestre bimestre)
		{
			try
			{
				return ObterTodos()
					.Where(f => f.Ano == bimestre.DataInicial.Year && f.Bimestre == bimestre.Numero)
					.ToList();
			}
			catch (Exception ex)
			{
				throw new Exception("Ocorreu uma falha ao obter a mensagem de retorno do contribuinte.", ex);
			}
		}

		/// <summary>
		/// Deletes at most one record matching the three key values; when nothing matches, no data
		/// changes.
		/// </summary>
		public void RemoverMensagemRetornoContribuinte(string nrMatriculaContribuinte, short bimestre, short ano)
		{
			var transacao = sessao.BeginTransaction();

			try
			{
				MensagemRetornoContribuinte registro = ObterTodos().FirstOrDefault(
					f => f.Ano == ano
					&& f.Bimestre == bimestre
					&& f.NrMatriculaContribuinte == nrMatriculaContribuinte);

				if (registro != null)
				{
					sessao.Delete(registro);
				}
			}
			catch (Exception ex)
			{
				transacao.Rollback();
				throw new Exception("Ocorreu uma falha ao deletar o mensagem de retorno do contribuinte.", ex);
			}
			finally
			{
				transacao.Commit();
			}
		}

		public void LimparMensagemRetornoContribuinte(Bimestre bimestre)
		{
			var transacao = sessao.BeginTransaction();

			try
			{
				// Every record of the bimester is deleted in this one transaction; an empty
				// bimester deletes nothing.
				foreach (var registro in ObterTodos()
					.Where(f => f.Ano == bimestre.DataInicial.Year && f.Bimestre == bimestre.Numero))
				{
					if (registro != null)
					{
						sessao.Delete(registro);
					}
				}
			}
			catch (Exception ex)
			{
				transacao.Rollback();
				throw new Exception("Ocorreu uma falha ao deletar o mensagem de retorno do contribuinte.", ex);
			}
			finally
			{
				transacao.Commit();
			}
		}
	}
}
