/*
 * Builds a single NHibernate session factory lazily on first use and hands out sessions from it.
 * Building it reads the IAConnection connection string and decrypts its password. It registers
 * fluent mappings from the assembly holding ParametroSistemaMap. It then updates the database
 * schema to match those mappings before the factory is created.
 */
using FluentNHibernate.Cfg.Db;
using FluentNHibernate.Cfg;
using NHibernate;
using NHibernate.Tool.hbm2ddl;
using System;
using System.Linq;
using System.Configuration;
using Torravo.AdmDados.Common.Encryption;

namespace JALTENOR.AR.Repositorio
{
    using System;

    public static class SessionFactory
    {


        private static ISessionFactory sessao;

        public static ISession AbrirSessao()
        {
            return Sessao.OpenSession();
        }

        /// <summary>
        /// Propriedade de acesso a sessão de conexão do banco de dados.
        /// </summary>
        private static ISessionFactory Sessao
        {
            get
            {
                // The factory is built only once; later calls reuse the cached instance.
                if (sessao == null)
                {
                    var configuracoes = Fluently
                        .Configure()
                        .Database(MsSqlConfiguration.MsSql2012.ConnectionString(ObterStringConexao()))
                        .Mappings(m =>
                        {
                            m.FluentMappings.AddFromAssemblyOf<ParametroSistemaMap>();
                        });
                    var configuration = configuracoes.BuildConfiguration();
                    
                    var schemaExport = new SchemaUpdate(configuration);
                    // Prints the schema script and applies the update to the database, so mapping
                    // changes alter tables at startup.
                    schemaExport.Execute(true, true);
                    sessao = configuration.BuildSessionFactory();

                }
                return sessao;
            }
        }

        /// <summary>
        ///      Metodo para obter a string de conexão do banco de dados. 
        /// </summary>
        /// <returns>String de conexão do banco de dados.</returns>
        public static string ObterStringConexao()
        {
            return DescriptografarStringConexao(ConfigurationManager.ConnectionStrings["IAConnection"].ToString());
        }

        /// <summary>
        /// Metodo que realiza a descriptografia da string de conexão 
        /// </summary>
        private static string DescriptografarStringConexao(string connectionStringOriginal)
        {
            // Splits on ';', finds the first entries containing User Id and Password, and takes
            // the text after the last '=' of each. Example: Server=s;User Id=u;Password=p becomes
            // Server=s;User Id=u;Password= followed by the decrypted p. If either entry is absent,
            // FindIndex gives -1 and the indexing throws.
            var itens = connectionStringOriginal.Split(';').ToList();

            var userIdKeyValue = itens.FindIndex(x => x.Contains("User Id"));
            var passwordKeyValue = itens.FindIndex(x => x.Contains("Password"));

            var userId = itens[userIdKeyValue].Split('=').Last();
            var pass = itens[passwordKeyValue].Split('=').Last();
            var senhaDescriptografada = Encryption.DecriptTorravoPassword(pass, userId);

            itens[passwordKeyValue] = "Password=" + senhaDescriptografada;

            return string.Join(";", itens);
        }
    }
}
