// Stand-in for the Dapper.Contrib package, which is not served here: Get, GetAll, Insert, Update,
// Delete and DeleteAll of an entity (or a list of them) on a SQL Server connection, through Dapper.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using System.Reflection;
using System.Runtime.CompilerServices;

namespace Dapper.Contrib.Extensions
{
    public static class SqlMapperExtensions
    {
        public static T Get<T>(this IDbConnection connection, object id, IDbTransaction transaction = null, int? commandTimeout = null) where T : class
        {
            var type = typeof(T);
            var key = GetSingleKey<T>(nameof(Get));
            // Unlike the package, which builds a change-tracking proxy when T is an interface,
            // this stub maps the row straight onto T.
            var sql = $"select * from {GetTableName(type)} where [{key.Name}] = @id";
            var parametros = new DynamicParameters();
            parametros.Add("@id", id);
            return connection.Query<T>(sql, parametros, transaction, commandTimeout: commandTimeout).FirstOrDefault();
        }

        public static IEnumerable<T> GetAll<T>(this IDbConnection connection, IDbTransaction transaction = null, int? commandTimeout = null) where T : class
        {
            GetSingleKey<T>(nameof(GetAll));
            return connection.Query<T>($"select * from {GetTableName(typeof(T))}", null, transaction, commandTimeout: commandTimeout);
        }

        /// <summary>
        /// One entity: inserts it and returns the identity (set on its [Key] property).
        /// A list: inserts each and returns the number of rows inserted.
        /// </summary>
        public static long Insert<T>(this IDbConnection connection, T entityToInsert, IDbTransaction transaction = null, int? commandTimeout = null) where T : class
        {
            // This stub always writes SQL Server syntax (bracketed names, SCOPE_IDENTITY), whereas
            // the Dapper.Contrib package picks its SQL form from the connection's type.
            var type = TipoDaEntidade(typeof(T), out bool isList);
            var keys = KeyProperties(type);
            var colunas = TypeProperties(type).Except(keys).Except(ComputedProperties(type)).ToList();
            var sql = $"insert into {GetTableName(type)} ({string.Join(", ", colunas.Select(p => $"[{p.Name}]"))}) " +
                      $"values ({string.Join(", ", colunas.Select(p => "@" + p.Name))})";

            if (isList)
                return connection.Execute(sql, entityToInsert, transaction, commandTimeout);

            var id = connection.ExecuteScalar(sql + ";select SCOPE_IDENTITY() id", entityToInsert, transaction, commandTimeout);
            if (id == null || id is DBNull)
                return 0;
            var valor = Convert.ToInt64(id);
            if (keys.Count > 0)
            {
                var idp = keys[0];
                idp.SetValue(entityToInsert, Convert.ChangeType(valor, Nullable.GetUnderlyingType(idp.PropertyType) ?? idp.PropertyType), null);
            }
            return valor;
        }

        public static bool Update<T>(this IDbConnection connection, T entityToUpdate, IDbTransaction transaction = null, int? commandTimeout = null) where T : class
        {
            var type = TipoDaEntidade(typeof(T), out _);
            var keys = AllKeys(type);
            var colunas = TypeProperties(type).Except(keys).Except(ComputedProperties(type));
            var sql = $"update {GetTableName(type)} set {string.Join(", ", colunas.Select(p => $"[{p.Name}] = @{p.Name}"))} " +
                      $"where {string.Join(" and ", keys.Select(p => $"[{p.Name}] = @{p.Name}"))}";
            // No proxy is checked for changes first, as the package does for interface entities,
            // so every call runs the update.
            return connection.Execute(sql, entityToUpdate, transaction, commandTimeout) > 0;
        }

        public static bool Delete<T>(this IDbConnection connection, T entityToDelete, IDbTransaction transaction = null, int? commandTimeout = null) where T : class
        {
            if (entityToDelete == null)
                throw new ArgumentException("Cannot Delete null Object", nameof(entityToDelete));
            var type = TipoDaEntidade(typeof(T), out _);
            var keys = AllKeys(type);
            var sql = $"delete from {GetTableName(type)} where {string.Join(" and ", keys.Select(p => $"[{p.Name}] = @{p.Name}"))}";
            return connection.Execute(sql, entityToDelete, transaction, commandTimeout) > 0;
        }

        public static bool DeleteAll<T>(this IDbConnection connection, IDbTransaction transaction = null, int? commandTimeout = null) where T : class
        {
            return connection.Execute($"delete from {GetTableName(typeof(T))}", null, transaction, commandTimeout) > 0;
        }

        /// <summary>
        /// The one key of T; throws when T has none or more than one.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private static PropertyInfo GetSingleKey<T>(string method)
        {
            var type = typeof(T);
            var keys = KeyProperties(type);
            var explicitKeys = ExplicitKeyProperties(type);
            var keyCount = keys.Count + explicitKeys.Count;
            if (keyCount > 1)
                throw new DataException($"{method}<T> only supports an entity with a single [Key] or [ExplicitKey] property. [Key] Count: {keys.Count}, [ExplicitKey] Count: {explicitKeys.Count}");
            if (keyCount == 0)
                throw new DataException($"{method}<T> only supports an entity with a [Key] or an [ExplicitKey] property");
            return keys.Count > 0 ? keys[0] : explicitKeys[0];
        }

        private static Type TipoDaEntidade(Type type, out bool isList)
        {
            isList = false;
            if (type.IsArray)
            {
                isList = true;
                return type.GetElementType();
            }
            if (type.IsGenericType && typeof(IEnumerable).IsAssignableFrom(type))
            {
                isList = true;
                return type.GetGenericArguments()[0];
            }
            return type;
        }

        private static string GetTableName(Type type)
        {
            var tabela = type.GetCustomAttributes(typeof(TableAttribute), true).Cast<TableAttribute>().FirstOrDefault();
            if (tabela != null)
                return tabela.Name;
            var nome = type.Name + "s";
            if (type.IsInterface && nome.StartsWith("I"))
                nome = nome.Substring(1);
            return nome;
        }

        private static List<PropertyInfo> TypeProperties(Type type)
        {
            // Every public property counts as a column here, whereas the package also drops
            // properties marked [Write(false)], an attribute this stub does not define.
            return type.GetProperties().ToList();
        }

        /// <summary>
        /// [Key] properties; without any [Key] or [ExplicitKey], a property named Id.
        /// </summary>
        private static List<PropertyInfo> KeyProperties(Type type)
        {
            var todas = TypeProperties(type);
            var keys = todas.Where(p => p.GetCustomAttributes(typeof(KeyAttribute), true).Any()).ToList();
            if (keys.Count == 0 && ExplicitKeyProperties(type).Count == 0)
            {
                var id = todas.FirstOrDefault(p => string.Equals(p.Name, "id", StringComparison.CurrentCultureIgnoreCase));
                if (id != null)
                    keys.Add(id);
            }
            return keys;
        }

        private static List<PropertyInfo> ExplicitKeyProperties(Type type)
        {
            return TypeProperties(type).Where(p => p.GetCustomAttributes(typeof(ExplicitKeyAttribute), true).Any()).ToList();
        }

        private static List<PropertyInfo> ComputedProperties(Type type)
        {
            return TypeProperties(type).Where(p => p.GetCustomAttributes(typeof(ComputedAttribute), true).Any()).ToList();
        }

        private static List<PropertyInfo> AllKeys(Type type)
        {
            var keys = KeyProperties(type).Concat(ExplicitKeyProperties(type)).ToList();
            if (keys.Count == 0)
                throw new ArgumentException("Entity must have at least one [Key] or [ExplicitKey] property");
            return keys;
        }
    }
}
