using Dapper;
using GARMETIX.GP.AcessoDados.Bancos;
using GARMETIX.GP.Utils;
using Microsoft.Win32;
using System;
using System.Collections.Generic;
using System.Data;
using System.Data.SqlClient;
using System.Linq;

namespace GARMETIX.GP.AcessoDados.DatabaseUtils
{
    public static class DBUtils
    {
        /// <summary>
        /// Lista de Códigos das Exceções Relacioandas a Login em Banco de Dados - Timeout não está aqui pois já tem erro próprio
        /// </summary>
        public static IEnumerable<int> CodigosExcessaoLoginFailed
        {

            get
            {
                return new List<int>()
                    {
                        4019,
                        4021,
                        4060,
                        4064,
                        17197,
                        18401,
                        18451,
                        18452,
                        18456,
                        18458,
                        18459,
                        18460,
                        18461,
                        18462,
                        18463,
                        18464,
                        18465,
                        18466,
                        18467,
                        18468,
                        18470,
                        18471,
                        18486,
                        18487,
                        18488,
                        40184,
                        40532,
                        40620,
                        40697,
                        40801,
                        40971,
                        46721,
                        47035,
                        47036,
                        47037,
                        47038,
                        47039,
                        47040,
                        47041,
                        47042
                    };
            }
        }

        /// <summary>
        /// Monta a string de conexão com o banco de acordo com os parâmetros passado
        /// </summary>
        /// <param name="servidor">nome do servidor onde está localizado o banco do SQL</param>
        /// <param name="nomeBanco">nome do banco de dados a ser conectado</param>
        /// <param name="user">nome do usuário</param>
        /// <param name="passwd">senha do usuário</param>
        /// <param name="descriptografarSenha">define se a senha passada como parâmetro precisa de ser descriptografada</param>
        /// <returns>string de conexão</returns>
        public static String MontarConnectionString(String servidor, String nomeBanco, String user, String passwd, Boolean descriptografarSenha = false)
        {
            if (descriptografarSenha)
                passwd = GPUtils.DescriptografarSenhaTorravo(passwd, user);

            return string.Format(@"Server={0};Database={1};User Id={2};Password={3};MultipleActiveResultSets=True;",
                                 servidor, nomeBanco, user, passwd);
        }

        /// <summary>
        /// Verifica a conexão com o banco a partir da string de conexão montada com os parâmetros passados
        /// </summary>
        /// <param name="nomeServidor">nome do servidor onde está localizado o banco do SQL</param>
        /// <param name="nomeBanco">nome do banco de dados a ser conectado</param>
        /// <param name="user">nome do usuário</param>
        /// <param name="passwd">senha do usuário</param>
        /// <param name="descriptografarSenha">define se a senha passada como parâmetro precisa de ser descriptografada</param>
        public static bool Test(string nomeServidor, string nomeBanco, string user, string passwd, Boolean descriptografarSenha = false)
        {
            var connString = MontarConnectionString(nomeServidor, nomeBanco, user, passwd, descriptografarSenha);
            return Test(connString);
        }

        /// <summary>
        /// Verifica a conexão com o banco a partir de uma string de conexão
        /// </summary>
        /// <param name="connectionString">string de conexão</param>
        public static bool Test(string connectionString)
        {
            bool sucesso = false;
            try
            {
                using (SqlConnection conn = new System.Data.SqlClient.SqlConnection(connectionString))
                {
                    conn.Open();
                    sucesso = conn.State == System.Data.ConnectionState.Open;
                }
            }
            catch (Exception)
            {
                throw;
            }

            return sucesso;

        }


        /// <summary>
        /// Obtem o nome das colunas da tabela, concatenado por virgula
        /// </summary>
        /// <param name="nomeTabela">Nome Tabela</param>
        /// <param name="connectionString">String de conexão do db</param>
        public static string ObterNomesColunasString(string nomeTabela, string connectionString)
        {
            var banco = new BancoBase(connectionString);
            return ObterNomesColunasString(nomeTabela, banco);
        }

