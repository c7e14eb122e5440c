/*
 * Extends AbstractDAO with save, lookup and transaction calls for a single model type M. Post
 * picks Update or Insert according to the subclass's Exists. Find returns the first item from the
 * subclass's Open. Execute, ExecuteScalar and the transaction methods all go to the default
 * Connection, except one Execute overload, which uses a cached connection chosen by id.
 * Enumeration walks a private list created in the constructor.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Collections;

namespace Torravo.AdmDados.Common.DAO
{
    public abstract class AbstractRepositoryDAO<M> : AbstractDAO<M>, IAbstractRespositoryDAO<M>, IEnumerable<M>
    {
        private IList<M> _list;

        public abstract void Insert(M obj);

        public abstract void Update(M obj);

        public abstract void Delete(M obj);

        public abstract bool Exists(M obj);

        protected AbstractRepositoryDAO()
        {
            _list = new List<M>();
        }

        /// <summary>
        /// Returns the same object it received, so any Id that Insert sets is visible to the
        /// caller.
        /// </summary>
        public M Post(M obj)
        {
            if (Exists(obj))
            {
                Update(obj);
            }
            else
            {
                Insert(obj);
            }
            return obj;
        }

        /// <summary>
        /// Passes obj to Open as its filter. Returns default(M), which is null for reference types,
        /// when Open yields null or an empty list.
        /// </summary>
        public M Find(M obj)
        {
            var lst = Open(obj);
            if (lst != null && lst.Count > 0)
            {
                return lst.First();
            }
            else
            {
                return default(M);
            }
        }

        public void Execute(string commandSql)
        {
            Connection.Execute(commandSql);
        }

        public void Execute(string commandSql, string idConnection)
        {
            GetConnection(idConnection).Execute(commandSql);
        }

        public object ExecuteScalar(string commandSql)
        {
            return Connection.ExecuteScalar(commandSql);
        }

        protected T ExecuteScalar<T>(string comandoSql)
        {
            var obj = Connection.ExecuteScalar(comandoSql);
            if (obj != null)
            {
                return (T)Convert.ChangeType(obj, typeof(T));
            }
            else
            {
                return default(T);
            }
        }
        #region IEnumerable<M> Members

        public IEnumerator<M> GetEnumerator()
        {
            return _list.GetEnumerator();
        }

        #endregion

        #region IEnumerable Members

        IEnumerator IEnumerable.GetEnumerator()
        {
            return _list.GetEnumerator();
        }

        #endregion


        /// <summary>
        /// Starts a transaction on the default Connection, opening the connection first if needed.
        /// After this, each Commit or Rollback begins a fresh transaction, so later commands stay
        /// transactional until the connection closes.
        /// </summary>
        public void BeginTransaction()
        {
            Connection.BeginTransaction();
        }

        public void Commit()
        {
            Connection.Commit();
        }

        public void Rollback()
        {
            Connection.Rollback();
        }


    }
}
