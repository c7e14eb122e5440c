/*
 * Generates SQL that adds default key/value rows to the extractor's parameter table. ProvideScript
 * reads the extractor connection string from the program settings. Each helper then queries the
 * live table to choose, key by key, between an INSERT, an UPDATE or nothing. DbUp runs the
 * returned text afterwards, so every choice reflects the table as it was when the script was
 * built, not when it runs.
 */
using System.Data;
using DbUp.Engine;
using System.Text;
using System.Linq;
using System;
using GARMETIX.GP.AcessoDados.DatabaseUtils;
using GARMETIX.GP.Utils;
using GARMETIX.GP.Utils.Constantes;
using System.Collections.Generic;
using GARMETIX.eSocial.APIComunicacaoEletronica;

namespace GARMETIX.eSocial.Extrator.Atualizador.DBScripts.CodeBased
{

    /// <summary>
    /// Script montado por código para incluir ou atualizar
    /// os parâmetros padrão do Extrator
    /// </summary>
    public class _00003_RevisarColunas : IScript
    {
        /// <summary>
        /// DbUp passes in a command factory, but it is not used here; the database is reached
        /// through a connection string built separately instead.
        /// </summary>
        public string ProvideScript(Func<IDbCommand> commandFactory)
        {
            var stringBuilder = new StringBuilder();
            var sqlConnectionStringBuilder = new AppConfigManager().ReadConnectionStringSetting(ConstantesExtrator.ExtratorConnectionString);
            // The final true is the same flag VersionadorExtrator passes as senhaCriptografada,
            // matching the encrypted password that program stores under this setting.
            var connString = DBUtils.MontarConnectionString(
                    sqlConnectionStringBuilder.DataSource,
                    sqlConnectionStringBuilder.InitialCatalog,
                    sqlConnectionStringBuilder.UserID,
                    sqlConnectionStringBuilder.Password,
                    true);

            //Valida tabelas
            stringBuilder.Append(ValidaTabela_eSocial_Parametros_Extrator(connString));

            return stringBuilder.ToString();
        }

        private StringBuilder ValidaTabela_eSocial_Parametros_Extrator(string connString)
        {
            StringBuilder sbRetorno = new StringBuilder();

            // Without the table every generated statement would fail, so nothing is emitted and
            // the script comes back empty.
            if (DBUtils.ExisteTabela("eSocial_Parametros_Extrator", connString))
            {
                #region eSocial_Parametros_Extrator

                // Each call yields an INSERT when the key is missing, an UPDATE when its value is
                // blank, or an empty string when a value exists, so non-blank settings are kept;
                // AppendLine still adds a line for the empty case.
                sbRetorno.AppendLine(ObterScriptAtualizacaoEsocialParametros("AutoCompleteURLComunicador", "", connString));
                sbRetorno.AppendLine(ObterScriptAtualizacaoEsocialParametros("DataInicioTabelas_Restrito", "10/01/2017", connString));
                sbRetorno.AppendLine(ObterScriptAtualizacaoEsocialParametros("DataInicioTabelas_Producao", "21/07/2021", connString));
                sbRetorno.AppendLine(ObterScriptAtualizacaoEsocialParametros("DataInicioNaoPeriodicos_Restrito", "01/03/2017", connString));
                sbRetorno.AppendLine(ObterScriptAtualizacaoEsocialParametros("DataInicioNaoPeriodicos_Producao", "22/11/2021", connString));
                sbRetorno.AppendLine(ObterScriptAtualizacaoEsocialParametros("DataInicioPeriodicos_Restrito", "01/05/2017", connString));
                sbRetorno.AppendLine(ObterScriptAtualizacaoEsocialParametros("DataInicioPeriodicos_Producao", "22/04/2022", connString));
                sbRetorno.AppendLine(ObterScriptAtualizacaoEsocialParametros("IntervaloProcessamentoFila", "60", connString));
                sbRetorno.AppendLine(ObterScriptAtualizacaoEsocialParametros("Lista_Tabelas_Migradas", "[dbo].[eSocial_Fila],[dbo].[eSocial_Extrator_Log],[dbo].[eSocial_Parametros_Extrator],[Hangfire].[AggregatedCounter],[Hangfire].[Counter],[Hangfire].[Hash],[Hangfire].[Job],[Hangfire].[JobParameter],[Hangfire].[JobQueue],[Hangfire].[List],[Hangfire].[Server],[Hangfire].[Set],[Hangfire].[State],[dbo].[eSocial_CERTIFICADO_DIGITAL]", connString));
                sbRetorno.AppendLine(ObterScriptAtualizacaoEsocialParametros("SenhaComunicador", "<SENHA_COMUNICADOR>", connString));
                sbRetorno.AppendLine(ObterScriptAtualizacaoEsocialParametros("URLEndpointComunicador", ConstantesURLs.enderecoServidorServico, connString));
                sbRetorno.AppendLine(ObterScriptAtualizacaoEsocialParametros("UsuarioComunicador", "admin", connString));
                sbRetorno.AppendLine(ObterScriptAtualizacaoEsocialParametros("ComunicadorEmNuvem", "1", connString));
                // Unlike the other keys, this one is forced to 1 whenever the row already exists
                // at build time, even if it held another value; when the row is missing, only the
                // INSERT above is emitted.
                if (!string.IsNullOrWhiteSpace(ObterEsocialParametroPorChave("ComunicadorEmNuvem", connString).Key))
                    sbRetorno.AppendLine("UPDATE eSocial_Parametros_Extrator SET VALOR = '1' WHERE Chave = 'ComunicadorEmNuvem' ");
                sbRetorno.AppendLine(ObterScriptAtualizacaoEsocialParametros("VersaoLayout", "2", connString));
                // Same forcing as above, here to 2, and again only when the row already exists.
                if (!string.IsNullOrWhiteSpace(ObterEsocialParametroPorChave("VersaoLayout", connString).Key))
                    sbRetorno.AppendLine("UPDATE eSocial_Parametros_Extrator SET VALOR = '2' WHERE Chave = 'VersaoLayout' ");
                #endregion
            }

            return sbRetorno;
        }