        /// <summary>
        /// Obtem o nome das colunas da tabela, concatenado por virgula
        /// </summary>
        /// <param name="nomeTabela">Nome Tabela</param>
        /// <param name="banco">Objeto com todos os dados de conexão com o banco de dados</param>
        public static string ObterNomesColunasString(string nomeTabela, BancoBase banco)
        {

            List<ColunaTabela> colunas = ObterNomesColunas(nomeTabela, banco);
            if (colunas.Count > 0)
                return String.Join(",", colunas.Select(v => v.NomeColuna).ToArray());
            else return string.Empty;
        }

        /// <summary>
        /// Obtem o nome das colunas da tabela
        /// </summary>
        /// <param name="nomeTabela">Nome Tabela</param>
        /// <param name="banco">Objeto com todos os dados de conexão com o banco de dados</param>
        public static List<ColunaTabela> ObterNomesColunas(string nomeTabela, BancoBase banco)
        {
            List<ColunaTabela> columnNames = new List<ColunaTabela>();
            string sql = " SELECT (QUOTENAME(name)) as NomeColuna FROM sys.columns WHERE object_id = object_id(@NomeTabela)";

            try
            {
                using (var conn = new SqlConnection(banco.ConnectionString))
                {
                    conn.Open();
                    columnNames = conn.Query<ColunaTabela>(sql, new { NomeTabela = nomeTabela.Trim() }).ToList();
                }
            }
            catch (Exception)
            {
                throw;
            }

            return columnNames;
        }

        /// <summary>
        /// Verifica se existe uma coluna em uma tabela
        /// </summary>
        /// <param name="nomeTabela">Nome Tabela</param>
        /// <param name="nomeColuna">nomeColuna</param>
        /// <param name="connectionString">String de conexão do db</param>
        public static bool ExisteColuna(string nomeTabela, string nomeColuna, string connectionString)
        {
            var banco = new BancoBase(connectionString);
            var nomeColunaSemColchetes = (nomeColuna ?? string.Empty).Replace("[", "").Replace("]", "").Trim();
            return ExisteTabela(nomeTabela, banco)
                && ObterNomesColunas(nomeTabela, banco).Any(coluna => string.Equals(
                       coluna.NomeColuna.Replace("[", "").Replace("]", ""), nomeColunaSemColchetes, StringComparison.OrdinalIgnoreCase));
        }

        /// <summary>
        /// Verifica se existe uma tabela
        /// </summary>
        /// <param name="nomeTabela">Nome Tabela</param>
        /// <param name="connectionString">String de conexão do db</param>
        public static bool ExisteTabela(string nomeTabela, string connectionString)
        {
            var banco = new BancoBase(connectionString);
            return ExisteTabela(nomeTabela, banco);
        }

        /// <summary>
        /// Verifica se existe uma tabela
        /// </summary>
        /// <param name="nomeTabela">Nome Tabela</param>
        /// <param name="banco">Objeto com todos os dados de conexão com o banco de dados</param>
        public static bool ExisteTabela(string nomeTabela, BancoBase banco)
        {
            var nomeSchema = ObterNomeSchema(nomeTabela).Replace("[", "").Replace("]", "");
            var nomeTableSemSchema = ObterNomeTabela(nomeTabela).Replace("[", "").Replace("]", "");
            string sql = string.Empty;

            sql += "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME = @NomeTabela";
            if (!string.IsNullOrWhiteSpace(nomeSchema))
            {
                sql += " AND  TABLE_SCHEMA = @NomeSchema";
            }
            try
            {
                using (var conn = new SqlConnection(banco.ConnectionString))
                {
                    conn.Open();
                    var result = conn.Query(sql, new { NomeTabela = nomeTableSemSchema, NomeSchema = nomeSchema }).ToList();
                    if (result.Count() > 0)
                        return true;
                    else
                        return false;
                }
            }
            catch (Exception ex)
            {
                return false;
            }

        }

