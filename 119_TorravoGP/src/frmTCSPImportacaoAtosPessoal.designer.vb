Partial Class frmTCSPImportacaoAtosPessoal
    Inherits frmBase

#Region "Windows Form Designer generated code "
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim btnExclui As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim btnLimpa As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim layoutAtoNormativo As SUControls.SUGridLayout = New SUControls.SUGridLayout
        Dim colNumeroTCE As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim colAnoTCE As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim colTipoNormaTCE As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim colPublicacao As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim colVigencia As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim colEmpresaGP As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim colNumeroGP As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim colAnoGP As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim colPublicacaoGP As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim colVigenciaGP As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim layoutCargos As SUControls.SUGridLayout = New SUControls.SUGridLayout
        Dim colCargoTCE As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim colNomeCargoTCE As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim colEmpresaCargoGP As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim colCargoGP As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim colNomeCargoGP As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim layoutFuncoes As SUControls.SUGridLayout = New SUControls.SUGridLayout
        Dim colFuncaoTCE As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim colNomeFuncaoTCE As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim colEmpresaFuncaoGP As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim colFuncaoGP As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim colNomeFuncaoGP As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Me.sbbButtonBar = New SUControls.SUButtonBar
        Me.suTabImportacao = New SUControls.SUTab
        Me.tabPrincipal = New System.Windows.Forms.TabPage
        Me.mskQuantidadeCaracteres = New SUControls.SUMask
        Me.cboTipoSeparador = New SUControls.SUComboBox
        Me.lblCboTipoSeparador = New SUControls.SULabel
        Me.chkUtilizaCodigoPorEmpresa = New SUControls.SUCheckBox
        Me.suMasknmArquivoAtosNormativos = New SUControls.SUMask
        Me.suMasknmArquivoHistoricoLotacoes = New SUControls.SUMask
        Me.suMasknmArquivoLotacoes = New SUControls.SUMask
        Me.suMasknmArquivoAgentesPublicos = New SUControls.SUMask
        Me.suMasknmArquivoFuncoes = New SUControls.SUMask
        Me.suMasknmArquivoCargos = New SUControls.SUMask
        Me.tabAtoNormativo = New System.Windows.Forms.TabPage
        Me.trgAtoNormativo = New SUControls.SUGrid
        Me.tabCargo = New System.Windows.Forms.TabPage
        Me.trgCargos = New SUControls.SUGrid
        Me.TabFuncao = New System.Windows.Forms.TabPage
        Me.trgFuncoes = New SUControls.SUGrid
        Me.btnAtualizaBaixaLogica = New SUControls.SUFocuslessButton
        Me.mskDtCompetencia = New SUControls.SUMask
        Me.cmd = New SUControls.SUCommonDialog
        Me.cboEntidade = New SUControls.SUComboBox
        Me.lblCboEntidade = New SUControls.SULabel
        Me.lblMensagemInformativa = New SUControls.SULabel
        Me.SuLabel1 = New SUControls.SULabel
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.suTabImportacao, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.suTabImportacao.SuspendLayout()
        Me.tabPrincipal.SuspendLayout()
        CType(Me.mskQuantidadeCaracteres, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.suMasknmArquivoAtosNormativos, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.suMasknmArquivoHistoricoLotacoes, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.suMasknmArquivoLotacoes, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.suMasknmArquivoAgentesPublicos, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.suMasknmArquivoFuncoes, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.suMasknmArquivoCargos, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabAtoNormativo.SuspendLayout()
        CType(Me.trgAtoNormativo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabCargo.SuspendLayout()
        CType(Me.trgCargos, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabFuncao.SuspendLayout()
        CType(Me.trgFuncoes, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtCompetencia, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        btnExclui.AccessKey = "E"
        btnExclui.CausesValidation = False
        btnExclui.Default = True
        btnExclui.Text = "Exclui"
        btnExclui.Visible = False
        btnLimpa.AccessKey = "L"
        btnLimpa.CausesValidation = False
        btnLimpa.Default = True
        btnLimpa.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(btnExclui)
        Me.sbbButtonBar.Buttons.Add(btnLimpa)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(1007, 34)
        Me.sbbButtonBar.TabIndex = 1
        '
        'suTabImportacao
        '
        Me.suTabImportacao.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.suTabImportacao.Controls.Add(Me.tabPrincipal)
        Me.suTabImportacao.Controls.Add(Me.tabAtoNormativo)
        Me.suTabImportacao.Controls.Add(Me.tabCargo)
        Me.suTabImportacao.Controls.Add(Me.TabFuncao)
        Me.suTabImportacao.Location = New System.Drawing.Point(9, 130)
        Me.suTabImportacao.Name = "suTabImportacao"
        Me.suTabImportacao.SelectedIndex = 0
        Me.suTabImportacao.Size = New System.Drawing.Size(993, 366)
        Me.suTabImportacao.Tab = 0
        Me.suTabImportacao.TabCaptionAlignment = System.Drawing.StringAlignment.Center
        Me.suTabImportacao.TabIndex = 2
        Me.suTabImportacao.TabMaxWidth = 0.0!
        '
        'tabPrincipal
        '
        Me.tabPrincipal.BackColor = System.Drawing.SystemColors.Control
        Me.tabPrincipal.Controls.Add(Me.mskQuantidadeCaracteres)
        Me.tabPrincipal.Controls.Add(Me.cboTipoSeparador)
        Me.tabPrincipal.Controls.Add(Me.lblCboTipoSeparador)
        Me.tabPrincipal.Controls.Add(Me.chkUtilizaCodigoPorEmpresa)
        Me.tabPrincipal.Controls.Add(Me.suMasknmArquivoAtosNormativos)
        Me.tabPrincipal.Controls.Add(Me.suMasknmArquivoHistoricoLotacoes)
        Me.tabPrincipal.Controls.Add(Me.suMasknmArquivoLotacoes)
        Me.tabPrincipal.Controls.Add(Me.suMasknmArquivoAgentesPublicos)
        Me.tabPrincipal.Controls.Add(Me.suMasknmArquivoFuncoes)
        Me.tabPrincipal.Controls.Add(Me.suMasknmArquivoCargos)
        Me.tabPrincipal.Location = New System.Drawing.Point(4, 22)
        Me.tabPrincipal.Name = "tabPrincipal"
        Me.tabPrincipal.Padding = New System.Windows.Forms.Padding(3)
        Me.tabPrincipal.Size = New System.Drawing.Size(985, 340)
        Me.tabPrincipal.TabIndex = 0
        Me.tabPrincipal.Text = "Principal"
        '
        'mskQuantidadeCaracteres
        '
        Me.mskQuantidadeCaracteres.Caption = "Quantidade:"
        Me.mskQuantidadeCaracteres.ConsiderNullAsZero = False
        Me.mskQuantidadeCaracteres.DataType = SUControls.SUMaskDataType.Number
        Me.mskQuantidadeCaracteres.Enabled = False
        Me.mskQuantidadeCaracteres.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskQuantidadeCaracteres.KeyPreview = True
        Me.mskQuantidadeCaracteres.Location = New System.Drawing.Point(471, 27)
        Me.mskQuantidadeCaracteres.Mask = "0"
        Me.mskQuantidadeCaracteres.Name = "mskQuantidadeCaracteres"
        Me.mskQuantidadeCaracteres.Scrollbars = SUControls.SUMaskScrollbars.No
        Me.mskQuantidadeCaracteres.Size = New System.Drawing.Size(111, 20)
        Me.mskQuantidadeCaracteres.TabIndex = 4
        Me.mskQuantidadeCaracteres.Version = SUControls.SUMaskButton.v2
        '
        'cboTipoSeparador
        '
        Me.cboTipoSeparador.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTipoSeparador.Enabled = False
        Me.cboTipoSeparador.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboTipoSeparador.Location = New System.Drawing.Point(204, 27)
        Me.cboTipoSeparador.Name = "cboTipoSeparador"
        Me.cboTipoSeparador.Size = New System.Drawing.Size(261, 21)
        Me.cboTipoSeparador.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboTipoSeparador.TabIndex = 3
        '
        'lblCboTipoSeparador
        '
        Me.lblCboTipoSeparador.BackColor = System.Drawing.SystemColors.Control
        Me.lblCboTipoSeparador.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.lblCboTipoSeparador.Enabled = False
        Me.lblCboTipoSeparador.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCboTipoSeparador.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCboTipoSeparador.Location = New System.Drawing.Point(139, 30)
        Me.lblCboTipoSeparador.Name = "lblCboTipoSeparador"
        Me.lblCboTipoSeparador.Size = New System.Drawing.Size(60, 17)
        Me.lblCboTipoSeparador.TabIndex = 31
        Me.lblCboTipoSeparador.Text = "Separador:"
        Me.lblCboTipoSeparador.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'chkUtilizaCodigoPorEmpresa
        '
        Me.chkUtilizaCodigoPorEmpresa.AutoSize = True
        Me.chkUtilizaCodigoPorEmpresa.BackColor = System.Drawing.SystemColors.Control
        Me.chkUtilizaCodigoPorEmpresa.Enabled = False
        Me.chkUtilizaCodigoPorEmpresa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkUtilizaCodigoPorEmpresa.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkUtilizaCodigoPorEmpresa.Location = New System.Drawing.Point(128, 6)
        Me.chkUtilizaCodigoPorEmpresa.Name = "chkUtilizaCodigoPorEmpresa"
        Me.chkUtilizaCodigoPorEmpresa.Size = New System.Drawing.Size(150, 17)
        Me.chkUtilizaCodigoPorEmpresa.TabIndex = 2
        Me.chkUtilizaCodigoPorEmpresa.Text = CHK_UTILIZA_CODIGO_POR_EMPRESA
        Me.chkUtilizaCodigoPorEmpresa.UseVisualStyleBackColor = False
        '
        'suMasknmArquivoAtosNormativos
        '
        Me.suMasknmArquivoAtosNormativos.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.suMasknmArquivoAtosNormativos.Caption = "Atos Normativos:"
        Me.suMasknmArquivoAtosNormativos.ConsiderNullAsZero = False
        Me.suMasknmArquivoAtosNormativos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.suMasknmArquivoAtosNormativos.HelpButton = True
        Me.suMasknmArquivoAtosNormativos.HelpContextID = 181003
        Me.suMasknmArquivoAtosNormativos.KeyPreview = True
        Me.suMasknmArquivoAtosNormativos.Location = New System.Drawing.Point(40, 69)
        Me.suMasknmArquivoAtosNormativos.MaxLength = 32767
        Me.suMasknmArquivoAtosNormativos.Name = "suMasknmArquivoAtosNormativos"
        Me.suMasknmArquivoAtosNormativos.Size = New System.Drawing.Size(939, 20)
        Me.suMasknmArquivoAtosNormativos.TabIndex = 5
        '
        'suMasknmArquivoHistoricoLotacoes
        '
        Me.suMasknmArquivoHistoricoLotacoes.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.suMasknmArquivoHistoricoLotacoes.Caption = "Histórico de Lotações:"
        Me.suMasknmArquivoHistoricoLotacoes.ConsiderNullAsZero = False
        Me.suMasknmArquivoHistoricoLotacoes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.suMasknmArquivoHistoricoLotacoes.HelpButton = True
        Me.suMasknmArquivoHistoricoLotacoes.HelpContextID = 181003
        Me.suMasknmArquivoHistoricoLotacoes.KeyPreview = True
        Me.suMasknmArquivoHistoricoLotacoes.Location = New System.Drawing.Point(12, 249)
        Me.suMasknmArquivoHistoricoLotacoes.MaxLength = 32767
        Me.suMasknmArquivoHistoricoLotacoes.Name = "suMasknmArquivoHistoricoLotacoes"
        Me.suMasknmArquivoHistoricoLotacoes.Size = New System.Drawing.Size(967, 20)
        Me.suMasknmArquivoHistoricoLotacoes.TabIndex = 10
        '
        'suMasknmArquivoLotacoes
        '
        Me.suMasknmArquivoLotacoes.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.suMasknmArquivoLotacoes.Caption = "Lotações:"
        Me.suMasknmArquivoLotacoes.ConsiderNullAsZero = False
        Me.suMasknmArquivoLotacoes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.suMasknmArquivoLotacoes.HelpButton = True
        Me.suMasknmArquivoLotacoes.HelpContextID = 181003
        Me.suMasknmArquivoLotacoes.KeyPreview = True
        Me.suMasknmArquivoLotacoes.Location = New System.Drawing.Point(72, 213)
        Me.suMasknmArquivoLotacoes.MaxLength = 32767
        Me.suMasknmArquivoLotacoes.Name = "suMasknmArquivoLotacoes"
        Me.suMasknmArquivoLotacoes.Size = New System.Drawing.Size(907, 20)
        Me.suMasknmArquivoLotacoes.TabIndex = 9
        '
        'suMasknmArquivoAgentesPublicos
        '
        Me.suMasknmArquivoAgentesPublicos.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.suMasknmArquivoAgentesPublicos.Caption = "Agentes Públicos:"
        Me.suMasknmArquivoAgentesPublicos.ConsiderNullAsZero = False
        Me.suMasknmArquivoAgentesPublicos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.suMasknmArquivoAgentesPublicos.HelpButton = True
        Me.suMasknmArquivoAgentesPublicos.HelpContextID = 181003
        Me.suMasknmArquivoAgentesPublicos.KeyPreview = True
        Me.suMasknmArquivoAgentesPublicos.Location = New System.Drawing.Point(32, 105)
        Me.suMasknmArquivoAgentesPublicos.MaxLength = 32767
        Me.suMasknmArquivoAgentesPublicos.Name = "suMasknmArquivoAgentesPublicos"
        Me.suMasknmArquivoAgentesPublicos.Size = New System.Drawing.Size(947, 20)
        Me.suMasknmArquivoAgentesPublicos.TabIndex = 6
        '
        'suMasknmArquivoFuncoes
        '
        Me.suMasknmArquivoFuncoes.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.suMasknmArquivoFuncoes.Caption = "Funções:"
        Me.suMasknmArquivoFuncoes.ConsiderNullAsZero = False
        Me.suMasknmArquivoFuncoes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.suMasknmArquivoFuncoes.HelpButton = True
        Me.suMasknmArquivoFuncoes.HelpContextID = 181003
        Me.suMasknmArquivoFuncoes.KeyPreview = True
        Me.suMasknmArquivoFuncoes.Location = New System.Drawing.Point(76, 177)
        Me.suMasknmArquivoFuncoes.MaxLength = 32767
        Me.suMasknmArquivoFuncoes.Name = "suMasknmArquivoFuncoes"
        Me.suMasknmArquivoFuncoes.Size = New System.Drawing.Size(903, 20)
        Me.suMasknmArquivoFuncoes.TabIndex = 8
        '
        'suMasknmArquivoCargos
        '
        Me.suMasknmArquivoCargos.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.suMasknmArquivoCargos.Caption = "Cargos:"
        Me.suMasknmArquivoCargos.ConsiderNullAsZero = False
        Me.suMasknmArquivoCargos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.suMasknmArquivoCargos.HelpButton = True
        Me.suMasknmArquivoCargos.HelpContextID = 181003
        Me.suMasknmArquivoCargos.KeyPreview = True
        Me.suMasknmArquivoCargos.Location = New System.Drawing.Point(84, 141)
        Me.suMasknmArquivoCargos.MaxLength = 32767
        Me.suMasknmArquivoCargos.Name = "suMasknmArquivoCargos"
        Me.suMasknmArquivoCargos.Size = New System.Drawing.Size(895, 20)
        Me.suMasknmArquivoCargos.TabIndex = 7
        '
        'tabAtoNormativo
        '
        Me.tabAtoNormativo.BackColor = System.Drawing.SystemColors.Control
        Me.tabAtoNormativo.Controls.Add(Me.trgAtoNormativo)
        Me.tabAtoNormativo.Location = New System.Drawing.Point(4, 22)
        Me.tabAtoNormativo.Name = "tabAtoNormativo"
        Me.tabAtoNormativo.Padding = New System.Windows.Forms.Padding(3)
        Me.tabAtoNormativo.Size = New System.Drawing.Size(985, 340)
        Me.tabAtoNormativo.TabIndex = 1
        Me.tabAtoNormativo.Text = "Ato Normativo"
        '
        'trgAtoNormativo
        '
        Me.trgAtoNormativo.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.trgAtoNormativo.AutoRedraw = True
        Me.trgAtoNormativo.Editable = True
        Me.trgAtoNormativo.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgAtoNormativo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgAtoNormativo.KeyPreview = True
        colNumeroTCE.Alignment = SUControls.SUGridAlignment.TopCenter
        colNumeroTCE.Header = "Nº no TCE"
        colNumeroTCE.Length = 15
        colNumeroTCE.Scrollbar = SUControls.SUGridScrollBar.No
        colNumeroTCE.VListStyle = 0
        colNumeroTCE.Width = 45
        colNumeroTCE.ZeroIsValid = False
        colAnoTCE.DataType = SUControls.SUGridColumnDataType.Number
        colAnoTCE.Header = "Ano no TCE"
        colAnoTCE.Scrollbar = SUControls.SUGridScrollBar.No
        colAnoTCE.VListStyle = 0
        colAnoTCE.Width = 10
        colAnoTCE.ZeroIsValid = False
        colTipoNormaTCE.Alignment = SUControls.SUGridAlignment.TopCenter
        colTipoNormaTCE.Header = "Tipo de Norma no TCE"
        colTipoNormaTCE.HeaderAlign = SUControls.SUGridAlignment.TopCenter
        colTipoNormaTCE.Scrollbar = SUControls.SUGridScrollBar.No
        colTipoNormaTCE.VListStyle = 0
        colTipoNormaTCE.Width = 20
        colTipoNormaTCE.ZeroIsValid = False
        colPublicacao.Header = "Publicação"
        colPublicacao.Scrollbar = SUControls.SUGridScrollBar.No
        colPublicacao.VListStyle = 0
        colPublicacao.ZeroIsValid = False
        colVigencia.Header = "Vigência"
        colVigencia.Scrollbar = SUControls.SUGridScrollBar.No
        colVigencia.VListStyle = 0
        colVigencia.ZeroIsValid = False
        colEmpresaGP.DataType = SUControls.SUGridColumnDataType.Number
        colEmpresaGP.Header = "Empresa no GP"
        colEmpresaGP.Scrollbar = SUControls.SUGridScrollBar.No
        colEmpresaGP.VListStyle = 0
        colEmpresaGP.ZeroIsValid = False
        colNumeroGP.Alignment = SUControls.SUGridAlignment.TopCenter
        colNumeroGP.Editable = True
        colNumeroGP.Header = "Nº no GP"
        colNumeroGP.HeaderAlign = SUControls.SUGridAlignment.TopCenter
        colNumeroGP.HelpButton = True
        colNumeroGP.Length = 20
        colNumeroGP.Scrollbar = SUControls.SUGridScrollBar.No
        colNumeroGP.VListStyle = 0
        colNumeroGP.Width = 25
        colNumeroGP.ZeroIsValid = False
        colAnoGP.DataType = SUControls.SUGridColumnDataType.Number
        colAnoGP.Header = "Ano no GP"
        colAnoGP.Scrollbar = SUControls.SUGridScrollBar.No
        colAnoGP.VListStyle = 0
        colAnoGP.ZeroIsValid = False
        colPublicacaoGP.Header = "Publicação no GP"
        colPublicacaoGP.HeaderAlign = SUControls.SUGridAlignment.TopCenter
        colPublicacaoGP.Scrollbar = SUControls.SUGridScrollBar.No
        colPublicacaoGP.VListStyle = 0
        colPublicacaoGP.ZeroIsValid = False
        colVigenciaGP.Header = "Vigência no GP"
        colVigenciaGP.HeaderAlign = SUControls.SUGridAlignment.TopCenter
        colVigenciaGP.Scrollbar = SUControls.SUGridScrollBar.No
        colVigenciaGP.VListStyle = 0
        colVigenciaGP.ZeroIsValid = False
        layoutAtoNormativo.Columns.Add(colNumeroTCE)
        layoutAtoNormativo.Columns.Add(colAnoTCE)
        layoutAtoNormativo.Columns.Add(colTipoNormaTCE)
        layoutAtoNormativo.Columns.Add(colPublicacao)
        layoutAtoNormativo.Columns.Add(colVigencia)
        layoutAtoNormativo.Columns.Add(colEmpresaGP)
        layoutAtoNormativo.Columns.Add(colNumeroGP)
        layoutAtoNormativo.Columns.Add(colAnoGP)
        layoutAtoNormativo.Columns.Add(colPublicacaoGP)
        layoutAtoNormativo.Columns.Add(colVigenciaGP)
        Me.trgAtoNormativo.Layouts.Add(layoutAtoNormativo)
        Me.trgAtoNormativo.Location = New System.Drawing.Point(6, 9)
        Me.trgAtoNormativo.MarqueeStyle = SUControls.SUGridMarqueeStyle.HighlightControl
        Me.trgAtoNormativo.Name = "trgAtoNormativo"
        Me.trgAtoNormativo.Size = New System.Drawing.Size(973, 322)
        Me.trgAtoNormativo.TabIndex = 6
        Me.trgAtoNormativo.UserLayout = False
        '
        'tabCargo
        '
        Me.tabCargo.BackColor = System.Drawing.SystemColors.Control
        Me.tabCargo.Controls.Add(Me.trgCargos)
        Me.tabCargo.Location = New System.Drawing.Point(4, 22)
        Me.tabCargo.Name = "tabCargo"
        Me.tabCargo.Padding = New System.Windows.Forms.Padding(3)
        Me.tabCargo.Size = New System.Drawing.Size(985, 340)
        Me.tabCargo.TabIndex = 2
        Me.tabCargo.Text = "Cargo"
        '
        'trgCargos
        '
        Me.trgCargos.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.trgCargos.AutoRedraw = True
        Me.trgCargos.Editable = True
        Me.trgCargos.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgCargos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgCargos.KeyPreview = True
        colCargoTCE.Alignment = SUControls.SUGridAlignment.TopCenter
        colCargoTCE.DataType = SUControls.SUGridColumnDataType.Number
        colCargoTCE.Header = "Cargo do TCE"
        colCargoTCE.Length = 15
        colCargoTCE.Scrollbar = SUControls.SUGridScrollBar.No
        colCargoTCE.VListStyle = 0
        colCargoTCE.ZeroIsValid = False
        colNomeCargoTCE.Alignment = SUControls.SUGridAlignment.TopCenter
        colNomeCargoTCE.Header = "Nome do Cargo"
        colNomeCargoTCE.HeaderAlign = SUControls.SUGridAlignment.TopCenter
        colNomeCargoTCE.Scrollbar = SUControls.SUGridScrollBar.No
        colNomeCargoTCE.VListStyle = 0
        colNomeCargoTCE.Width = 45
        colNomeCargoTCE.ZeroIsValid = False
        colEmpresaCargoGP.Header = "Empresa do GP"
        colEmpresaCargoGP.Scrollbar = SUControls.SUGridScrollBar.No
        colEmpresaCargoGP.VListStyle = 0
        colEmpresaCargoGP.ZeroIsValid = False
        colCargoGP.Alignment = SUControls.SUGridAlignment.TopCenter
        colCargoGP.DataType = SUControls.SUGridColumnDataType.Number
        colCargoGP.Editable = True
        colCargoGP.Header = "Cargo do GP"
        colCargoGP.HelpButton = True
        colCargoGP.Mask = "####"
        colCargoGP.Scrollbar = SUControls.SUGridScrollBar.No
        colCargoGP.VListStyle = 0
        colCargoGP.ZeroIsValid = False
        colNomeCargoGP.Alignment = SUControls.SUGridAlignment.TopCenter
        colNomeCargoGP.Header = "Nome do Cargo"
        colNomeCargoGP.HeaderAlign = SUControls.SUGridAlignment.TopCenter
        colNomeCargoGP.Scrollbar = SUControls.SUGridScrollBar.No
        colNomeCargoGP.VListStyle = 0
        colNomeCargoGP.ZeroIsValid = False
        layoutCargos.Columns.Add(colCargoTCE)
        layoutCargos.Columns.Add(colNomeCargoTCE)
        layoutCargos.Columns.Add(colEmpresaCargoGP)
        layoutCargos.Columns.Add(colCargoGP)
        layoutCargos.Columns.Add(colNomeCargoGP)
        Me.trgCargos.Layouts.Add(layoutCargos)
        Me.trgCargos.Location = New System.Drawing.Point(6, 6)
        Me.trgCargos.MarqueeStyle = SUControls.SUGridMarqueeStyle.HighlightControl
        Me.trgCargos.Name = "trgCargos"
        Me.trgCargos.Size = New System.Drawing.Size(973, 322)
        Me.trgCargos.TabIndex = 4
        Me.trgCargos.UserLayout = False
        '
        'TabFuncao
        '
        Me.TabFuncao.BackColor = System.Drawing.Color.Transparent
        Me.TabFuncao.Controls.Add(Me.trgFuncoes)
        Me.TabFuncao.Location = New System.Drawing.Point(4, 22)
        Me.TabFuncao.Name = "TabFuncao"
        Me.TabFuncao.Padding = New System.Windows.Forms.Padding(3)
        Me.TabFuncao.Size = New System.Drawing.Size(985, 340)
        Me.TabFuncao.TabIndex = 3
        Me.TabFuncao.Text = "Função"
        '
        'trgFuncoes
        '
        Me.trgFuncoes.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.trgFuncoes.AutoRedraw = True
        Me.trgFuncoes.Editable = True
        Me.trgFuncoes.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgFuncoes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgFuncoes.KeyPreview = True
        colFuncaoTCE.Alignment = SUControls.SUGridAlignment.TopCenter
        colFuncaoTCE.Header = "Função do TCE"
        colFuncaoTCE.Length = 15
        colFuncaoTCE.Scrollbar = SUControls.SUGridScrollBar.No
        colFuncaoTCE.VListStyle = 0
        colFuncaoTCE.ZeroIsValid = False
        colNomeFuncaoTCE.Alignment = SUControls.SUGridAlignment.TopCenter
        colNomeFuncaoTCE.Header = "Nome da Função"
        colNomeFuncaoTCE.HeaderAlign = SUControls.SUGridAlignment.TopCenter
        colNomeFuncaoTCE.Scrollbar = SUControls.SUGridScrollBar.No
        colNomeFuncaoTCE.VListStyle = 0
        colNomeFuncaoTCE.Width = 45
        colNomeFuncaoTCE.ZeroIsValid = False
        colEmpresaFuncaoGP.DataType = SUControls.SUGridColumnDataType.Number
        colEmpresaFuncaoGP.Header = "Empresa do GP"
        colEmpresaFuncaoGP.Scrollbar = SUControls.SUGridScrollBar.No
        colEmpresaFuncaoGP.VListStyle = 0
        colEmpresaFuncaoGP.ZeroIsValid = False
        colFuncaoGP.Alignment = SUControls.SUGridAlignment.TopCenter
        colFuncaoGP.DataType = SUControls.SUGridColumnDataType.Number
        colFuncaoGP.Editable = True
        colFuncaoGP.Header = "Função do GP"
        colFuncaoGP.HelpButton = True
        colFuncaoGP.Mask = "####"
        colFuncaoGP.Scrollbar = SUControls.SUGridScrollBar.No
        colFuncaoGP.VListStyle = 0
        colFuncaoGP.ZeroIsValid = False
        colNomeFuncaoGP.Alignment = SUControls.SUGridAlignment.TopCenter
        colNomeFuncaoGP.Header = "Nome da Função"
        colNomeFuncaoGP.HeaderAlign = SUControls.SUGridAlignment.TopCenter
        colNomeFuncaoGP.Scrollbar = SUControls.SUGridScrollBar.No
        colNomeFuncaoGP.VListStyle = 0
        colNomeFuncaoGP.ZeroIsValid = False
        layoutFuncoes.Columns.Add(colFuncaoTCE)
        layoutFuncoes.Columns.Add(colNomeFuncaoTCE)
        layoutFuncoes.Columns.Add(colEmpresaFuncaoGP)
        layoutFuncoes.Columns.Add(colFuncaoGP)
        layoutFuncoes.Columns.Add(colNomeFuncaoGP)
        Me.trgFuncoes.Layouts.Add(layoutFuncoes)
        Me.trgFuncoes.Location = New System.Drawing.Point(6, 6)
        Me.trgFuncoes.MarqueeStyle = SUControls.SUGridMarqueeStyle.HighlightControl
        Me.trgFuncoes.Name = "trgFuncoes"
        Me.trgFuncoes.Size = New System.Drawing.Size(973, 322)
        Me.trgFuncoes.TabIndex = 5
        Me.trgFuncoes.UserLayout = False
        '
        'btnAtualizaBaixaLogica
        '
        Me.btnAtualizaBaixaLogica.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.btnAtualizaBaixaLogica.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnAtualizaBaixaLogica.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAtualizaBaixaLogica.Location = New System.Drawing.Point(108, 94)
        Me.btnAtualizaBaixaLogica.Name = "btnAtualizaBaixaLogica"
        Me.btnAtualizaBaixaLogica.Size = New System.Drawing.Size(168, 26)
        Me.btnAtualizaBaixaLogica.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.btnAtualizaBaixaLogica.TabIndex = 8
        Me.btnAtualizaBaixaLogica.Text = "Atualizar Baixa Lógica"
        Me.btnAtualizaBaixaLogica.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnAtualizaBaixaLogica.UseVisualStyleBackColor = False
        '
        'mskDtCompetencia
        '
        Me.mskDtCompetencia.Caption = "Competência:"
        Me.mskDtCompetencia.ConsiderNullAsZero = False
        Me.mskDtCompetencia.DataType = SUControls.SUMaskDataType.Date
        Me.mskDtCompetencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtCompetencia.HelpButton = True
        Me.mskDtCompetencia.KeyPreview = True
        Me.mskDtCompetencia.Location = New System.Drawing.Point(32, 41)
        Me.mskDtCompetencia.Mask = "MM/YYYY"
        Me.mskDtCompetencia.Name = "mskDtCompetencia"
        Me.mskDtCompetencia.Scrollbars = SUControls.SUMaskScrollbars.No
        Me.mskDtCompetencia.Size = New System.Drawing.Size(156, 20)
        Me.mskDtCompetencia.TabIndex = 0
        Me.mskDtCompetencia.Version = SUControls.SUMaskButton.v2
        '
        'cmd
        '
        Me.cmd.ColorDialog = Nothing
        Me.cmd.FontDialog = Nothing
        Me.cmd.FontSize = 8.0!
        Me.cmd.Name = "cmd"
        Me.cmd.Name6 = "cmd"
        Me.cmd.OpenFileDialog = Nothing
        Me.cmd.ParentForm = Nothing
        Me.cmd.PrintDialog = Nothing
        Me.cmd.SaveFileDialog = Nothing
        '
        'cboEntidade
        '
        Me.cboEntidade.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboEntidade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboEntidade.Location = New System.Drawing.Point(108, 67)
        Me.cboEntidade.Name = "cboEntidade"
        Me.cboEntidade.Size = New System.Drawing.Size(348, 21)
        Me.cboEntidade.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboEntidade.TabIndex = 1
        '
        'lblCboEntidade
        '
        Me.lblCboEntidade.BackColor = System.Drawing.SystemColors.Control
        Me.lblCboEntidade.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.lblCboEntidade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCboEntidade.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCboEntidade.Location = New System.Drawing.Point(55, 70)
        Me.lblCboEntidade.Name = "lblCboEntidade"
        Me.lblCboEntidade.Size = New System.Drawing.Size(52, 17)
        Me.lblCboEntidade.TabIndex = 29
        Me.lblCboEntidade.Text = "Entidade:"
        Me.lblCboEntidade.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblMensagemInformativa
        '
        Me.lblMensagemInformativa.AutoSize = True
        Me.lblMensagemInformativa.BackColor = System.Drawing.SystemColors.Control
        Me.lblMensagemInformativa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMensagemInformativa.ForeColor = System.Drawing.Color.Maroon
        Me.lblMensagemInformativa.Location = New System.Drawing.Point(282, 101)
        Me.lblMensagemInformativa.Name = "lblMensagemInformativa"
        Me.lblMensagemInformativa.Size = New System.Drawing.Size(113, 13)
        Me.lblMensagemInformativa.TabIndex = 35
        Me.lblMensagemInformativa.Text = "Mensagem informativa"
        Me.lblMensagemInformativa.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'SuLabel1
        '
        Me.SuLabel1.AutoSize = True
        Me.SuLabel1.BackColor = System.Drawing.SystemColors.Control
        Me.SuLabel1.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.SuLabel1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SuLabel1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.SuLabel1.Location = New System.Drawing.Point(194, 44)
        Me.SuLabel1.Name = "SuLabel1"
        Me.SuLabel1.Size = New System.Drawing.Size(212, 13)
        Me.SuLabel1.TabIndex = 36
        Me.SuLabel1.Text = "( Última competência armazenada no TCE )"
        Me.SuLabel1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'frmTCSPImportacaoAtosPessoal
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(1010, 505)
        Me.Controls.Add(Me.SuLabel1)
        Me.Controls.Add(Me.lblMensagemInformativa)
        Me.Controls.Add(Me.btnAtualizaBaixaLogica)
        Me.Controls.Add(Me.cboEntidade)
        Me.Controls.Add(Me.lblCboEntidade)
        Me.Controls.Add(Me.mskDtCompetencia)
        Me.Controls.Add(Me.suTabImportacao)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.HelpContextID = 28000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(477, 114)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmTCSPImportacaoAtosPessoal"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Importação de Atos de Pessoal"
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.suTabImportacao, System.ComponentModel.ISupportInitialize).EndInit()
        Me.suTabImportacao.ResumeLayout(False)
        Me.tabPrincipal.ResumeLayout(False)
        Me.tabPrincipal.PerformLayout()
        CType(Me.mskQuantidadeCaracteres, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.suMasknmArquivoAtosNormativos, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.suMasknmArquivoHistoricoLotacoes, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.suMasknmArquivoLotacoes, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.suMasknmArquivoAgentesPublicos, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.suMasknmArquivoFuncoes, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.suMasknmArquivoCargos, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabAtoNormativo.ResumeLayout(False)
        CType(Me.trgAtoNormativo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabCargo.ResumeLayout(False)
        CType(Me.trgCargos, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabFuncao.ResumeLayout(False)
        CType(Me.trgFuncoes, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtCompetencia, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
#End Region
End Class
