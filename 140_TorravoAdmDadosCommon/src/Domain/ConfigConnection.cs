/*
 * Holds the parameters for one database connection (host, optional instance, port, database,
 * credentials, named-pipe flag and two timeouts), and DataSource builds the server name from the
 * host and the instance.
 */
namespace Torravo.AdmDados.Common.Domain
{
    public class ConfigConnection
    {
        public ConfigConnection()
        {
            Id= "";
            ConnectionTimeout = 60;
            CommandTimeout = 7200;
        }

        /// <summary>
        /// Does not call the parameterless constructor, so objects built here keep Id null and both
        /// timeouts at 0 unless they are set afterwards.
        /// </summary>
        public ConfigConnection(string host, string instance, int port, string database, string user, string password, bool namedPipeConnection)
        {
            Host = host;
            Instance = instance;
            Database = database;
            Port = port;
            User = user;
            Password = password;
            NamedPipeConnection = namedPipeConnection;
        }

        public string Id { get; set; }
        /// <summary>
        /// Adds the instance after a backslash only when it is non-empty, so host "srv" with
        /// instance "inst" gives "srv\inst"; otherwise only the host is returned.
        /// </summary>
        public string DataSource { get {
                if ((Instance != null) && (Instance != string.Empty))
                {
                    return this.Host + "\\" + this.Instance;
                }

                return this.Host; }}
        public string Host { get; set; }
        public int Port { get; set; }
        public string Instance { get; set; }
        public string Database { get; set; }
        public string User { get; set; }
        public string Password { get; set; }

        public bool NamedPipeConnection { get; set; }


        public const int _PORT_DB = 1433;

        public int ConnectionTimeout { get; set; }
        public int CommandTimeout { get; set; }
    }
}
