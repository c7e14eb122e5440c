/*
 * Starts the extractor desktop application. Command-line arguments can skip the splash, preset the
 * Extrator connection and INI paths, or open only the settings screen. It then keeps prompting
 * until both the database and INI configuration are valid. After that it initializes connections,
 * Hangfire and NLog, runs Extrator database versioning and checks version compatibility. Finally
 * it runs the main MDI form. The splash form lives in a static field, and the update and close
 * helpers check SemSplash and null, so the same sequence works with or without NOSPLASH. A
 * declined configuration prompt, a failed ConfigurarAplicacao or an incompatible Extrator version
 * ends the process with Environment.Exit(0).
 */
using GARMETIX.eSocial.APIComunicacaoEletronica.APIComunicadorLocal;
using GARMETIX.eSocial.eSocialFila;
using GARMETIX.eSocial.Extrator.BLL;
using GARMETIX.eSocial.Extrator.Forms;
using GARMETIX.GP.Utils;
using NLog;
using System;
using System.Data.SqlClient;
using System.Linq;
using System.Security.Principal;
using System.Windows.Forms;
using static GARMETIX.eSocial.Extrator.BLL.TrataErro;
using static GARMETIX.eSocial.Extrator.ExtratorUtils;

namespace GARMETIX.eSocial.Extrator
{
    public static class Program
    {
        private static Logger logger = LogManager.GetCurrentClassLogger();
        static eSocialFilaManager eSocialFilaManager = new eSocialFilaManager();
        private static FrmSplash splash;
        /// <summary>
        /// Assigned just before Application.Run, so it is null during startup.
        /// </summary>
        public static MDIPrincipal mdiPrincipal;
        /// <summary>
        /// When true, ShowSplash is never called, so the splash stays null and the update and close
        /// helpers do nothing.
        /// </summary>
        private static bool SemSplash { get; set; }
        /// <summary>
        /// Assigned in ValidarCompatibilidadeDeVersoes and null before that step runs.
        /// </summary>
        public static ValidacaoCompatibilidadeVersoes ValidadorCompatibilidadeDeVersoes { get; set; }

        [STAThread]
        static void Main()
        {
            try
            {
                Application.EnableVisualStyles();
                Application.SetCompatibleTextRenderingDefault(false);

                //Pegando os parâmetros passados na linha de comando
                string[] parametrosLinhaComando = Environment.GetCommandLineArgs();

                // GetCommandLineArgs includes the executable path as its first element. Contains
                // matches whole arguments ignoring case, so "nosplash" matches but "/NOSPLASH"
                // does not.
                SemSplash = parametrosLinhaComando.Contains("NOSPLASH", StringComparer.OrdinalIgnoreCase);

                // This runs before any connection check so that arguments can supply the
                // configuration that GarantirConexoesComBanco then validates.
                ConfiguraExtratorConformeParametrosDaLinhaDeComando(parametrosLinhaComando);

                // Parametro que tem como finalidade apenas abrir a tela de configurações do extrator.
                if (parametrosLinhaComando.Contains("ABRIRCONFIGURACAO", StringComparer.OrdinalIgnoreCase))
                {
                    // In settings-only mode the database tab opens modally and the process exits
                    // with code 0 without starting the main window.
                    var f = new FrmConfiguracoes(true, "tabBanco");
                    f.ShowDialog();
                    Environment.Exit(0);
                }

                // This runs before the splash exists, so the configuration prompts in the loops
                // are not hidden behind it.
                if (!GarantirConexoesComBanco())
                {
                    Environment.Exit(0);
                }

                if (!SemSplash)
                {
                    ShowSplash();
                }

                UpdateSplashMessage("Inicializando Conexões com o banco de dados...");
                // The versioning and compatibility steps below use the Extrator connection string,
                // so they come after connections and Hangfire are set up here.
                if (!ConfigurarAplicacao())
                {
                    Environment.Exit(0);
                }

                UpdateSplashMessage("Atualizando versionamentos...");
                // The returned flag is not checked here. On failure the versioner step has already
                // shown an error, and startup continues.
                ExecutarVersionamentosExtrator();

                UpdateSplashMessage("Carregando a Aplicação...");
                UpdateSplashMessage("Verificando compatibilidade de versões...");
                ValidarCompatibilidadeDeVersoes();

                mdiPrincipal = new MDIPrincipal();
                CloseSplash();
                Application.Run(mdiPrincipal);
            }
            catch (Exception ex)
            {
                // The error is shown to the user and then rethrown, so the process still ends
                // through an unhandled exception.
                MostraErro(ex);
                throw ex;
            }
        }

