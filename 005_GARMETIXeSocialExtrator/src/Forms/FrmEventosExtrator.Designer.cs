namespace GARMETIX.eSocial.Extrator.Forms
{
    partial class FrmEventosExtrator
    {
        /// <summary>
        /// Required designer variable.
        /// </summary>
        private System.ComponentModel.IContainer components = null;

        /// <summary>
        /// Clean up any resources being used.
        /// </summary>
        /// <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Windows FEventosExtrator generated code

        /// <summary>
        /// Required method for Designer support - do not modify
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            this.BottomToolStripPanel = new System.Windows.Forms.ToolStripPanel();
            this.TopToolStripPanel = new System.Windows.Forms.ToolStripPanel();
            this.RightToolStripPanel = new System.Windows.Forms.ToolStripPanel();
            this.LeftToolStripPanel = new System.Windows.Forms.ToolStripPanel();
            this.ContentPanel = new System.Windows.Forms.ToolStripContentPanel();
            this.label1 = new System.Windows.Forms.Label();
            this.tableLayoutPanelDados = new System.Windows.Forms.TableLayoutPanel();
            this.pnlContadorProcessado = new System.Windows.Forms.Panel();
            this.label21 = new System.Windows.Forms.Label();
            this.lProcessado = new System.Windows.Forms.Label();
            this.pnlContadorAgendado = new System.Windows.Forms.Panel();
            this.label20 = new System.Windows.Forms.Label();
            this.lAgendado = new System.Windows.Forms.Label();
            this.pnlContadorPendente = new System.Windows.Forms.Panel();
            this.label4 = new System.Windows.Forms.Label();
            this.lPendente = new System.Windows.Forms.Label();
            this.pnlContadorProcessando = new System.Windows.Forms.Panel();
            this.label19 = new System.Windows.Forms.Label();
            this.lProcessando = new System.Windows.Forms.Label();
            this.gridEventos = new System.Windows.Forms.DataGridView();
            this.clnVerXML = new System.Windows.Forms.DataGridViewImageColumn();
            this.ID = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.Dt_Inclusao = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.TipoEvento = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.Status = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.Chave_Evento = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.Dt_Agendamento = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.Id_xml_evento = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.Nr_Inscricao = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.statusComunicador = new System.Windows.Forms.DataGridViewImageColumn();
            this.linkLabel1 = new System.Windows.Forms.LinkLabel();
            this.groupBoxFiltros = new System.Windows.Forms.GroupBox();
            this.pnlProcessamento = new SUControls.SUPanel();
            this.lblExecucao = new SUControls.SULabel();
            this.pbExecucao = new SUControls.SUProgressBar();
            this.cbLeiaute = new System.Windows.Forms.ComboBox();
            this.smDtDe = new SUControls.SUMask();
            this.smDtAte = new SUControls.SUMask();
            this.btLimpar = new System.Windows.Forms.Button();
            this.btAtualizar = new System.Windows.Forms.Button();
            this.cbGrupoArquivos = new System.Windows.Forms.ComboBox();
            this.cbStatus = new System.Windows.Forms.ComboBox();
            this.tIdentificador = new System.Windows.Forms.TextBox();
            this.tXML = new System.Windows.Forms.TextBox();
            this.tChave = new System.Windows.Forms.TextBox();
            this.label18 = new System.Windows.Forms.Label();
            this.label17 = new System.Windows.Forms.Label();
            this.label16 = new System.Windows.Forms.Label();
            this.label13 = new System.Windows.Forms.Label();
            this.label11 = new System.Windows.Forms.Label();
            this.tCPF = new System.Windows.Forms.TextBox();
            this.label12 = new System.Windows.Forms.Label();
            this.tEmpregador = new System.Windows.Forms.TextBox();
            this.dtAte = new System.Windows.Forms.DateTimePicker();
            this.dtDe = new System.Windows.Forms.DateTimePicker();
            this.label7 = new System.Windows.Forms.Label();
            this.label6 = new System.Windows.Forms.Label();
            this.linkVerificaErrosCertificado = new System.Windows.Forms.LinkLabel();
            this.tableLayoutPanelDados.SuspendLayout();
            this.pnlContadorProcessado.SuspendLayout();
            this.pnlContadorAgendado.SuspendLayout();
            this.pnlContadorPendente.SuspendLayout();
            this.pnlContadorProcessando.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.gridEventos)).BeginInit();
            this.groupBoxFiltros.SuspendLayout();
            this.pnlProcessamento.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.smDtDe)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.smDtAte)).BeginInit();
            this.SuspendLayout();
            // 
            // BottomToolStripPanel
            // 
            this.BottomToolStripPanel.Dock = System.Windows.Forms.DockStyle.Bottom;
            this.BottomToolStripPanel.Location = new System.Drawing.Point(0, 175);
            this.BottomToolStripPanel.Name = "BottomToolStripPanel";
            this.BottomToolStripPanel.Orientation = System.Windows.Forms.Orientation.Horizontal;
            this.BottomToolStripPanel.RowMargin = new System.Windows.Forms.Padding(3, 0, 0, 0);
            this.BottomToolStripPanel.Size = new System.Drawing.Size(150, 0);
            // 
            // TopToolStripPanel
            // 
            this.TopToolStripPanel.Dock = System.Windows.Forms.DockStyle.Top;
            this.TopToolStripPanel.Location = new System.Drawing.Point(0, 0);
            this.TopToolStripPanel.MinimumSize = new System.Drawing.Size(0, 150);
            this.TopToolStripPanel.Name = "TopToolStripPanel";
            this.TopToolStripPanel.Orientation = System.Windows.Forms.Orientation.Horizontal;
            this.TopToolStripPanel.RowMargin = new System.Windows.Forms.Padding(3, 0, 0, 0);
            this.TopToolStripPanel.Size = new System.Drawing.Size(1590, 150);
            // 
            // RightToolStripPanel
            // 
            this.RightToolStripPanel.Dock = System.Windows.Forms.DockStyle.Right;
            this.RightToolStripPanel.Location = new System.Drawing.Point(150, 25);
            this.RightToolStripPanel.Name = "RightToolStripPanel";
            this.RightToolStripPanel.Orientation = System.Windows.Forms.Orientation.Vertical;
            this.RightToolStripPanel.RowMargin = new System.Windows.Forms.Padding(0, 3, 0, 0);
            this.RightToolStripPanel.Size = new System.Drawing.Size(0, 150);
            // 
            // LeftToolStripPanel
            // 
            this.LeftToolStripPanel.Dock = System.Windows.Forms.DockStyle.Left;
            this.LeftToolStripPanel.Location = new System.Drawing.Point(0, 25);
            this.LeftToolStripPanel.Name = "LeftToolStripPanel";
            this.LeftToolStripPanel.Orientation = System.Windows.Forms.Orientation.Vertical;
            this.LeftToolStripPanel.RowMargin = new System.Windows.Forms.Padding(0, 3, 0, 0);
            this.LeftToolStripPanel.Size = new System.Drawing.Size(0, 150);
            // 
            // ContentPanel
            // 
            this.ContentPanel.AutoScroll = true;
            this.ContentPanel.Size = new System.Drawing.Size(1590, 515);
            // 
            // label1
            // 
            this.label1.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.label1.AutoSize = true;
            this.label1.Font = new System.Drawing.Font("Segoe UI", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.label1.ForeColor = System.Drawing.Color.Black;
            this.label1.Location = new System.Drawing.Point(959, 3);
            this.label1.Margin = new System.Windows.Forms.Padding(0);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(53, 15);
            this.label1.TabIndex = 14;
            this.label1.Text = "Acesse o";
            // 
            // tableLayoutPanelDados
            // 
            this.tableLayoutPanelDados.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.tableLayoutPanelDados.BackColor = System.Drawing.SystemColors.Control;
            this.tableLayoutPanelDados.ColumnCount = 4;
            this.tableLayoutPanelDados.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25F));
            this.tableLayoutPanelDados.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25F));
            this.tableLayoutPanelDados.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25F));
            this.tableLayoutPanelDados.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25F));
            this.tableLayoutPanelDados.Controls.Add(this.pnlContadorProcessado, 3, 0);
            this.tableLayoutPanelDados.Controls.Add(this.pnlContadorAgendado, 2, 0);
            this.tableLayoutPanelDados.Controls.Add(this.pnlContadorPendente, 1, 0);
            this.tableLayoutPanelDados.Controls.Add(this.pnlContadorProcessando, 0, 0);
            this.tableLayoutPanelDados.Controls.Add(this.gridEventos, 0, 1);
            this.tableLayoutPanelDados.ForeColor = System.Drawing.Color.FromArgb(((int)(((byte)(0)))), ((int)(((byte)(0)))), ((int)(((byte)(0)))));
            this.tableLayoutPanelDados.Location = new System.Drawing.Point(4, 155);
            this.tableLayoutPanelDados.Name = "tableLayoutPanelDados";
            this.tableLayoutPanelDados.Padding = new System.Windows.Forms.Padding(3);
            this.tableLayoutPanelDados.RowCount = 2;
            this.tableLayoutPanelDados.RowStyles.Add(new System.Windows.Forms.RowStyle());
            this.tableLayoutPanelDados.RowStyles.Add(new System.Windows.Forms.RowStyle());
            this.tableLayoutPanelDados.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20F));
            this.tableLayoutPanelDados.Size = new System.Drawing.Size(1147, 509);
            this.tableLayoutPanelDados.TabIndex = 43;
            // 
            // pnlContadorProcessado
            // 
            this.pnlContadorProcessado.Anchor = System.Windows.Forms.AnchorStyles.None;
            this.pnlContadorProcessado.BackColor = System.Drawing.SystemColors.ScrollBar;
            this.pnlContadorProcessado.Controls.Add(this.label21);
            this.pnlContadorProcessado.Controls.Add(this.lProcessado);
            this.pnlContadorProcessado.Location = new System.Drawing.Point(872, 8);
            this.pnlContadorProcessado.Margin = new System.Windows.Forms.Padding(5);
            this.pnlContadorProcessado.Name = "pnlContadorProcessado";
            this.pnlContadorProcessado.Size = new System.Drawing.Size(257, 100);
            this.pnlContadorProcessado.TabIndex = 48;
            // 
            // label21
            // 
            this.label21.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.label21.AutoSize = true;
            this.label21.Font = new System.Drawing.Font("Microsoft Sans Serif", 20F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.label21.Location = new System.Drawing.Point(54, 12);
            this.label21.Margin = new System.Windows.Forms.Padding(0);
            this.label21.Name = "label21";
            this.label21.Size = new System.Drawing.Size(158, 31);
            this.label21.TabIndex = 4;
            this.label21.Text = "Processado";
            this.label21.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // lProcessado
            // 
            this.lProcessado.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.lProcessado.AutoSize = true;
            this.lProcessado.Font = new System.Drawing.Font("Microsoft Sans Serif", 25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lProcessado.Location = new System.Drawing.Point(106, 49);
            this.lProcessado.Margin = new System.Windows.Forms.Padding(0);
            this.lProcessado.Name = "lProcessado";
            this.lProcessado.Size = new System.Drawing.Size(55, 39);
            this.lProcessado.TabIndex = 2;
            this.lProcessado.Text = "00";
            this.lProcessado.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // pnlContadorAgendado
            // 
            this.pnlContadorAgendado.Anchor = System.Windows.Forms.AnchorStyles.None;
            this.pnlContadorAgendado.BackColor = System.Drawing.SystemColors.ScrollBar;
            this.pnlContadorAgendado.Controls.Add(this.label20);
            this.pnlContadorAgendado.Controls.Add(this.lAgendado);
            this.pnlContadorAgendado.Location = new System.Drawing.Point(587, 8);
            this.pnlContadorAgendado.Margin = new System.Windows.Forms.Padding(5);
            this.pnlContadorAgendado.Name = "pnlContadorAgendado";
            this.pnlContadorAgendado.Size = new System.Drawing.Size(257, 100);
            this.pnlContadorAgendado.TabIndex = 47;
            // 
            // label20
            // 
            this.label20.Anchor = System.Windows.Forms.AnchorStyles.None;
            this.label20.AutoSize = true;
            this.label20.Font = new System.Drawing.Font("Microsoft Sans Serif", 20F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.label20.Location = new System.Drawing.Point(63, 12);
            this.label20.Margin = new System.Windows.Forms.Padding(0);
            this.label20.Name = "label20";
            this.label20.Size = new System.Drawing.Size(137, 31);
            this.label20.TabIndex = 4;
            this.label20.Text = "Agendado";
            this.label20.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // lAgendado
            // 
            this.lAgendado.Anchor = System.Windows.Forms.AnchorStyles.None;
            this.lAgendado.AutoSize = true;
            this.lAgendado.Font = new System.Drawing.Font("Microsoft Sans Serif", 25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lAgendado.Location = new System.Drawing.Point(104, 49);
            this.lAgendado.Margin = new System.Windows.Forms.Padding(0);
            this.lAgendado.Name = "lAgendado";
            this.lAgendado.Size = new System.Drawing.Size(55, 39);
            this.lAgendado.TabIndex = 2;
            this.lAgendado.Text = "00";
            this.lAgendado.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // pnlContadorPendente
            // 
            this.pnlContadorPendente.Anchor = System.Windows.Forms.AnchorStyles.None;
            this.pnlContadorPendente.BackColor = System.Drawing.SystemColors.ScrollBar;
            this.pnlContadorPendente.Controls.Add(this.label4);
            this.pnlContadorPendente.Controls.Add(this.lPendente);
            this.pnlContadorPendente.Location = new System.Drawing.Point(302, 8);
            this.pnlContadorPendente.Margin = new System.Windows.Forms.Padding(5);
            this.pnlContadorPendente.Name = "pnlContadorPendente";
            this.pnlContadorPendente.Size = new System.Drawing.Size(257, 100);
            this.pnlContadorPendente.TabIndex = 46;
            // 
            // label4
            // 
            this.label4.Anchor = System.Windows.Forms.AnchorStyles.None;
            this.label4.AutoSize = true;
            this.label4.Font = new System.Drawing.Font("Microsoft Sans Serif", 20F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.label4.Location = new System.Drawing.Point(70, 12);
            this.label4.Margin = new System.Windows.Forms.Padding(0);
            this.label4.Name = "label4";
            this.label4.Size = new System.Drawing.Size(130, 31);
            this.label4.TabIndex = 4;
            this.label4.Text = "Pendente";
            this.label4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // lPendente
            // 
            this.lPendente.Anchor = System.Windows.Forms.AnchorStyles.None;
            this.lPendente.AutoSize = true;
            this.lPendente.Font = new System.Drawing.Font("Microsoft Sans Serif", 25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lPendente.Location = new System.Drawing.Point(108, 49);
            this.lPendente.Margin = new System.Windows.Forms.Padding(0);
            this.lPendente.Name = "lPendente";
            this.lPendente.Size = new System.Drawing.Size(55, 39);
            this.lPendente.TabIndex = 2;
            this.lPendente.Text = "00";
            this.lPendente.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // pnlContadorProcessando
            // 
            this.pnlContadorProcessando.Anchor = System.Windows.Forms.AnchorStyles.None;
            this.pnlContadorProcessando.BackColor = System.Drawing.SystemColors.ScrollBar;
            this.pnlContadorProcessando.Controls.Add(this.label19);
            this.pnlContadorProcessando.Controls.Add(this.lProcessando);
            this.pnlContadorProcessando.Location = new System.Drawing.Point(17, 8);
            this.pnlContadorProcessando.Margin = new System.Windows.Forms.Padding(5);
            this.pnlContadorProcessando.Name = "pnlContadorProcessando";
            this.pnlContadorProcessando.Size = new System.Drawing.Size(257, 100);
            this.pnlContadorProcessando.TabIndex = 45;
            // 
            // label19
            // 
            this.label19.Anchor = System.Windows.Forms.AnchorStyles.None;
            this.label19.AutoSize = true;
            this.label19.Font = new System.Drawing.Font("Microsoft Sans Serif", 20F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.label19.Location = new System.Drawing.Point(39, 12);
            this.label19.Margin = new System.Windows.Forms.Padding(0);
            this.label19.Name = "label19";
            this.label19.Size = new System.Drawing.Size(173, 31);
            this.label19.TabIndex = 3;
            this.label19.Text = "Processando";
            this.label19.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // lProcessando
            // 
            this.lProcessando.Anchor = System.Windows.Forms.AnchorStyles.None;
            this.lProcessando.AutoSize = true;
            this.lProcessando.Font = new System.Drawing.Font("Microsoft Sans Serif", 25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lProcessando.Location = new System.Drawing.Point(98, 49);
            this.lProcessando.Margin = new System.Windows.Forms.Padding(0);
            this.lProcessando.Name = "lProcessando";
            this.lProcessando.Size = new System.Drawing.Size(55, 39);
            this.lProcessando.TabIndex = 2;
            this.lProcessando.Text = "00";
            this.lProcessando.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // gridEventos
            // 
            this.gridEventos.AllowUserToAddRows = false;
            this.gridEventos.AllowUserToDeleteRows = false;
            this.gridEventos.AllowUserToResizeRows = false;
            this.gridEventos.BackgroundColor = System.Drawing.SystemColors.Control;
            this.gridEventos.ColumnHeadersHeight = 29;
            this.gridEventos.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing;
            this.gridEventos.Columns.AddRange(new System.Windows.Forms.DataGridViewColumn[] {
            this.clnVerXML,
            this.ID,
            this.Dt_Inclusao,
            this.TipoEvento,
            this.Status,
            this.Chave_Evento,
            this.Dt_Agendamento,
            this.Id_xml_evento,
            this.Nr_Inscricao,
            this.statusComunicador});
            this.tableLayoutPanelDados.SetColumnSpan(this.gridEventos, 4);
            this.gridEventos.Cursor = System.Windows.Forms.Cursors.Default;
            this.gridEventos.Dock = System.Windows.Forms.DockStyle.Fill;
            this.gridEventos.GridColor = System.Drawing.SystemColors.Control;
            this.gridEventos.Location = new System.Drawing.Point(6, 116);
            this.gridEventos.MultiSelect = false;
            this.gridEventos.Name = "gridEventos";
            this.gridEventos.ReadOnly = true;
            this.gridEventos.RowHeadersVisible = false;
            this.gridEventos.RowHeadersWidth = 51;
            this.gridEventos.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing;
            this.gridEventos.RowTemplate.DefaultCellStyle.Font = new System.Drawing.Font("Segoe UI", 8.25F);
            this.gridEventos.Size = new System.Drawing.Size(1135, 387);
            this.gridEventos.TabIndex = 44;
            this.gridEventos.CellFormatting += new System.Windows.Forms.DataGridViewCellFormattingEventHandler(this.gridEventos_CellFormatting);
            this.gridEventos.CellClick += new System.Windows.Forms.DataGridViewCellEventHandler(this.gridEventos_CellClick);
            this.gridEventos.KeyUp += new System.Windows.Forms.KeyEventHandler(this.gridEventos_KeyUp);
            // 
            // clnVerXML
            // 
            this.clnVerXML.HeaderText = "XML";
            this.clnVerXML.Image = global::GARMETIX.eSocial.Extrator.Properties.Resources.xmlFile16;
            this.clnVerXML.MinimumWidth = 6;
            this.clnVerXML.Name = "clnVerXML";
            this.clnVerXML.ReadOnly = true;
            this.clnVerXML.Resizable = System.Windows.Forms.DataGridViewTriState.True;
            this.clnVerXML.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic;
            this.clnVerXML.ToolTipText = "Clique para visualizar o XML";
            this.clnVerXML.Width = 35;
            // 
            // ID
            // 
            this.ID.DataPropertyName = "ID";
            this.ID.HeaderText = "ID";
            this.ID.MinimumWidth = 6;
            this.ID.Name = "ID";
            this.ID.ReadOnly = true;
            this.ID.Width = 70;
            // 
            // Dt_Inclusao
            // 
            this.Dt_Inclusao.DataPropertyName = "Dt_Inclusao";
            this.Dt_Inclusao.HeaderText = "Data e Hora";
            this.Dt_Inclusao.MinimumWidth = 6;
            this.Dt_Inclusao.Name = "Dt_Inclusao";
            this.Dt_Inclusao.ReadOnly = true;
            this.Dt_Inclusao.Width = 125;
            // 
            // TipoEvento
            // 
            this.TipoEvento.DataPropertyName = "TipoEvento";
            this.TipoEvento.HeaderText = "Leiaute";
            this.TipoEvento.MinimumWidth = 6;
            this.TipoEvento.Name = "TipoEvento";
            this.TipoEvento.ReadOnly = true;
            this.TipoEvento.Width = 125;
            // 
            // Status
            // 
            this.Status.DataPropertyName = "Status";
            this.Status.HeaderText = "Status";
            this.Status.MinimumWidth = 6;
            this.Status.Name = "Status";
            this.Status.ReadOnly = true;
            this.Status.Width = 150;
            // 
            // Chave_Evento
            // 
            this.Chave_Evento.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill;
            this.Chave_Evento.DataPropertyName = "Chave_Evento";
            this.Chave_Evento.HeaderText = "Chave";
            this.Chave_Evento.MinimumWidth = 6;
            this.Chave_Evento.Name = "Chave_Evento";
            this.Chave_Evento.ReadOnly = true;
            // 
            // Dt_Agendamento
            // 
            this.Dt_Agendamento.DataPropertyName = "Dt_Agendamento";
            this.Dt_Agendamento.HeaderText = "Agendamento";
            this.Dt_Agendamento.MinimumWidth = 6;
            this.Dt_Agendamento.Name = "Dt_Agendamento";
            this.Dt_Agendamento.ReadOnly = true;
            this.Dt_Agendamento.Width = 150;
            // 
            // Id_xml_evento
            // 
            this.Id_xml_evento.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill;
            this.Id_xml_evento.DataPropertyName = "Id_xml_evento";
            this.Id_xml_evento.HeaderText = "Identificador";
            this.Id_xml_evento.MinimumWidth = 6;
            this.Id_xml_evento.Name = "Id_xml_evento";
            this.Id_xml_evento.ReadOnly = true;
            // 
            // Nr_Inscricao
            // 
            this.Nr_Inscricao.DataPropertyName = "Nr_Inscricao";
            this.Nr_Inscricao.HeaderText = "Empregador";
            this.Nr_Inscricao.MinimumWidth = 6;
            this.Nr_Inscricao.Name = "Nr_Inscricao";
            this.Nr_Inscricao.ReadOnly = true;
            this.Nr_Inscricao.Width = 150;
            // 
            // statusComunicador
            // 
            this.statusComunicador.HeaderText = "Comunic.";
            this.statusComunicador.Image = global::GARMETIX.eSocial.Extrator.Properties.Resources.statusComunicador;
            this.statusComunicador.Name = "statusComunicador";
            this.statusComunicador.ReadOnly = true;
            this.statusComunicador.ToolTipText = "Consultar evento no comunicador";
            this.statusComunicador.Width = 60;
            // 
            // linkLabel1
            // 
            this.linkLabel1.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.linkLabel1.AutoSize = true;
            this.linkLabel1.Font = new System.Drawing.Font("Segoe UI", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.linkLabel1.Location = new System.Drawing.Point(1012, 3);
            this.linkLabel1.Margin = new System.Windows.Forms.Padding(0);
            this.linkLabel1.Name = "linkLabel1";
            this.linkLabel1.Size = new System.Drawing.Size(136, 15);
            this.linkLabel1.TabIndex = 15;
            this.linkLabel1.TabStop = true;
            this.linkLabel1.Text = "Comunicação Eletrônica";
            this.linkLabel1.LinkClicked += new System.Windows.Forms.LinkLabelLinkClickedEventHandler(this.linkLabel1_LinkClicked);
            // 
            // groupBoxFiltros
            // 
            this.groupBoxFiltros.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.groupBoxFiltros.Controls.Add(this.pnlProcessamento);
            this.groupBoxFiltros.Controls.Add(this.cbLeiaute);
            this.groupBoxFiltros.Controls.Add(this.smDtDe);
            this.groupBoxFiltros.Controls.Add(this.smDtAte);
            this.groupBoxFiltros.Controls.Add(this.btLimpar);
            this.groupBoxFiltros.Controls.Add(this.btAtualizar);
            this.groupBoxFiltros.Controls.Add(this.cbGrupoArquivos);
            this.groupBoxFiltros.Controls.Add(this.cbStatus);
            this.groupBoxFiltros.Controls.Add(this.tIdentificador);
            this.groupBoxFiltros.Controls.Add(this.tXML);
            this.groupBoxFiltros.Controls.Add(this.tChave);
            this.groupBoxFiltros.Controls.Add(this.label18);
            this.groupBoxFiltros.Controls.Add(this.label17);
            this.groupBoxFiltros.Controls.Add(this.label16);
            this.groupBoxFiltros.Controls.Add(this.label13);
            this.groupBoxFiltros.Controls.Add(this.label11);
            this.groupBoxFiltros.Controls.Add(this.tCPF);
            this.groupBoxFiltros.Controls.Add(this.label12);
            this.groupBoxFiltros.Controls.Add(this.tEmpregador);
            this.groupBoxFiltros.Controls.Add(this.dtAte);
            this.groupBoxFiltros.Controls.Add(this.dtDe);
            this.groupBoxFiltros.Controls.Add(this.label7);
            this.groupBoxFiltros.Controls.Add(this.label6);
            this.groupBoxFiltros.Location = new System.Drawing.Point(4, 17);
            this.groupBoxFiltros.Name = "groupBoxFiltros";
            this.groupBoxFiltros.Size = new System.Drawing.Size(1147, 128);
            this.groupBoxFiltros.TabIndex = 64;
            this.groupBoxFiltros.TabStop = false;
            this.groupBoxFiltros.Text = "Filtros";
            // 
            // pnlProcessamento
            // 
            this.pnlProcessamento.BackColor = System.Drawing.Color.White;
            this.pnlProcessamento.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
            this.pnlProcessamento.Controls.Add(this.lblExecucao);
            this.pnlProcessamento.Controls.Add(this.pbExecucao);
            this.pnlProcessamento.Location = new System.Drawing.Point(309, 61);
            this.pnlProcessamento.Name = "pnlProcessamento";
            this.pnlProcessamento.Size = new System.Drawing.Size(505, 59);
            this.pnlProcessamento.TabIndex = 0;
            this.pnlProcessamento.Visible = false;
            // 
            // lblExecucao
            // 
            this.lblExecucao.Font = new System.Drawing.Font("Segoe UI", 9F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblExecucao.Location = new System.Drawing.Point(3, 11);
            this.lblExecucao.Name = "lblExecucao";
            this.lblExecucao.Size = new System.Drawing.Size(299, 19);
            this.lblExecucao.TabIndex = 0;
            this.lblExecucao.Text = "Verificação em andamento, aguarde...";
            // 
            // pbExecucao
            // 
            this.pbExecucao.Align = VBLibrary.VBRUN.AlignConstants.vbAlignNone;
            this.pbExecucao.Location = new System.Drawing.Point(-2, 33);
            this.pbExecucao.Name = "pbExecucao";
            this.pbExecucao.Size = new System.Drawing.Size(505, 24);
            this.pbExecucao.TabIndex = 2;
            this.pbExecucao.Visible = false;
            // 
            // cbLeiaute
            // 
            this.cbLeiaute.Anchor = System.Windows.Forms.AnchorStyles.Top;
            this.cbLeiaute.FormattingEnabled = true;
            this.cbLeiaute.Location = new System.Drawing.Point(426, 21);
            this.cbLeiaute.Name = "cbLeiaute";
            this.cbLeiaute.Size = new System.Drawing.Size(121, 21);
            this.cbLeiaute.TabIndex = 96;
            // 
            // smDtDe
            // 
            this.smDtDe.ConsiderNullAsZero = false;
            this.smDtDe.DataType = SUControls.SUMaskDataType.ufecDDMMAAAA;
            this.smDtDe.Font = new System.Drawing.Font("Microsoft Sans Serif", 8F);
            this.smDtDe.HelpButton = true;
            this.smDtDe.KeyPreview = true;
            this.smDtDe.Location = new System.Drawing.Point(102, 19);
            this.smDtDe.Mask = "DD/MM/YYYY";
            this.smDtDe.Name = "smDtDe";
            this.smDtDe.Size = new System.Drawing.Size(130, 25);
            this.smDtDe.TabIndex = 86;
            this.smDtDe.Version = SUControls.SUMaskButton.ufbTodos;
            this.smDtDe.ButtonClick += new VBLibrary.Events.VB6EventHandler(this.smDtDe_ButtonClick);
            this.smDtDe.Change += new VBLibrary.Events.VB6EventHandler(this.smDtDe_Change);
            // 
            // smDtAte
            // 
            this.smDtAte.ConsiderNullAsZero = false;
            this.smDtAte.DataType = SUControls.SUMaskDataType.ufecDDMMAAAA;
            this.smDtAte.Font = new System.Drawing.Font("Microsoft Sans Serif", 8F);
            this.smDtAte.HelpButton = true;
            this.smDtAte.KeyPreview = true;
            this.smDtAte.Location = new System.Drawing.Point(102, 44);
            this.smDtAte.Mask = "DD/MM/YYYY";
            this.smDtAte.Name = "smDtAte";
            this.smDtAte.Size = new System.Drawing.Size(130, 25);
            this.smDtAte.TabIndex = 87;
            this.smDtAte.Version = SUControls.SUMaskButton.ufbTodos;
            this.smDtAte.ButtonClick += new VBLibrary.Events.VB6EventHandler(this.smDtAte_ButtonClick);
            this.smDtAte.Change += new VBLibrary.Events.VB6EventHandler(this.smDtAte_Change);
            // 
            // btLimpar
            // 
            this.btLimpar.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.btLimpar.Location = new System.Drawing.Point(929, 98);
            this.btLimpar.Name = "btLimpar";
            this.btLimpar.Size = new System.Drawing.Size(203, 24);
            this.btLimpar.TabIndex = 109;
            this.btLimpar.Text = "Limpar";
            this.btLimpar.UseVisualStyleBackColor = true;
            this.btLimpar.Click += new System.EventHandler(this.btLimpar_Click);
            // 
            // btAtualizar
            // 
            this.btAtualizar.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.btAtualizar.Location = new System.Drawing.Point(929, 69);
            this.btAtualizar.Name = "btAtualizar";
            this.btAtualizar.Size = new System.Drawing.Size(203, 25);
            this.btAtualizar.TabIndex = 108;
            this.btAtualizar.Text = "Atualizar";
            this.btAtualizar.UseVisualStyleBackColor = true;
            this.btAtualizar.Click += new System.EventHandler(this.btAtualizar_Click);
            // 
            // cbGrupoArquivos
            // 
            this.cbGrupoArquivos.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.cbGrupoArquivos.FormattingEnabled = true;
            this.cbGrupoArquivos.Location = new System.Drawing.Point(929, 47);
            this.cbGrupoArquivos.Name = "cbGrupoArquivos";
            this.cbGrupoArquivos.Size = new System.Drawing.Size(203, 21);
            this.cbGrupoArquivos.TabIndex = 107;
            // 
            // cbStatus
            // 
            this.cbStatus.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.cbStatus.FormattingEnabled = true;
            this.cbStatus.Location = new System.Drawing.Point(929, 21);
            this.cbStatus.Name = "cbStatus";
            this.cbStatus.Size = new System.Drawing.Size(203, 21);
            this.cbStatus.TabIndex = 106;
            // 
            // tIdentificador
            // 
            this.tIdentificador.Anchor = System.Windows.Forms.AnchorStyles.Top;
            this.tIdentificador.Location = new System.Drawing.Point(426, 98);
            this.tIdentificador.Name = "tIdentificador";
            this.tIdentificador.Size = new System.Drawing.Size(354, 22);
            this.tIdentificador.TabIndex = 105;
            // 
            // tXML
            // 
            this.tXML.Anchor = System.Windows.Forms.AnchorStyles.Top;
            this.tXML.Location = new System.Drawing.Point(426, 72);
            this.tXML.Name = "tXML";
            this.tXML.Size = new System.Drawing.Size(354, 22);
            this.tXML.TabIndex = 104;
            // 
            // tChave
            // 
            this.tChave.Anchor = System.Windows.Forms.AnchorStyles.Top;
            this.tChave.Location = new System.Drawing.Point(426, 46);
            this.tChave.Name = "tChave";
            this.tChave.Size = new System.Drawing.Size(354, 22);
            this.tChave.TabIndex = 103;
            // 
            // label18
            // 
            this.label18.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.label18.AutoSize = true;
            this.label18.Location = new System.Drawing.Point(820, 50);
            this.label18.Name = "label18";
            this.label18.Size = new System.Drawing.Size(107, 13);
            this.label18.TabIndex = 102;
            this.label18.Text = "Grupo de Arquivos:";
            this.label18.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            // 
            // label17
            // 
            this.label17.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.label17.AutoSize = true;
            this.label17.Location = new System.Drawing.Point(886, 24);
            this.label17.Name = "label17";
            this.label17.Size = new System.Drawing.Size(42, 13);
            this.label17.TabIndex = 101;
            this.label17.Text = "Status:";
            this.label17.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            // 
            // label16
            // 
            this.label16.Anchor = System.Windows.Forms.AnchorStyles.Top;
            this.label16.AutoSize = true;
            this.label16.Location = new System.Drawing.Point(306, 102);
            this.label16.Name = "label16";
            this.label16.Size = new System.Drawing.Size(115, 13);
            this.label16.TabIndex = 100;
            this.label16.Text = "Identificador eSocial:";
            this.label16.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            // 
            // label13
            // 
            this.label13.Anchor = System.Windows.Forms.AnchorStyles.Top;
            this.label13.AutoSize = true;
            this.label13.Font = new System.Drawing.Font("Segoe UI", 8.25F);
            this.label13.Location = new System.Drawing.Point(380, 25);
            this.label13.Name = "label13";
            this.label13.Size = new System.Drawing.Size(47, 13);
            this.label13.TabIndex = 97;
            this.label13.Text = "Leiaute:";
            this.label13.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            // 
            // label11
            // 
            this.label11.AutoSize = true;
            this.label11.Font = new System.Drawing.Font("Segoe UI", 8.25F);
            this.label11.Location = new System.Drawing.Point(28, 77);
            this.label11.Name = "label11";
            this.label11.Size = new System.Drawing.Size(73, 13);
            this.label11.TabIndex = 95;
            this.label11.Text = "Empregador:";
            this.label11.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            // 
            // tCPF
            // 
            this.tCPF.Location = new System.Drawing.Point(102, 98);
            this.tCPF.Name = "tCPF";
            this.tCPF.Size = new System.Drawing.Size(98, 22);
            this.tCPF.TabIndex = 94;
            // 
            // label12
            // 
            this.label12.AutoSize = true;
            this.label12.Font = new System.Drawing.Font("Segoe UI", 8.25F);
            this.label12.Location = new System.Drawing.Point(7, 103);
            this.label12.Name = "label12";
            this.label12.Size = new System.Drawing.Size(94, 13);
            this.label12.TabIndex = 93;
            this.label12.Text = "CPF Trabalhador:";
            this.label12.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            // 
            // tEmpregador
            // 
            this.tEmpregador.Location = new System.Drawing.Point(102, 72);
            this.tEmpregador.Name = "tEmpregador";
            this.tEmpregador.Size = new System.Drawing.Size(98, 22);
            this.tEmpregador.TabIndex = 92;
            // 
            // dtAte
            // 
            this.dtAte.CustomFormat = "dd/MM/yyyy";
            this.dtAte.Format = System.Windows.Forms.DateTimePickerFormat.Custom;
            this.dtAte.Location = new System.Drawing.Point(171, 45);
            this.dtAte.Name = "dtAte";
            this.dtAte.Size = new System.Drawing.Size(98, 22);
            this.dtAte.TabIndex = 91;
            this.dtAte.TabStop = false;
            this.dtAte.ValueChanged += new System.EventHandler(this.DtAte_ValueChanged);
            // 
            // dtDe
            // 
            this.dtDe.AllowDrop = true;
            this.dtDe.CustomFormat = "dd/MM/yyyy";
            this.dtDe.Format = System.Windows.Forms.DateTimePickerFormat.Custom;
            this.dtDe.Location = new System.Drawing.Point(172, 20);
            this.dtDe.Name = "dtDe";
            this.dtDe.Size = new System.Drawing.Size(98, 22);
            this.dtDe.TabIndex = 90;
            this.dtDe.TabStop = false;
            this.dtDe.ValueChanged += new System.EventHandler(this.DtDe_ValueChanged);
            // 
            // label7
            // 
            this.label7.AutoSize = true;
            this.label7.Font = new System.Drawing.Font("Segoe UI", 8.25F);
            this.label7.Location = new System.Drawing.Point(31, 50);
            this.label7.Name = "label7";
            this.label7.Size = new System.Drawing.Size(70, 13);
            this.label7.TabIndex = 89;
            this.label7.Text = "Período Até:";
            this.label7.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            // 
            // label6
            // 
            this.label6.AutoSize = true;
            this.label6.Font = new System.Drawing.Font("Segoe UI", 8.25F);
            this.label6.Location = new System.Drawing.Point(34, 25);
            this.label6.Name = "label6";
            this.label6.Size = new System.Drawing.Size(67, 13);
            this.label6.TabIndex = 88;
            this.label6.Text = "Período De:";
            this.label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            // 
            // linkVerificaErrosCertificado
            // 
            this.linkVerificaErrosCertificado.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.linkVerificaErrosCertificado.AutoSize = true;
            this.linkVerificaErrosCertificado.Font = new System.Drawing.Font("Segoe UI", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.linkVerificaErrosCertificado.Location = new System.Drawing.Point(732, 3);
            this.linkVerificaErrosCertificado.Margin = new System.Windows.Forms.Padding(0);
            this.linkVerificaErrosCertificado.Name = "linkVerificaErrosCertificado";
            this.linkVerificaErrosCertificado.Size = new System.Drawing.Size(153, 15);
            this.linkVerificaErrosCertificado.TabIndex = 65;
            this.linkVerificaErrosCertificado.TabStop = true;
            this.linkVerificaErrosCertificado.Text = "Verificar erros de certificado";
            this.linkVerificaErrosCertificado.LinkClicked += new System.Windows.Forms.LinkLabelLinkClickedEventHandler(this.linkVerificaErrosCertificado_LinkClicked);
            // 
            // FrmEventosExtrator
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink;
            this.ClientSize = new System.Drawing.Size(1157, 661);
            this.Controls.Add(this.linkVerificaErrosCertificado);
            this.Controls.Add(this.label1);
            this.Controls.Add(this.linkLabel1);
            this.Controls.Add(this.groupBoxFiltros);
            this.Controls.Add(this.tableLayoutPanelDados);
            this.Font = new System.Drawing.Font("Segoe UI", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.HelpButton = true;
            this.MinimizeBox = false;
            this.MinimumSize = new System.Drawing.Size(1100, 700);
            this.Name = "FrmEventosExtrator";
            this.ShowIcon = false;
            this.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Show;
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "Consulta de Eventos do Extrator";
            this.HelpButtonClicked += new System.ComponentModel.CancelEventHandler(this.FrmEventosExtrator_HelpButtonClicked);
            this.FormClosing += new System.Windows.Forms.FormClosingEventHandler(this.FrmEventosExtrator_FormClosing);
            this.Shown += new System.EventHandler(this.FEventosExtrator_Shown);
            this.HelpRequested += new System.Windows.Forms.HelpEventHandler(this.FrmEventosExtrator_HelpRequested);
            this.tableLayoutPanelDados.ResumeLayout(false);
            this.pnlContadorProcessado.ResumeLayout(false);
            this.pnlContadorProcessado.PerformLayout();
            this.pnlContadorAgendado.ResumeLayout(false);
            this.pnlContadorAgendado.PerformLayout();
            this.pnlContadorPendente.ResumeLayout(false);
            this.pnlContadorPendente.PerformLayout();
            this.pnlContadorProcessando.ResumeLayout(false);
            this.pnlContadorProcessando.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.gridEventos)).EndInit();
            this.groupBoxFiltros.ResumeLayout(false);
            this.groupBoxFiltros.PerformLayout();
            this.pnlProcessamento.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.smDtDe)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.smDtAte)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        #endregion
        private System.Windows.Forms.ToolStripPanel BottomToolStripPanel;
        private System.Windows.Forms.ToolStripPanel TopToolStripPanel;
        private System.Windows.Forms.ToolStripPanel RightToolStripPanel;
        private System.Windows.Forms.ToolStripPanel LeftToolStripPanel;
        private System.Windows.Forms.ToolStripContentPanel ContentPanel;
        private System.Windows.Forms.Label label1;
        private System.Windows.Forms.TableLayoutPanel tableLayoutPanelDados;
        private System.Windows.Forms.Panel pnlContadorProcessado;
        private System.Windows.Forms.Label label21;
        private System.Windows.Forms.Label lProcessado;
        private System.Windows.Forms.Panel pnlContadorAgendado;
        private System.Windows.Forms.Label label20;
        private System.Windows.Forms.Label lAgendado;
        private System.Windows.Forms.Panel pnlContadorPendente;
        private System.Windows.Forms.Label label4;
        private System.Windows.Forms.Label lPendente;
        private System.Windows.Forms.Panel pnlContadorProcessando;
        private System.Windows.Forms.Label label19;
        private System.Windows.Forms.Label lProcessando;
        private System.Windows.Forms.DataGridView gridEventos;
        private System.Windows.Forms.LinkLabel linkLabel1;
        private System.Windows.Forms.GroupBox groupBoxFiltros;
        private System.Windows.Forms.ComboBox cbLeiaute;
        private SUControls.SUMask smDtDe;
        private SUControls.SUMask smDtAte;
        private System.Windows.Forms.Button btLimpar;
        private System.Windows.Forms.Button btAtualizar;
        private System.Windows.Forms.ComboBox cbGrupoArquivos;
        private System.Windows.Forms.ComboBox cbStatus;
        private System.Windows.Forms.TextBox tIdentificador;
        private System.Windows.Forms.TextBox tXML;
        private System.Windows.Forms.TextBox tChave;
        private System.Windows.Forms.Label label18;
        private System.Windows.Forms.Label label17;
        private System.Windows.Forms.Label label16;
        private System.Windows.Forms.Label label13;
        private System.Windows.Forms.Label label11;
        private System.Windows.Forms.TextBox tCPF;
        private System.Windows.Forms.Label label12;
        private System.Windows.Forms.TextBox tEmpregador;
        private System.Windows.Forms.DateTimePicker dtAte;
        private System.Windows.Forms.DateTimePicker dtDe;
        private System.Windows.Forms.Label label7;
        private System.Windows.Forms.Label label6;
        private System.Windows.Forms.DataGridViewImageColumn clnVerXML;
        private System.Windows.Forms.DataGridViewTextBoxColumn ID;
        private System.Windows.Forms.DataGridViewTextBoxColumn Dt_Inclusao;
        private System.Windows.Forms.DataGridViewTextBoxColumn TipoEvento;
        private System.Windows.Forms.DataGridViewTextBoxColumn Status;
        private System.Windows.Forms.DataGridViewTextBoxColumn Chave_Evento;
        private System.Windows.Forms.DataGridViewTextBoxColumn Dt_Agendamento;
        private System.Windows.Forms.DataGridViewTextBoxColumn Id_xml_evento;
        private System.Windows.Forms.DataGridViewTextBoxColumn Nr_Inscricao;
        private System.Windows.Forms.DataGridViewImageColumn statusComunicador;
        private System.Windows.Forms.LinkLabel linkVerificaErrosCertificado;
        public SUControls.SUPanel pnlProcessamento;
        private SUControls.SUProgressBar pbExecucao;
        private SUControls.SULabel lblExecucao;
    }
}
