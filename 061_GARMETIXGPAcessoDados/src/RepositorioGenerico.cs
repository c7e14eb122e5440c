using Dapper;
using Dapper.Contrib.Extensions;
using GARMETIX.GP.AcessoDados.Bancos;
using GARMETIX.GP.AcessoDados.DatabaseUtils;
using GARMETIX.GP.Utils;
using System;
using System.Collections.Generic;
using System.Data;

namespace GARMETIX.GP.AcessoDados
{
    /// <summary>
    /// Repositório Base
    /// </summary>
    public abstract class RepositorioGenerico<T> : IRepositorio<T> where T : class
    {
        /// <summary>
        /// Inicializa classe RepositorioGenerico
        /// </summary>
        /// <param name="connectionString">String de conexão do db</param>
        public RepositorioGenerico(string connectionString)
        {
            Banco = new BancoBase(connectionString);
        }
        /// <summary>
        /// Inicializa classe RepositorioGenerico
        /// </summary>
        /// <param name="banco">Objeto com informações para se conectar ao banco</param>
        public RepositorioGenerico(BancoBase banco)
        {
            Banco = banco;
        }

        /// <summary>
        /// Nome da tabela
        /// </summary>
        public string TableName
        {
            get
            {
                string nomeTabela = "";

                try
                {
                    nomeTabela = typeof(T).GetAttributeValue((TableAttribute ta) => ta.Name);

                    if (nomeTabela == null)
                        nomeTabela = typeof(T).Name;
                }
                catch (Exception ex)
                {
                    throw ex;
                }

                return nomeTabela;
            }
        }

        public BancoBase Banco { get; private set; }

        #region Métodos Get

        public virtual IEnumerable<T> Find(string whereClausula, object param = null)
        {
            IEnumerable<T> result = null;

            try
            {
                using (IDbConnection conn = Banco.Connection)
                {
                    conn.Open();
                    whereClausula = whereClausula.Replace("where", " ");
                    whereClausula = whereClausula.Replace("WHERE", " ");
                    result = conn.Query<T>($"SELECT * FROM {TableName} WHERE {whereClausula}", param);
                }
            }
            catch (Exception)
            {
                throw;
            }
            return result;
        }

        /// <summary>
        /// Retorna o objeto encontrado na tabela através da Chave Primária
        /// </summary>
        /// <param name="id">Chave primária</param>
        /// <returns>objeto do Generics</returns>
        public T Get(long id)
        {
            T resultado = null;
            using (IDbConnection conn = Banco.Connection)
            {
                conn.Open();
                resultado = conn.Get<T>(id);
            }
            return resultado;
        }

        /// <summary>
        /// Retorna todos os objetos da tabela
        /// </summary>
        /// <returns>lista de objetos T</returns>
        public virtual IEnumerable<T> GetAll()
        {
            IEnumerable<T> result = null;
            using (IDbConnection conn = Banco.Connection)
            {
                conn.Open();
                try
                {
                    result = conn.GetAll<T>();
                }
                catch (Exception ex)
                {
                    if (ex.Source == "Dapper.Contrib" && ex.TargetSite.Name == "GetSingleKey")
                    {
                        result = conn.Query<T>(
                            $"SELECT * FROM {TableName}");
                    }
                }
            }
            return result;
        }
        #endregion

        #region Métodos Insert
        /// <summary>
        /// Faz a inserção na tabela
        /// </summary>
        /// <param name="obj">objeto de inserção</param>
        public virtual long Insert(T obj)
        {
            long idInserido = -1;

            using (IDbConnection conn = Banco.Connection)
            {
                conn.Open();
                idInserido = (long)conn.Insert(obj);
            }

            return idInserido;
        }

        /// <summary>
        /// Faz a inserção na tabela
        /// </summary>
        /// <param name="list">objetos de inserção</param>
        public virtual long Insert(IEnumerable<T> list)
        {
            long idInserido = -1;

            using (IDbConnection conn = Banco.Connection)
            {
                conn.Open();
                idInserido = (long)conn.Insert(list);
            }

            return idInserido;
        }

        #endregion

        #region Métodos Update

