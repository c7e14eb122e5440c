/*
 * Keeps one process-wide Database object that owns two SQL Server connections, one for the main
 * database and one for ITBIONLINE, each built from an INI file. Callers get the object through
 * Instancia, call Conectar or ConectarBancoITBIOnline with the INI path, and only then run
 * queries. SelecionarDados and the Conexao property both use the shared main connection. Each
 * connect method reads the server, database, user and encrypted password from its own INI section,
 * decrypts the password and formats a connection string with MultipleActiveResultSets enabled.
 */
using System;
using System.Collections.Generic;
using System.Data.SqlClient;
using Dapper;
using Torravo.AdmDados.Common.Domain;
using Torravo.AdmDados.Common.Encryption;

namespace JALTENOR.AR.DAL
{
    public class Database
    {
        /// <summary>
        /// Created on the first Instancia call and reused after that, so every caller shares the
        /// same two connections.
        /// </summary>
        private static Database instance;

        private SqlConnection conexao;
        private SqlConnection conexaoITBIOnline;

        public SqlConnection Conexao
        {
            get
            {
                return this.conexao;
            }
        }

        public SqlConnection ConexaoITBIOnline
        {
            get
            {
                return this.conexaoITBIOnline;
            }
        }

        /// <summary>
        /// Private, so instances come only from Instancia.
        /// </summary>
        private Database() { }

        public static Database Instancia()
        {
            if (instance == null)
            {
                instance = new Database();
            }
            return instance;
        }

        /// <summary>
        /// Builds the connection only once; later calls leave the first connection in place, even
        /// when given another INI path. The connection is created here but not opened.
        /// </summary>
        public void Conectar(string caminhoIni)
        {
            if (this.conexao == null)
            {
                this.conexao = new SqlConnection(CriarStringConexao(caminhoIni));
            }
        }

        public void ConectarBancoITBIOnline(string caminhoIni)
        {
            if (this.conexaoITBIOnline == null)
            {
                this.conexaoITBIOnline = new SqlConnection(CriarStringConexaoITBIOnline(caminhoIni));
            }
        }

        public IEnumerable<T> SelecionarDados<T>(string query)
        {
            if (this.conexao == null)
            {
                throw new Exception("Não há conexão estabelecida com o banco de dados.");
            }

            // Dapper opens a closed connection for this call and closes it again. By default it
            // also buffers every row before returning. commandTimeout is counted in seconds.
            return conexao.Query<T>(query, commandTimeout: 90000);
        }

        private static string CriarStringConexao(string caminhoIni)
        {
            DadosIni dados = CarregarDadosArquivoIni(caminhoIni);
            return string.Format("Server={0};Database={1};User Id={2};Password={3};MultipleActiveResultSets=True",
                dados.Servidor,
                dados.Database,
                dados.Usuario,
                dados.Senha);
        }

        private static string CriarStringConexaoITBIOnline(string caminhoIni)
        {
            DadosIni dados = CarregarDadosArquivoIniITBIOnline(caminhoIni);
            return string.Format("Server={0};Database={1};User Id={2};Password={3};MultipleActiveResultSets=True",
                dados.Servidor,
                dados.Database,
                dados.Usuario,
                dados.Senha);
        }

        struct DadosIni
        {
            public string Servidor;
            public string Database;
            public string Usuario;
            public string Senha;
        }

        private static DadosIni CarregarDadosArquivoIni(string caminhoIni)
        {
            IniFile arquivoIni = new IniFile(caminhoIni);

            DadosIni dadosRetorno = new DadosIni();
            dadosRetorno.Servidor = arquivoIni.IniReadValue("ODBC32", "SERVER");
            dadosRetorno.Database = arquivoIni.IniReadValue("ODBC32", "Database");
            dadosRetorno.Usuario = arquivoIni.IniReadValue("ODBC32", "UID");

            var senha = arquivoIni.IniReadValue("ODBC32", "PWD");
            // PWD is stored encrypted and is decrypted with the user name read just above, so UID
            // must be read before this line; the ITBIONLINE loader below follows the same order.
            dadosRetorno.Senha = Encryption.DecriptTorravoPassword(senha, dadosRetorno.Usuario);

            return dadosRetorno;
        }

        private static DadosIni CarregarDadosArquivoIniITBIOnline(string caminhoIni)
        {
            IniFile arquivoIni = new IniFile(caminhoIni);

            DadosIni dadosRetorno = new DadosIni();
            dadosRetorno.Servidor = arquivoIni.IniReadValue("ITBIONLINE", "SERVER");
            dadosRetorno.Database = arquivoIni.IniReadValue("ITBIONLINE", "Database");
            dadosRetorno.Usuario = arquivoIni.IniReadValue("ITBIONLINE", "UID");

            var senha = arquivoIni.IniReadValue("ITBIONLINE", "PWD");
            dadosRetorno.Senha = Encryption.DecriptTorravoPassword(senha, dadosRetorno.Usuario);

            return dadosRetorno;
        }
    }
}
