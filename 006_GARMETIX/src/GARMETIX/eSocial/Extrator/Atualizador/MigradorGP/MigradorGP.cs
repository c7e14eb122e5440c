/*
 * Moves a fixed set of eSocial and Hangfire tables from the GP database into the extractor
 * database, then adapts unfinished Hangfire jobs to new assembly names. MigrarTabelasBancoGP
 * checks both connections, migrates each listed table found in both, drops listed leftovers, and
 * rewrites job invocation data if the last step reported success. Each migrated table is appended
 * to the comma-separated parameter named by ConstantesExtrator.ListaTabelasMigradas in the
 * extractor database. PrecisaMigrarBancoGP reads that same parameter to tell whether any listed
 * table is still unrecorded.
 */
using GARMETIX.GP.AcessoDados.ConnFactory;
using GARMETIX.GP.AcessoDados.DatabaseUtils;
using GARMETIX.GP.Utils.Constantes;
using NLog;
using System;
using System.Collections.Generic;
using System.Data.SqlClient;
using System.Linq;
using System.Reflection;
using GARMETIX.GP.Utils.HangfireUtils;
using GARMETIX.Extrator.DAL;
using GARMETIX.GP.AcessoDados.Bancos;
using System.Runtime;

namespace GARMETIX.eSocial.Extrator.Atualizador.MigradorGP
{
    public class MigradorGP
    {
        private static Logger logger = LogManager.GetCurrentClassLogger();

        /// <summary>
        /// Processed in this order. Names are written in mixed forms (schema-qualified, bracketed
        /// or bare) and pass through DBUtils.NormalizarNomeTabela before being recorded or
        /// compared, so the stored list holds the normalized form.
        /// </summary>
        public static List<string> TabelasASeremMigradas = new List<string>()
        {
            "dbo.eSocial_Fila"
            , "eSocial_Extrator_Log"
            , "[dbo].[eSocial_Parametros_Extrator]"
            , "Hangfire.AggregatedCounter"
            , "Hangfire.Counter"
            , "Hangfire.Hash"
            , "Hangfire.Job"
            , "Hangfire.JobParameter"
            , "Hangfire.JobQueue"
            , "Hangfire.List"
            , "Hangfire.Server"
            , "Hangfire.Set"
            , "Hangfire.State"
            , "eSocial_CERTIFICADO_DIGITAL"
        };

        /// <summary>
        /// These tables are not copied: each is dropped from the GP database, but only when it
        /// already exists in the extractor database too.
        /// </summary>
        public static List<string> TabelasASeremSomenteExcluídas = new List<string>()
        {
            "Hangfire.Schema"
        };

        private ConexoesExtrator _ConexoesExtrator { get; set; }

        private ConexoesGP _ConexoesGP { get; set; }
        private DAOESocialParametrosExtrator daoESocialParametrosExtrator { get; set; }
        public MigradorGP(ConexoesExtrator conexoesExtrator, ConexoesGP conexoesGP)
        {
            _ConexoesExtrator = conexoesExtrator;
            _ConexoesGP = conexoesGP;
            // The DAO works on the extractor database, so the list of migrated tables lives there
            // and not in GP.
            this.daoESocialParametrosExtrator = new DAOESocialParametrosExtrator(conexoesExtrator.BancoExtrator);
        }

