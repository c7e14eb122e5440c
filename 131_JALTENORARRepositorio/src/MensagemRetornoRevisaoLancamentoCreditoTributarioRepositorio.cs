/*
 * Reads, upserts and deletes stored return messages for tributary credit revision entries, using
 * the session and ObterTodos from RepositorioBase. Rows are found by year and bimestre, and then
 * either by entry identifiers or by a nossoNumero that appears as text inside Descricao. Each
 * write method opens a transaction, rolls back and rethrows the error wrapped with a Portuguese
 * message on failure, and commits in its finally block.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using JALTENOR.AR.Dominio;
using JALTENOR.AR.Dominio.Contratos;
using JALTENOR.AR.Dominio.Contratos.Repositorio;
using NHibernate.Criterion;
using System.Linq.Expressions;

namespace JALTENOR.AR.Repositorio
{
    public class MensagemRetornoRevisaoLancamentoCreditoTributarioRepositorio : RepositorioBase<MensagemRetornoRevisaoLancamentoCreditoTributario>, IMensagemRetornoRevisaoLancamentoCreditoTributarioRepositorio
	{
        /// <summary>
        /// Upserts one message. If a stored row matches, Descricao, DtInclusao and CodigoRetornoTCE
        /// are copied onto it and its other fields are left as they were. If no row matches, the
        /// given object is saved as a new row.
        /// </summary>
        public void AtualizarMensagemRetorno(MensagemRetornoRevisaoLancamentoCreditoTributario mensagemRetornoRevisaoLancamentoCreditoTributario, long nossoNumero = 0)
		{
            var transacaoGravacao = sessao.BeginTransaction();
			try
			{
                MensagemRetornoRevisaoLancamentoCreditoTributario editado = null;

                // With a positive AnoLancamento the match uses seven key fields, including
                // CodigoSequencialRevisao. Otherwise it uses only Ano, Bimestre and a substring
                // test on Descricao, so a nossoNumero of 12345 matches any Descricao that contains
                // "12345". Only the first matching row is updated.
                if (mensagemRetornoRevisaoLancamentoCreditoTributario.AnoLancamento > 0)
                    editado = ObterTodos().FirstOrDefault(f => f.Ano == mensagemRetornoRevisaoLancamentoCreditoTributario.Ano
                                                && f.Bimestre == mensagemRetornoRevisaoLancamentoCreditoTributario.Bimestre
                                                && f.AnoLancamento == mensagemRetornoRevisaoLancamentoCreditoTributario.AnoLancamento
                                                && f.CodigoLancamento == mensagemRetornoRevisaoLancamentoCreditoTributario.CodigoLancamento 
                                                && f.CodigoSequencialRevisao == mensagemRetornoRevisaoLancamentoCreditoTributario.CodigoSequencialRevisao
                                                && f.NrInscricaoImobiliaria == mensagemRetornoRevisaoLancamentoCreditoTributario.NrInscricaoImobiliaria
                                                && f.NrMatriculaContribuinte == mensagemRetornoRevisaoLancamentoCreditoTributario.NrMatriculaContribuinte);
                else
                    editado = ObterTodos().FirstOrDefault(f => f.Ano == mensagemRetornoRevisaoLancamentoCreditoTributario.Ano
                                                && f.Bimestre == mensagemRetornoRevisaoLancamentoCreditoTributario.Bimestre 
                                                && f.Descricao.Contains(nossoNumero.ToString()));

                if (editado != null) 
				{
                    editado.Descricao = mensagemRetornoRevisaoLancamentoCreditoTributario.Descricao;
                    editado.DtInclusao = mensagemRetornoRevisaoLancamentoCreditoTributario.DtInclusao;
                    editado.CodigoRetornoTCE = mensagemRetornoRevisaoLancamentoCreditoTributario.CodigoRetornoTCE;
					sessao.SaveOrUpdate(editado);
				}
				else
                    sessao.Save(mensagemRetornoRevisaoLancamentoCreditoTributario);
			}
			catch (Exception ex)
			{
				transacaoGravacao.Rollback();
                throw new Exception("Ocorreu uma falha ao registrar o mensagem de retorno da revisão de lançamento de crédito tributário.", ex);
			}
			finally
			{
                // The Rollback in the catch block leaves the transaction inactive, so this commit
                // runs only when no exception occurred.
                if (transacaoGravacao.IsActive)
                    transacaoGravacao.Commit();
			}
		}

        /// <summary>
        /// First deletes the first row that matches the entry key. Then, when nossoNumero is
        /// positive, it also deletes every row whose Descricao contains that number, in any year or
        /// bimestre. Both steps share one transaction, so a failure in the second step rolls back
        /// the first.
        /// </summary>
        public void RemoverMensagemRetornoRevisaoLancamentoCreditoTributario(short ano, short bimestre, short anoLancamento, string codigoLancamento, short codTipoCadastro, string nrInscricaoImobiliaria, string nrMatriculaContribuinte, long nossoNumero)
		{
            var transacaoGravacao = sessao.BeginTransaction();
			try
			{
                // Unlike the lookup in AtualizarMensagemRetorno, this key uses CodTipoCadastro
                // instead of CodigoSequencialRevisao.
                var mensagemRetornoRevisaoLancamentoCreditoTributario = ObterTodos().FirstOrDefault(f => f.Ano == ano
                                                && f.Bimestre == bimestre 
                                                && f.AnoLancamento == anoLancamento 
                                                && f.CodigoLancamento == codigoLancamento
                                                && f.CodTipoCadastro == codTipoCadastro
                                                && f.NrInscricaoImobiliaria == nrInscricaoImobiliaria
                                                && f.NrMatriculaContribuinte == nrMatriculaContribuinte);

                if(mensagemRetornoRevisaoLancamentoCreditoTributario != null)
                    sessao.Delete(mensagemRetornoRevisaoLancamentoCreditoTributario);

                if (nossoNumero > 0)
                {
                    IQueryable<MensagemRetornoRevisaoLancamentoCreditoTributario> lstMensagem = ObterTodos().Where(w => w.Descricao.Contains(nossoNumero.ToString()));

                    // Count() evaluates the query once, and the foreach then evaluates it again to
                    // load the rows.
                    if (lstMensagem != null && lstMensagem.Count() > 0)
                    {
                        foreach (MensagemRetornoRevisaoLancamentoCreditoTributario mensagem in lstMensagem)
                        {
                            sessao.Delete(mensagem);
                        }
                    }
                }
			}
			catch (Exception ex)
			{
				transacaoGravacao.Rollback();
                throw new Exception("Ocorreu uma falha ao deletar o mensagem de retorno do lançamento de crédtio tributário.", ex);
			}
			finally
			{
				if (transacaoGravacao.IsActive)
				    transacaoGravacao.Commit();
			}
		}

        /// <summary>
        /// The year comes from bimestre.DataInicial.Year and the period from bimestre.Numero.
        /// Numero 3 with a DataInicial in year Y selects the rows with Ano Y and Bimestre 3. ToList
        /// runs the query inside the try block, so query errors are wrapped as well.
        /// </summary>
        public IList<MensagemRetornoRevisaoLancamentoCreditoTributario> ObterPorBimestre(Bimestre bimestre)
        {
            try
            {
                return ObterTodos().Where(f => f.Ano == bimestre.DataInicial.Year && f.Bimestre == bimestre.Numero).ToList();
            }
            catch (Exception ex)
            {
                throw new Exception("Ocorreu uma falha ao obter a mensagem de retorno da revisão de lançamento de credito tributario.", ex);
            }
        }

        /// <summary>
        /// Deletes every message that matches the same year and bimestre filter as
        /// ObterPorBimestre, all in one transaction, so either every deletion is committed or none
        /// is.
        /// </summary>
        public void LimparMensagemRetornoRevisaoLancamentoCreditoTributario(Bimestre bimestre)
        {
            var transacaoGravacao = sessao.BeginTransaction();
            try
            {
                var lstMensagemRetornoRevisaoLancamentoCreditoTributario = ObterTodos().Where(f => f.Ano == bimestre.DataInicial.Year && f.Bimestre == bimestre.Numero);

                foreach (MensagemRetornoRevisaoLancamentoCreditoTributario mensagemRetornoRevisaoLancamentoCreditoTributario in lstMensagemRetornoRevisaoLancamentoCreditoTributario)
                {
                    if (mensagemRetornoRevisaoLancamentoCreditoTributario != null)
                        sessao.Delete(mensagemRetornoRevisaoLancamentoCreditoTributario);
                }
            }
            catch (Exception ex)
            {
                transacaoGravacao.Rollback();
                throw new Exception("Ocorreu uma falha ao deletar o mensagem de retorno da revisão de lançamento de credito tributario.", ex);
            }
            finally
            {
                if (transacaoGravacao.IsActive)
                    transacaoGravacao.Commit();
            }
        }


    }
}
