/*
 * Runs the extractor's startup checks and setup steps. It validates the queue settings, the
 * communicator connection and the processing-interval parameter, and configures Hangfire with that
 * interval. Before migrating tables from the GP database into the Extrator database, it asks the
 * user to confirm. TopMostMessageBox shows dialogs owned by a hidden 1x1 form that is marked
 * topmost. The static appconfigManager and eSocialFilaManager instances are created once, when the
 * class is first used, and every call shares them. MigrarTabelasDoGP needs both the Extrator and
 * GP connections configured first and throws otherwise.
 */
using GARMETIX.eSocial.APIComunicacaoEletronica;
using GARMETIX.eSocial.APIComunicacaoEletronica.APIComunicadorLocal;
using GARMETIX.eSocial.eSocialFila;
using GARMETIX.eSocial.Extrator.Atualizador.MigradorGP;
using GARMETIX.GP.AcessoDados.ConnFactory;
using GARMETIX.GP.AcessoDados.DatabaseUtils;
using GARMETIX.GP.Utils;
using GARMETIX.GP.Utils.Constantes;
using NLog;
using System;
using System.Data.SqlClient;
using System.Security.Principal;
using System.Windows.Forms;
using static GARMETIX.eSocial.eSocialFila.APIComunicacaoEletronicaFactory;

namespace GARMETIX.eSocial.Extrator
{
    public static class ExtratorUtils
    {
        private static Logger logger = LogManager.GetCurrentClassLogger();
        private static AppConfigManager appconfigManager = new AppConfigManager();
        private static eSocialFilaManager eSocialFilaManager = new eSocialFilaManager();

        /// <summary>
        /// Both sides are upper-cased, so "true", "True" and "TRUE" all give true. Any other
        /// setting value, including empty, gives false.
        /// </summary>
        public static bool UsaSenhaCriptografada
        {
            get
            {
                if (appconfigManager.ReadAppSetting(ConstantesExtrator.SenhaExtratorCriptografada).ToUpper() == "TRUE".ToUpper())
                {
                    return true;
                }
                return false;
            }
        }

        /// <summary>
        /// The checks run in order and stop at the first failure: queue configuration, then the
        /// communicator connection, then the interval parameter. The interval must parse as an int
        /// and be positive. For example "30" passes, while "0", "-5" and "abc" return false.
        /// </summary>
        public static bool ExtratorConfiguradoCorretamente()
        {
            if (!eSocialFilaManager.ConfiguradaCorretamente())
            {
                return false;
            }
            if (!ConexaoComComunicadorConfiguradaCorretamente())
            {
                return false;
            }

            int intervalo = 0;
            if (!Int32.TryParse(ParametrosESocialExtrator.ObterValorPorChave(ParametrosESocialExtrator.ConstantesChavesParametros.IntervaloProcessamentoFila), out intervalo))
            {
                return false;
            }

            if (intervalo <= 0)
            {
                return false;
            }
            return true;
        }
        public static bool ConexaoComComunicadorConfiguradaCorretamente()
        {
            // The factory builds a communicator with a null first argument and false second
            // argument. It is built only so its own configuration check can be asked.
            return Criar(null, false).ConfiguradaCorretamente();
        }

        /// <summary>
        /// Hangfire is configured only when the Extrator connections are configured, the string is
        /// not blank and DBUtils.Test succeeds. Otherwise the method returns false without
        /// configuring anything. Any exception is logged and also turned into false.
        /// </summary>
        public static bool ConfigurarHangfire(string connectionString)
        {
            bool sucesso = false;
            try
            {
                if (ConnectionFactory.ConexoesExtrator.ConfiguradoCorretamente() &&
                    !(String.IsNullOrWhiteSpace(connectionString)) &&
                    DBUtils.Test(connectionString))
                {
                    int intervalo = 1;
                    // When TryParse fails it sets intervalo to 0, overwriting the initial 1, so
                    // the check below then falls back to 60. For example "abc" becomes 0 and then
                    // 60, "-3" becomes 60, and "15" stays 15.
                    Int32.TryParse(ParametrosESocialExtrator.ObterValorPorChave(ParametrosESocialExtrator.ConstantesChavesParametros.IntervaloProcessamentoFila), out intervalo);
                    if (intervalo <= 0)
                    {
                        intervalo = 60;
                    }
                    sucesso = HangfireUtils.HangfireUtils.ConfigurarHangfire(connectionString, intervalo);
                }
            }
            catch (Exception ex)
            {
                logger.Error(ex);
                sucesso = false;
            }
            return sucesso;
        }