        /// <summary>
        /// Returns true only when the last migration or drop that ran succeeded. Connection
        /// failures and any other exception are logged and rethrown rather than returned as false.
        /// </summary>
        public bool MigrarTabelasBancoGP()
        {
            var retorno = false;
            try
            {
                if (!_ConexoesExtrator.ConfiguradoCorretamente())
                    throw new Exception($"Não foi possível fazer a migração pois não foi possível conectar no banco do Extrator: {_ConexoesExtrator.BancoExtrator.NomeBanco}");

                if (!_ConexoesGP.ConfiguradoCorretamente())
                    throw new Exception($"Não foi possível fazer a migração pois não foi possível conectar no banco do GP: {_ConexoesGP.ConexaoGPG.NomeBanco}");

                HangfireUtils.ConfigurarHangfire(_ConexoesExtrator.BancoExtrator.ConnectionString);
                HangfireUtils.ConfigurarHangfire(ConnectionFactory.ConexoesGP.ConexaoGPG.ConnectionString);

                // retorno is overwritten per table, so it ends up holding the result of the most
                // recent MigrarDados or DropTable call; tables that are skipped leave it
                // unchanged.
                foreach (var nomeTabela in TabelasASeremMigradas)
                {
                    // A table is copied only when it exists on both sides, and excluirTabelaOrigem
                    // is passed as true so the GP copy is removed afterwards.
                    if (DBUtils.ExisteTabela(nomeTabela, _ConexoesGP.ConexaoGPG))
                    {
                        if (DBUtils.ExisteTabela(nomeTabela, _ConexoesExtrator.BancoExtrator))
                            retorno = MigrarDados(nomeTabela, _ConexoesGP.ConexaoGPG, _ConexoesExtrator.BancoExtrator, true);
                        else
                            logger.Debug($"A Tabela: {nomeTabela} não foi migrada pois ela não existe no banco do Extrator: {_ConexoesExtrator.BancoExtrator.NomeBanco}.");
                    }
                    else
                    {
                        if (DBUtils.ExisteTabela(nomeTabela, _ConexoesExtrator.BancoExtrator))
                        {
                            MarcarTabelaComoMigrada(nomeTabela);
                            //Pode ter criado essa tabela por conta própria nova, nesse caso passar tbm. 
                        }

                        // This message is logged whether or not the table was just marked.
                        logger.Debug($"A Tabela: {nomeTabela} não foi migrada pois ela não existe no banco do GP: {_ConexoesGP.ConexaoGPG.NomeBanco}.");
                    }

                }


                foreach (var nomeTabela in TabelasASeremSomenteExcluídas)
                {
                    if (DBUtils.ExisteTabela(nomeTabela, _ConexoesGP.ConexaoGPG) && DBUtils.ExisteTabela(nomeTabela, _ConexoesExtrator.BancoExtrator))
                        retorno = DBUtils.DropTable(nomeTabela, _ConexoesGP.ConexaoGPG);
                }

                // Job rewriting runs only after a successful final step, so a run in which nothing
                // was migrated or dropped leaves Hangfire jobs untouched.
                if (retorno)
                {
                    AlteraNamespaceSerializadoNaHangfireJob();
                    return true;
                }
            }
            catch (Exception ex)
            {
                logger.Error(ex);
                throw;
            }

            return retorno;
        }

        /// <summary>
        /// Normalizes the name first so the recorded entry matches what PrecisaMigrarBancoGP
        /// compares. The table is recorded only when MigrarDadosTabela reports success.
        /// </summary>
        private bool MigrarDados(string nomeTabela, BancoBase bancoOrigem, BancoBase bancoDestino, bool excluirTabelaOrigem = false)
        {
            nomeTabela = DBUtils.NormalizarNomeTabela(nomeTabela);
            var variavelTemp = DBUtils.MigrarDadosTabela(nomeTabela, bancoOrigem, bancoDestino, excluirTabelaOrigem);
            if (variavelTemp)
                MarcarTabelaComoMigrada(nomeTabela);

            return variavelTemp;
        }

        /// <summary>
        /// Reads the stored list, drops empty entries and appends the name without checking for
        /// duplicates. A stored "" splits into one empty entry, which is removed, so the result is
        /// just the new name; a stored "a,b" becomes "a,b,c" when c is added.
        /// </summary>
        private void MarcarTabelaComoMigrada(string nomeTabela)
        {
            nomeTabela = DBUtils.NormalizarNomeTabela(nomeTabela);
            var ListaTabelasMigradas = daoESocialParametrosExtrator.ObterValorPorChave(ConstantesExtrator.ListaTabelasMigradas);

            var ListaTabelasTemp = ListaTabelasMigradas.Split(',').ToList<string>();
            ListaTabelasTemp.RemoveAll(i => string.IsNullOrWhiteSpace(i));
            ListaTabelasTemp.Add(nomeTabela);

            ListaTabelasMigradas = string.Join(",", ListaTabelasTemp);
            daoESocialParametrosExtrator.AdicionarOuAlterar(ConstantesExtrator.ListaTabelasMigradas, ListaTabelasMigradas);
        }

