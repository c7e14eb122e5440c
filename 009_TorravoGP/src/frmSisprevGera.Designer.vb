Partial Class frmSisprevGera
    Inherits frmBase

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSisprevGera))
        Dim SuButtonBarButton5 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SuButtonBarButton6 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Me.Drive1 = New SUControls.SUDriveListBox
        Me.txtNMArquivo = New SUControls.SUDirListBox
        Me.ChKFontePagadora = New SUControls.SUCheckBox
        Me.ChkSelecionaTodos = New SUControls.SUCheckBox
        Me.cmd = New SUControls.SUCommonDialog
        Me.pnlAviso = New SUControls.SUSSPanel
        Me.cmdCancelaProcesso = New SUControls.SUCommandButton
        Me.Frame3D1_002 = New SUControls.SUFrame
        Me.ChkDependentes = New SUControls.SUCheckBox
        Me.ChkSegurados = New SUControls.SUCheckBox
        Me.ChkPessoas = New SUControls.SUCheckBox
        Me.ChkUnidade = New SUControls.SUCheckBox
        Me.chkOrgao = New SUControls.SUCheckBox
        Me.ChkRemuneracoes = New SUControls.SUCheckBox
        Me.chkPrivado = New SUControls.SUCheckBox
        Me.ChkPublico = New SUControls.SUCheckBox
        Me.ChkGratificacoesSegurados = New SUControls.SUCheckBox
        Me.chkPessoadependente = New SUControls.SUCheckBox
        Me.ChkGratificacoes = New SUControls.SUCheckBox
        Me.ChkBancos = New SUControls.SUCheckBox
        Me.chkCargo = New SUControls.SUCheckBox
        Me.Frame3D1_001 = New SUControls.SUFrame
        Me.mskdtDe = New SUControls.SUMask
        Me.MskDtAte = New SUControls.SUMask
        Me.Label1_001 = New SUControls.SULabel
        Me.Label1_000 = New SUControls.SULabel
        Me.MskDtNumerica = New SUControls.SUMask
        Me.sbbButtonBar = New SUControls.SUButtonBar
        Me.lblComum_001 = New SUControls.SULabel
        CType(Me.Drive1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNMArquivo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame3D1_002.SuspendLayout()
        Me.Frame3D1_001.SuspendLayout()
        CType(Me.mskdtDe, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MskDtAte, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MskDtNumerica, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Drive1
        '
        Me.Drive1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Drive1.HelpContextID = 637017
        Me.Drive1.Location = New System.Drawing.Point(6, 310)
        Me.Drive1.Name = "Drive1"
        Me.Drive1.Size = New System.Drawing.Size(433, 21)
        Me.Drive1.TabIndex = 16
        '
        'txtNMArquivo
        '
        Me.txtNMArquivo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNMArquivo.HelpContextID = 637018
        Me.txtNMArquivo.Location = New System.Drawing.Point(6, 340)
        Me.txtNMArquivo.Name = "txtNMArquivo"
        Me.txtNMArquivo.Size = New System.Drawing.Size(433, 81)
        Me.txtNMArquivo.TabIndex = 17
        '
        'ChKFontePagadora
        '
        Me.ChKFontePagadora.BackColor = System.Drawing.SystemColors.Control
        Me.ChKFontePagadora.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ChKFontePagadora.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChKFontePagadora.HelpContextID = 637003
        Me.ChKFontePagadora.Location = New System.Drawing.Point(22, 122)
        Me.ChKFontePagadora.Name = "ChKFontePagadora"
        Me.ChKFontePagadora.Size = New System.Drawing.Size(115, 18)
        Me.ChKFontePagadora.TabIndex = 4
        Me.ChKFontePagadora.Text = "&Fonte Pagadora"
        Me.ChKFontePagadora.UseVisualStyleBackColor = False
        '
        'ChkSelecionaTodos
        '
        Me.ChkSelecionaTodos.BackColor = System.Drawing.SystemColors.Control
        Me.ChkSelecionaTodos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ChkSelecionaTodos.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkSelecionaTodos.HelpContextID = 637020
        Me.ChkSelecionaTodos.Location = New System.Drawing.Point(22, 68)
        Me.ChkSelecionaTodos.Name = "ChkSelecionaTodos"
        Me.ChkSelecionaTodos.Size = New System.Drawing.Size(175, 18)
        Me.ChkSelecionaTodos.TabIndex = 1
        Me.ChkSelecionaTodos.Text = "Selecionar &Todos os Arquivos"
        Me.ChkSelecionaTodos.UseVisualStyleBackColor = False
        '
        'cmd
        '
        Me.cmd.ColorDialog = Nothing
        Me.cmd.FontDialog = Nothing
        Me.cmd.FontSize = 8.0!
        Me.cmd.Name = "cmd"
        Me.cmd.Name6 = "cmd"
        Me.cmd.OpenFileDialog = Nothing
        Me.cmd.ParentForm = Me
        Me.cmd.PrintDialog = Nothing
        Me.cmd.SaveFileDialog = Nothing
        '
        'pnlAviso
        '
        Me.pnlAviso.Alignment = VBLibrary.Threed.Constants_Alignment.vb3DcCenter
        Me.pnlAviso.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.pnlAviso.FloodType = VBLibrary.Threed.Constants_FloodType.vb3dcNone
        Me.pnlAviso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.26!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnlAviso.ForeColor = System.Drawing.SystemColors.ControlText
        Me.pnlAviso.Location = New System.Drawing.Point(42, 424)
        Me.pnlAviso.Name = "pnlAviso"
        Me.pnlAviso.PictureBackgroundStyle = VBLibrary.Threed.Constants_PictureBackgroundStyle.vb3pbTiled
        Me.pnlAviso.Size = New System.Drawing.Size(327, 21)
        Me.pnlAviso.TabIndex = 20
        Me.pnlAviso.Text = "Aguarde... Gerando Arquivos para Siprev"
        Me.pnlAviso.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.pnlAviso.Visible = False
        '
        'cmdCancelaProcesso
        '
        Me.cmdCancelaProcesso.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancelaProcesso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancelaProcesso.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancelaProcesso.HelpContextID = 637019
        Me.cmdCancelaProcesso.Location = New System.Drawing.Point(374, 424)
        Me.cmdCancelaProcesso.Name = "cmdCancelaProcesso"
        Me.cmdCancelaProcesso.Size = New System.Drawing.Size(60, 22)
        Me.cmdCancelaProcesso.TabIndex = 18
        Me.cmdCancelaProcesso.Text = "Cancela"
        Me.cmdCancelaProcesso.UseVisualStyleBackColor = False
        Me.cmdCancelaProcesso.Visible = False
        '
        'Frame3D1_002
        '
        Me.Frame3D1_002.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3D1_002.Controls.Add(Me.ChkDependentes)
        Me.Frame3D1_002.Controls.Add(Me.ChkSegurados)
        Me.Frame3D1_002.Controls.Add(Me.ChkPessoas)
        Me.Frame3D1_002.Controls.Add(Me.ChkUnidade)
        Me.Frame3D1_002.Controls.Add(Me.chkOrgao)
        Me.Frame3D1_002.Controls.Add(Me.ChkRemuneracoes)
        Me.Frame3D1_002.Controls.Add(Me.chkPrivado)
        Me.Frame3D1_002.Controls.Add(Me.ChkPublico)
        Me.Frame3D1_002.Controls.Add(Me.ChkGratificacoesSegurados)
        Me.Frame3D1_002.Controls.Add(Me.chkPessoadependente)
        Me.Frame3D1_002.Controls.Add(Me.ChkGratificacoes)
        Me.Frame3D1_002.Controls.Add(Me.ChkBancos)
        Me.Frame3D1_002.Controls.Add(Me.chkCargo)
        Me.Frame3D1_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3D1_002.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3D1_002.Location = New System.Drawing.Point(2, 46)
        Me.Frame3D1_002.Name = "Frame3D1_002"
        Me.Frame3D1_002.Size = New System.Drawing.Size(440, 181)
        Me.Frame3D1_002.TabIndex = 2
        Me.Frame3D1_002.TabStop = False
        Me.Frame3D1_002.Text = "Arquivos"
        '
        'ChkDependentes
        '
        Me.ChkDependentes.BackColor = System.Drawing.SystemColors.Control
        Me.ChkDependentes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ChkDependentes.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkDependentes.HelpContextID = 637008
        Me.ChkDependentes.Location = New System.Drawing.Point(256, 40)
        Me.ChkDependentes.Name = "ChkDependentes"
        Me.ChkDependentes.Size = New System.Drawing.Size(103, 18)
        Me.ChkDependentes.TabIndex = 9
        Me.ChkDependentes.Text = "&Dependentes"
        Me.ChkDependentes.UseVisualStyleBackColor = False
        '
        'ChkSegurados
        '
        Me.ChkSegurados.BackColor = System.Drawing.SystemColors.Control
        Me.ChkSegurados.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ChkSegurados.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkSegurados.HelpContextID = 637007
        Me.ChkSegurados.Location = New System.Drawing.Point(20, 150)
        Me.ChkSegurados.Name = "ChkSegurados"
        Me.ChkSegurados.Size = New System.Drawing.Size(175, 18)
        Me.ChkSegurados.TabIndex = 8
        Me.ChkSegurados.Text = "Se&gurados"
        Me.ChkSegurados.UseVisualStyleBackColor = False
        '
        'ChkPessoas
        '
        Me.ChkPessoas.BackColor = System.Drawing.SystemColors.Control
        Me.ChkPessoas.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ChkPessoas.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkPessoas.HelpContextID = 637005
        Me.ChkPessoas.Location = New System.Drawing.Point(20, 112)
        Me.ChkPessoas.Name = "ChkPessoas"
        Me.ChkPessoas.Size = New System.Drawing.Size(175, 18)
        Me.ChkPessoas.TabIndex = 6
        Me.ChkPessoas.Text = "&Pessoas"
        Me.ChkPessoas.UseVisualStyleBackColor = False
        '
        'ChkUnidade
        '
        Me.ChkUnidade.BackColor = System.Drawing.SystemColors.Control
        Me.ChkUnidade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ChkUnidade.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkUnidade.HelpContextID = 637004
        Me.ChkUnidade.Location = New System.Drawing.Point(20, 94)
        Me.ChkUnidade.Name = "ChkUnidade"
        Me.ChkUnidade.Size = New System.Drawing.Size(77, 18)
        Me.ChkUnidade.TabIndex = 5
        Me.ChkUnidade.Text = "&Unidade"
        Me.ChkUnidade.UseVisualStyleBackColor = False
        '
        'chkOrgao
        '
        Me.chkOrgao.BackColor = System.Drawing.SystemColors.Control
        Me.chkOrgao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkOrgao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkOrgao.HelpContextID = 637001
        Me.chkOrgao.Location = New System.Drawing.Point(20, 40)
        Me.chkOrgao.Name = "chkOrgao"
        Me.chkOrgao.Size = New System.Drawing.Size(103, 18)
        Me.chkOrgao.TabIndex = 2
        Me.chkOrgao.Text = "Órgã&os"
        Me.chkOrgao.UseVisualStyleBackColor = False
        '
        'ChkRemuneracoes
        '
        Me.ChkRemuneracoes.BackColor = System.Drawing.SystemColors.Control
        Me.ChkRemuneracoes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ChkRemuneracoes.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkRemuneracoes.HelpContextID = 637013
        Me.ChkRemuneracoes.Location = New System.Drawing.Point(256, 128)
        Me.ChkRemuneracoes.Name = "ChkRemuneracoes"
        Me.ChkRemuneracoes.Size = New System.Drawing.Size(151, 18)
        Me.ChkRemuneracoes.TabIndex = 14
        Me.ChkRemuneracoes.Text = "Re&munerações"
        Me.ChkRemuneracoes.UseVisualStyleBackColor = False
        '
        'chkPrivado
        '
        Me.chkPrivado.BackColor = System.Drawing.SystemColors.Control
        Me.chkPrivado.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkPrivado.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkPrivado.HelpContextID = 637009
        Me.chkPrivado.Location = New System.Drawing.Point(256, 56)
        Me.chkPrivado.Name = "chkPrivado"
        Me.chkPrivado.Size = New System.Drawing.Size(79, 18)
        Me.chkPrivado.TabIndex = 10
        Me.chkPrivado.Text = "Pri&vado"
        Me.chkPrivado.UseVisualStyleBackColor = False
        '
        'ChkPublico
        '
        Me.ChkPublico.BackColor = System.Drawing.SystemColors.Control
        Me.ChkPublico.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ChkPublico.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkPublico.HelpContextID = 637010
        Me.ChkPublico.Location = New System.Drawing.Point(256, 74)
        Me.ChkPublico.Name = "ChkPublico"
        Me.ChkPublico.Size = New System.Drawing.Size(106, 18)
        Me.ChkPublico.TabIndex = 11
        Me.ChkPublico.Text = "Públ&ico"
        Me.ChkPublico.UseVisualStyleBackColor = False
        '
        'ChkGratificacoesSegurados
        '
        Me.ChkGratificacoesSegurados.BackColor = System.Drawing.SystemColors.Control
        Me.ChkGratificacoesSegurados.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ChkGratificacoesSegurados.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkGratificacoesSegurados.HelpContextID = 637012
        Me.ChkGratificacoesSegurados.Location = New System.Drawing.Point(256, 110)
        Me.ChkGratificacoesSegurados.Name = "ChkGratificacoesSegurados"
        Me.ChkGratificacoesSegurados.Size = New System.Drawing.Size(151, 18)
        Me.ChkGratificacoesSegurados.TabIndex = 13
        Me.ChkGratificacoesSegurados.Text = "Gr&atificações Segurados"
        Me.ChkGratificacoesSegurados.UseVisualStyleBackColor = False
        '
        'chkPessoadependente
        '
        Me.chkPessoadependente.BackColor = System.Drawing.SystemColors.Control
        Me.chkPessoadependente.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkPessoadependente.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkPessoadependente.HelpContextID = 637006
        Me.chkPessoadependente.Location = New System.Drawing.Point(20, 130)
        Me.chkPessoadependente.Name = "chkPessoadependente"
        Me.chkPessoadependente.Size = New System.Drawing.Size(143, 18)
        Me.chkPessoadependente.TabIndex = 7
        Me.chkPessoadependente.Text = "P&essoas Dependentes"
        Me.chkPessoadependente.UseVisualStyleBackColor = False
        '
        'ChkGratificacoes
        '
        Me.ChkGratificacoes.BackColor = System.Drawing.SystemColors.Control
        Me.ChkGratificacoes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ChkGratificacoes.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkGratificacoes.HelpContextID = 637011
        Me.ChkGratificacoes.Location = New System.Drawing.Point(256, 92)
        Me.ChkGratificacoes.Name = "ChkGratificacoes"
        Me.ChkGratificacoes.Size = New System.Drawing.Size(119, 18)
        Me.ChkGratificacoes.TabIndex = 12
        Me.ChkGratificacoes.Text = "Gratificações (&Q)"
        Me.ChkGratificacoes.UseVisualStyleBackColor = False
        '
        'ChkBancos
        '
        Me.ChkBancos.BackColor = System.Drawing.SystemColors.Control
        Me.ChkBancos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ChkBancos.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkBancos.HelpContextID = 637014
        Me.ChkBancos.Location = New System.Drawing.Point(256, 146)
        Me.ChkBancos.Name = "ChkBancos"
        Me.ChkBancos.Size = New System.Drawing.Size(155, 18)
        Me.ChkBancos.TabIndex = 15
        Me.ChkBancos.Text = "&Bancos"
        Me.ChkBancos.UseVisualStyleBackColor = False
        '
        'chkCargo
        '
        Me.chkCargo.BackColor = System.Drawing.SystemColors.Control
        Me.chkCargo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCargo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkCargo.HelpContextID = 637002
        Me.chkCargo.Location = New System.Drawing.Point(20, 58)
        Me.chkCargo.Name = "chkCargo"
        Me.chkCargo.Size = New System.Drawing.Size(111, 18)
        Me.chkCargo.TabIndex = 3
        Me.chkCargo.Text = "&Cargos "
        Me.chkCargo.UseVisualStyleBackColor = False
        '
        'Frame3D1_001
        '
        Me.Frame3D1_001.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3D1_001.Controls.Add(Me.mskdtDe)
        Me.Frame3D1_001.Controls.Add(Me.MskDtAte)
        Me.Frame3D1_001.Controls.Add(Me.Label1_001)
        Me.Frame3D1_001.Controls.Add(Me.Label1_000)
        Me.Frame3D1_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3D1_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3D1_001.Location = New System.Drawing.Point(4, 232)
        Me.Frame3D1_001.Name = "Frame3D1_001"
        Me.Frame3D1_001.Size = New System.Drawing.Size(438, 55)
        Me.Frame3D1_001.TabIndex = 0
        Me.Frame3D1_001.TabStop = False
        Me.Frame3D1_001.Text = "Referência"
        '
        'mskdtDe
        '
        Me.mskdtDe.ConsiderNullAsZero = False
        Me.mskdtDe.DataType = SUControls.SUMaskDataType.suMk_Formatted
        Me.mskdtDe.Enabled = False
        Me.mskdtDe.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtDe.HelpContextID = 637015
        Me.mskdtDe.KeyPreview = True
        Me.mskdtDe.Location = New System.Drawing.Point(150, 24)
        Me.mskdtDe.Mask = "MM/YYYY"
        Me.mskdtDe.Name = "mskdtDe"
        Me.mskdtDe.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskdtDe.Size = New System.Drawing.Size(59, 20)
        Me.mskdtDe.TabIndex = 0
        '
        'MskDtAte
        '
        Me.MskDtAte.ConsiderNullAsZero = False
        Me.MskDtAte.DataType = SUControls.SUMaskDataType.suMk_Formatted
        Me.MskDtAte.Enabled = False
        Me.MskDtAte.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MskDtAte.HelpContextID = 637016
        Me.MskDtAte.KeyPreview = True
        Me.MskDtAte.Location = New System.Drawing.Point(238, 24)
        Me.MskDtAte.Mask = "MM/YYYY"
        Me.MskDtAte.Name = "MskDtAte"
        Me.MskDtAte.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.MskDtAte.Size = New System.Drawing.Size(59, 20)
        Me.MskDtAte.TabIndex = 27
        '
        'Label1_001
        '
        Me.Label1_001.BackColor = System.Drawing.SystemColors.Control
        Me.Label1_001.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label1_001.Enabled = False
        Me.Label1_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1_001.Location = New System.Drawing.Point(210, 26)
        Me.Label1_001.Name = "Label1_001"
        Me.Label1_001.Size = New System.Drawing.Size(26, 15)
        Me.Label1_001.TabIndex = 26
        Me.Label1_001.Text = "Até:"
        Me.Label1_001.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label1_000
        '
        Me.Label1_000.BackColor = System.Drawing.SystemColors.Control
        Me.Label1_000.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label1_000.Enabled = False
        Me.Label1_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1_000.Location = New System.Drawing.Point(25, 26)
        Me.Label1_000.Name = "Label1_000"
        Me.Label1_000.Size = New System.Drawing.Size(119, 15)
        Me.Label1_000.TabIndex = 25
        Me.Label1_000.Text = "Mês de Referência De:"
        Me.Label1_000.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'MskDtNumerica
        '
        Me.MskDtNumerica.ConsiderNullAsZero = False
        Me.MskDtNumerica.DataType = SUControls.SUMaskDataType.suMk_Formatted
        Me.MskDtNumerica.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MskDtNumerica.HelpContextID = 127150
        Me.MskDtNumerica.KeyPreview = True
        Me.MskDtNumerica.Location = New System.Drawing.Point(268, 452)
        Me.MskDtNumerica.Mask = "DD/MM/YYYY"
        Me.MskDtNumerica.Name = "MskDtNumerica"
        Me.MskDtNumerica.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.MskDtNumerica.Size = New System.Drawing.Size(81, 20)
        Me.MskDtNumerica.TabIndex = 23
        Me.MskDtNumerica.Visible = False
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton1.Default = True
        SuButtonBarButton1.Text = "Grava"
        SuButtonBarButton1.Visible = False
        SuButtonBarButton2.AccessKey = "R"
        SuButtonBarButton2.Picture = CType(resources.GetObject("SuButtonBarButton2.Picture"), System.Drawing.Image)
        SuButtonBarButton2.Text = "Gera"
        SuButtonBarButton5.AccessKey = "S"
        SuButtonBarButton5.Picture = CType(resources.GetObject("SuButtonBarButton3.Picture"), System.Drawing.Image)
        SuButtonBarButton5.Text = "Seleciona"
        SuButtonBarButton6.AccessKey = "L"
        SuButtonBarButton6.CausesValidation = False
        SuButtonBarButton6.Default = True
        SuButtonBarButton6.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton5)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton6)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(446, 39)
        Me.sbbButtonBar.TabIndex = 19
        '
        'lblComum_001
        '
        Me.lblComum_001.BackColor = System.Drawing.SystemColors.Control
        Me.lblComum_001.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lblComum_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblComum_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblComum_001.Location = New System.Drawing.Point(8, 292)
        Me.lblComum_001.Name = "lblComum_001"
        Me.lblComum_001.Size = New System.Drawing.Size(123, 17)
        Me.lblComum_001.TabIndex = 21
        Me.lblComum_001.Text = "Destino do(s) Arquivo(s):"
        Me.lblComum_001.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'frmSisprevGera
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(446, 452)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.Drive1)
        Me.Controls.Add(Me.txtNMArquivo)
        Me.Controls.Add(Me.ChKFontePagadora)
        Me.Controls.Add(Me.ChkSelecionaTodos)
        Me.Controls.Add(Me.pnlAviso)
        Me.Controls.Add(Me.cmdCancelaProcesso)
        Me.Controls.Add(Me.Frame3D1_002)
        Me.Controls.Add(Me.Frame3D1_001)
        Me.Controls.Add(Me.MskDtNumerica)
        Me.Controls.Add(Me.lblComum_001)
        Me.HelpContextID = 637000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(328, 209)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmSisprevGera"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Gera Arquivo"
        CType(Me.Drive1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNMArquivo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame3D1_002.ResumeLayout(False)
        Me.Frame3D1_001.ResumeLayout(False)
        CType(Me.mskdtDe, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MskDtAte, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MskDtNumerica, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
