/*
 * Builds the extractor database connection once, at construction, from the application config
 * setting ConstantesExtrator.ExtratorConnectionString. The stored password is decrypted with
 * supDescriptografaXOR, keyed by the user ID, and a new connection string is assembled through
 * DBUtils.MontarConnectionString. If the setting is missing or blank, BancoExtrator stays null.
 * ConfiguradoCorretamente then reports false instead of failing.
 */
using GARMETIX.GP.AcessoDados.Bancos;
using GARMETIX.GP.AcessoDados.DatabaseUtils;
using GARMETIX.GP.Utils;
using GARMETIX.GP.Utils.Constantes;
using SULibrary;
using System;

namespace GARMETIX.GP.AcessoDados.ConnFactory
{
    public class ConexoesExtrator : IConexoesExtrator
    {
        public BancoExtrator BancoExtrator { get; private set; }

        public ConexoesExtrator()
        {
            ConfigurarConexoesExtrator();
        }

        private void ConfigurarConexoesExtrator()
        {
            // This is only called from the constructor, so BancoExtrator is still null here and
            // the block always runs once.
            if (BancoExtrator == null)
            {
                var connectionString = new AppConfigManager().ReadConnectionStringSetting(ConstantesExtrator.ExtratorConnectionString);

                if (connectionString != null && !string.IsNullOrWhiteSpace(connectionString.ConnectionString))
                {
                    // The password is decrypted here, which is why false is passed to
                    // MontarConnectionString; passing true would decrypt it a second time.
                    string senha = modSUCRYPTO.supDescriptografaXOR(connectionString.Password, connectionString.UserID);
                    var montarConnectionString = DBUtils.MontarConnectionString(connectionString.DataSource, connectionString.InitialCatalog, connectionString.UserID, senha, false);
                    BancoExtrator = new BancoExtrator(montarConnectionString);
                }
            }
        }
        /// <summary>
        /// Verifica se todas as propriedades da Connection do Extrator Estão configurados corretamente
        /// </summary>
        /// <returns>true caso estejam configurados corretamente</returns>
        public bool ConfiguradoCorretamente()
        {
            if (BancoExtrator == null)
                return false;

            // Any exception from reading the properties or from TestarConexao is turned into
            // false, so callers get a yes/no answer and no exception.
            try
            {
                if (string.IsNullOrWhiteSpace(BancoExtrator.NomeServidor))
                    return false;
                else if (string.IsNullOrWhiteSpace(BancoExtrator.NomeBanco))
                    return false;
                else if (string.IsNullOrWhiteSpace(BancoExtrator.Usuario))
                    return false;
                else if (string.IsNullOrWhiteSpace(BancoExtrator.Senha))
                    return false;
                else return BancoExtrator.TestarConexao();
            }
            catch (Exception)
            {
                return false;
            }
        }
    }

}
