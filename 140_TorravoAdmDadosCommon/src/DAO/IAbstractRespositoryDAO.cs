/*
 * Adds single-object lookup, saving, deleting, existence checks, raw command execution,
 * transaction control and enumeration of M to IAbstractDAO.
 */
using System.Collections.Generic;

namespace Torravo.AdmDados.Common.DAO
{
    public interface IAbstractRespositoryDAO<M> : IAbstractDAO<M>, IEnumerable<M>
    {
        M Find(M obj);
        M Post(M obj);
        void Delete(M obj);
        bool Exists(M obj);

        void Execute(string commandSql);

        void BeginTransaction();
        void Commit();
        void Rollback();
    }
}
