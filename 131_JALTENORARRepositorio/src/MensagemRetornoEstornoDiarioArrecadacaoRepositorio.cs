/*
 * Keeps the return messages of reversals of daily collection entries. AtualizarMensagemRetorno
 * finds a match by Ano, Bimestre, AnoCodigoSequencialDiarioArrecadacao,
 * CodigoSequencialDiarioArrecadacao and CodigoSequencialEstorno. When that year field is not
 * positive, it searches instead for a nossoNumero inside Descricao. It then copies Descricao,
 * DtInclusao and CodigoRetornoTCE onto the match, or saves the argument if there is none. Removal
 * deletes one key match plus, for a positive nossoNumero, every message mentioning it. Limpar
 * clears a whole bimester, and each write runs in its own transaction and wraps failures in a new
 * Exception.
 */
using System.Collections.Generic;
using JALTENOR.AR.Dominio;
using JALTENOR.AR.Dominio.Contratos;
using System;
using System.Linq;

namespace JALTENOR.AR.Repositorio
{
	public class MensagemRetornoEstornoDiarioArrecadacaoRepositorio : RepositorioBase<MensagemRetornoEstornoDiarioArrecadacao>, IMensagemRetornoEstornoDiarioArrecadacaoRepositorio
    {
		public void AtualizarMensagemRetorno(MensagemRetornoEstornoDiarioArrecadacao mensagemRetornoEstornoDiario, long nossoNumero = 0)
		{
			var transacao = sessao.BeginTransaction();

			try
			{
				MensagemRetornoEstornoDiarioArrecadacao registro = null;
				// Zero or a negative AnoCodigoSequencialDiarioArrecadacao switches to the
				// description search with the given nossoNumero, which is 0 if the caller omits
				// it.
				if (mensagemRetornoEstornoDiario.AnoCodigoSequencialDiarioArrecadacao > 0)
				{
					registro = ObterTodos()
					.FirstOrDefault(f => f.Ano == mensagemRetornoEstornoDiario.Ano
					&& f.Bimestre == mensagemRetornoEstornoDiario.Bimestre
					&& f.AnoCodigoSequencialDiarioArrecadacao == mensagemRetornoEstornoDiario.AnoCodigoSequencialDiarioArrecadacao
					&& f.CodigoSequencialDiarioArrecadacao == mensagemRetornoEstornoDiario.CodigoSequencialDiarioArrecadacao
					&& f.CodigoSequencialEstorno == mensagemRetornoEstornoDiario.CodigoSequencialEstorno);
				}
				else
				{
					// Because this is a substring test, nossoNumero 55 also matches a Descricao
					// containing 1550.
					registro = ObterTodos()
					.FirstOrDefault(f => f.Ano == mensagemRetornoEstornoDiario.Ano
					&& f.Bimestre == mensagemRetornoEstornoDiario.Bimestre
					&& f.Descricao.Contains(nossoNumero.ToString()));
				}

				if (registro != null)
				{
					registro.Descricao = mensagemRetornoEstornoDiario.Descricao;
					registro.DtInclusao = mensagemRetornoEstornoDiario.DtInclusao;
					registro.CodigoRetornoTCE = mensagemRetornoEstornoDiario.CodigoRetornoTCE;
					sessao.SaveOrUpdate(registro);
				}
				else
				{
					sessao.Save(mensagemRetornoEstornoDiario);
				}
			}
			catch (Exception ex)
			{
				transacao.Rollback();
				throw new Exception("Ocorreu uma falha ao registrar o mensagem de retorno do estrono do diario de arrecadação.", ex);
			}
			finally
			{
				transacao.Commit();
			}
		}

		public void RemoverMensagemRetornoEstornoDiarioArrecadacao(short ano, short bimestre, short anoCodigoSequencialDiarioArrecadacao, string codigoSequencialDiarioArrecadacao, long nossoNumero)
		{
			var transacao = sessao.BeginTransaction();

			try
			{
				// Unlike the update lookup, this one does not compare CodigoSequencialEstorno.
				// When one daily entry has several reversal messages, the first match found is the
				// one deleted.
				MensagemRetornoEstornoDiarioArrecadacao registro = ObterTodos()
					.FirstOrDefault(f => f.Ano == ano
					&& f.Bimestre == bimestre
					&& f.AnoCodigoSequencialDiarioArrecadacao == anoCodigoSequencialDiarioArrecadacao
					&& f.CodigoSequencialDiarioArrecadacao == codigoSequencialDiarioArrecadacao);


				if (registro != null)
				{
					sessao.Delete(registro);
				}

				if (nossoNumero > 0)
				{
					// Searches all periods, not only the given Ano and Bimestre, and deletes each
					// message whose Descricao contains the number.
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
				throw new Exception("Ocorreu uma falha ao deletar o mensagem de retorno do estrono do diario de arrecadação.", ex);
			}
			finally
			{
				transacao.Commit();
			}
		}

		public IList<MensagemRetornoEstornoDiarioArrecadacao> ObterPorBimestre(Bimestre bimestre)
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
		/// Deletes every reversal message whose Ano and Bimestre equal the bimester's
		/// DataInicial.Year and Numero.
		/// </summary>
		public void LimparMensagemRetornoEstornoDiarioArrecadacao(Bimestre bimestre)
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
