/*
 * Manages return messages for property registers, identified by year, bimester, register type and
 * property registration number, using the base repository session. Updating inserts a record or
 * overwrites the matching one, removal deletes a single match, and cleanup deletes a whole
 * bimester. Each write runs in its own local transaction that commits at the end. On error it
 * rolls back and rethrows a generic Exception wrapping the cause.
 */
using System;
using System.Collections.Generic;
using JALTENOR.AR.Dominio;
using NHibernate;
using System.Linq;
namespace JALTENOR.AR.Repositorio
{
    public class MensagemRetornoCadastroImobiliarioRepositorio : RepositorioBase<MensagemRetornoCadastroImobiliario>, IMensagemRetornoCadastroImobiliarioRepositorio
    {
        /// <summary>
        /// Looks up an existing record by Ano, Bimestre, CodTipoCadastro and
        /// NumeroInscricaoImobiliaria. On a match, only Descricao, DtInclusao and CodigoRetornoTCE
        /// are copied onto it; otherwise the given object is saved as a new record.
        /// </summary>
        public void AtualizarMensagemRetorno(MensagemRetornoCadastroImobiliario mensagemRetornoCadastroImobiliario)
        {
            var transacao = sessao.BeginTransaction();

            try
            {
                var mensagemRetorno = ObterTodos().FirstOrDefault(x => x.Ano == mensagemRetornoCadastroImobiliario.Ano &&
                                                                       x.Bimestre == mensagemRetornoCadastroImobiliario.Bimestre &&
                                                                       x.CodTipoCadastro == mensagemRetornoCadastroImobiliario.CodTipoCadastro &&
                                                                       x.NumeroInscricaoImobiliaria == mensagemRetornoCadastroImobiliario.NumeroInscricaoImobiliaria);

                if (mensagemRetorno != null)
                {
                    mensagemRetorno.Descricao = mensagemRetornoCadastroImobiliario.Descricao;
                    mensagemRetorno.DtInclusao = mensagemRetornoCadastroImobiliario.DtInclusao;
                    mensagemRetorno.CodigoRetornoTCE = mensagemRetornoCadastroImobiliario.CodigoRetornoTCE;

                    // The entity is already loaded in this session, so its changes reach the
                    // database when the transaction commits.
                    sessao.SaveOrUpdate(mensagemRetorno);
                }
                else
                {
                    sessao.Save(mensagemRetornoCadastroImobiliario);
                }

                transacao.Commit();
            }
            catch (Exception ex)
            {
                transacao.Rollback();
                throw new Exception("Ocorreu uma falha ao registrar o mensagem de retorno do cadastro imobiliário.", ex);
            }
        }

        public IList<MensagemRetornoCadastroImobiliario> ObterPorBimestre(Bimestre bimestre)
        {
            try
            {
                // ToList materialises the results within the try, so query failures receive the
                // wrapping message.
                return ObterTodos().Where(f => f.Ano == bimestre.DataInicial.Year && f.Bimestre == bimestre.Numero).ToList();
            }
            catch (Exception ex)
            {
                throw new Exception("Ocorreu uma falha ao obter a mensagem de retorno do cadastro imobiliário.", ex);
            }
        }

        /// <summary>
        /// Deletes only the first record matching the four-part key, so any duplicates remain. When
        /// nothing matches, an empty transaction is still committed.
        /// </summary>
        public void RemoverMensagemRetornoCadastroImobiliario(short codTipoCadastro, string nrInscricaoImobiliaria, short bimestre, short ano)
        {
            var transacao = sessao.BeginTransaction();

            try
            {
                var mensagemRetorno = ObterTodos().FirstOrDefault(x => x.Ano == ano &&
                                                                       x.Bimestre == bimestre &&
                                                                       x.CodTipoCadastro == codTipoCadastro &&
                                                                       x.NumeroInscricaoImobiliaria == nrInscricaoImobiliaria);

                if (mensagemRetorno != null)
                {
                    sessao.Delete(mensagemRetorno);
                }

                transacao.Commit();
            }
            catch (Exception ex)
            {
                transacao.Rollback();
                throw new Exception("Ocorreu uma falha ao registrar o mensagem de retorno do imovel.", ex);
            }
        }

        /// <summary>
        /// Removes all messages of a bimester, taking the year from DataInicial. Deletions are
        /// issued one by one and committed together, so an error leaves none of them removed.
        /// </summary>
        public void LimparMensagemRetornoCadastroImobiliario(Bimestre bimestre)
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
                throw new Exception("Ocorreu uma falha ao deletar o mensagem de retorno do cadastro imobiliario.", ex);
            }
        }
    }
}
