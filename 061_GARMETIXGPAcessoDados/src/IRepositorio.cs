using Dapper.Contrib.Extensions;
using GARMETIX.GP.AcessoDados.Bancos;
using GARMETIX.GP.AcessoDados.ConnFactory;
using System.Collections.Generic;

namespace GARMETIX.GP.AcessoDados
{
    /// <summary>
    /// Generic data-access contract for entity type T.
    /// </summary>
    public interface IRepositorio<T> where T : class
    {
        /// <summary>
        /// Get all entities.
        /// </summary>
        IEnumerable<T> Find(string query, object param);
        /// <summary>
        /// Get entity by ID.
        /// </summary>
        T Get(long id);
        /// <summary>
        /// Get all entities.
        /// </summary>
        IEnumerable<T> GetAll();
        /// <summary>
        /// Insert a new entity.
        /// </summary>
        long Insert(T obj);
        /// <summary>
        /// Insert a new entity.
        /// </summary>
        long Insert(IEnumerable<T> list);

        /// <summary>
        /// Update an entity.
        /// </summary>
        bool Update(T obj);
        /// <summary>
        /// Update an entity.
        /// </summary>
        bool Update(IEnumerable<T> list);

        /// <summary>
        /// Delete an entity.
        /// </summary>
        bool Delete(T obj);
        /// <summary>
        /// Delete an entity.
        /// </summary>
        bool Delete(IEnumerable<T> list);

        /// <summary>
        /// Delete all entities.
        /// </summary>
        bool DeleteAll();
    }
}
