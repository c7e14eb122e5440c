/*
 * Keeps MensagemRetornoLancamentoCreditoTributario records. Before the upsert, a DataMovimento
 * equal to DateTime.MinValue is replaced by a fixed minimum date. The upsert then finds a record
 * by Ano, Bimestre, AnoLancamento and CodigoLancamento and copies Descricao, DtInclusao and
 * CodigoRetornoTCE onto it, or saves the argument when none exists. Removal uses a different key
 * of Ano, Bimestre, DataMovimento, TipoHistorico, NrSequencia and NossoNumero. The bimester
 * methods read or delete by Ano and Bimestre.
 */
using JALTENOR.AR.Dominio;
using JALTENOR.AR.Dominio.Contratos;
using System;
using System.Collections.Generic;
using System.Linq;

namespace JALTENOR.AR.Repositorio
{
	public class MensagemRetornoLancamentoCreditoTributarioRepositorio : RepositorioBase<MensagemRetornoLancamentoCreditoTributario>, IMensagemRetornoLancamentoCreditoTributarioRepositorio
    {
		public void AtualizarMensagemRetorno(MensagemRetornoLancamentoCreditoTributario mensagemRetornoLancamentoCreditoTributario)
		{
			DateTime dataMinima = new DateTime(1753, 01, 1);
			// A DataMovimento equal to DateTime.MinValue is swapped for dataMinima on the argument
			// itself, before the transaction starts; any other date is kept as given.
			if (mensagemRetornoLancamentoCreditoTributario.DataMovimento == DateTime.MinValue)
			{
				mensagemRetornoLancamentoCreditoTributario.DataMovimento = dataMinima;
			}

			var transacao = sessao.BeginTransaction();

			try
			{
				// The lookup ignores DataMovimento, and the update branch does not copy it, so the
				// normalized date is stored only when the argument is saved as a new record.
				var registro = ObterTodos().FirstOrDefault(
					f => f.Ano == mensagemRetornoLancamentoCreditoTributario.Ano
					&& f.Bimestre == mensagemRetornoLancamentoCreditoTributario.Bimestre
					&& f.AnoLancamento == mensagemRetornoLancamentoCreditoTributario.AnoLancamento
					&& f.CodigoLancamento == mensagemRetornoLancamentoCreditoTributario.CodigoLancamento);

				if (registro != null)
				{
					registro.Descricao = mensagemRetornoLancamentoCreditoTributario.Descricao;
					registro.DtInclusao = mensagemRetornoLancamentoCreditoTributario.DtInclusao;
					registro.CodigoRetornoTCE = mensagemRetornoLancamentoCreditoTributario.CodigoRetornoTCE;
					sessao.SaveOrUpdate(registro);
				}
				else
				{
					sessao.Save(mensagemRetornoLancamentoCreditoTributario);
				}
			}
			catch (Exception ex)
			{
				transacao.Rollback();
				throw new Exception("Ocorreu uma falha ao registrar o mensagem de retorno do lançamento de crédito tributário.", ex);
			}
			finally
			{
				transacao.Commit();
			}
		}

		public void RemoverMensagemRetornoLancamentoCreditoTributario(short ano, short bimestre, DateTime dataMovimento, short tipoHistorico, short nrSequencia, long nossoNumero)
		{
			var transacao = sessao.BeginTransaction();
			try
			{
				// DataMovimento is compared exactly, so a message stored with dataMinima is found
				// only when that same value is passed, not DateTime.MinValue.
				MensagemRetornoLancamentoCreditoTributario registro = ObterTodos()
					.FirstOrDefault(f => f.Ano == ano
					&& f.Bimestre == bimestre
					&& f.DataMovimento == dataMovimento
					&& f.TipoHistorico == tipoHistorico
					&& f.NrSequencia == nrSequencia
					&& f.NossoNumero == nossoNumero);

				if (registro != null)
				{
					sessao.Delete(registro);
				}
			}
			catch (Exception ex)
			{
				transacao.Rollback();
				throw new Exception("Ocorreu uma falha ao deletar o mensagem de retorno do lançamento de crédtio tributário.", ex);
			}
			finally
			{
				transacao.Commit();
			}
		}

		/// <summary>
		/// Returns a new list filtered by the bimester's DataInicial.Year and Numero, without
		/// opening a transaction.
		/// </summary>
		public IList<MensagemRetornoLancamentoCreditoTributario> ObterPorBimestre(Bimestre bimestre)
		{
			try
			{
				return ObterTodos()
					.Where(f => f.Ano == bimestre.DataInicial.Year && f.Bimestre == bimestre.Numero)
					.ToList();
			}
			catch (Exception ex)
			{
				throw new Exception("Ocorreu uma falha ao obter a mensagem de retorno do lancamento de credito tributario.", ex);
			}
		}

		/// <summary>
		/// Deletes every message of the bimester in one transaction; when nothing matches, nothing
		/// is deleted.
		/// </summary>
		public void LimparMensagemLancamentoCreditoTributario(Bimestre bimestre)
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
				throw new Exception("Ocorreu uma falha ao deletar o mensagem de retorno do lancamento de credito tributario.", ex);
			}
			finally
			{
				transacao.Commit();
			}
		}
	}
}
