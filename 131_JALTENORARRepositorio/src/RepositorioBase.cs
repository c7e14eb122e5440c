/*
 * Generic NHibernate repository that wraps one ISession for CRUD, queries and an optional explicit
 * transaction. The session comes either from SessionFactory or from the caller. Dispose commits
 * any open transaction, flushes the session and closes it. Expected order is IniciarTransacao, the
 * work, then ConfirmarTransacao or CancelarTransacao.
 */
using JALTENOR.AR.Dominio.Contratos.Repositorio;
using JALTENOR.AR.Repositorio;
using NHibernate;
using NHibernate.Linq;
using System;
using System.Linq;
using System.Linq.Expressions;
using System.Security.Authentication;

namespace JALTENOR.AR.Repositorio
{
    public class RepositorioBase<T> : IRepositorio<T>, IARRepositorio<T>, IDisposable where T : class
    {
        protected ISession sessao;
        protected ITransaction transacao;

        /// <summary>
        /// Opens a fresh session for this repository instance.
        /// </summary>
        public RepositorioBase()
        {
            this.sessao = SessionFactory.AbrirSessao();
        }

        /// <summary>
        /// Shares the caller's session, but Dispose still closes it.
        /// </summary>
        public RepositorioBase(ISession sessao)
        {
            this.sessao = sessao;
        }

        public void IniciarTransacao()
        {
            this.transacao = sessao.BeginTransaction();
        }

        public void ConfirmarTransacao()
        {
            this.transacao.Commit();
        }

        /// <summary>
        /// Rolls back, then disposes the transaction and closes the session, so the instance cannot
        /// be used afterwards.
        /// </summary>
        public void CancelarTransacao()
        {
            this.transacao.Rollback();            
            this.FecharTransacao();
            this.FecharSessao();
        }

        private void FecharTransacao()
        {
            this.transacao.Dispose();
            this.transacao = null;
        }

        private void FecharSessao()
        {
            sessao.Close();
            sessao.Dispose();
            this.sessao = null;
        }

        public void Atualizar(T entidade)
        {
            this.sessao.Update(entidade);
        }

        public void AtualizarOuSalvar(T entidade)
        {
            this.sessao.SaveOrUpdate(entidade);
        }

        public void Excluir(Guid id)
        {
            // Loads the entity first so the session deletes an instance it is tracking.
            var objeto = this.ObterPorId(id);
            this.sessao.Delete(objeto);
        }

        public T Inserir(T entidade)
        {
            sessao.Save(entidade);
            return entidade;
        }

        public T ObterPorId(Guid id)
        {
            return this.sessao.Get<T>(id);
        }

        /// <summary>
        /// Returns a deferred query; filters added by callers are translated to SQL when the query
        /// is enumerated.
        /// </summary>
        public IQueryable<T> ObterTodos()
        {
            return this.sessao.Query<T>();
        }

        public void Dispose()
        {
            if (this.transacao != null)
            {
                ConfirmarTransacao();
            }

            if (this.sessao != null)
            {
                this.sessao.Flush();
                FecharSessao();
            }
        }
    }
}