        public static bool MigrarTabelasDoGP()
        {
            bool migrou = false;
            if (!ConnectionFactory.ConexoesExtrator.ConfiguradoCorretamente())
            {
                throw new Exception("Para efetuar a migração é necessário ter uma conexão com o banco do Extrator válida.");
            }
            if (!ConnectionFactory.ConexoesGP.ConfiguradoCorretamente())
            {
                throw new Exception("Para efetuar a migração é necessário ter uma conexão com o banco do GP válida.");
            }
            var migrador = new MigradorGP(
                    ConnectionFactory.ConexoesExtrator,
                    ConnectionFactory.ConexoesGP
                );
            // When no migration is needed the method returns true without prompting the user.
            if (migrador.PrecisaMigrarBancoGP())
            {
                // If the user answers Yes, the method returns the migration result. If the user
                // answers No, it shows a closing notice and returns false. It does not exit the
                // process itself; the caller decides what to do next.
                if (TopMostMessageBox.Show(
                        "Alguns dados que estão no banco de dados do GP serão migrados para o banco de dados do Extrator." + Environment.NewLine +
                        "É imprescindível que o GP esteja atualizado antes de executar a migração" + Environment.NewLine +
                        "Deseja efetuar a migração dos dados agora?",
                        "Migrar Dados",
                        MessageBoxButtons.YesNo,
                        MessageBoxIcon.Question) == DialogResult.Yes)
                {
                    migrou = migrador.MigrarTabelasBancoGP();
                    if (!migrou)
                    {
                        TopMostMessageBox.Show(
                            "Ocorreram erros ao migrar os dados do GP para o Extrator. Entre em contato com o suporte técnico",
                            "Aviso.",
                            MessageBoxButtons.OK,
                            MessageBoxIcon.Information);
                        // The user has already seen the failure message at this point, so the
                        // caller gets false.
                        return false;
                    }
                }
                else
                {
                    TopMostMessageBox.Show("A aplicação será encerrada.", "Aviso.", MessageBoxButtons.OK, MessageBoxIcon.Information);
                }
            }
            else
            {
                return true;
            }
            return migrou;
        }
        /// <summary>
        /// An exception while reading the current Windows identity or its role is reported as false
        /// rather than thrown.
        /// </summary>
        public static bool IsUserAdministrator()
        {
            try
            {
                WindowsIdentity user = WindowsIdentity.GetCurrent();
                WindowsPrincipal principal = new WindowsPrincipal(user);

                return principal.IsInRole(WindowsBuiltInRole.Administrator);
            }
            catch
            {
                return false;
            }
        }
    }
    public static class TopMostMessageBox
    {
        //Creates an owner window for message box (owner not shown)
        //message box will have top most behavior as its owner is set to be top most
        //after message box is closed, temporary owner window is also closed
        public static DialogResult Show(string message)
        {
            // The shorter overloads fill in an empty title, the OK button and no icon, then
            // forward to the full overload.
            return Show(message, string.Empty, MessageBoxButtons.OK);
        }
        public static DialogResult Show(string message, string title)
        {
            return Show(message, title, MessageBoxButtons.OK);
        }
        public static DialogResult Show(string message, string title, MessageBoxButtons buttons)
        {
            return Show(message, title, buttons, MessageBoxIcon.None);
        }
        public static DialogResult Show(string message, string title, MessageBoxButtons buttons, MessageBoxIcon icon)
        {
            // A new owner form is created on each call. It is disposed once MessageBox.Show
            // returns, after the user closes the box.
            Form topmostForm = new Form();
            topmostForm.Size = new System.Drawing.Size(1, 1);
            topmostForm.StartPosition = FormStartPosition.Manual;

            System.Drawing.Rectangle rect = SystemInformation.VirtualScreen;
            topmostForm.Location = new System.Drawing.Point(rect.Bottom + 10, rect.Right + 10);
            topmostForm.Show();
            topmostForm.Focus();
            topmostForm.BringToFront();
            topmostForm.TopMost = true;

            // Passing topmostForm as the owner makes the box modal to it. The result is returned
            // unchanged to the caller.
            DialogResult result = MessageBox.Show(topmostForm, message, title, buttons, icon);

            topmostForm.Dispose(); //clean up the form...

            return result;
        }
    }
}
