using System.Configuration;
using System.Data.SqlClient;

namespace GARMETIX.GP.Utils
{
    /// <summary>
    /// Reads the program's configuration file (app.config).
    /// </summary>
    public class AppConfigManager
    {
        /// <summary>
        /// The named connection string, parsed; null when the file has none by that name.
        /// </summary>
        public SqlConnectionStringBuilder ReadConnectionStringSetting(string name)
        {
            ConfigurationManager.RefreshSection("connectionStrings");
            var setting = ConfigurationManager.ConnectionStrings[name];
            if (setting == null)
                return null;
            return new SqlConnectionStringBuilder(setting.ConnectionString);
        }
    }
}
