/*
 * Main MDI window of a program that lives in the notification area and drives a queue processor
 * (Processador) for eSocial events. The constructor builds the tray context menu and then the tray
 * icon, because the icon's ContextMenuStrip refers to that menu. OnLoad then checks the
 * configuration, enables or disables scheduling, shows the identification read from app settings
 * and starts one processing pass on a thread-pool task. Toolbar buttons, main-menu items and tray
 * items all route to the same handlers. HabilitarAgendamento and DesabilitarAgendamento keep the
 * tray item's and toolbar button's text and images in step with the processor's enabled state.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.Linq;
using System.Threading.Tasks;
using System.Windows.Forms;
using NLog;
using GARMETIX.eSocial.eSocialFila;
using GARMETIX.GP.Utils;
using GARMETIX.eSocial.eSocialFila.Processamento;
using static GARMETIX.eSocial.eSocialFila.ParametrosESocialExtrator;
using GARMETIX.eSocial.Extrator.Forms;

namespace GARMETIX.eSocial.Extrator
{
    public class MDIPrincipal : Form
    {
        /// <summary>
        /// Shared NLog logger; exceptions caught in the constructor and in the handlers are written
        /// here instead of being shown to the user.
        /// </summary>
        private static Logger logger = LogManager.GetCurrentClassLogger();
        /// <summary>
        /// Tray icon built in CriarTrayIcon, separate from the designer's notifyIcon1; every
        /// balloon tip and visibility change in this class uses this one.
        /// </summary>
        public NotifyIcon trayIcon;
        /// <summary>
        /// Tray context menu whose items are later found by Name ("menuHabilitarDesabilitar",
        /// "menuIdentificacao"), so the names set in CriarMenuContextoTray must match those
        /// lookups.
        /// </summary>
        private ContextMenuStrip trayMenu;
        private System.ComponentModel.IContainer components;
        private System.Windows.Forms.ToolStripButton toolStripButton1;
        private System.Windows.Forms.ToolStripButton toolStripButton3;
        private System.Windows.Forms.ToolStripLabel toolStripLabel1;
        private System.Windows.Forms.ToolStripButton btnVisualizaXML;
        private System.Windows.Forms.ToolStripMenuItem arquivoToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem configuraçõesToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem sairToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem açõesToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem processarAgoraToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem habilitarDesabilitarToolStripMenuItem;
        private System.Windows.Forms.ToolStripSeparator toolStripSeparator1;
        private System.Windows.Forms.ToolStripSeparator toolStripSeparator2;
        private System.Windows.Forms.NotifyIcon notifyIcon1;
        private System.Windows.Forms.MenuStrip menuPrincipal;
        private System.Windows.Forms.ToolStripMenuItem arquivoToolStripMenuItem1;
        private System.Windows.Forms.ToolStripMenuItem menuConfiguracoes;
        private System.Windows.Forms.ToolStripMenuItem menuSair;
        private System.Windows.Forms.StatusStrip barraStatus;
        private System.Windows.Forms.ToolStrip barraBotoes;
        private System.Windows.Forms.ToolStripButton toolStripButtonProcessarAgora;
        private System.Windows.Forms.ToolStripSeparator toolStripSeparator3;
        private System.Windows.Forms.ToolStripButton toolStripButtonVisualizarEventos;
        private System.Windows.Forms.ToolStripSeparator toolStripSeparator4;
        private System.Windows.Forms.ToolStripButton toolStripButtonHabilitaDesabilita;
        private System.Windows.Forms.ToolStripLabel toolStripLabelIdentificacao;
        private System.Windows.Forms.ToolStripSeparator toolStripSeparator5;
        /// <summary>
        /// Created once in the constructor; its EstaHabilitado and EstaExecutando flags decide what
        /// the toggle and "process now" handlers do.
        /// </summary>
        private Processador processador { get; set; }
        /// <summary>
        /// Source of the extractor identification setting read by ObterIdentificacaoDoExtrator.
        /// </summary>
        AppConfigManager appConfigManager = new AppConfigManager();

        #region Inicialização do Mediador

        public MDIPrincipal()
        {
            // Runs first so barraBotoes and its named items exist before OnLoad and the
            // enable/disable methods look them up.
            InitializeComponent();

            processador = new Processador();
            this.Icon = Resources.transmit;
            // The wait cursor covers only the tray setup below and is reset afterwards whether or
            // not that setup threw.
            Cursor.Current = Cursors.WaitCursor;
            // A failure while building the tray menu or icon is only logged; construction still
            // finishes and the form is still shown.
            try
            {
                //Cria o menu do contexto do tray e depois cria o tray
                this.CriarMenuContextoTray();
                this.CriarTrayIcon();
            }
            catch (Exception se)
            {
                logger.Error(se);
            }
            Cursor.Current = Cursors.Default;
        }

        protected override void OnLoad(EventArgs e)
        {
            // Validation calls HabilitarAgendamento or DesabilitarAgendamento, which set the
            // toggle images; the next two lines then set the "off" images whatever the outcome
            // was.
            ValidacaoInicializacaoExtrator();
            barraBotoes.Items["toolStripButtonHabilitaDesabilita"].Image = Resources.stopwatch_off_24;
            trayMenu.Items["menuHabilitarDesabilitar"].Image = Resources.stopwatch_off_16;
            // Runs after the tray menu exists, since it edits or removes the "menuIdentificacao"
            // item.
            CarregarIdentificacaoDoExtrator();
            // Starts an immediate processing pass; the handler ignores the null sender and
            // arguments.
            OnProcessarAgoraClick(null, null);
            base.OnLoad(e);
        }

        /// <summary>
        /// With a non-blank identification it sets the window title, toolbar label, tray item and
        /// tray tooltip; with a blank one it restores the plain title and tooltip, clears the label
        /// and removes the tray item. For example, "Filial 01" gives the title "Extrator da Fila do
        /// eSocial - (Filial 01)" and the tooltip "Extrator - (Filial 01)".
        /// </summary>
        private void CarregarIdentificacaoDoExtrator()
        {
            string identificacao = ObterIdentificacaoDoExtrator();
            if (!string.IsNullOrWhiteSpace(identificacao))
            {
                this.Text = String.Format("{0} - ({1})", "Extrator da Fila do eSocial", identificacao);
                // The label is looked up by name, so the null check lets the method run even if
                // that item is not on the toolbar.
                if (this.barraBotoes.Items["toolStripLabelIdentificacao"] != null)
                {
                    this.barraBotoes.Items["toolStripLabelIdentificacao"].Text = identificacao;
                }
                string textoTray = String.Format("{0} - ({1})", "Extrator", identificacao);

                if (this.trayMenu.Items["menuIdentificacao"] != null)
                {
                    this.trayMenu.Items["menuIdentificacao"].Text = identificacao;
                }
                else
                {
                    // Index 1 places the new item directly after the version item, which
                    // CriarMenuContextoTray always adds first.
                    this.InserirMenuIdentificacaoDoExtratorNoTrayMenu(1);
                }

                // 63 matches the tooltip length that NotifyIcon.Text accepts on .NET Framework;
                // longer text is rejected with an exception.
                trayIcon.Text = (textoTray).Left(63);
            }
            else
            {
                this.Text = String.Format("{0}", "Extrator da Fila do eSocial");
                if (this.barraBotoes.Items["toolStripLabelIdentificacao"] != null)
                {
                    this.barraBotoes.Items["toolStripLabelIdentificacao"].Text = string.Empty;
                }

                if (this.trayMenu.Items["menuIdentificacao"] != null)
                {
                    this.trayMenu.Items.RemoveByKey("menuIdentificacao");
                }

                trayIcon.Text = "Extrator da Fila do eSocial";
            }
        }

        /// <summary>
        /// Returns the configured value unchanged, or string.Empty when it is null, empty or
        /// whitespace, so callers only need to test for blankness.
        /// </summary>
        private string ObterIdentificacaoDoExtrator()
        {
            var textoIdentificacao = appConfigManager.ReadAppSetting(
                    ConstantesChavesParametros.IdentificacaoExtrator.ToString()
                );
            if (!string.IsNullOrWhiteSpace(textoIdentificacao))
            {
                return textoIdentificacao;
            }

            return string.Empty;
        }

        /// <summary>
        /// Switches scheduling to the opposite of the processor's current EstaHabilitado state.
        /// </summary>
        private void OnHabilitadoClick(object sender, EventArgs e)
        {
            if (processador.EstaHabilitado == true)
            {
                this.DesabilitarAgendamento();
            }
            else
            {
                this.HabilitarAgendamento();
            }
        }

        /// <summary>
        /// With YesNo buttons only Yes or No can come back; Yes stops the processor and ends the
        /// application, No sends the window to the minimized state.
        /// </summary>
        private void OnExit(object sender, System.EventArgs e)
        {
            DialogResult result = MessageBox.Show("Se você fechar este programa a fila de envio para o ambiente do eSocial não será mais processada." + Environment.NewLine + "Tem certeza que deseja sair?",
                                                   "Confirmação",
                                                   MessageBoxButtons.YesNo,
                                                   MessageBoxIcon.Question);

            if (result == System.Windows.Forms.DialogResult.Yes)
            {
                //Primeiro desabilita o tray icon, para remover o icone quando o sistema finalizar.
                processador.Desabilitar();
                trayIcon.Visible = false;
                trayIcon.Dispose();
                // Application.Exit raises FormClosing with CloseReason.ApplicationExitCall, which
                // MDIPrincipal_FormClosing does not cancel.
                Application.Exit();
            }
            else if (result == System.Windows.Forms.DialogResult.No)
            {
                this.WindowState = FormWindowState.Minimized;
            }
        }

        /// <summary>
        /// Starts a pass only when the configuration is valid and the processor is not already
        /// running; an invalid configuration shows an error balloon instead.
        /// </summary>
        private void OnProcessarAgoraClick(object sender, EventArgs e)
        {
            try
            {
                if (ExtratorUtils.ExtratorConfiguradoCorretamente())
                {
                    if (processador.EstaExecutando == false)
                    {
                        //Processar o Agendamento no Processador, caso ele não esteja sendo executado no momento.
                        processador.OnEventoProcessado += Processador_OnEventoProcessado;

                        // Processar runs on a thread-pool thread so the UI stays responsive;
                        // exceptions thrown inside it surface on the task, not in this method's
                        // catch block.
                        Task.Run(() =>
                        {
                            processador.Processar();
                        });
                    }
                }
                else
                {
                    // A timeout of 0 leaves the balloon's display time to the system.
                    this.trayIcon.ShowBalloonTip(0, "Extrator da Fila do eSocial", "O Extrator não está configurado corretamente.", ToolTipIcon.Error);
                }
            }
            catch (Exception se)
            {
                logger.Error(se);
            }
        }

        private void Processador_OnEventoProcessado(object sender,
            EventoProcessadoEventArgs e)
        {
        }

        /// <summary>
        /// Modal dialog; the using block disposes it once it is closed.
        /// </summary>
        private void OnVisualizarEventosClick(object sender, EventArgs e)
        {
            using (FrmEventosExtrator frmEventosEnviados = new FrmEventosExtrator())
            {
                frmEventosEnviados.ShowDialog();
            }
        }

        /// <summary>
        /// Opens settings non-modally; the save handler is detached when the form closes so the
        /// closed form holds no reference to this window.
        /// </summary>
        private void OnConfiguracoesClick(object sender, EventArgs e)
        {
            FrmConfiguracoes frmConfig = new FrmConfiguracoes();
            frmConfig.OnDadosSalvos += FrmConfig_DadosSalvos;
            frmConfig.Show();
            frmConfig.FormClosed += (s, args) => frmConfig.OnDadosSalvos -= FrmConfig_DadosSalvos;
        }

        /// <summary>
        /// Refreshes the identification and, if the configuration is valid, pushes the saved
        /// interval to the processor. Example: "5" gives 5, "abc" fails TryParse and passes 0, and
        /// a blank value skips the update entirely.
        /// </summary>
        private void FrmConfig_DadosSalvos(object sender, EventArgs e)
        {
            CarregarIdentificacaoDoExtrator();
            if (ExtratorUtils.ExtratorConfiguradoCorretamente())
            {
                var intervalo = ParametrosESocialExtrator.ObterValorPorChave(ConstantesChavesParametros.IntervaloProcessamentoFila);
                if (!string.IsNullOrWhiteSpace(intervalo))
                {
                    int intIntervalo = 0;
                    int.TryParse(intervalo, out intIntervalo);
                    processador.UpdateIntervaloProcessamento(intIntervalo);
                }
            }
        }

        /// <summary>
        /// These designer-wired click handlers only forward to the shared handlers used by the tray
        /// menu.
        /// </summary>
        private void menuConfiguracoes_Click(object sender, EventArgs e)
        {
            OnConfiguracoesClick(sender, e);
        }

        private void menuSair_Click(object sender, EventArgs e)
        {
            OnExit(sender, e);
        }

        private void toolStripButtonProcessarAgora_Click(object sender, EventArgs e)
        {
            OnProcessarAgoraClick(sender, e);
        }

        private void toolStripButtontoolStripButtonVisualizarEventos_Click(object sender, EventArgs e)
        {
            OnVisualizarEventosClick(sender, e);
        }

        private void toolStripButtonHabilitaDesabilita_Click(object sender, EventArgs e)
        {
            OnHabilitadoClick(sender, e);
        }

        /// <summary>
        /// An invalid configuration first puts the UI in the disabled state, then shows the error;
        /// DefaultDesktopOnly puts the box on the active desktop even before this form is visible.
        /// </summary>
        protected void ValidacaoInicializacaoExtrator()
        {
            try
            {
                if (ExtratorUtils.ExtratorConfiguradoCorretamente() == false)
                {
                    this.DesabilitarAgendamento();

                    MessageBox.Show("Falha ao habilitar o Extrator do eSocial. " +
                                     "Possíveis causas do problema: " + Environment.NewLine +
                                     " - Configurações do Extrator do eSocial incorretas." + Environment.NewLine +
                                     " - O Banco de Dados do GP está inacessível ou offline.",
                                     "Erro",
                                     MessageBoxButtons.OK,
                                     MessageBoxIcon.Error,
                                     MessageBoxDefaultButton.Button1,
                                     MessageBoxOptions.DefaultDesktopOnly);
                }
                else
                {
                    this.HabilitarAgendamento();
                    this.trayIcon.ShowBalloonTip(0, "Extrator da Fila do eSocial", "O Extrator da fila do eSocial está em execução.", ToolTipIcon.Info);
                }
            }
            catch (Exception se)
            {
                logger.Error(se);
            }
        }

        /// <summary>
        /// Carrega e configura o objeto do tray icon
        /// </summary>
        private void CriarTrayIcon()
        {
            // Requires trayMenu to be built already, since it is attached as the icon's context
            // menu here.
            trayIcon = new NotifyIcon();
            trayIcon.Text = "Gerenciador da Fila de Envio para o eSocial";
            trayIcon.Icon = Resources.transmit;
            trayIcon.ContextMenuStrip = trayMenu;
            trayIcon.Visible = true;
        }

        /// <summary>
        /// Cria o menu de contexto do tray icon
        /// </summary>
        private void CriarMenuContextoTray()
        {
            trayMenu = new ContextMenuStrip();

            // The version comes from the queue library and is shown as a disabled, informational
            // first item.
            var versao = (new GARMETIX.eSocial.eSocialFila.VersaoDLLeSocialFila()).ObterVersao(true);

            var extratorVersao = new ToolStripMenuItem("Versão: " + versao);
            extratorVersao.Name = "menuVersao";
            extratorVersao.Enabled = false;

            //Menu "Processar Agora"
            ToolStripMenuItem processarAgoraMenu = new ToolStripMenuItem("Processar agora!");
            processarAgoraMenu.Name = "menuProcessarAgora";
            processarAgoraMenu.Image = Resources.play_button16;
            processarAgoraMenu.Click += new System.EventHandler(OnProcessarAgoraClick);
            processarAgoraMenu.Font = new Font(processarAgoraMenu.Font, processarAgoraMenu.Font.Style | FontStyle.Bold);
            processarAgoraMenu.Select();

            //Menu "Visualizar Eventos"
            ToolStripMenuItem visualizarEventosMenu = new ToolStripMenuItem("Fila de Eventos");
            visualizarEventosMenu.Name = "menuFilaEventos";
            visualizarEventosMenu.Click += new System.EventHandler(OnVisualizarEventosClick);
            visualizarEventosMenu.Image = Resources.List16;

            //Menu "Configurações"
            ToolStripMenuItem configsMenu = new ToolStripMenuItem("Configurações");
            configsMenu.Name = "menuConfiguracoes";
            configsMenu.Click += new System.EventHandler(OnConfiguracoesClick);
            configsMenu.Image = Resources.settings16;

            //Menu "Habilitar/Desabilitar" agendamento
            ToolStripMenuItem habilitarDesabilitarMenu = new ToolStripMenuItem("Desabilitar agendamento");
            habilitarDesabilitarMenu.Name = "menuHabilitarDesabilitar";
            habilitarDesabilitarMenu.Click += new System.EventHandler(this.OnHabilitadoClick);
            habilitarDesabilitarMenu.Image = Resources.stopwatch_on_16;

            //Menu "Exit"
            ToolStripMenuItem exitMenu = new ToolStripMenuItem("Sair");
            exitMenu.Click += new System.EventHandler(this.OnExit);
            exitMenu.Name = "menuExit";
            exitMenu.Image = Resources.error16;

            trayMenu.Items.Add(extratorVersao);
            // Index 0 means append, so with an identification set it becomes item 1 right after
            // the version; with none the separator becomes item 1.
            this.InserirMenuIdentificacaoDoExtratorNoTrayMenu(0);
            trayMenu.Items.Add(new ToolStripSeparator());
            trayMenu.Items.Add(processarAgoraMenu);
            trayMenu.Items.Add(visualizarEventosMenu);
            trayMenu.Items.Add(configsMenu);
            trayMenu.Items.Add(habilitarDesabilitarMenu);
            trayMenu.Items.Add(exitMenu);
        }

        /// <summary>
        /// An index of 0 or less appends the item and a positive index inserts it at that position;
        /// nothing is added when the identification is blank.
        /// </summary>
        private void InserirMenuIdentificacaoDoExtratorNoTrayMenu(int index = 0)
        {
            ToolStripMenuItem extratorIdentificacao = new ToolStripMenuItem(ObterIdentificacaoDoExtrator());
            extratorIdentificacao.Name = "menuIdentificacao";
            extratorIdentificacao.Enabled = false;

            if (!string.IsNullOrWhiteSpace(ObterIdentificacaoDoExtrator()))
            {
                if (index <= 0)
                {
                    trayMenu.Items.Add(extratorIdentificacao);
                }
                else
                {
                    trayMenu.Items.Insert(index, extratorIdentificacao);
                }
            }
        }

        /// <summary>
        /// Enables scheduling only if the processor reports a correct configuration, updating the
        /// 16-pixel tray image and the 32-pixel toolbar image together; otherwise it only shows the
        /// error box and leaves the UI unchanged.
        /// </summary>
        public void HabilitarAgendamento()
        {
            if (processador.ProcessadorConfiguradoCorretamente() == true)
            {
                ToolStripItem trayIcone = trayMenu.Items["menuHabilitarDesabilitar"];
                trayIcone.Enabled = true;
                trayIcone.Image = Resources.stopwatch_on_16;
                processador.Habilitar();
                trayIcone.Text = "Desabilitar agendamento";

                ToolStripItem botao = barraBotoes.Items["toolStripButtonHabilitaDesabilita"];
                botao.Image = Resources.stopwatch_on_32;
                botao.Text = "Desabilitar agendamento";

                this.trayIcon.ShowBalloonTip(0, "Extrator da Fila do eSocial", "Agendamento do processamento da fila de eventos do eSocial habilitado.", ToolTipIcon.Info);
            }
            else
            {
                MessageBox.Show("Falha ao habilitar o Extrator do eSocial. Possíveis causas do problema: " + Environment.NewLine +
                                 " - Configurações do extrator do eSocial incorretas." + Environment.NewLine +
                                 " - O Banco de Dados do GP está inacessível ou offline.",
                                 "Erro",
                                 MessageBoxButtons.OK,
                                 MessageBoxIcon.Error,
                                 MessageBoxDefaultButton.Button1,
                                 MessageBoxOptions.DefaultDesktopOnly);
            }
        }

        /// <summary>
        /// Disables without any configuration check; Find with false searches only the tray menu's
        /// top-level items.
        /// </summary>
        public void DesabilitarAgendamento()
        {
            ToolStripItem trayIcone = trayMenu.Items.Find("menuHabilitarDesabilitar", false).FirstOrDefault();
            trayIcone.Enabled = true;
            trayIcone.Image = Resources.stopwatch_off_16;
            processador.Desabilitar();
            trayIcone.Text = "Habilitar agendamento";

            ToolStripItem botao = barraBotoes.Items["toolStripButtonHabilitaDesabilita"];
            botao.Image = Resources.stopwatch_off_32;
            botao.Text = "Habilitar agendamento";

            this.trayIcon.ShowBalloonTip(0, "Extrator da Fila do eSocial", "Agendamento do processamento da fila de eventos do eSocial desabilitado.", ToolTipIcon.Info);
        }

        /// <summary>
        /// Fecha o sistema de gerenciamento da fila de envio ao eSocial
        /// </summary>
        public void Encerrar()
        {
            // Environment.Exit ends the process at once with code 0, without the exit confirmation
            // or the FormClosing handling.
            System.Environment.Exit(0);
        }

        #endregion Inicialização do Mediador

        #region Eventos

        /// <summary>
        /// Exits without the confirmation dialog that OnExit shows.
        /// </summary>
        private void sairToolStripMenuItem_Click(object sender, EventArgs e)
        {
            Application.Exit();
        }

        /// <summary>
        /// These handlers show or hide the tray icon and the taskbar button.
        /// </summary>
        private void button1_Click(object sender, EventArgs e)
        {
            this.trayIcon.Visible = true;
        }

        private void button2_Click(object sender, EventArgs e)
        {
            this.trayIcon.Visible = false;
        }

        private void button3_Click(object sender, EventArgs e)
        {
            this.ShowInTaskbar = true;
        }

        private void button4_Click(object sender, EventArgs e)
        {
            this.ShowInTaskbar = false;
        }

        /// <summary>
        /// A close started by the user is cancelled and the window minimized so the processor keeps
        /// working; other close reasons, such as Application.Exit or Windows shutdown, are allowed
        /// through.
        /// </summary>
        private void MDIPrincipal_FormClosing(object sender, FormClosingEventArgs e)
        {
            e.Cancel = (e.CloseReason == CloseReason.UserClosing);
            this.WindowState = FormWindowState.Minimized;
            this.trayIcon.ShowBalloonTip(0, "Extrator da Fila do eSocial", "Agendamento do processamento da fila de eventos do eSocial habilitado.", ToolTipIcon.Info);
        }

        #endregion Eventos

        /// <summary>
        /// Disposes the designer's container, which holds notifyIcon1; trayIcon is not in that
        /// container and is disposed in OnExit.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// Designer layout: the window is an MDI container that starts maximized, and the names
        /// given to the toolbar items are the keys used by the barraBotoes.Items lookups.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(GARMETIX.eSocial.Extrator.MDIPrincipal));
            this.toolStripButton1 = new System.Windows.Forms.ToolStripButton();
            this.toolStripSeparator1 = new System.Windows.Forms.ToolStripSeparator();
            this.toolStripButton3 = new System.Windows.Forms.ToolStripButton();
            this.toolStripLabel1 = new System.Windows.Forms.ToolStripLabel();
            this.btnVisualizaXML = new System.Windows.Forms.ToolStripButton();
            this.arquivoToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.configuraçõesToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.sairToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.açõesToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.processarAgoraToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.habilitarDesabilitarToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.toolStripSeparator2 = new System.Windows.Forms.ToolStripSeparator();
            this.notifyIcon1 = new System.Windows.Forms.NotifyIcon(this.components);
            this.menuPrincipal = new System.Windows.Forms.MenuStrip();
            this.arquivoToolStripMenuItem1 = new System.Windows.Forms.ToolStripMenuItem();
            this.menuConfiguracoes = new System.Windows.Forms.ToolStripMenuItem();
            this.menuSair = new System.Windows.Forms.ToolStripMenuItem();
            this.barraStatus = new System.Windows.Forms.StatusStrip();
            this.barraBotoes = new System.Windows.Forms.ToolStrip();
            this.toolStripButtonProcessarAgora = new System.Windows.Forms.ToolStripButton();
            this.toolStripSeparator3 = new System.Windows.Forms.ToolStripSeparator();
            this.toolStripButtonVisualizarEventos = new System.Windows.Forms.ToolStripButton();
            this.toolStripSeparator4 = new System.Windows.Forms.ToolStripSeparator();
            this.toolStripButtonHabilitaDesabilita = new System.Windows.Forms.ToolStripButton();
            this.toolStripLabelIdentificacao = new System.Windows.Forms.ToolStripLabel();
            this.toolStripSeparator5 = new System.Windows.Forms.ToolStripSeparator();
            this.menuPrincipal.SuspendLayout();
            this.barraBotoes.SuspendLayout();
            this.SuspendLayout();
            // 
            // toolStripButton1
            // 
            this.toolStripButton1.Image = ((System.Drawing.Image)(resources.GetObject("toolStripButton1.Image")));
            this.toolStripButton1.ImageTransparentColor = System.Drawing.Color.Magenta;
            this.toolStripButton1.Name = "toolStripButton1";
            this.toolStripButton1.Size = new System.Drawing.Size(128, 36);
            this.toolStripButton1.Text = "Processar Agora";
            // 
            // toolStripSeparator1
            // 
            this.toolStripSeparator1.Name = "toolStripSeparator1";
            this.toolStripSeparator1.Size = new System.Drawing.Size(6, 39);
            // 
            // toolStripButton3
            // 
            this.toolStripButton3.Checked = true;
            this.toolStripButton3.CheckOnClick = true;
            this.toolStripButton3.CheckState = System.Windows.Forms.CheckState.Checked;
            this.toolStripButton3.Image = ((System.Drawing.Image)(resources.GetObject("toolStripButton3.Image")));
            this.toolStripButton3.ImageTransparentColor = System.Drawing.Color.Magenta;
            this.toolStripButton3.Name = "toolStripButton3";
            this.toolStripButton3.Size = new System.Drawing.Size(142, 36);
            this.toolStripButton3.Text = "Extrator Habilitado";
            // 
            // toolStripLabel1
            // 
            this.toolStripLabel1.Name = "toolStripLabel1";
            this.toolStripLabel1.Size = new System.Drawing.Size(0, 36);
            // 
            // btnVisualizaXML
            // 
            this.btnVisualizaXML.Image = ((System.Drawing.Image)(resources.GetObject("btnVisualizaXML.Image")));
            this.btnVisualizaXML.Name = "btnVisualizaXML";
            this.btnVisualizaXML.Size = new System.Drawing.Size(136, 36);
            this.btnVisualizaXML.Text = "Visualizar Eventos";
            // 
            // arquivoToolStripMenuItem
            // 
            this.arquivoToolStripMenuItem.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.configuraçõesToolStripMenuItem,
            this.sairToolStripMenuItem});
            this.arquivoToolStripMenuItem.Name = "arquivoToolStripMenuItem";
            this.arquivoToolStripMenuItem.Size = new System.Drawing.Size(61, 20);
            this.arquivoToolStripMenuItem.Text = "Arquivo";
            // 
            // configuraçõesToolStripMenuItem
            // 
            this.configuraçõesToolStripMenuItem.Name = "configuraçõesToolStripMenuItem";
            this.configuraçõesToolStripMenuItem.Size = new System.Drawing.Size(93, 22);
            // 
            // sairToolStripMenuItem
            // 
            this.sairToolStripMenuItem.Name = "sairToolStripMenuItem";
            this.sairToolStripMenuItem.Size = new System.Drawing.Size(93, 22);
            this.sairToolStripMenuItem.Text = "Sair";
            this.sairToolStripMenuItem.Click += new System.EventHandler(this.sairToolStripMenuItem_Click);
            // 
            // açõesToolStripMenuItem
            // 
            this.açõesToolStripMenuItem.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.processarAgoraToolStripMenuItem,
            this.habilitarDesabilitarToolStripMenuItem});
            this.açõesToolStripMenuItem.Name = "açõesToolStripMenuItem";
            this.açõesToolStripMenuItem.Size = new System.Drawing.Size(51, 20);
            this.açõesToolStripMenuItem.Text = "Ações";
            // 
            // processarAgoraToolStripMenuItem
            // 
            this.processarAgoraToolStripMenuItem.Name = "processarAgoraToolStripMenuItem";
            this.processarAgoraToolStripMenuItem.Size = new System.Drawing.Size(185, 22);
            this.processarAgoraToolStripMenuItem.Text = "Processar Agora";
            // 
            // habilitarDesabilitarToolStripMenuItem
            // 
            this.habilitarDesabilitarToolStripMenuItem.Name = "habilitarDesabilitarToolStripMenuItem";
            this.habilitarDesabilitarToolStripMenuItem.Size = new System.Drawing.Size(185, 22);
            this.habilitarDesabilitarToolStripMenuItem.Text = "Habilitar / Desabilitar";
            // 
            // toolStripSeparator2
            // 
            this.toolStripSeparator2.Name = "toolStripSeparator2";
            this.toolStripSeparator2.Size = new System.Drawing.Size(6, 39);
            // 
            // notifyIcon1
            // 
            this.notifyIcon1.Text = "notifyIcon1";
            this.notifyIcon1.Visible = true;
            // 
            // menuPrincipal
            // 
            this.menuPrincipal.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.arquivoToolStripMenuItem1});
            this.menuPrincipal.Location = new System.Drawing.Point(0, 0);
            this.menuPrincipal.Name = "menuPrincipal";
            this.menuPrincipal.Size = new System.Drawing.Size(841, 24);
            this.menuPrincipal.TabIndex = 1;
            this.menuPrincipal.Text = "menuStrip1";
            // 
            // arquivoToolStripMenuItem1
            // 
            this.arquivoToolStripMenuItem1.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.menuConfiguracoes,
            this.menuSair});
            this.arquivoToolStripMenuItem1.Name = "arquivoToolStripMenuItem1";
            this.arquivoToolStripMenuItem1.Size = new System.Drawing.Size(100, 20);
            this.arquivoToolStripMenuItem1.Text = "Parametrização";
            // 
            // menuConfiguracoes
            // 
            this.menuConfiguracoes.Name = "menuConfiguracoes";
            this.menuConfiguracoes.Size = new System.Drawing.Size(115, 22);
            this.menuConfiguracoes.Text = "&Extrator";
            this.menuConfiguracoes.Click += new System.EventHandler(this.menuConfiguracoes_Click);
            // 
            // menuSair
            // 
            this.menuSair.Name = "menuSair";
            this.menuSair.Size = new System.Drawing.Size(115, 22);
            this.menuSair.Text = "&Sair";
            this.menuSair.Click += new System.EventHandler(this.menuSair_Click);
            // 
            // barraStatus
            // 
            this.barraStatus.Location = new System.Drawing.Point(0, 431);
            this.barraStatus.Name = "barraStatus";
            this.barraStatus.Size = new System.Drawing.Size(841, 22);
            this.barraStatus.TabIndex = 2;
            this.barraStatus.Text = "statusStrip1";
            // 
            // barraBotoes
            // 
            this.barraBotoes.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.toolStripButtonProcessarAgora,
            this.toolStripSeparator3,
            this.toolStripButtonVisualizarEventos,
            this.toolStripSeparator4,
            this.toolStripButtonHabilitaDesabilita,
            this.toolStripLabelIdentificacao,
            this.toolStripSeparator5});
            this.barraBotoes.Location = new System.Drawing.Point(0, 24);
            this.barraBotoes.Name = "barraBotoes";
            this.barraBotoes.Size = new System.Drawing.Size(841, 39);
            this.barraBotoes.TabIndex = 3;
            this.barraBotoes.Text = "toolStrip1";
            // 
            // toolStripButtonProcessarAgora
            // 
            this.toolStripButtonProcessarAgora.Image = Resources.play_button32;
            this.toolStripButtonProcessarAgora.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None;
            this.toolStripButtonProcessarAgora.ImageTransparentColor = System.Drawing.Color.Magenta;
            this.toolStripButtonProcessarAgora.Name = "toolStripButtonProcessarAgora";
            this.toolStripButtonProcessarAgora.Size = new System.Drawing.Size(128, 36);
            this.toolStripButtonProcessarAgora.Text = "Processar Agora";
            this.toolStripButtonProcessarAgora.ToolTipText = "Processar os Eventos Pendentes da fila do Extrator.";
            this.toolStripButtonProcessarAgora.Click += new System.EventHandler(this.toolStripButtonProcessarAgora_Click);
            // 
            // toolStripSeparator3
            // 
            this.toolStripSeparator3.Name = "toolStripSeparator3";
            this.toolStripSeparator3.Size = new System.Drawing.Size(6, 39);
            // 
            // toolStripButtonVisualizarEventos
            // 
            this.toolStripButtonVisualizarEventos.Image = Resources.list32;
            this.toolStripButtonVisualizarEventos.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None;
            this.toolStripButtonVisualizarEventos.ImageTransparentColor = System.Drawing.Color.Magenta;
            this.toolStripButtonVisualizarEventos.Name = "toolStripButtonVisualizarEventos";
            this.toolStripButtonVisualizarEventos.Size = new System.Drawing.Size(136, 36);
            this.toolStripButtonVisualizarEventos.Text = "Visualizar Eventos";
            this.toolStripButtonVisualizarEventos.ToolTipText = "Permite visualizar e filtrar todos os Eventos da Fila do Extrator";
            this.toolStripButtonVisualizarEventos.Click += new System.EventHandler(this.toolStripButtontoolStripButtonVisualizarEventos_Click);
            // 
            // toolStripSeparator4
            // 
            this.toolStripSeparator4.Name = "toolStripSeparator4";
            this.toolStripSeparator4.Size = new System.Drawing.Size(6, 39);
            // 
            // toolStripButtonHabilitaDesabilita
            // 
            this.toolStripButtonHabilitaDesabilita.Image = Resources.stopwatch_off_32;
            this.toolStripButtonHabilitaDesabilita.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None;
            this.toolStripButtonHabilitaDesabilita.ImageTransparentColor = System.Drawing.Color.Magenta;
            this.toolStripButtonHabilitaDesabilita.Name = "toolStripButtonHabilitaDesabilita";
            this.toolStripButtonHabilitaDesabilita.Size = new System.Drawing.Size(142, 36);
            this.toolStripButtonHabilitaDesabilita.Text = "Desabilitar Extrator";
            this.toolStripButtonHabilitaDesabilita.ToolTipText = "Desabilita o processamento automático de eventos da fila do Extrator";
            this.toolStripButtonHabilitaDesabilita.Click += new System.EventHandler(this.toolStripButtonHabilitaDesabilita_Click);
            // 
            // toolStripLabelIdentificacao
            // 
            this.toolStripLabelIdentificacao.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right;
            this.toolStripLabelIdentificacao.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text;
            this.toolStripLabelIdentificacao.Font = new System.Drawing.Font("Segoe UI", 11F, System.Drawing.FontStyle.Italic);
            this.toolStripLabelIdentificacao.ForeColor = System.Drawing.SystemColors.ControlDarkDark;
            this.toolStripLabelIdentificacao.Name = "toolStripLabelIdentificacao";
            this.toolStripLabelIdentificacao.Size = new System.Drawing.Size(168, 36);
            this.toolStripLabelIdentificacao.Text = "Identificação Do Extrator";
            this.toolStripLabelIdentificacao.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            // 
            // toolStripSeparator5
            // 
            this.toolStripSeparator5.Name = "toolStripSeparator5";
            this.toolStripSeparator5.Size = new System.Drawing.Size(6, 39);
            // 
            // MDIPrincipal
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(841, 453);
            this.Controls.Add(this.barraBotoes);
            this.Controls.Add(this.barraStatus);
            this.Controls.Add(this.menuPrincipal);
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.IsMdiContainer = true;
            this.MainMenuStrip = this.menuPrincipal;
            this.Name = "MDIPrincipal";
            this.Text = "Extrator da Fila do eSocial";
            this.WindowState = System.Windows.Forms.FormWindowState.Maximized;
            this.FormClosing += new System.Windows.Forms.FormClosingEventHandler(this.MDIPrincipal_FormClosing);
            this.menuPrincipal.ResumeLayout(false);
            this.menuPrincipal.PerformLayout();
            this.barraBotoes.ResumeLayout(false);
            this.barraBotoes.PerformLayout();
            this.ResumeLayout(false);
            this.PerformLayout();
        }
    }
}
