/*
 * Persists and removes return messages for credit write-offs through the session inherited from
 * the base repository. Lookups are LINQ queries over ObterTodos, so their filters run in the
 * database when enumerated. Each write method begins its own transaction and commits after all its
 * changes. On any error it rolls back and rethrows a generic Exception that carries the original
 * as its inner exception. Records are found either by year, bimester and launch identifiers or by
 * year, bimester and a nossoNumero inside Descricao.
 */
using JALTENOR.AR.Dominio;
using JALTENOR.AR.Dominio.Contratos;
using JALTENOR.AR.Dominio.Contratos.Repositorio;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Runtime.CompilerServices;


namespace JALTENOR.AR.Repositorio
{
    public class MensagemRetornoBaixaCreditoTributarioRepositorio : RepositorioBase<MensagemRetornoBaixaCreditoTributario>, IMensagemRetornoBaixaCreditoTributarioRepositorio
    {
        /// <summary>
        /// Upserts a message by finding an existing record and overwriting only its Descricao,
        /// DtInclusao and CodigoRetornoTCE. When nothing matches, it saves the given object as a
        /// new record. When a match exists, the incoming object itself is not persisted and its
        /// other fields are ignored.
        /// </summary>
        public void AtualizarMensagemRetorno(MensagemRetornoBaixaCreditoTributario mensagemRetornoBaixaCreditoTributario, long nossoNumero = 0)
        {
            // This is a local transaction, separate from the base class transacao field, so the
            // base Dispose never commits it.
            var transacao = sessao.BeginTransaction();
            try
            {
                MensagemRetornoBaixaCreditoTributario mensagemRetorno = null;

                // A positive AnoLancamento selects matching on the full launch key, including
                // CodigoSequencialBaixa.
                if (mensagemRetornoBaixaCreditoTributario.AnoLancamento > 0)
                {
                    mensagemRetorno = ObterTodos().FirstOrDefault(f => f.Ano == mensagemRetornoBaixaCreditoTributario.Ano &&
                                                                       f.Bimestre == mensagemRetornoBaixaCreditoTributario.Bimestre &&
                                                                       f.AnoLancamento == mensagemRetornoBaixaCreditoTributario.AnoLancamento &&
                                                                       f.CodigoLancamento == mensagemRetornoBaixaCreditoTributario.CodigoLancamento &&
                                                                       f.CodigoSequencialBaixa == mensagemRetornoBaixaCreditoTributario.CodigoSequencialBaixa &&
                                                                       f.NrInscricaoImobiliaria == mensagemRetornoBaixaCreditoTributario.NrInscricaoImobiliaria &&
                                                                       f.NrMatriculaContribuinte == mensagemRetornoBaixaCreditoTributario.NrMatriculaContribuinte);
                }
                else
                {
                    // Without a launch year, matching falls back to a substring test on Descricao.
                    // For example, nossoNumero 123 also matches a description holding 41234, and
                    // the default 0 matches any description containing a zero.
                    mensagemRetorno = ObterTodos().FirstOrDefault(f => f.Ano == mensagemRetornoBaixaCreditoTributario.Ano &&
                                                                       f.Bimestre == mensagemRetornoBaixaCreditoTributario.Bimestre &&
                                                                       f.Descricao.Contains(nossoNumero.ToString()));
                }


                // Only the first match is updated, even if several rows satisfy the filter.
                if (mensagemRetorno != null)
                {
                    mensagemRetorno.Descricao = mensagemRetornoBaixaCreditoTributario.Descricao;
                    mensagemRetorno.DtInclusao = mensagemRetornoBaixaCreditoTributario.DtInclusao;
                    mensagemRetorno.CodigoRetornoTCE = mensagemRetornoBaixaCreditoTributario.CodigoRetornoTCE;


                    sessao.SaveOrUpdate(mensagemRetorno);
                }
                else
                {
                    sessao.Save(mensagemRetornoBaixaCreditoTributario);
                }

                transacao.Commit();
            }
            catch (Exception ex)
            {
                transacao.Rollback();
                throw new Exception("Ocorreu uma falha ao registrar o mensagem de retorno da baixa de crédito tributário.", ex);
            }

        }

        /// <summary>
        /// Deletes the first message matching the launch key, which here does not include
        /// CodigoSequencialBaixa. When nossoNumero is positive, it also deletes every message whose
        /// Descricao contains that number, regardless of year or bimester. Both deletions share one
        /// transaction, so a failure in the second also undoes the first.
        /// </summary>
        public void RemoverMensagemRetornoRevisaoLancamentoCreditoTributario(short ano, short bimestre, short anoLancamento, string codigoLancamento, string nrInscricaoImobiliaria, string nrMatriculaContribuinte, long nossoNumero)
        {
            var transacao = sessao.BeginTransaction();
            try
            {
                var mensagemRetorno = ObterTodos().FirstOrDefault(f => f.Ano == ano &&
                                                                      f.Bimestre == bimestre &&
                                                                      f.AnoLancamento == anoLancamento &&
                                                                      f.CodigoLancamento == codigoLancamento &&
                                                                      f.NrInscricaoImobiliaria == nrInscricaoImobiliaria &&
                                                                      f.NrMatriculaContribuinte == nrMatriculaContribuinte);
                if (mensagemRetorno != null)
                {

                    sessao.Delete(mensagemRetorno);

                }

                if (nossoNumero > 0)
                {
                    var mensagensRetorno = ObterTodos().Where(w => w.Descricao.Contains(nossoNumero.ToString()));
                    // Count runs as its own database query before the loop enumerates the same
                    // query again.
                    if (mensagensRetorno != null && mensagensRetorno.Count() > 0)
                    {
                        foreach (var mensagemRetornoBaixaCredito in mensagensRetorno)
                        {
                            sessao.Delete(mensagemRetornoBaixaCredito);
                        }
                    }
                }

                transacao.Commit();
            }
            catch (Exception ex)
            {
                transacao.Rollback();
                throw new Exception("Ocorreu uma falha ao deletar o mensagem de retorno do lançamento de crédtio tributário.", ex);
            }
        }

        public IList<MensagemRetornoBaixaCreditoTributario> ObterPorBimestre(Bimestre bimestre)
        {
            try
            {
                // ToList runs the query inside the try, so database errors are wrapped here rather
                // than surfacing later at enumeration.
                return ObterTodos().Where(f => f.Ano == bimestre.DataInicial.Year && f.Bimestre == bimestre.Numero).ToList();
            }
            catch (Exception ex)
            {
                throw new Exception("Ocorreu uma falha ao obter a mensagem de retorno da baixa de credito tributario.", ex);
            }
        }

        /// <summary>
        /// Deletes every message of the bimester one at a time, selected by the year of DataInicial
        /// and by Numero, all within a single transaction.
        /// </summary>
        public void LimparMensagemRetornoBaixaCreditosTributarios(Bimestre bimestre)
        {
            var transacao = sessao.BeginTransaction();
            try
            {
                var mensagensRetorno = ObterTodos().Where(f => f.Ano == bimestre.DataInicial.Year && f.Bimestre == bimestre.Numero);
                foreach (var mensagemRetorno in mensagensRetorno)
                {
                    if (mensagemRetorno != null)
                    {
                        sessao.Delete(mensagemRetorno);
                    }
                }

                transacao.Commit();
            }
            catch (Exception ex)
            {
                transacao.Rollback();
                throw new Exception("Ocorreu uma falha ao deletar o mensagem de retorno da baixa de credito tributario.", ex);
            }
        }
    }
}
