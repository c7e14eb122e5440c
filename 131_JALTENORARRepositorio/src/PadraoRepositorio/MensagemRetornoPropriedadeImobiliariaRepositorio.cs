/*
 * Stores, lists and deletes MensagemRetornoPropriedadeImobiliaria messages through the session
 * sessao and the ObterTodos query from RepositorioBase. A message is identified by year, bimestre,
 * registration type, inscription key and contributor code. AtualizarMensagemRetorno inserts or
 * updates on those five values, and RemoverMensagemRetornoCadastroPropriedadeImobiliaria deletes
 * the one matching them. ObterPorBimestre selects all messages of one bimestre, and
 * LimparMensagemRetornoPropriedadeImobiliaria deletes them. Each writing method opens its own
 * transaction on sessao and commits it in its finally block.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using JALTENOR.AR.Dominio;
using JALTENOR.AR.Dominio.Contratos;
using NHibernate.Linq;

namespace JALTENOR.AR.Repositorio.PadraoRepositorio
{
    public class MensagemRetornoPropriedadeImobiliariaRepositorio : RepositorioBase<MensagemRetornoPropriedadeImobiliaria>, IMensagemRetornoPropriedadeImobiliariaRepositorio
    {
        /// <summary>
        /// Insert-or-update: looks for a saved message with the same Ano, Bimestre,
        /// CodTipoCadastro, CodigoChaveInscricao and CodigoContribuinte. If one exists, only
        /// Descricao, DtInclusao and CodigoRetornoTCE are copied onto it. Otherwise the given
        /// object itself is saved as a new row.
        /// </summary>
        public void AtualizarMensagemRetorno(MensagemRetornoPropriedadeImobiliaria mensagemRetorno)
        {
            var tx = sessao.BeginTransaction();

            try
            {
                // If more than one saved row matches the five values, only the first one returned
                // is updated.
                var mensagemRetornoSalva = ObterTodos()
                    .FirstOrDefault(f => f.Ano == mensagemRetorno.Ano &&
                                         f.Bimestre == mensagemRetorno.Bimestre &&
                                         f.CodTipoCadastro == mensagemRetorno.CodTipoCadastro &&
                                         f.CodigoChaveInscricao == mensagemRetorno.CodigoChaveInscricao &&
                                         f.CodigoContribuinte == mensagemRetorno.CodigoContribuinte);

                if (mensagemRetornoSalva != null)
                {
                    mensagemRetornoSalva.Descricao = mensagemRetorno.Descricao;
                    mensagemRetornoSalva.DtInclusao = mensagemRetorno.DtInclusao;
                    mensagemRetornoSalva.CodigoRetornoTCE = mensagemRetorno.CodigoRetornoTCE;
                    // The copied fields are written to the database when the transaction is
                    // committed in the finally block.
                    sessao.SaveOrUpdate(mensagemRetornoSalva);
                }
                else
                {
                    sessao.Save(mensagemRetorno);
                }
            }
            catch (Exception e)
            {
                // The error is rethrown wrapped in a new Exception that keeps the original as its
                // InnerException.
                tx.Rollback();

                throw new Exception("Ocorreu uma falha ao registrar o mensagem de retorno do cadastro imobiliário.", e);
            }
            finally
            {
                tx.Commit();
            }
        }

        /// <summary>
        /// Returns every message whose Ano equals the year of bimestre.DataInicial and whose
        /// Bimestre equals bimestre.Numero, or an empty list when none match. It runs outside any
        /// transaction, and any failure is rethrown wrapped with the original as inner exception.
        /// </summary>
        public IList<MensagemRetornoPropriedadeImobiliaria> ObterPorBimestre(Bimestre bimestre)
        {
            try
            {
                return ObterTodos().Where(f => f.Ano == bimestre.DataInicial.Year &&
                                               f.Bimestre == bimestre.Numero).ToList();
            }
            catch (Exception e)
            {
                throw new Exception("Ocorreu uma falha ao obter a mensagem de retorno de propriedade imobiliária.", e);
            }
        }

        /// <summary>
        /// Deletes the message matching all five arguments, comparing nrInscricaoImobiliaria with
        /// CodigoChaveInscricao and nrMatriculaContribuinte with CodigoContribuinte. When nothing
        /// matches it deletes nothing and raises no error.
        /// </summary>
        public void RemoverMensagemRetornoCadastroPropriedadeImobiliaria(short codTipoCadastro, string nrInscricaoImobiliaria, string nrMatriculaContribuinte, short bimestre, short ano)
        {
            var tx = sessao.BeginTransaction();

            try
            {
                var mensagemRetorno = ObterTodos()
                    .FirstOrDefault(m => m.Ano == ano &&
                                         m.Bimestre == bimestre &&
                                         m.CodTipoCadastro == codTipoCadastro &&
                                         m.CodigoChaveInscricao == nrInscricaoImobiliaria &&
                                         m.CodigoContribuinte == nrMatriculaContribuinte);

                if (mensagemRetorno != null)
                {
                    // Only the first match is deleted, even if several rows share the five values.
                    sessao.Delete(mensagemRetorno);
                }
            }
            catch (Exception e)
            {
                tx.Rollback();

                throw new Exception("Ocorreu uma falha ao deletar o mensagem de retorno do cadastro propriedade imobiliário.", e);
            }
            finally
            {
                tx.Commit();
            }
        }

        /// <summary>
        /// Deletes every message of the given bimestre, using the same year and number filter as
        /// ObterPorBimestre. All deletions belong to one transaction and are committed together.
        /// </summary>
        public void LimparMensagemRetornoPropriedadeImobiliaria(Bimestre bimestre)
        {
            var tx = sessao.BeginTransaction();

            try
            {
                foreach (var mensagemRetorno in ObterTodos()
                    .Where(f => f.Ano == bimestre.DataInicial.Year &&
                                f.Bimestre == bimestre.Numero))
                {
                    if (mensagemRetorno != null)
                    {
                        sessao.Delete(mensagemRetorno);
                    }
                }
            }
            catch (Exception e)
            {
                tx.Rollback();

                throw new Exception("Ocorreu uma falha ao deletar o mensagem de retorno do cadastro propriedade imobiliário.", e);
            }
            finally
            {
                tx.Commit();
            }
        }
    }
}
