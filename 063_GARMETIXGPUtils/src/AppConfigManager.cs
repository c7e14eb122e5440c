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
            // Read from the file each time: Mono's RefreshSection does not reload what
            // AddOrUpdateConnectionStringSettings saved.
            var setting = AbrirConfiguracao().ConnectionStrings.ConnectionStrings[name];
            if (setting == null)
                return null;
            return new SqlConnectionStringBuilder(setting.ConnectionString);
        }

        /// <summary>
        /// The program's own configuration file (the .exe.config beside it).
        /// </summary>
        public string CaminhoArquivoConfiguracao
        {
            get { return AbrirConfiguracao().FilePath; }
        }

        public string ReadAppSetting(string chave)
        {
            return AbrirConfiguracao().AppSettings.Settings[chave]?.Value;
        }

        public void AddOrUpdateAppSettings(string chave, string valor)
        {
            Configuration configuracao = AbrirConfiguracao();
            KeyValueConfigurationCollection settings = configuracao.AppSettings.Settings;
            if (settings[chave] == null)
                settings.Add(chave, valor);
            else
                settings[chave].Value = valor;
            configuracao.Save(ConfigurationSaveMode.Modified);
            ConfigurationManager.RefreshSection("appSettings");
        }

        public void AddOrUpdateConnectionStringSettings(string nome, string connectionString)
        {
            Configuration configuracao = AbrirConfiguracao();
            ConnectionStringSettingsCollection conexoes = configuracao.ConnectionStrings.ConnectionStrings;
            if (conexoes[nome] == null)
                conexoes.Add(new ConnectionStringSettings(nome, connectionString, "System.Data.SqlClient"));
            else
                conexoes[nome].ConnectionString = connectionString;
            configuracao.Save(ConfigurationSaveMode.Modified);
            ConfigurationManager.RefreshSection("connectionStrings");
        }

        private static Configuration AbrirConfiguracao()
        {
            return ConfigurationManager.OpenExeConfiguration(ConfigurationUserLevel.None);
        }
    }
}