        /// <summary>
        /// Returns true only when both steps succeed. The Extrator counts as initialized when
        /// InicializarConexoesComBanco returns an empty collection. Hangfire setup runs even if
        /// that collection is not empty. NLog is pointed at the Extrator database only when
        /// initialization succeeded. Exceptions propagate unchanged.
        /// </summary>
        public static bool ConfigurarAplicacao()
        {
            bool configurouCorretamenteHangfire = false;
            bool configurouCorretamenteExtrator = false;
            try
            {
                configurouCorretamenteExtrator = (eSocialFilaManager.InicializarConexoesComBanco().Count <= 0);
                configurouCorretamenteHangfire = ExtratorUtils.ConfigurarHangfire(GARMETIX.GP.AcessoDados.ConnFactory.ConnectionFactory.ConexoesExtrator.BancoExtrator.ConnectionString);
                if (configurouCorretamenteExtrator)
                {
                    ConfigureNLog.Configure(GARMETIX.GP.AcessoDados.ConnFactory.ConnectionFactory.ConexoesExtrator.BancoExtrator.ConnectionString);
                }
            }
            catch (Exception)
            {
                throw;
            }
            return (configurouCorretamenteHangfire && configurouCorretamenteExtrator);
        }
        private static void ConfiguraExtratorConformeParametrosDaLinhaDeComando(string[] args)
        {
            try
            {
                // Every argument ending in .INI, ignoring case, is collected and later passed to
                // ConfigurarCaminhoINI in argument order.
                var caminhosIniParaConfigurar = args
                    .Where(arg => (arg.EndsWith(".INI", StringComparison.OrdinalIgnoreCase))).ToList();

                // Only the first non-INI argument that contains all four keys is used. For example
                // "Server=srv;Database=db;User ID=u;Password=p" yields DataSource srv and
                // InitialCatalog db. An argument missing any of the four keys is ignored.
                var stringDeConexaoComExtrator = args
                    .Where(arg =>
                        !(arg.EndsWith(".INI", StringComparison.OrdinalIgnoreCase)) &&
                        arg.ToUpper().Contains("SERVER=") &&
                        arg.ToUpper().Contains("DATABASE=") &&
                        arg.ToUpper().Contains("USER ID=") &&
                        arg.ToUpper().Contains("PASSWORD=")).FirstOrDefault();

                if (!(String.IsNullOrWhiteSpace(stringDeConexaoComExtrator)))
                {
                    // The flag must be a standalone argument, matched ignoring case.
                    bool senhaCriptografada = args.Contains("SENHACRIPTOGRAFADA", StringComparer.OrdinalIgnoreCase);
                    // A malformed string makes SqlConnectionStringBuilder throw, and the catch
                    // below logs and rethrows it.
                    var stringBuilderExtratorLocal = new SqlConnectionStringBuilder(stringDeConexaoComExtrator);
                    eSocialFilaManager.ConfigurarAcessoAoBancoExtrator(stringBuilderExtratorLocal.DataSource, stringBuilderExtratorLocal.InitialCatalog, stringBuilderExtratorLocal.UserID, stringBuilderExtratorLocal.Password, senhaCriptografada);
                }

                foreach (var caminhoINI in caminhosIniParaConfigurar)
                {
                    eSocialFilaManager.ConfigurarCaminhoINI(caminhoINI);
                }
            }
            catch (Exception ex)
            {
                logger.Error(ex);
                throw;
            }
        }
        private static bool GarantirConexoesComBanco()
        {
            try
            {
                // The && short-circuits, so the INI check runs only once the database check has
                // returned true.
                return GarantirConexaoComBancoExtrator() && GarantirConexaoComArquivoINI();
            }
            catch (Exception ex)
            {
                logger.Error(ex);
                throw;
            }
        }
        private static bool GarantirConexaoComBancoExtrator()
        {
            try
            {
                // Each Yes opens the database tab modally and then re-checks the configuration. No
                // shows a closing notice and exits. So this loop ends only when the configuration
                // is valid.
                while (!eSocialFilaManager.AcessoBancoExtratorConfiguradoCorretamente())
                {
                    HideSplash();
                    if (TopMostMessageBox.Show("Não existe uma configuração de banco de dados válida para o Extrator. Deseja configurar agora?", "Configurar Banco", MessageBoxButtons.YesNo, MessageBoxIcon.Question) == DialogResult.Yes)
                    {
                        var f = new FrmConfiguracoes(true, "tabBanco");
                        f.ShowDialog();
                    }
                    else
                    {
                        TopMostMessageBox.Show("A aplicação será encerrada.", "Aviso.", MessageBoxButtons.OK, MessageBoxIcon.Information);
                        Environment.Exit(0);
                    }
                }
                return eSocialFilaManager.AcessoBancoExtratorConfiguradoCorretamente();
            }
            catch (Exception ex)
            {
                logger.Error(ex);
                throw;
            }
        }
        private static bool GarantirConexaoComArquivoINI()
        {
            try
            {
                // Same loop as the database check, but a Yes opens the INI paths tab.
                while (!eSocialFilaManager.ArquivoINIConfiguradoCorretamente())
                {
                    HideSplash();
                    if (TopMostMessageBox.Show("Não existe uma configuração de arquivo INI válida para o Extrator. Deseja configurar agora?", "Configurar Banco", MessageBoxButtons.YesNo, MessageBoxIcon.Question) == DialogResult.Yes)
                    {
                        var f = new FrmConfiguracoes(true, "tabCaminhosIni");
                        f.ShowDialog();
                    }
                    else
                    {
                        TopMostMessageBox.Show("A aplicação será encerrada.", "Aviso.", MessageBoxButtons.OK, MessageBoxIcon.Information);
                        Environment.Exit(0);
                    }
                }
                return eSocialFilaManager.AcessoBancoExtratorConfiguradoCorretamente();
            }
            catch (Exception ex)
            {
                logger.Error(ex);
                throw;
            }
        }
        private static bool ExecutarVersionamentosExtrator()
        {
            try
            {
                // The versioner is built from the Extrator connection string. Its result is
                // returned after a failure message is shown, and exceptions are logged and
                // rethrown.
                var versionador = new VersionamentosExtrator.VersionadorExtrator(GARMETIX.GP.AcessoDados.ConnFactory.ConnectionFactory.ConexoesExtrator.BancoExtrator.ConnectionString);
                UpdateSplashMessage("Atualizando banco de dados");
                var atualizado = versionador.ProcessarVersionamentos();
                if (!atualizado)
                {
                    TopMostMessageBox.Show("Ocorreram erros ao processar a atualização do banco de dados do Extrator. Entre em contato com o suporte técnico.", "Aviso.", MessageBoxButtons.OK, MessageBoxIcon.Error);
                }
                return atualizado;
            }
            catch (Exception ex)
            {
                logger.Error(ex);
                throw;
            }
        }
        private static bool MigrarTabelasDoGP()
        {
            try
            {
                UpdateSplashMessage("Migrando dados do GP para o Extrator");
                // The ExtratorUtils call can already have shown its own message. A false result,
                // including when the user declines, adds the error box below.
                var migrou = ExtratorUtils.MigrarTabelasDoGP();
                if (!migrou)
                {
                    TopMostMessageBox.Show("Ocorreram erros ao migrar as tabelas do GP para o Extrator. Entre em contato com o suporte técnico.", "Aviso.", MessageBoxButtons.OK, MessageBoxIcon.Error);
                }
                return migrou;
            }
            catch (Exception ex)
            {
                logger.Error(ex);
                throw;
            }
        }
        private static void ValidarCompatibilidadeDeVersoes()
        {
            ValidadorCompatibilidadeDeVersoes = new ValidacaoCompatibilidadeVersoes();
            // The DLL version is written to the database before either compatibility check runs.
            ValidadorCompatibilidadeDeVersoes.GravarVersaoDllNoBanco();
            if (!ValidadorCompatibilidadeDeVersoes.VersaoExtratorEstaCompativel())
            {
                TopMostMessageBox.Show(
                    "Versão do Extrator está incompatível com a versão do Banco. Favor atualizar o Extrator.",
                    "Versão incompatível",
                    MessageBoxButtons.OK,
                    MessageBoxIcon.Error);
                // An incompatible Extrator ends the process. The communicator check below only
                // warns and lets startup continue.
                Environment.Exit(0);
            }

            if (!ValidadorCompatibilidadeDeVersoes.VersaoComunicadorEstaCompativel())
            {
                var versaoEsperadaComunicador = ConstantesVersaoComunicador.VersaoDoComunicador;
                var versaoAtualComunicador = ValidadorCompatibilidadeDeVersoes.ObtemVersaoComunicadorInstalada();

                // A zero or negative installed version means the version could not be identified,
                // so only that error is shown before returning.
                if (versaoAtualComunicador <= 0)
                {
                    TopMostMessageBox.Show(
                        $"Não foi possível identificar a versão do Comunicador. Verifique se ele esta acessível.",
                        "Erro",
                        MessageBoxButtons.OK,
                        MessageBoxIcon.Error);
                    return;
                }

                // Only an older installed version warns. The "000" format pads the numbers, so 7
                // shows as "007". An equal or higher version gets no message here.
                if (versaoAtualComunicador < versaoEsperadaComunicador)
                {
                    TopMostMessageBox.Show(
                            $"A versão atual do Comunicador '{versaoAtualComunicador.ToString("000")}' é menor do que versão esperada '{versaoEsperadaComunicador.ToString("000")}'. " + Environment.NewLine
                            + "Você só poderá usar o Extrator quando as versões forem compatíveis." + Environment.NewLine
                            + "Atualize o Torravo Comunicação Eletrônica e tente novamente.",
                        "Extrator da Fila do eSocial",
                        MessageBoxButtons.OK,
                        MessageBoxIcon.Error);
                }
            }
        }

        private static void CloseSplash()
        {
            if (!SemSplash && splash != null)
            {
                splash.Close();
            }
        }
        private static void UpdateSplashMessage(string msg)
        {
            if (!SemSplash && splash != null)
            {
                splash.AtualizarMensagem(msg);
            }
        }
        private static void ShowSplash()
        {
            ShowSplash(string.Empty);
        }
        /// <summary>
        /// An existing splash instance is reused. DoEvents lets it paint, because the following
        /// startup work runs on the same thread.
        /// </summary>
        private static void ShowSplash(string message)
        {
            if (splash == null)
            {
                splash = new FrmSplash();
            }
            splash.Show();
            splash.Visible = true;
            Application.DoEvents();
            if (!String.IsNullOrWhiteSpace(message))
            {
                UpdateSplashMessage(message);
            }
        }
        /// <summary>
        /// The splash is hidden rather than closed so that the same instance can be shown again.
        /// This does nothing before the splash has been created.
        /// </summary>
        private static void HideSplash()
        {
            if (splash != null)
            {
                splash.Visible = false;
            }
        }
    }
}