        /// <summary>
        /// Copia a tabela especificada do banco de origem para o de destino
        /// </summary>
        /// <param name="nomeTabela">Nome Tabela</param>
        /// <param name="bancoOrigem">Banco de origem</param>
        /// <param name="bancoDestino">Banco de destino</param>
        /// <param name="excluirTabelaOrigem">define se a tabela de origem deve ser excluída após a cópia</param>
        public static bool MigrarDadosTabela(string nomeTabela, BancoBase bancoOrigem, BancoBase bancoDestino, bool excluirTabelaOrigem = false)
        {
            var sucessoInsert = false;
            var sucessoDrop = false;
            var sucesso = false;

            sucessoInsert = CopiarDados(nomeTabela, bancoOrigem, bancoDestino);


            if (excluirTabelaOrigem)
                sucessoDrop = DropTable(nomeTabela, bancoOrigem);

            if (excluirTabelaOrigem)
                sucesso = sucessoInsert && sucessoDrop;
            else
                sucesso = sucessoInsert;

            return sucesso;
        }
        /// <summary>
        /// Copia a tabela especificada do banco de origem para o de destino
        /// </summary>
        /// <param name="nomeTabela">Nome Tabela</param>
        /// <param name="bancoOrigem">Banco de origem</param>
        /// <param name="bancoDestino">Banco de destino</param>
        public static bool CopiarDados(string nomeTabela, BancoBase bancoOrigem, BancoBase bancoDestino)
        {
            string sql = ""; ;
            var nomesColunas = ObterNomesColunasString(nomeTabela, bancoOrigem);
            var tabelaOrigem = string.Format("{0}.{1}", bancoOrigem.NomeCompletoBanco, nomeTabela);
            var tabelaDestino = string.Format("{0}.{1}", bancoDestino.NomeCompletoBanco, nomeTabela);

            var sucesso = false;

            var possuiIdentity = TabelaPossuiIdentity(bancoDestino, nomeTabela);
            if (possuiIdentity)
            {
                sql += string.Format(" SET IDENTITY_INSERT {0}.{1} ON ", bancoDestino.NomeCompletoBanco, nomeTabela);
            }
            sql += string.Format(" INSERT INTO {0} ( {1} )", tabelaDestino, nomesColunas);
            sql += string.Format(" SELECT {0} FROM {1};", nomesColunas, tabelaOrigem);
            if (possuiIdentity)
            {
                sql += string.Format(" SET IDENTITY_INSERT {0}.{1} OFF ", bancoDestino.NomeCompletoBanco, nomeTabela);
            }
            try
            {
                using (var conn = new SqlConnection(bancoDestino.ConnectionString))
                {
                    conn.Open();
                    var linhasAfetadas = conn.Execute(sql);
                    sucesso = true;
                }
            }
            catch (Exception)
            {
                throw;
            }
            return sucesso;

        }

        /// <summary>
        /// Exclui a tabela irreversivelmente
        /// </summary>
        /// <param name="nomeTabela">Nome Tabela</param>
        /// <param name="banco">Objeto com todos os dados de conexão com o banco de dados</param>
        public static bool DropTable(string nomeTabela, BancoBase banco)
        {
            var nomeTabelaNormalizado = NormalizarNomeTabela(nomeTabela);
            var constraints = ObterConstrainstQueReferenciamATabela(nomeTabelaNormalizado, banco);
            foreach (var item in constraints)
            {
                DropConstraint(item, banco);
            }
            string sql = string.Format(" DROP TABLE  {0}.{1}  ",
                                      banco.NomeCompletoBanco, nomeTabelaNormalizado);

            using (IDbConnection conn = new SqlConnection(banco.ConnectionString))
            {
                conn.Open();

                var resultado = conn.Execute(sql);

            }
            return true;
        }

        private static List<Constraint> ObterConstrainstQueReferenciamATabela(string nomeTabela, BancoBase banco)
        {
            return ObterConstraints(nomeTabela, banco, EnumTipoConsultaConstraint.ConstraintQueReferenciamATabela);
        }