        /// <summary>
        /// Returns true when the parameter table is missing, or when any name in
        /// TabelasASeremMigradas, once normalized, is absent from the stored list. The comparison
        /// is exact and case-sensitive.
        /// </summary>
        public bool PrecisaMigrarBancoGP()
        {
            var ListaTabelasMigradas = string.Empty;
            try
            {
                ListaTabelasMigradas = daoESocialParametrosExtrator.ObterValorPorChave(ConstantesExtrator.ListaTabelasMigradas);
            }
            catch (SqlException sqlEx)
            {
                // 208 is SQL Server's invalid object name error. Any other SqlException is
                // swallowed and leaves the list empty, so the loop below returns true on the first
                // table.
                if (sqlEx.Number == 208)
                {
                    //A tabela de parâmetros não existe e por consequencia precisaria migrar. Provavelmente essa é uma instalação nova e essa tabela será criada durante os versionamentos.
                    return true;
                }
            }


            var ListaTabelasTemp = ListaTabelasMigradas.Split(',').ToList<string>();
            ListaTabelasTemp.RemoveAll(i => string.IsNullOrWhiteSpace(i));
            foreach (var nomeTabela in TabelasASeremMigradas)
            {
                if (!ListaTabelasTemp.Contains(DBUtils.NormalizarNomeTabela(nomeTabela)))
                    return true;
            }

            return false;
        }

        /// <summary>
        /// For each pair, the old namespace text in InvocationData is rewritten for every job not
        /// in the Succeeded state, and then the assembly version is updated for jobs whose text
        /// contains the name passed. Failures in the REPLACE statements propagate, while version
        /// failures are only logged.
        /// </summary>
        private void AlteraNamespaceSerializadoNaHangfireJob()
        {
            try
            {
                // Torravo.eSocialFilaGP	 para GARMETIX.eSocial.eSocialFila
                DBUtils.ExecutarSQL.Execute("UPDATE HangFire.Job SET InvocationData = REPLACE(InvocationData, 'Torravo.eSocialFilaGP', 'GARMETIX.eSocial.eSocialFila') WHERE StateName <> 'Succeeded'", _ConexoesExtrator.BancoExtrator.ConnectionString);
                UpdateVersionInvocationData("GARMETIX.eSocial.eSocialFila");

                // Torravo.eSocial.Model		                 para GARMETIX.eSocial.Model
                DBUtils.ExecutarSQL.Execute("UPDATE HangFire.Job SET InvocationData = REPLACE(InvocationData, 'Torravo.eSocial.Model', 'GARMETIX.eSocial.Model') WHERE StateName <> 'Succeeded'", _ConexoesExtrator.BancoExtrator.ConnectionString);
                UpdateVersionInvocationData("GARMETIX.eSocial.Model");

                //# APIComunicador		                         para GARMETIX.eSocial.APIComunicacaoEletronica
                DBUtils.ExecutarSQL.Execute("UPDATE HangFire.Job SET InvocationData = REPLACE(InvocationData, 'APIComunicador', 'GARMETIX.eSocial.APIComunicacaoEletronica') WHERE StateName <> 'Succeeded'", _ConexoesExtrator.BancoExtrator.ConnectionString);
                UpdateVersionInvocationData("GARMETIX.eSocial.APIComunicacaoEletronica");

                // ExtratorFilaESocial		             para GARMETIX.eSocial.Extrator
                DBUtils.ExecutarSQL.Execute("UPDATE HangFire.Job SET InvocationData = REPLACE(InvocationData, 'ExtratorFilaESocial', 'GARMETIX.eSocial.Extrator') WHERE StateName <> 'Succeeded'", _ConexoesExtrator.BancoExtrator.ConnectionString);
                UpdateVersionInvocationData("Extrator eSocial");

                // GPLayoutsESocial		             para LayoutsESocial
                DBUtils.ExecutarSQL.Execute("UPDATE HangFire.Job SET InvocationData = REPLACE(InvocationData, 'GPLayoutsESocial', 'LayoutsESocial') WHERE StateName <> 'Succeeded'", _ConexoesExtrator.BancoExtrator.ConnectionString);
                UpdateVersionInvocationData("LayoutsESocial");

                // Torravo.eSocial.DAL para GARMETIX.eSocial.DAL
                DBUtils.ExecutarSQL.Execute("UPDATE HangFire.Job SET InvocationData = REPLACE(InvocationData, 'Torravo.eSocial.DAL', 'GARMETIX.eSocial.DAL') WHERE StateName <> 'Succeeded'", _ConexoesExtrator.BancoExtrator.ConnectionString);
                UpdateVersionInvocationData("GARMETIX.eSocial.DAL");

                // Torravo.GP.Utils para GARMETIX.GP.Utils
                DBUtils.ExecutarSQL.Execute("UPDATE HangFire.Job SET InvocationData = REPLACE(InvocationData, 'Torravo.GP.Utils', 'GARMETIX.GP.Utils') WHERE StateName <> 'Succeeded'", _ConexoesExtrator.BancoExtrator.ConnectionString);
                UpdateVersionInvocationData("GARMETIX.GP.Utils");

                // Torravo.GP.Utils para GARMETIX.GP.Utils
                DBUtils.ExecutarSQL.Execute("UPDATE HangFire.Job SET InvocationData = REPLACE(InvocationData, 'Torravo.GP.Utils', 'GARMETIX.GP.Utils') WHERE StateName <> 'Succeeded'", _ConexoesExtrator.BancoExtrator.ConnectionString);
                UpdateVersionInvocationData("GARMETIX.GP.Utils");

            }
            catch (Exception)
            {
                throw;
            }


        }