        /// <summary>
        /// Faz a atualização na tabela
        /// </summary>
        /// <param name="obj">objeto T com novos dados para atualização</param>
        public virtual bool Update(T obj)
        {
            bool sucesso;
            using (IDbConnection conn = Banco.Connection)
            {
                conn.Open();
                sucesso = conn.Update(obj);
            }

            return sucesso;

        }

        /// <summary>
        /// Faz a atualização na tabela
        /// </summary>
        /// <param name="list">objetos T com novos dados para atualização</param>
        public virtual bool Update(IEnumerable<T> list)
        {
            bool sucesso;
            using (IDbConnection conn = Banco.Connection)
            {
                conn.Open();
                sucesso = conn.Update(list);
            }

            return sucesso;

        }

        #endregion

        #region Métodos Delete

        /// <summary>
        /// Faz a exclusão do registro
        /// </summary>
        /// <param name="obj">Registro a ser excluido</param>
        public virtual bool Delete(T obj)
        {
            bool sucesso;
            using (IDbConnection conn = Banco.Connection)
            {
                conn.Open();
                sucesso = conn.Delete(obj);
            }

            return sucesso;
        }

        /// <summary>
        /// Faz a exclusão do registro
        /// </summary>
        /// <param name="list">Registros a serem excluidos</param>
        public virtual bool Delete(IEnumerable<T> list)
        {
            bool sucesso;
            using (IDbConnection conn = Banco.Connection)
            {
                conn.Open();
                sucesso = conn.Delete(list);
            }

            return sucesso;
        }

        /// <summary>
        /// Deleta todos registros da Tabela
        /// </summary>
        public virtual bool DeleteAll()
        {
            bool sucesso;
            using (IDbConnection conn = Banco.Connection)
            {
                conn.Open();
                sucesso = conn.DeleteAll<T>();
            }

            return sucesso;

        }

        #endregion

        #region Métodos Utilitários

        /// <summary>
        /// Faz uma Consulta SQL  e atribui o resultado a um IEnumerable
        /// </summary>
        /// <param name="sql">string com a consulta SQL</param>
        public IEnumerable<T> Query(string sql)            
        {
            return Query(sql, Banco);
        }        

        /// <summary>
        /// Faz uma Consulta SQL  e atribui o resultado a um IEnumerable
        /// </summary>
        /// <param name="sql">string com a consulta SQL</param>
        /// <param name="banco">Objeto com as informações necessárias para se consultar no banco</param>
        public static IEnumerable<T> Query(string sql, BancoBase banco)            
        {
            return DBUtils.ExecutarSQL.Query<T>(sql, banco);
        }

        /// <summary>
        /// Faz uma Consulta SQL e atribui o resultado a um IEnumerable
        /// </summary>
        /// <param name="sql">string com a consulta SQL</param>
        /// <param name="connectionString">String de conexão do db</param>        
        public static IEnumerable<T> Query(string sql, string connectionString)            
        {            
            return DBUtils.ExecutarSQL.Query<T>(sql, connectionString);
        }

        /// <summary>
        /// Executa um comando SQL no banco de dados. (Insert, Delete, Update, StoredP)
        /// </summary>
        /// <param name="sql">string com a consulta SQL</param>
        public int Execute(string sql)
        {
            return Execute(sql, Banco);
        }

        /// <summary>
        /// Executa um comando SQL no banco de dados. (Insert, Delete, Update, StoredP)
        /// </summary>
        /// <param name="sql">string com a consulta SQL</param>
        /// <param name="banco">Objeto com as informações necessárias para se consultar no banco</param>
        public static int Execute(string sql, BancoBase banco)
        {
            return Execute(sql, banco.ConnectionString);
        }

        /// <summary>
        /// Executa um comando SQL no banco de dados. (Insert, Delete, Update, StoredP)
        /// </summary>
        /// <param name="sql">string com a consulta SQL</param>
        /// <param name="connectionString">String de conexão do db</param>
        public static int Execute(string sql, string connectionString)
        {
            return DBUtils.ExecutarSQL.Execute(sql, connectionString);
        }
        #endregion
    }
}
