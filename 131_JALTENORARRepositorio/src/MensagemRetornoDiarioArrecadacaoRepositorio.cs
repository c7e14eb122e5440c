/*
 * Keeps the return messages of daily collection entries. A message is found by its full key (Ano,
 * Bimestre, AnoLancamento, CodigoLancamento, NrInscricaoImobiliaria, NrMatriculaContribuinte) or,
 * when AnoLancamento is not positive, by Ano, Bimestre and the text of a nossoNumero inside
 * Descricao. The upsert copies Descricao, DtInclusao and CodigoRetornoTCE onto a match or saves
 * the argument. Removal deletes the full-key match and then, for a positive nossoNumero, every
 * message whose Descricao contains it. Each write runs in its own transaction and wraps failures
 * in a new Exception.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using JALTENOR.AR.Dominio;
using JALTENOR.AR.Dominio.Contratos;

namespace JALTENOR.AR.Repositorio
{
	public class MensagemRetornoDiarioArrecadacaoRepositorio : RepositorioBase<MensagemRetornoDiarioArrecadacao>, IMensagemRetornoDiarioArrecadacaoRepositorio
    {
		public void AtualizarMensagemRetorno(MensagemRetornoDiarioArrecadacao mensagemRetornoDiarioArrecadacao, long nossoNumero = 0)
		{
			var transacao = sessao.BeginTransaction();
			try
			{
				MensagemRetornoDiarioArrecadacao registro = null;
				// A positive AnoLancamento selects the full-key lookup. Zero or a negative value
				// falls back to the description search, whose nossoNumero defaults to 0 when the
				// caller omits it.
				if (mensagemRetornoDiarioArrecadacao.AnoLancamento > 0)
				{
					registro = ObterTodos()
					.FirstOrDefault(f => f.Ano == mensagemRetornoDiarioArrecadacao.Ano
					&& f.Bimestre == mensagemRetornoDiarioArrecadacao.Bimestre
					&& f.AnoLancamento == mensagemRetornoDiarioArrecadacao.AnoLancamento
					&& f.CodigoLancamento == mensagemRetornoDiarioArrecadacao.CodigoLancamento
					&& f.NrInscricaoImobiliaria == mensagemRetornoDiarioArrecadacao.NrInscricaoImobiliaria
					&& f.NrMatriculaContribuinte == mensagemRetornoDiarioArrecadacao.NrMatriculaContribuinte);
				}
				else
				{
					// Contains tests the decimal text of nossoNumero as a substring, so 123 also
					// matches a Descricao holding 41234.
					registro = ObterTodos()
					.FirstOrDefault(f => f.Ano == mensagemRetornoDiarioArrecadacao.Ano
					&& f.Bimestre == mensagemRetornoDiarioArrecadacao.Bimestre
					&& f.Descricao.Contains(nossoNumero.ToString()));
				}

				if (registro != null)
				{
					registro.Descricao = mensagemRetornoDiarioArrecadacao.Descricao;
					registro.DtInclusao = mensagemRetornoDiarioArrecadacao.DtInclusao;
					registro.CodigoRetornoTCE = mensagemRetornoDiarioArrecadacao.CodigoRetornoTCE;
					sessao.SaveOrUpdate(registro);
				}
				else
				{
					sessao.Save(mensagemRetornoDiarioArrecadacao);
				}
			}
			catch (Exception ex)
			{
				transacao.Rollback();
				throw new Exception("Ocorreu uma falha ao registrar o mensagem de retorno do diario de arrecadação.", ex);
			}
			finally
			{
				transacao.Commit();
			}
		}

		public void RemoverMensagemRetornoDiarioArrecadacao(short ano, short bimestre, short anoLancamento, long codigoLancamento, string nrInscricaoImobiliaria, string nrMatriculaContribuinte, long nossoNumero)
		{
			var transacao = sessao.BeginTransaction();
			try
			{
				// codigoLancamento is compared through its ToString text, so 42 matches a stored
				// "42" but not "042".
				MensagemRetornoDiarioArrecadacao registro = ObterTodos()
					.FirstOrDefault(f => f.Ano == ano
					&& f.Bimestre == bimestre
					&& f.AnoLancamento == anoLancamento
					&& f.CodigoLancamento == codigoLancamento.ToString()
					&& f.NrInscricaoImobiliaria == nrInscricaoImobiliaria
					&& f.NrMatriculaContribuinte == nrMatriculaContribuinte);

				if (registro != null)
				{
					sessao.Delete(registro);
				}

				// This pass is not limited by Ano or Bimestre, so matching messages from any
				// period are deleted. Zero or a negative nossoNumero skips it.
				if (nossoNumero > 0)
				{
					var registros = ObterTodos()
						.Where(w => w.Descricao.Contains(nossoNumero.ToString()));
					if (registros != null && registros.Count() > 0)
					{
						foreach (var reg in registros)
						{
							sessao.Delete(reg);
						}
					}
				}
			}
			catch (Exception ex)
			{
				transacao.Rollback();
				throw new Exception("Ocorreu uma falha ao deletar o mensagem de retorno do diario de arrecadação.", ex);
			}
			finally
			{
				transacao.Commit();
			}
		}

		/// <summary>
		/// Read-only query without a transaction; it returns a new list, which is empty when the
		/// bimester has no messages.
		/// </summary>
		public IList<MensagemRetornoDiarioArrecadacao> ObterPorBimestre(Bimestre bimestre)
		{
			try
			{
				return ObterTodos()
					.Where(f => f.Ano == bimestre.DataInicial.Year && f.Bimestre == bimestre.Numero)
					.ToList();
			}
			catch (Exception ex)
			{
				throw new Exception("Ocorreu uma falha ao obter a mensagem de retorno do diario de arrecadação.", ex);
			}
		}

		/// <summary>
		/// Deletes every message of the bimester inside one transaction; on failure, the rollback
		/// discards the deletions made so far.
		/// </summary>
		public void LimparMensagemRetornoDiarioArrecadacao(Bimestre bimestre)
		{
			var transacao = sessao.BeginTransaction();

			try
			{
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
				throw new Exception("Ocorreu uma falha ao deletar o mensagem de retorno da revisão do diario de arrecadação.", ex);
			}
			finally
			{
				transacao.Commit();
			}
		}
	}
}