        private static List<Constraint> ObterConstrainstDaTabela(string nomeTabela, BancoBase banco)
        {
            return ObterConstraints(nomeTabela, banco, EnumTipoConsultaConstraint.ConstraintDaTabela);
        }

        /// <summary>
        /// Obtem a lista de constraint databela que referenciam a tabela
        /// </summary>
        /// <param name="nomeTabela">Nome Tabela</param>
        /// <param name="banco">Objeto com todos os dados de conexão com o banco de dados</param>
        /// <param name="tipoConsultaConstraint">Tipo de consulta das constraints</param>
        public static List<Constraint> ObterConstraints(string nomeTabela, BancoBase banco, EnumTipoConsultaConstraint tipoConsultaConstraint)
        {
            var sql = string.Empty;
            List<Constraint> constraints;
            var nomeTableSemSchema = ObterNomeTabela(nomeTabela).Replace("[", "").Replace("]", "");

            sql += " SELECT ";
            sql += "     f.name as NomeConstraint ";
            sql += "    ,SCHEMA_NAME(t.schema_id) as SchemaTabela ";
            sql += "    ,OBJECT_NAME(f.parent_object_id) NomeTabela ";
            sql += "    ,SCHEMA_NAME(f.schema_id) as SchemaTabelaReferenciada ";
            sql += "    ,OBJECT_NAME(f.referenced_object_id) NomeTabelaReferenciada  ";
            sql += "    ,COL_NAME(fc.parent_object_id,fc.parent_column_id) NomeColuna ";
            sql += "    ,COL_NAME(fc.referenced_object_id,fc.referenced_column_id) NomeColunaReferenciada  ";
            sql += "    ,f.type as Type ";
            sql += "    ,f.type_desc as TypeDesc ";
            sql += " FROM sys.foreign_keys AS f ";
            sql += "    INNER JOIN sys.foreign_key_columns AS fc ON f.OBJECT_ID = fc.constraint_object_id ";
            sql += "    INNER JOIN sys.tables t ON t.OBJECT_ID = fc.referenced_object_id ";


            if (tipoConsultaConstraint == EnumTipoConsultaConstraint.ConstraintDaTabela)
            {
                sql += " WHERE ";
                sql += " OBJECT_NAME (f.parent_object_id ) = @NomeTabelaFiltro ";
            }
            if (tipoConsultaConstraint == EnumTipoConsultaConstraint.ConstraintQueReferenciamATabela)
            {
                sql += " WHERE ";
                sql += " OBJECT_NAME (f.referenced_object_id) = @NomeTabelaFiltro ";
            }

            try
            {
                using (var conn = new SqlConnection(banco.ConnectionString))
                {
                    conn.Open();
                    constraints = conn.Query<Constraint>(sql, new { NomeTabelaFiltro = nomeTableSemSchema }).ToList();
                }
            }
            catch (Exception)
            {
                throw;
            }
            return constraints;
        }

        public static bool DropConstraint(Constraint constraint, BancoBase banco)
        {
            var sucesso = false;
            string sql = string.Format(" ALTER TABLE  [{0}].[{1}].[{2}] DROP CONSTRAINT {3} ",
                                      banco.NomeCompletoBanco
                                      ,constraint.SchemaTabela.Replace("[", "").Replace("]", "")
                                      ,constraint.NomeTabela.Replace("[", "").Replace("]", "")
                                      , constraint.NomeConstraint);

            try
            {
                using (IDbConnection conn = new SqlConnection(banco.ConnectionString))
                {
                    conn.Open();
                    var resultado = conn.Execute(sql);
                    sucesso = true;
                }
            }
            catch (Exception)
            {
                throw;
            }

            return sucesso;
        }

