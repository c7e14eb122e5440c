/*
 * A settings dialog that loads the Extractor's current values into its controls and writes them
 * back when Save is pressed. The constructor builds the tabs, then calls CarregarConfiguracoes,
 * then selects the requested tab. In the initial configuration only the database and INI tabs
 * exist, and both the load and the save stop after those values. Salvar works in a fixed order:
 * the database connection, then at least one INI path, then the remaining values, then the Windows
 * start-up task. It returns false at the first step that fails and shows that step's tab. A
 * successful save raises OnDadosSalvos and closes the dialog with DialogResult.OK.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using GARMETIX.eSocial.eSocialFila;
using GARMETIX.eSocial.Extrator.BLL;
using GARMETIX.GP.Utils;
using NLog;
using static GARMETIX.eSocial.eSocialFila.ParametrosESocialExtrator;

namespace GARMETIX.eSocial.Extrator.Forms
{
    /// <summary>
    /// Configurações do Extrator: o banco do Extrator e os caminhos dos INI (no .config do programa),
    /// o Comunicador e o intervalo de processamento da fila (nos parâmetros do banco do Extrator), a
    /// identificação e o início com o Windows (Agendador de Tarefas). Na configuração inicial
    /// (banco ou INI ainda inválidos) só as abas do .config são mostradas, abrindo na aba pedida.
    /// </summary>
    public class FrmConfiguracoes : Form
    {
        private static Logger logger = LogManager.GetCurrentClassLogger();
        private readonly eSocialFilaManager eSocialFilaManager = new eSocialFilaManager();
        private readonly AppConfigManager appConfigManager = new AppConfigManager();
        /// <summary>
        /// Set once by the constructor. When true, only the database and INI tabs are built, and
        /// load and save stop after the INI paths, so the controls of the other tabs are never
        /// filled or read.
        /// </summary>
        private readonly bool configuracaoInicial;
        /// <summary>
        /// The start-up state last read from or written to the Task Scheduler. Salvar compares the
        /// check box with it to decide whether the task must change. It stays false if reading
        /// fails.
        /// </summary>
        private bool iniciarComWindows;

        /// <summary>
        /// Raised by the Save button only after Salvar returns true, and before the dialog closes.
        /// </summary>
        public event EventHandler OnDadosSalvos;

        /// <summary>
        /// The controls are public fields created here. The constructor positions them and adds
        /// them to tabs; the Comunicador and Geral controls are added only outside the initial
        /// configuration.
        /// </summary>
        public TabControl tabConfiguracoes = new TabControl();
        public TextBox txtServidor = new TextBox(), txtBanco = new TextBox(), txtUsuario = new TextBox(), txtSenha = new TextBox();
        public TextBox txtIniGP = new TextBox(), txtIniCP = new TextBox();
        public TextBox txtUrlComunicador = new TextBox(), txtUsuarioComunicador = new TextBox(), txtSenhaComunicador = new TextBox();
        public CheckBox chkComunicadorEmNuvem = new CheckBox();
        public TextBox txtIdentificacao = new TextBox(), txtIntervalo = new TextBox();
        public CheckBox chkIniciarComWindows = new CheckBox();
        public Button btnSalvar = new Button(), btnCancelar = new Button(), btnTestarBanco = new Button();

        /// <summary>
        /// Opens the full dialog on the database tab.
        /// </summary>
        public FrmConfiguracoes() : this(false, "tabBanco")
        {
        }

        public FrmConfiguracoes(bool configuracaoInicial, string abaInicial)
        {
            this.configuracaoInicial = configuracaoInicial;
            this.Text = "Configurações do Extrator da Fila do eSocial";
            this.Size = new Size(520, 340);
            this.StartPosition = FormStartPosition.CenterScreen;
            this.FormBorderStyle = FormBorderStyle.FixedDialog;
            this.MaximizeBox = false;
            this.Icon = Resources.transmit;

            var tabBanco = Aba("tabBanco", "Banco de Dados");
            Campo(tabBanco, 0, "Servidor:", txtServidor);
            Campo(tabBanco, 1, "Banco de dados:", txtBanco);
            Campo(tabBanco, 2, "Usuário:", txtUsuario);
            Campo(tabBanco, 3, "Senha:", txtSenha);
            txtSenha.UseSystemPasswordChar = true;
            btnTestarBanco.Text = "Testar conexão";
            btnTestarBanco.SetBounds(150, 150, 120, 25);
            btnTestarBanco.Click += btnTestarBanco_Click;
            tabBanco.Controls.Add(btnTestarBanco);

            var tabCaminhosIni = Aba("tabCaminhosIni", "Arquivos INI");
            Campo(tabCaminhosIni, 0, "GPCETIL.INI:", txtIniGP);
            Campo(tabCaminhosIni, 1, "CPCETIL.INI:", txtIniCP);
            BotaoProcurar(tabCaminhosIni, 0, txtIniGP, "GPCETIL.INI");
            BotaoProcurar(tabCaminhosIni, 1, txtIniCP, "CPCETIL.INI");

            // The Comunicador and Geral tabs exist only outside the initial configuration, so
            // TabPages["tabGeral"] is null during it. Salvar returns before it reaches the code
            // that selects that tab.
            if (!configuracaoInicial)
            {
                var tabComunicador = Aba("tabComunicador", "Comunicador");
                Campo(tabComunicador, 0, "Endereço (URL):", txtUrlComunicador);
                Campo(tabComunicador, 1, "Usuário:", txtUsuarioComunicador);
                Campo(tabComunicador, 2, "Senha:", txtSenhaComunicador);
                txtSenhaComunicador.UseSystemPasswordChar = true;
                chkComunicadorEmNuvem.Text = "Comunicador em nuvem";
                chkComunicadorEmNuvem.SetBounds(150, 120, 250, 22);
                tabComunicador.Controls.Add(chkComunicadorEmNuvem);

                var tabGeral = Aba("tabGeral", "Geral");
                Campo(tabGeral, 0, "Identificação:", txtIdentificacao);
                Campo(tabGeral, 1, "Intervalo (minutos):", txtIntervalo);
                chkIniciarComWindows.Text = "Iniciar o Extrator com o Windows";
                chkIniciarComWindows.SetBounds(150, 90, 250, 22);
                tabGeral.Controls.Add(chkIniciarComWindows);
            }

            tabConfiguracoes.SetBounds(8, 8, 490, 250);
            btnSalvar.Text = "Salvar";
            btnSalvar.SetBounds(320, 266, 85, 25);
            btnSalvar.Click += btnSalvar_Click;
            btnCancelar.Text = "Cancelar";
            btnCancelar.SetBounds(413, 266, 85, 25);
            btnCancelar.Click += (s, e) => this.Close();
            this.Controls.AddRange(new Control[] { tabConfiguracoes, btnSalvar, btnCancelar });

            // Values are loaded after every control exists, and the tab is selected afterwards. A
            // name that matches no tab, for example tabGeral during the initial configuration,
            // leaves the first tab selected.
            CarregarConfiguracoes();
            if (tabConfiguracoes.TabPages.ContainsKey(abaInicial))
            {
                tabConfiguracoes.SelectedTab = tabConfiguracoes.TabPages[abaInicial];
            }
        }

        /// <summary>
        /// The tab's Name is the key that the ContainsKey and TabPages[...] lookups in this dialog
        /// use.
        /// </summary>
        private TabPage Aba(string nome, string titulo)
        {
            var aba = new TabPage(titulo) { Name = nome };
            tabConfiguracoes.TabPages.Add(aba);
            return aba;
        }

        /// <summary>
        /// Places one label and one text box per row, 32 pixels apart. For example, row 2 puts the
        /// label at y = 15 + 64 = 79 and the box at y = 12 + 64 = 76.
        /// </summary>
        private static void Campo(TabPage aba, int linha, string rotulo, TextBox caixa)
        {
            aba.Controls.Add(new Label { Text = rotulo, Bounds = new Rectangle(10, 15 + linha * 32, 135, 20) });
            caixa.SetBounds(150, 12 + linha * 32, 280, 20);
            aba.Controls.Add(caixa);
        }

        /// <summary>
        /// Adds a browse button to the right of the row's text box. The filter shows only files
        /// with exactly that name, for example "GPCETIL.INI|GPCETIL.INI", and the dialog starts
        /// from the path already typed. Cancelling leaves the text unchanged.
        /// </summary>
        private static void BotaoProcurar(TabPage aba, int linha, TextBox caixa, string arquivo)
        {
            var botao = new Button { Text = "...", Bounds = new Rectangle(435, 11 + linha * 32, 30, 22) };
            botao.Click += (s, e) =>
            {
                using (var dialogo = new OpenFileDialog { Filter = arquivo + "|" + arquivo, FileName = caixa.Text })
                {
                    if (dialogo.ShowDialog() == DialogResult.OK)
                        caixa.Text = dialogo.FileName;
                }
            };
            aba.Controls.Add(botao);
        }

        /// <summary>
        /// Fills the controls in two stages. Connection and INI values come from
        /// ObterParametrosConexaoExtrator; the rest are loaded only outside the initial
        /// configuration. An empty or blank database name falls back to
        /// ObterNomePadraoBancoExtrator.
        /// </summary>
        private void CarregarConfiguracoes()
        {
            var parametros = eSocialFilaManager.ObterParametrosConexaoExtrator();
            txtServidor.Text = parametros.ServidorBancoFila;
            txtBanco.Text = string.IsNullOrWhiteSpace(parametros.NomeBancoFila) ? eSocialFilaManager.ObterNomePadraoBancoExtrator() : parametros.NomeBancoFila;
            txtUsuario.Text = parametros.UsuarioBancoFila;
            // The stored password is shown exactly as read. SenhaBancoCriptografada detects an
            // unchanged box by comparing it with this same stored value.
            txtSenha.Text = parametros.SenhaBancoFila;
            txtIniGP.Text = parametros.CaminhoArquivoINIGP;
            txtIniCP.Text = parametros.CaminhoArquivoINICP;
            if (configuracaoInicial)
                return;

            txtIdentificacao.Text = appConfigManager.ReadAppSetting(ConstantesChavesParametros.IdentificacaoExtrator);
            try
            {
                iniciarComWindows = WindowsTaskSchedulerManager.IniciarComWindowsHabilitado();
            }
            catch (Exception ex)
            {
                // Sem o Agendador de Tarefas o estado não pode ser lido: a caixa fica desmarcada.
                logger.Error(ex);
            }
            chkIniciarComWindows.Checked = iniciarComWindows;

            // Os demais parâmetros estão no banco do Extrator.
            if (!eSocialFilaManager.AcessoBancoExtratorConfiguradoCorretamente())
                return;
            txtUrlComunicador.Text = ObterValorPorChave(ConstantesChavesParametros.URLEndpointComunicador);
            // The flag is stored as text. Only "1" checks the box; a missing value or any other
            // value leaves it unchecked.
            chkComunicadorEmNuvem.Checked = "1".Equals(ObterValorPorChave(ConstantesChavesParametros.ComunicadorEmNuvem));
            txtUsuarioComunicador.Text = ObterValorPorChave(ConstantesChavesParametros.UsuarioComunicador);
            // The stored password is decrypted with the loaded communicator user as the second
            // argument. Salvar encrypts it with the trimmed user text, which is the value read
            // back into the user box here.
            txtSenhaComunicador.Text = GPUtils.DescriptografarSenhaTorravo(ObterValorPorChave(ConstantesChavesParametros.SenhaComunicador), txtUsuarioComunicador.Text);
            txtIntervalo.Text = ObterValorPorChave(ConstantesChavesParametros.IntervaloProcessamentoFila);
        }

        /// <summary>
        /// A senha lida do .config já está criptografada; digitada, ainda não.
        /// </summary>
        private bool SenhaBancoCriptografada()
        {
            // Compares the box with a fresh read of the stored password. If they are equal, the
            // user did not type a new password, so the connection calls are told the text is
            // already encrypted.
            return txtSenha.Text == eSocialFilaManager.ObterParametrosConexaoExtrator().SenhaBancoFila;
        }

        private void btnTestarBanco_Click(object sender, EventArgs e)
        {
            // Only tests the values typed in the boxes; nothing is saved.
            if (eSocialFilaManager.TestarConexaoBancoExtrator(txtServidor.Text, txtBanco.Text, txtUsuario.Text, txtSenha.Text, SenhaBancoCriptografada()))
                MessageBox.Show("Conexão com o banco de dados do Extrator efetuada com sucesso.", "Configurar Banco", MessageBoxButtons.OK, MessageBoxIcon.Information);
            else
                MessageBox.Show("Não foi possível conectar ao banco de dados do Extrator com os dados informados.", "Configurar Banco", MessageBoxButtons.OK, MessageBoxIcon.Error);
        }

        private void btnSalvar_Click(object sender, EventArgs e)
        {
            if (Salvar())
            {
                OnDadosSalvos?.Invoke(this, EventArgs.Empty);
                this.DialogResult = DialogResult.OK;
                this.Close();
            }
        }

        /// <summary>
        /// Grava as configurações; o que não pôde ser gravado é dito ao usuário e a janela fica aberta.
        /// </summary>
        public bool Salvar()
        {
            // Step 1: the connection must be configured before anything else is written. On
            // failure the database tab is shown, and neither the INI paths nor any other value is
            // saved.
            if (!eSocialFilaManager.ConfigurarAcessoAoBancoExtrator(txtServidor.Text, txtBanco.Text, txtUsuario.Text, txtSenha.Text, SenhaBancoCriptografada()))
            {
                MessageBox.Show("Não foi possível conectar ao banco de dados do Extrator com os dados informados.", "Configurar Banco", MessageBoxButtons.OK, MessageBoxIcon.Error);
                tabConfiguracoes.SelectedTab = tabConfiguracoes.TabPages["tabBanco"];
                return false;
            }

            // Step 2: each non-blank path is offered to ConfigurarCaminhoINI, and at least one
            // must be accepted. The call sits first in the OR so the CP path is still configured
            // after the GP path succeeds. For example, a valid GP path with an empty CP path
            // passes, but two empty paths fail.
            bool iniConfigurado = false;
            foreach (var caminhoINI in new[] { txtIniGP.Text, txtIniCP.Text })
            {
                if (!string.IsNullOrWhiteSpace(caminhoINI))
                    iniConfigurado = eSocialFilaManager.ConfigurarCaminhoINI(caminhoINI) || iniConfigurado;
            }
            if (!iniConfigurado)
            {
                MessageBox.Show("Informe um arquivo GPCETIL.INI ou CPCETIL.INI válido.", "Configurar INI", MessageBoxButtons.OK, MessageBoxIcon.Error);
                tabConfiguracoes.SelectedTab = tabConfiguracoes.TabPages["tabCaminhosIni"];
                return false;
            }
            // The initial configuration saves only the connection and the INI paths.
            if (configuracaoInicial)
                return true;

            // The identification goes to the program's .config, and the other values go through
            // AdicionarOuAlterar. Text is trimmed, and the cloud flag is written as "1" or "0",
            // the form CarregarConfiguracoes reads.
            appConfigManager.AddOrUpdateAppSettings(ConstantesChavesParametros.IdentificacaoExtrator, txtIdentificacao.Text.Trim());
            AdicionarOuAlterar(ConstantesChavesParametros.URLEndpointComunicador, txtUrlComunicador.Text.Trim());
            AdicionarOuAlterar(ConstantesChavesParametros.ComunicadorEmNuvem, chkComunicadorEmNuvem.Checked ? "1" : "0");
            AdicionarOuAlterar(ConstantesChavesParametros.UsuarioComunicador, txtUsuarioComunicador.Text.Trim());
            // The password is encrypted with the trimmed user text, the same user value that
            // CarregarConfiguracoes later passes when it decrypts the password.
            AdicionarOuAlterar(ConstantesChavesParametros.SenhaComunicador, SULibrary.modSUCRYPTO.supCriptografaXOR(txtSenhaComunicador.Text, txtUsuarioComunicador.Text.Trim()));
            AdicionarOuAlterar(ConstantesChavesParametros.IntervaloProcessamentoFila, txtIntervalo.Text.Trim());

            // Step 4: the Task Scheduler is touched only when the box differs from the last known
            // state. If the change fails, the box is reset to that state and the Geral tab is
            // shown, but the values saved above remain written.
            if (chkIniciarComWindows.Checked != iniciarComWindows && !AlterarInicioComWindows(chkIniciarComWindows.Checked))
            {
                chkIniciarComWindows.Checked = iniciarComWindows;
                tabConfiguracoes.SelectedTab = tabConfiguracoes.TabPages["tabGeral"];
                return false;
            }
            return true;
        }

        /// <summary>
        /// A tarefa do Agendador de Tarefas do Windows só é criada ou alterada por um administrador.
        /// </summary>
        private bool AlterarInicioComWindows(bool iniciar)
        {
            // A user who is not an administrator gets a warning and false, and no Task Scheduler
            // call is made.
            if (!ExtratorUtils.IsUserAdministrator())
            {
                MessageBox.Show("Somente um administrador do Windows pode alterar o início do Extrator com o Windows.", "Iniciar com o Windows", MessageBoxButtons.OK, MessageBoxIcon.Warning);
                return false;
            }
            try
            {
                if (iniciar)
                    WindowsTaskSchedulerManager.HabilitarInicioComWindows();
                else
                    WindowsTaskSchedulerManager.DesabilitarInicioComWindows();
                // The known state changes only after the scheduler call succeeds, so a later save
                // compares against the state just written.
                iniciarComWindows = iniciar;
                return true;
            }
            catch (Exception ex)
            {
                // Any exception is logged and shown with its message. Returning false keeps the
                // dialog open.
                logger.Error(ex);
                MessageBox.Show("Não foi possível alterar o início do Extrator com o Windows no Agendador de Tarefas." + Environment.NewLine + ex.Message, "Iniciar com o Windows", MessageBoxButtons.OK, MessageBoxIcon.Error);
                return false;
            }
        }
    }
}
