using GARMETIX.GP.AcessoDados.DatabaseUtils;
using System;
using System.Data;
using System.Data.Odbc;
using System.Data.SqlClient;

namespace GARMETIX.GP.AcessoDados.Bancos
{
    /// <summary>
    /// Connection details parsed from a SQL Server connection string.
    /// </summary>
    public class BancoBase
    {
        #region Atributos

        public string ConnectionString { get; private set; }
        


        /// <summary>
        /// GP: Nome do Banco do GP.
        /// </summary>
        public string NomeBanco { get; private set; }

        /// <summary>
        /// GP: Servidor.
        /// </summary>
        public string NomeServidor { get; private set; }

        /// <summary>
        /// GP: Usuario usado para acessar o servidor do GP na rede.
        /// </summary>
        public string Usuario { get; private set; }

        /// <summary>
        /// GP: Senha usada para acessar o servidor do GP na rede.
        /// </summary>
        public string Senha { get; private set; }

        /// <summary>
        /// GP: Nome do Banco.
        /// </summary>
        public string NomeCompletoBanco
        {
            get
            {
                return NomeBanco.Trim();
            }
        }

        #endregion
        #region Construtores

        public BancoBase()
        {
            
        }

        /// <summary>
        /// With an empty or whitespace string, every property stays null, and NomeCompletoBanco
        /// will then throw.
        /// </summary>
        public BancoBase(string connectionString)
        {
            if (!string.IsNullOrWhiteSpace(connectionString))
            {
                ConnectionString = connectionString;
                // Throws ArgumentException if the string is not valid SqlConnection syntax.
                var sqlBuilder = new SqlConnectionStringBuilder(connectionString);
                this.NomeServidor = sqlBuilder.DataSource;
                this.NomeBanco = sqlBuilder.InitialCatalog;
                this.Usuario = sqlBuilder.UserID;
                this.Senha = sqlBuilder.Password;
            }
        }

        #endregion
        #region Propriedades

        public IDbConnection Connection { get {
                // Returns a new, unopened connection on each read; the caller owns it and must
                // dispose it.
                return new SqlConnection(this.ConnectionString);
                                                               
            }
        }

        #endregion

        /// <summary>
        /// The timeout argument is not used.
        /// </summary>
        public bool TestarConexao(int timeout = 0)
        {
            try
            {
                return DatabaseUtils.DBUtils.Test(ConnectionString);
            }
            catch (Exception)
            {
                throw ;
            }
            

        }

    }
}