        /// <summary>
        /// se a tabela não tiver colchetes, normaliza o nome da tabela para incluir os colchetes
        /// se a tabela não tiver schema, normaliza o nome da tabela para incluir oo schame dbo
        /// </summary>
        public static string NormalizarNomeTabela(string nomeTabela)
        {
            nomeTabela = nomeTabela.Replace("[", "").Replace("]", "");
            List<string> nomeSchemaETabela = nomeTabela.Split('.').ToList();
            if (nomeSchemaETabela.Count == 1)
            {
                nomeSchemaETabela.Insert(0, "dbo");
            }
            return string.Format("[{0}].[{1}]", nomeSchemaETabela[0].Trim(), nomeSchemaETabela[1].Trim());
        }

        /// <summary>
        /// Obtém o schema do nome normalizado da tabela
        /// </summary>
        private static string ObterNomeSchema(string nomeTabela)
        {
            return NormalizarNomeTabela(nomeTabela).Split('.').ToList()[0].Trim();
        }

        /// <summary>
        /// Obtém o nome da tabela, sem o schema, a partir do nome normalizado
        /// </summary>
        private static string ObterNomeTabela(string nomeTabela)
        {
            return NormalizarNomeTabela(nomeTabela).Split('.').ToList()[1].Trim();
        }

        /// <summary>
        /// Verifica se uma tabela tem identity.
        /// </summary>
        public static bool TabelaPossuiIdentity(BancoBase banco, string nomeTabela)
        {
            string sql = " select OBJECTPROPERTY(OBJECT_ID(@NomeTabela), 'TableHasIdentity') as PossuiIdentity ";
            try
            {
                using (IDbConnection conn = new SqlConnection(banco.ConnectionString))
                {
                    conn.Open();
                    var possuiIdentity = conn.ExecuteScalar<int>(sql, new { NomeTabela = nomeTabela.Trim() });
                    if (possuiIdentity == 0)
                        return false;
                    else
                        return true;
                }
            }
            catch (Exception)
            {
                return false;
            }

        }

        /// <summary>
        /// Verifica se o banco de dados existe
        /// </summary>
        /// <param name="serverName">Nome do servidor da conexão</param>
        /// <param name="nomeBanco">Nome do banco</param>
        /// <param name="usuario">Usuário da conexão</param>
        /// <param name="senha">Senha da conexão</param>
        /// <returns>true caso o banco de dados exista</returns>
        public static bool DatabaseExiste(string serverName, string nomeBanco, string usuario, string senha)
        {
            var connectionString = MontarConnectionString(serverName, nomeBanco, usuario, senha);
            return DatabaseExiste(connectionString);
        }

        /// <summary>
        /// Verifica se o banco de dados existe
        /// </summary>
        /// <param name="connectionString">String de conexão</param>
        /// <returns>true caso o banco de dados exista</returns>
        public static bool DatabaseExiste(string connectionString)
        {
            bool databaseExiste = false;
            try
            {
                var nomeBanco = new SqlConnectionStringBuilder(connectionString).InitialCatalog;
                //ALTERANDO PARÂMETRO DA CONEXÃO PARA CONECTAR NO BANCO DE DADOS PADRÃO
                var connectionStringCriacaoBanco = new SqlConnectionStringBuilder(connectionString);
                connectionStringCriacaoBanco.InitialCatalog = "master";
                string sql = @"SELECT database_id FROM sys.databases WHERE Name = @NomeBanco";

                using (IDbConnection conn = new SqlConnection(connectionStringCriacaoBanco.ConnectionString))
                {
                    conn.Open();

                    databaseExiste = conn.Query(sql, new { NomeBanco = nomeBanco }).ToList().Count() > 0;

                }
            }
            catch (Exception)
            {

                throw;
            }

            return databaseExiste;

        }
        /// <summary>
        /// Cria o banco de dados
        /// </summary>
        /// <param name="serverName">Nome do servidor da conexão</param>
        /// <param name="nomeBanco">Nome do banco</param>
        /// <param name="usuario">Usuário da conexão</param>
        /// <param name="senha">Senha da conexão</param>
        /// <returns>true caso o banco de dados tenha sido criado</returns>
        public static bool CriarDatabase(string serverName, string nomeBanco, string usuario, string senha)
        {
            var connectionString = MontarConnectionString(serverName, nomeBanco, usuario, senha);
            return CriarDatabase(connectionString);
        }

