Partial Friend Class frmActRppsGera
    Inherits frmBase

#Region "Windows Form Designer generated code "
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmActRppsGera))
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.cboTipoCalculo = New SUControls.SUComboBox()
        Me.frmArquivo = New SUControls.SUFrame()
        Me.chkArquivo_007 = New SUControls.SUCheckBox()
        Me.chkArquivo_006 = New SUControls.SUCheckBox()
        Me.chkArquivo_005 = New SUControls.SUCheckBox()
        Me.chkArquivo_002 = New SUControls.SUCheckBox()
        Me.chkArquivo_003 = New SUControls.SUCheckBox()
        Me.chkArquivo_012 = New SUControls.SUCheckBox()
        Me.chkArquivo_011 = New SUControls.SUCheckBox()
        Me.chkArquivo_010 = New SUControls.SUCheckBox()
        Me.chkArquivo_009 = New SUControls.SUCheckBox()
        Me.chkArquivo_008 = New SUControls.SUCheckBox()
        Me.chkArquivo_001 = New SUControls.SUCheckBox()
        Me.cmdCancelaProcesso = New SUControls.SUCommandButton()
        Me.frmDestino = New SUControls.SUFrame()
        Me.txtNMArquivo = New SUControls.SUMask()
        Me.cmd = New SUControls.SUCommonDialog()
        Me.pnlAviso = New SUControls.SUSSPanel()
        Me.MskDtNumerica = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.mskdtInicio = New SUControls.SUMask()
        Me.ocxMask1 = New SUControls.SUMask()
        Me.mskDtFim = New SUControls.SUMask()
        Me.Label7_011 = New SUControls.SULabel()
        Me.frmArquivo.SuspendLayout()
        Me.frmDestino.SuspendLayout()
        CType(Me.txtNMArquivo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MskDtNumerica, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdtInicio, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ocxMask1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtFim, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cboTipoCalculo
        '
        Me.cboTipoCalculo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTipoCalculo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboTipoCalculo.HelpContextID = 559010
        Me.cboTipoCalculo.Location = New System.Drawing.Point(323, 40)
        Me.cboTipoCalculo.Name = "cboTipoCalculo"
        Me.cboTipoCalculo.Size = New System.Drawing.Size(164, 21)
        Me.cboTipoCalculo.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboTipoCalculo.TabIndex = 1
        '
        'frmArquivo
        '
        Me.frmArquivo.BackColor = System.Drawing.SystemColors.Control
        Me.frmArquivo.Controls.Add(Me.chkArquivo_007)
        Me.frmArquivo.Controls.Add(Me.chkArquivo_006)
        Me.frmArquivo.Controls.Add(Me.chkArquivo_005)
        Me.frmArquivo.Controls.Add(Me.chkArquivo_002)
        Me.frmArquivo.Controls.Add(Me.chkArquivo_003)
        Me.frmArquivo.Controls.Add(Me.chkArquivo_012)
        Me.frmArquivo.Controls.Add(Me.chkArquivo_011)
        Me.frmArquivo.Controls.Add(Me.chkArquivo_010)
        Me.frmArquivo.Controls.Add(Me.chkArquivo_009)
        Me.frmArquivo.Controls.Add(Me.chkArquivo_008)
        Me.frmArquivo.Controls.Add(Me.chkArquivo_001)
        Me.frmArquivo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frmArquivo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frmArquivo.Location = New System.Drawing.Point(8, 68)
        Me.frmArquivo.Name = "frmArquivo"
        Me.frmArquivo.Size = New System.Drawing.Size(482, 81)
        Me.frmArquivo.TabIndex = 2
        Me.frmArquivo.TabStop = False
        Me.frmArquivo.Text = "Arquivos"
        '
        'chkArquivo_007
        '
        Me.chkArquivo_007.BackColor = System.Drawing.SystemColors.Control
        Me.chkArquivo_007.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkArquivo_007.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkArquivo_007.HelpContextID = 327030
        Me.chkArquivo_007.Location = New System.Drawing.Point(200, 88)
        Me.chkArquivo_007.Name = "chkArquivo_007"
        Me.chkArquivo_007.Size = New System.Drawing.Size(135, 18)
        Me.chkArquivo_007.TabIndex = 10
        Me.chkArquivo_007.Text = "7-Escala Detal&he"
        Me.chkArquivo_007.UseVisualStyleBackColor = False
        Me.chkArquivo_007.Visible = False
        '
        'chkArquivo_006
        '
        Me.chkArquivo_006.BackColor = System.Drawing.SystemColors.Control
        Me.chkArquivo_006.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkArquivo_006.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkArquivo_006.HelpContextID = 327030
        Me.chkArquivo_006.Location = New System.Drawing.Point(212, 108)
        Me.chkArquivo_006.Name = "chkArquivo_006"
        Me.chkArquivo_006.Size = New System.Drawing.Size(135, 18)
        Me.chkArquivo_006.TabIndex = 9
        Me.chkArquivo_006.Text = "6-Esca&la Horária"
        Me.chkArquivo_006.UseVisualStyleBackColor = False
        Me.chkArquivo_006.Visible = False
        '
        'chkArquivo_005
        '
        Me.chkArquivo_005.BackColor = System.Drawing.SystemColors.Control
        Me.chkArquivo_005.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkArquivo_005.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkArquivo_005.HelpContextID = 327030
        Me.chkArquivo_005.Location = New System.Drawing.Point(212, 84)
        Me.chkArquivo_005.Name = "chkArquivo_005"
        Me.chkArquivo_005.Size = New System.Drawing.Size(135, 18)
        Me.chkArquivo_005.TabIndex = 8
        Me.chkArquivo_005.Text = "5-&Tabela Horária"
        Me.chkArquivo_005.UseVisualStyleBackColor = False
        Me.chkArquivo_005.Visible = False
        '
        'chkArquivo_002
        '
        Me.chkArquivo_002.BackColor = System.Drawing.SystemColors.Control
        Me.chkArquivo_002.Checked = True
        Me.chkArquivo_002.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkArquivo_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkArquivo_002.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkArquivo_002.HelpContextID = 559030
        Me.chkArquivo_002.Location = New System.Drawing.Point(24, 44)
        Me.chkArquivo_002.Name = "chkArquivo_002"
        Me.chkArquivo_002.Size = New System.Drawing.Size(193, 18)
        Me.chkArquivo_002.TabIndex = 3
        Me.chkArquivo_002.Text = "&2-Cadastro de Servidores Ativos"
        Me.chkArquivo_002.UseVisualStyleBackColor = False
        '
        'chkArquivo_003
        '
        Me.chkArquivo_003.BackColor = System.Drawing.SystemColors.Control
        Me.chkArquivo_003.Checked = True
        Me.chkArquivo_003.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkArquivo_003.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkArquivo_003.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkArquivo_003.HelpContextID = 559040
        Me.chkArquivo_003.Location = New System.Drawing.Point(280, 16)
        Me.chkArquivo_003.Name = "chkArquivo_003"
        Me.chkArquivo_003.Size = New System.Drawing.Size(194, 25)
        Me.chkArquivo_003.TabIndex = 4
        Me.chkArquivo_003.Text = "&3-Cadastro de Dependentes"
        Me.chkArquivo_003.UseVisualStyleBackColor = False
        '
        'chkArquivo_012
        '
        Me.chkArquivo_012.BackColor = System.Drawing.SystemColors.Control
        Me.chkArquivo_012.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkArquivo_012.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkArquivo_012.HelpContextID = 327030
        Me.chkArquivo_012.Location = New System.Drawing.Point(352, 112)
        Me.chkArquivo_012.Name = "chkArquivo_012"
        Me.chkArquivo_012.Size = New System.Drawing.Size(135, 18)
        Me.chkArquivo_012.TabIndex = 15
        Me.chkArquivo_012.Text = "12-Demi&ssão"
        Me.chkArquivo_012.UseVisualStyleBackColor = False
        Me.chkArquivo_012.Visible = False
        '
        'chkArquivo_011
        '
        Me.chkArquivo_011.BackColor = System.Drawing.SystemColors.Control
        Me.chkArquivo_011.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkArquivo_011.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkArquivo_011.HelpContextID = 327030
        Me.chkArquivo_011.Location = New System.Drawing.Point(352, 88)
        Me.chkArquivo_011.Name = "chkArquivo_011"
        Me.chkArquivo_011.Size = New System.Drawing.Size(135, 18)
        Me.chkArquivo_011.TabIndex = 14
        Me.chkArquivo_011.Text = "11-&Promoção"
        Me.chkArquivo_011.UseVisualStyleBackColor = False
        Me.chkArquivo_011.Visible = False
        '
        'chkArquivo_010
        '
        Me.chkArquivo_010.BackColor = System.Drawing.SystemColors.Control
        Me.chkArquivo_010.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkArquivo_010.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkArquivo_010.HelpContextID = 327030
        Me.chkArquivo_010.Location = New System.Drawing.Point(352, 124)
        Me.chkArquivo_010.Name = "chkArquivo_010"
        Me.chkArquivo_010.Size = New System.Drawing.Size(135, 18)
        Me.chkArquivo_010.TabIndex = 13
        Me.chkArquivo_010.Text = "10-Fé&rias"
        Me.chkArquivo_010.UseVisualStyleBackColor = False
        Me.chkArquivo_010.Visible = False
        '
        'chkArquivo_009
        '
        Me.chkArquivo_009.BackColor = System.Drawing.SystemColors.Control
        Me.chkArquivo_009.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkArquivo_009.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkArquivo_009.HelpContextID = 327030
        Me.chkArquivo_009.Location = New System.Drawing.Point(352, 100)
        Me.chkArquivo_009.Name = "chkArquivo_009"
        Me.chkArquivo_009.Size = New System.Drawing.Size(135, 18)
        Me.chkArquivo_009.TabIndex = 12
        Me.chkArquivo_009.Text = "9-&Afastamento"
        Me.chkArquivo_009.UseVisualStyleBackColor = False
        Me.chkArquivo_009.Visible = False
        '
        'chkArquivo_008
        '
        Me.chkArquivo_008.BackColor = System.Drawing.SystemColors.Control
        Me.chkArquivo_008.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkArquivo_008.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkArquivo_008.HelpContextID = 327030
        Me.chkArquivo_008.Location = New System.Drawing.Point(200, 112)
        Me.chkArquivo_008.Name = "chkArquivo_008"
        Me.chkArquivo_008.Size = New System.Drawing.Size(135, 18)
        Me.chkArquivo_008.TabIndex = 11
        Me.chkArquivo_008.Text = "8-&Funcionário"
        Me.chkArquivo_008.UseVisualStyleBackColor = False
        Me.chkArquivo_008.Visible = False
        '
        'chkArquivo_001
        '
        Me.chkArquivo_001.BackColor = System.Drawing.SystemColors.Control
        Me.chkArquivo_001.Checked = True
        Me.chkArquivo_001.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkArquivo_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkArquivo_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkArquivo_001.HelpContextID = 559020
        Me.chkArquivo_001.Location = New System.Drawing.Point(24, 20)
        Me.chkArquivo_001.Name = "chkArquivo_001"
        Me.chkArquivo_001.Size = New System.Drawing.Size(155, 18)
        Me.chkArquivo_001.TabIndex = 2
        Me.chkArquivo_001.Text = "&1-Salários e Contribuições"
        Me.chkArquivo_001.UseVisualStyleBackColor = False
        '
        'cmdCancelaProcesso
        '
        Me.cmdCancelaProcesso.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancelaProcesso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancelaProcesso.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancelaProcesso.HelpContextID = 559060
        Me.cmdCancelaProcesso.Location = New System.Drawing.Point(407, 204)
        Me.cmdCancelaProcesso.Name = "cmdCancelaProcesso"
        Me.cmdCancelaProcesso.Size = New System.Drawing.Size(60, 22)
        Me.cmdCancelaProcesso.TabIndex = 6
        Me.cmdCancelaProcesso.Text = "&Cancela"
        Me.cmdCancelaProcesso.UseVisualStyleBackColor = False
        Me.cmdCancelaProcesso.Visible = False
        '
        'frmDestino
        '
        Me.frmDestino.BackColor = System.Drawing.SystemColors.Control
        Me.frmDestino.Controls.Add(Me.txtNMArquivo)
        Me.frmDestino.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frmDestino.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frmDestino.Location = New System.Drawing.Point(8, 156)
        Me.frmDestino.Name = "frmDestino"
        Me.frmDestino.Size = New System.Drawing.Size(481, 41)
        Me.frmDestino.TabIndex = 5
        Me.frmDestino.TabStop = False
        Me.frmDestino.Text = "Destino do Arquivo"
        '
        'txtNMArquivo
        '
        Me.txtNMArquivo.ConsiderNullAsZero = False
        Me.txtNMArquivo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNMArquivo.HelpButton = True
        Me.txtNMArquivo.HelpContextID = 559050
        Me.txtNMArquivo.KeyPreview = True
        Me.txtNMArquivo.Location = New System.Drawing.Point(12, 18)
        Me.txtNMArquivo.MaxLength = 150
        Me.txtNMArquivo.Name = "txtNMArquivo"
        Me.txtNMArquivo.Size = New System.Drawing.Size(445, 20)
        Me.txtNMArquivo.TabIndex = 5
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
        Me.pnlAviso.Alignment = VBLibrary.Threed.Constants_Alignment.ssCenterMiddle
        Me.pnlAviso.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.pnlAviso.FloodType = VBLibrary.Threed.Constants_FloodType.ssNone
        Me.pnlAviso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnlAviso.ForeColor = System.Drawing.SystemColors.ControlText
        Me.pnlAviso.Location = New System.Drawing.Point(32, 205)
        Me.pnlAviso.Name = "pnlAviso"
        Me.pnlAviso.PictureBackgroundStyle = VBLibrary.Threed.Constants_PictureBackgroundStyle.ssStretch
        Me.pnlAviso.Size = New System.Drawing.Size(373, 21)
        Me.pnlAviso.TabIndex = 16
        Me.pnlAviso.Text = "Aguarde... Gerando Arquivos"
        Me.pnlAviso.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.pnlAviso.Visible = False
        '
        'MskDtNumerica
        '
        Me.MskDtNumerica.ConsiderNullAsZero = False
        Me.MskDtNumerica.DataType = SUControls.SUMaskDataType.billDate
        Me.MskDtNumerica.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MskDtNumerica.HelpContextID = 127150
        Me.MskDtNumerica.KeyPreview = True
        Me.MskDtNumerica.Location = New System.Drawing.Point(139, 346)
        Me.MskDtNumerica.Mask = "DD/MM/YYYY"
        Me.MskDtNumerica.Name = "MskDtNumerica"
        Me.MskDtNumerica.Scrollbars = SUControls.SUMaskScrollbars.RemoveAll
        Me.MskDtNumerica.Size = New System.Drawing.Size(81, 20)
        Me.MskDtNumerica.TabIndex = 17
        Me.MskDtNumerica.Visible = False
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton1.AccessKey = "G"
        SuButtonBarButton1.Picture = CType(resources.GetObject("SuButtonBarButton1.Picture"), System.Drawing.Image)
        SuButtonBarButton1.Text = "Gera"
        SuButtonBarButton2.AccessKey = "S"
        SuButtonBarButton2.Picture = CType(resources.GetObject("SuButtonBarButton2.Picture"), System.Drawing.Image)
        SuButtonBarButton2.Text = "Seleciona"
        SuButtonBarButton3.AccessKey = "L"
        SuButtonBarButton3.CausesValidation = False
        SuButtonBarButton3.Default = True
        SuButtonBarButton3.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton3)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(495, 39)
        Me.sbbButtonBar.TabIndex = 7
        '
        'mskdtInicio
        '
        Me.mskdtInicio.Caption = "Data de Competência:"
        Me.mskdtInicio.ConsiderNullAsZero = False
        Me.mskdtInicio.DataType = SUControls.SUMaskDataType.billDate
        Me.mskdtInicio.Enabled = False
        Me.mskdtInicio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtInicio.HelpContextID = 237010
        Me.mskdtInicio.KeyPreview = True
        Me.mskdtInicio.Location = New System.Drawing.Point(8, 44)
        Me.mskdtInicio.Mask = "MM/YYYY"
        Me.mskdtInicio.Name = "mskdtInicio"
        Me.mskdtInicio.Scrollbars = SUControls.SUMaskScrollbars.RemoveAll
        Me.mskdtInicio.Size = New System.Drawing.Size(176, 20)
        Me.mskdtInicio.TabIndex = 0
        '
        'ocxMask1
        '
        Me.ocxMask1.Caption = "Data Referência De:"
        Me.ocxMask1.ConsiderNullAsZero = False
        Me.ocxMask1.DataType = SUControls.SUMaskDataType.billDate
        Me.ocxMask1.Enabled = False
        Me.ocxMask1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ocxMask1.HelpContextID = 237010
        Me.ocxMask1.KeyPreview = True
        Me.ocxMask1.Location = New System.Drawing.Point(0, 1)
        Me.ocxMask1.Mask = "MM/YYYY"
        Me.ocxMask1.Name = "ocxMask1"
        Me.ocxMask1.Scrollbars = SUControls.SUMaskScrollbars.RemoveAll
        Me.ocxMask1.Size = New System.Drawing.Size(168, 20)
        Me.ocxMask1.TabIndex = 20
        '
        'mskDtFim
        '
        Me.mskDtFim.Caption = "Até:"
        Me.mskDtFim.ConsiderNullAsZero = False
        Me.mskDtFim.DataType = SUControls.SUMaskDataType.billDate
        Me.mskDtFim.Enabled = False
        Me.mskDtFim.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtFim.HelpContextID = 237010
        Me.mskDtFim.KeyPreview = True
        Me.mskDtFim.Location = New System.Drawing.Point(206, 0)
        Me.mskDtFim.Mask = "MM/YYYY"
        Me.mskDtFim.Name = "mskDtFim"
        Me.mskDtFim.Scrollbars = SUControls.SUMaskScrollbars.RemoveAll
        Me.mskDtFim.Size = New System.Drawing.Size(90, 20)
        Me.mskDtFim.TabIndex = 21
        '
        'Label7_011
        '
        Me.Label7_011.BackColor = System.Drawing.SystemColors.Control
        Me.Label7_011.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label7_011.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7_011.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label7_011.Location = New System.Drawing.Point(196, 44)
        Me.Label7_011.Name = "Label7_011"
        Me.Label7_011.Size = New System.Drawing.Size(122, 13)
        Me.Label7_011.TabIndex = 22
        Me.Label7_011.Text = "Tipo de Cálculo:"
        Me.Label7_011.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'frmActRppsGera
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(495, 237)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.cboTipoCalculo)
        Me.Controls.Add(Me.frmArquivo)
        Me.Controls.Add(Me.cmdCancelaProcesso)
        Me.Controls.Add(Me.frmDestino)
        Me.Controls.Add(Me.pnlAviso)
        Me.Controls.Add(Me.MskDtNumerica)
        Me.Controls.Add(Me.mskdtInicio)
        Me.Controls.Add(Me.ocxMask1)
        Me.Controls.Add(Me.mskDtFim)
        Me.Controls.Add(Me.Label7_011)
        Me.HelpContextID = 559000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(244, 297)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmActRppsGera"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Gera Arquivo"
        Me.frmArquivo.ResumeLayout(False)
        Me.frmDestino.ResumeLayout(False)
        CType(Me.txtNMArquivo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MskDtNumerica, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdtInicio, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ocxMask1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtFim, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
#End Region
End Class