        /// <summary>
        /// Looks up one key by its trimmed name and returns that row, or a pair of empty strings
        /// when none matches, which callers read as a missing key. If two rows share the key,
        /// ToDictionary throws before the count check.
        /// </summary>
        private KeyValuePair<string, string> ObterEsocialParametroPorChave(string chave, string connString)
        {
            var list = DBUtils.ExecutarSQL.Query<dynamic>("SELECT Chave, Valor FROM eSocial_Parametros_Extrator WHERE CHAVE = '" + EscaparSql(chave.Trim()) + "' ", connString)
                .ToDictionary(row => (string)row.Chave, row => (string)row.Valor);

            if (list.Count() > 0)
            {
                return list.First();
            }
            else
            {
                return new KeyValuePair<string, string>("", "");
            }

        }


        private string ObterScriptAtualizacaoEsocialParametros(string chave, string valor, string connectionString)
        {
            try
            {
                string retorno = "";
                // The key is looked up again for the value check, so an existing key costs two
                // queries. A null or whitespace value counts as blank and is overwritten with the
                // default.
                if (string.IsNullOrWhiteSpace(ObterEsocialParametroPorChave(chave, connectionString).Key))
                    retorno = "INSERT INTO eSocial_Parametros_Extrator(Chave, Valor, Observacao) VALUES('" + EscaparSql(chave) + "', '" + EscaparSql(valor) + "', '') ";
                else if (string.IsNullOrWhiteSpace(ObterEsocialParametroPorChave(chave, connectionString).Value))
                    retorno = "UPDATE eSocial_Parametros_Extrator SET VALOR = '" + EscaparSql(valor) + "' WHERE Chave = '" + EscaparSql(chave) + "' ";
                return retorno;
            }
            catch (Exception)
            {

                throw;
            }
        }

        /// <summary>
        /// Doubles single quotes so the text can sit inside a SQL literal, for example d'agua
        /// becomes d''agua; null comes back as null.
        /// </summary>
        private static string EscaparSql(string texto)
        {
            return texto?.Replace("'", "''");
        }

    }
}