        /// <summary>
        /// Cria o banco de dados
        /// </summary>
        /// <param name="connectionString">String de conexão</param>
        /// <returns>true caso o banco de dados tenha sido criado</returns>
        public static bool CriarDatabase(string connectionString)
        {
            Boolean sucesso = false;
            try
            {

                var nomeBanco = new SqlConnectionStringBuilder(connectionString).InitialCatalog;
                //ALTERANDO PARÂMETRO DA CONEXÃO PARA CONECTAR NO BANCO DE DADOS PADRÃO
                var connectionStringCriacaoBanco = new SqlConnectionStringBuilder(connectionString);
                connectionStringCriacaoBanco.InitialCatalog = "master";
                string sql = string.Format("CREATE DATABASE [{0}]", nomeBanco.Replace("]", "]]"));

                using (IDbConnection conn = new SqlConnection(connectionStringCriacaoBanco.ConnectionString))
                {
                    conn.Open();
                    conn.Execute(sql);

                    sucesso = true;
                }
            }
            catch (Exception)
            {
                throw;
            }

            return sucesso;

        }

        public static string GetServerNameFromDSN(string nomeDSN)
        {
            try
            {
                string valor;
                using (RegistryKey hkcu = Registry.CurrentUser.OpenSubKey(@"SOFTWARE\ODBC\ODBC.INI\" + nomeDSN))
                {
                    if (hkcu != null)
                    {
                        object valorServidor = hkcu.GetValue("Server");
                        if (valorServidor != null)
                            return valorServidor.ToString();
                    }
                }

                valor = recuperarLocalMachineODBC(RegistryView.Registry64, nomeDSN);
                if (valor != "")
                    return valor;

                return recuperarLocalMachineODBC(RegistryView.Registry32, nomeDSN);
            }
            catch (Exception ex)
            {
                return string.Empty;
            }
        }
        private static string recuperarLocalMachineODBC(RegistryView localRegistro, string nomeDSN)
        {
            using (RegistryKey hklm = RegistryKey.OpenBaseKey(RegistryHive.LocalMachine, localRegistro))
            {
                using (RegistryKey hklmValue = hklm.OpenSubKey(@"SOFTWARE\ODBC\ODBC.ini\" + nomeDSN))
                {
                    if (hklmValue != null)
                    {
                        object valor = hklmValue.GetValue("Server");
                        if (valor != null)
                            return valor.ToString();
                    }
                }
            }

            return String.Empty;
        }

        public static class ExecutarSQL
        {
            /// <summary>
            /// Faz uma Consulta SQL  e atribui o resultado a um IEnumerable
            /// </summary>
            /// <param name="sql">string com a consulta SQL</param>
            /// <param name="banco">Objeto com as informações necessárias para se consultar no banco</param>
            public static IEnumerable<T> Query<T>(string sql, BancoBase banco)
            {
                return Query<T>(sql, banco.ConnectionString);
            }

            /// <summary>
            /// Faz uma Consulta SQL e atribui o resultado a um IEnumerable
            /// </summary>
            /// <param name="sql">string com a consulta SQL</param>
            /// <param name="connectionString">String de conexão do db</param>  
            public static IEnumerable<T> Query<T>(string sql, string connectionString)
            {
                IEnumerable<T> lista = null;
                using (IDbConnection conn = new SqlConnection(connectionString))
                {
                    conn.Open();
                    lista = conn.Query<T>(sql);
                }
                return lista;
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
                int resultado = 0;
                using (IDbConnection conn = new SqlConnection(connectionString))
                {
                    conn.Open();
                    resultado = conn.Execute(sql);
                }
                return resultado;
            }
        }
    }
}