        /// <summary>
        /// Loads the named assembly and, for each unfinished job whose InvocationData contains that
        /// name, swaps the 17 characters starting at the first "Version=" for "Version=" plus the
        /// loaded version. If loading fails, or a row has no "Version=" (IndexOf gives -1 and
        /// Substring throws), the error is logged and the remaining rows are skipped.
        /// </summary>
        private void UpdateVersionInvocationData(string nomeDLL)
        {
            try
            {
                Assembly apiComunicadorAssembly = Assembly.Load(nomeDLL);
                if (apiComunicadorAssembly != null)
                {
                    var versionApiComunicador = apiComunicadorAssembly.GetName().Version.ToString();
                    var lista = DBUtils.ExecutarSQL.Query<HangfireJobTemp>("SELECT Id, InvocationData FROM Hangfire.Job WHERE StateName <> 'Succeeded' AND InvocationData like '%" + nomeDLL.Replace("'", "''") + "%' ", _ConexoesExtrator.BancoExtrator.ConnectionString);
                    foreach (HangfireJobTemp item in lista)
                    {
                        var tamanhoVersion = 17;
                        var startIndexOfVersionKeyWord = item.InvocationData.IndexOf("Version=");

                        // string.Replace swaps every occurrence of that 17-character text, not
                        // just the first, and the new text may be longer or shorter than 17
                        // characters.
                        var invocationDataReplaced = item.InvocationData.Replace(item.InvocationData.Substring(startIndexOfVersionKeyWord, tamanhoVersion), "Version=" + versionApiComunicador);
                        DBUtils.ExecutarSQL.Execute("UPDATE HANGFIRE.JOB SET InvocationData = '" + invocationDataReplaced.Replace("'", "''") + "' WHERE Id=" + item.Id.ToString(), _ConexoesExtrator.BancoExtrator.ConnectionString);
                    }
                }
            }
            catch (Exception ex)
            {
                logger.Error(ex, "Não foi possível alterar a versão do assembly");
            }

        }

        /// <summary>
        /// Replaces only the first match of search and returns text unchanged when there is none;
        /// for example ReplaceFirst("a-b-b", "b", "c") gives "a-c-b".
        /// </summary>
        private string ReplaceFirst(string text, string search, string replace)
        {
            int pos = text.IndexOf(search);
            if (pos < 0)
            {
                return text;
            }
            return text.Substring(0, pos) + replace + text.Substring(pos + search.Length);
        }

    }

    /// <summary>
    /// Row shape for the job query, holding the two selected columns.
    /// </summary>
    public class HangfireJobTemp
    {
        public int Id { get; set; }
        public string InvocationData { get; set; }
    }

}
