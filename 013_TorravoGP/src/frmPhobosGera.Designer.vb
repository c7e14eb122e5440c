Partial Class frmPhobosGera
    Inherits frmBase
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container
        Dim SuButtonBarButton1 As New SUControls.SUButtonBarButton
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPhobosGera))
        Dim SuButtonBarButton2 As New SUControls.SUButtonBarButton
        Dim SuButtonBarButton3 As New SUControls.SUButtonBarButton
        Me.Frame3D1_010 = New SUControls.SUFrame
        Me.chkAtualizaMovimento = New SUControls.SUCheckBox
        Me.chkArquivo_000 = New SUControls.SUCheckBox
        Me.chkArquivo_007 = New SUControls.SUCheckBox
        Me.chkArquivo_006 = New SUControls.SUCheckBox
        Me.chkArquivo_005 = New SUControls.SUCheckBox
        Me.chkArquivo_002 = New SUControls.SUCheckBox
        Me.chkArquivo_003 = New SUControls.SUCheckBox
        Me.chkArquivo_012 = New SUControls.SUCheckBox
        Me.chkArquivo_011 = New SUControls.SUCheckBox
        Me.chkArquivo_010 = New SUControls.SUCheckBox
        Me.chkArquivo_009 = New SUControls.SUCheckBox
        Me.chkArquivo_008 = New SUControls.SUCheckBox
        Me.chkArquivo_004 = New SUControls.SUCheckBox
        Me.chkArquivo_001 = New SUControls.SUCheckBox
        Me.cmdCancelaProcesso = New SUControls.SUCommandButton
        Me.Frame3D2 = New SUControls.SUFrame
        Me.txtNMArquivo = New SUControls.SUMask
        Me.cmd = New SUControls.SUCommonDialog
        Me.pnlAviso = New SUControls.SUSSPanel
        Me.Frame3D1_001 = New SUControls.SUFrame
        Me.mskdtInicio = New SUControls.SUMask
        Me.mskDtFim = New SUControls.SUMask
        Me.MskDtNumerica = New SUControls.SUMask
        Me.sbbButtonBar = New SUControls.SUButtonBar
        Me.Frame3D1_010.SuspendLayout()
        Me.Frame3D2.SuspendLayout()
        CType(Me.txtNMArquivo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame3D1_001.SuspendLayout()
        CType(Me.mskdtInicio, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtFim, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MskDtNumerica, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Frame3D1_010
        '
        Me.Frame3D1_010.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3D1_010.Controls.Add(Me.chkAtualizaMovimento)
        Me.Frame3D1_010.Controls.Add(Me.chkArquivo_000)
        Me.Frame3D1_010.Controls.Add(Me.chkArquivo_007)
        Me.Frame3D1_010.Controls.Add(Me.chkArquivo_006)
        Me.Frame3D1_010.Controls.Add(Me.chkArquivo_005)
        Me.Frame3D1_010.Controls.Add(Me.chkArquivo_002)
        Me.Frame3D1_010.Controls.Add(Me.chkArquivo_003)
        Me.Frame3D1_010.Controls.Add(Me.chkArquivo_012)
        Me.Frame3D1_010.Controls.Add(Me.chkArquivo_011)
        Me.Frame3D1_010.Controls.Add(Me.chkArquivo_010)
        Me.Frame3D1_010.Controls.Add(Me.chkArquivo_009)
        Me.Frame3D1_010.Controls.Add(Me.chkArquivo_008)
        Me.Frame3D1_010.Controls.Add(Me.chkArquivo_004)
        Me.Frame3D1_010.Controls.Add(Me.chkArquivo_001)
        Me.Frame3D1_010.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3D1_010.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3D1_010.Location = New System.Drawing.Point(7, 110)
        Me.Frame3D1_010.Name = "Frame3D1_010"
        Me.Frame3D1_010.Size = New System.Drawing.Size(482, 137)
        Me.Frame3D1_010.TabIndex = 2
        Me.Frame3D1_010.TabStop = False
        Me.Frame3D1_010.Text = "Arquivos"
        '
        'chkAtualizaMovimento
        '
        Me.chkAtualizaMovimento.BackColor = System.Drawing.SystemColors.Control
        Me.chkAtualizaMovimento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkAtualizaMovimento.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkAtualizaMovimento.HelpContextID = 327250
        Me.chkAtualizaMovimento.Location = New System.Drawing.Point(352, 16)
        Me.chkAtualizaMovimento.Name = "chkAtualizaMovimento"
        Me.chkAtualizaMovimento.Size = New System.Drawing.Size(135, 18)
        Me.chkAtualizaMovimento.TabIndex = 23
        Me.chkAtualizaMovimento.Text = "Atualiza &Movimento"
        Me.chkAtualizaMovimento.UseVisualStyleBackColor = False
        '
        'chkArquivo_000
        '
        Me.chkArquivo_000.BackColor = System.Drawing.SystemColors.Control
        Me.chkArquivo_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkArquivo_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkArquivo_000.HelpContextID = 327030
        Me.chkArquivo_000.Location = New System.Drawing.Point(24, 16)
        Me.chkArquivo_000.Name = "chkArquivo_000"
        Me.chkArquivo_000.Size = New System.Drawing.Size(87, 18)
        Me.chkArquivo_000.TabIndex = 2
        Me.chkArquivo_000.Text = "&Todos"
        Me.chkArquivo_000.UseVisualStyleBackColor = False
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
        Me.chkArquivo_007.TabIndex = 9
        Me.chkArquivo_007.Text = "7-Escala Detal&he"
        Me.chkArquivo_007.UseVisualStyleBackColor = False
        '
        'chkArquivo_006
        '
        Me.chkArquivo_006.BackColor = System.Drawing.SystemColors.Control
        Me.chkArquivo_006.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkArquivo_006.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkArquivo_006.HelpContextID = 327030
        Me.chkArquivo_006.Location = New System.Drawing.Point(200, 64)
        Me.chkArquivo_006.Name = "chkArquivo_006"
        Me.chkArquivo_006.Size = New System.Drawing.Size(135, 18)
        Me.chkArquivo_006.TabIndex = 8
        Me.chkArquivo_006.Text = "6-Esca&la Horária"
        Me.chkArquivo_006.UseVisualStyleBackColor = False
        '
        'chkArquivo_005
        '
        Me.chkArquivo_005.BackColor = System.Drawing.SystemColors.Control
        Me.chkArquivo_005.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkArquivo_005.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkArquivo_005.HelpContextID = 327030
        Me.chkArquivo_005.Location = New System.Drawing.Point(200, 40)
        Me.chkArquivo_005.Name = "chkArquivo_005"
        Me.chkArquivo_005.Size = New System.Drawing.Size(135, 18)
        Me.chkArquivo_005.TabIndex = 7
        Me.chkArquivo_005.Text = "5-&Tabela Horária"
        Me.chkArquivo_005.UseVisualStyleBackColor = False
        '
        'chkArquivo_002
        '
        Me.chkArquivo_002.BackColor = System.Drawing.SystemColors.Control
        Me.chkArquivo_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkArquivo_002.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkArquivo_002.HelpContextID = 327030
        Me.chkArquivo_002.Location = New System.Drawing.Point(24, 64)
        Me.chkArquivo_002.Name = "chkArquivo_002"
        Me.chkArquivo_002.Size = New System.Drawing.Size(135, 18)
        Me.chkArquivo_002.TabIndex = 4
        Me.chkArquivo_002.Text = "2-&Empresa"
        Me.chkArquivo_002.UseVisualStyleBackColor = False
        '
        'chkArquivo_003
        '
        Me.chkArquivo_003.BackColor = System.Drawing.SystemColors.Control
        Me.chkArquivo_003.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkArquivo_003.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkArquivo_003.HelpContextID = 327030
        Me.chkArquivo_003.Location = New System.Drawing.Point(24, 88)
        Me.chkArquivo_003.Name = "chkArquivo_003"
        Me.chkArquivo_003.Size = New System.Drawing.Size(135, 18)
        Me.chkArquivo_003.TabIndex = 5
        Me.chkArquivo_003.Text = "3-Local Fís&ico"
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
        Me.chkArquivo_012.TabIndex = 14
        Me.chkArquivo_012.Text = "12-Demi&ssão"
        Me.chkArquivo_012.UseVisualStyleBackColor = False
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
        Me.chkArquivo_011.TabIndex = 13
        Me.chkArquivo_011.Text = "11-&Promoção"
        Me.chkArquivo_011.UseVisualStyleBackColor = False
        '
        'chkArquivo_010
        '
        Me.chkArquivo_010.BackColor = System.Drawing.SystemColors.Control
        Me.chkArquivo_010.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkArquivo_010.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkArquivo_010.HelpContextID = 327030
        Me.chkArquivo_010.Location = New System.Drawing.Point(352, 64)
        Me.chkArquivo_010.Name = "chkArquivo_010"
        Me.chkArquivo_010.Size = New System.Drawing.Size(135, 18)
        Me.chkArquivo_010.TabIndex = 12
        Me.chkArquivo_010.Text = "10-Fé&rias"
        Me.chkArquivo_010.UseVisualStyleBackColor = False
        '
        'chkArquivo_009
        '
        Me.chkArquivo_009.BackColor = System.Drawing.SystemColors.Control
        Me.chkArquivo_009.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkArquivo_009.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkArquivo_009.HelpContextID = 327030
        Me.chkArquivo_009.Location = New System.Drawing.Point(352, 40)
        Me.chkArquivo_009.Name = "chkArquivo_009"
        Me.chkArquivo_009.Size = New System.Drawing.Size(135, 18)
        Me.chkArquivo_009.TabIndex = 11
        Me.chkArquivo_009.Text = "9-&Afastamento"
        Me.chkArquivo_009.UseVisualStyleBackColor = False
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
        Me.chkArquivo_008.TabIndex = 10
        Me.chkArquivo_008.Text = "8-&Funcionário"
        Me.chkArquivo_008.UseVisualStyleBackColor = False
        '
        'chkArquivo_004
        '
        Me.chkArquivo_004.BackColor = System.Drawing.SystemColors.Control
        Me.chkArquivo_004.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkArquivo_004.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkArquivo_004.HelpContextID = 327030
        Me.chkArquivo_004.Location = New System.Drawing.Point(24, 112)
        Me.chkArquivo_004.Name = "chkArquivo_004"
        Me.chkArquivo_004.Size = New System.Drawing.Size(159, 18)
        Me.chkArquivo_004.TabIndex = 6
        Me.chkArquivo_004.Text = "4-Unidade Organi&zacional"
        Me.chkArquivo_004.UseVisualStyleBackColor = False
        '
        'chkArquivo_001
        '
        Me.chkArquivo_001.BackColor = System.Drawing.SystemColors.Control
        Me.chkArquivo_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkArquivo_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkArquivo_001.HelpContextID = 327030
        Me.chkArquivo_001.Location = New System.Drawing.Point(24, 40)
        Me.chkArquivo_001.Name = "chkArquivo_001"
        Me.chkArquivo_001.Size = New System.Drawing.Size(135, 18)
        Me.chkArquivo_001.TabIndex = 3
        Me.chkArquivo_001.Text = "1-&Cargo"
        Me.chkArquivo_001.UseVisualStyleBackColor = False
        '
        'cmdCancelaProcesso
        '
        Me.cmdCancelaProcesso.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancelaProcesso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancelaProcesso.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancelaProcesso.HelpContextID = 195007
        Me.cmdCancelaProcesso.Location = New System.Drawing.Point(411, 300)
        Me.cmdCancelaProcesso.Name = "cmdCancelaProcesso"
        Me.cmdCancelaProcesso.Size = New System.Drawing.Size(60, 22)
        Me.cmdCancelaProcesso.TabIndex = 21
        Me.cmdCancelaProcesso.Text = "Cancela"
        Me.cmdCancelaProcesso.UseVisualStyleBackColor = False
        Me.cmdCancelaProcesso.Visible = False
        '
        'Frame3D2
        '
        Me.Frame3D2.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3D2.Controls.Add(Me.txtNMArquivo)
        Me.Frame3D2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3D2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3D2.Location = New System.Drawing.Point(8, 248)
        Me.Frame3D2.Name = "Frame3D2"
        Me.Frame3D2.Size = New System.Drawing.Size(481, 41)
        Me.Frame3D2.TabIndex = 15
        Me.Frame3D2.TabStop = False
        Me.Frame3D2.Text = "Destino Arquivo"
        '
        'txtNMArquivo
        '
        Me.txtNMArquivo.ConsiderNullAsZero = False
        Me.txtNMArquivo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNMArquivo.HelpButton = True
        Me.txtNMArquivo.HelpContextID = 327120
        Me.txtNMArquivo.KeyPreview = True
        Me.txtNMArquivo.Location = New System.Drawing.Point(12, 18)
        Me.txtNMArquivo.MaxLength = 60
        Me.txtNMArquivo.Name = "txtNMArquivo"
        Me.txtNMArquivo.Size = New System.Drawing.Size(445, 20)
        Me.txtNMArquivo.TabIndex = 15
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
        Me.pnlAviso.Alignment = VBLibrary.Threed.Constants_Alignment.MiddleCenter
        Me.pnlAviso.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.pnlAviso.FloodType = VBLibrary.Threed.Constants_FloodType.None
        Me.pnlAviso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnlAviso.ForeColor = System.Drawing.SystemColors.ControlText
        Me.pnlAviso.Location = New System.Drawing.Point(36, 301)
        Me.pnlAviso.Name = "pnlAviso"
        Me.pnlAviso.PictureBackgroundStyle = VBLibrary.Threed.Constants_PictureBackgroundStyle.Tiled
        Me.pnlAviso.Size = New System.Drawing.Size(373, 21)
        Me.pnlAviso.TabIndex = 16
        Me.pnlAviso.Text = "Aguarde... Gerando Arquivos para Phobos"
        Me.pnlAviso.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.pnlAviso.Visible = False
        '
        'Frame3D1_001
        '
        Me.Frame3D1_001.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3D1_001.Controls.Add(Me.mskdtInicio)
        Me.Frame3D1_001.Controls.Add(Me.mskDtFim)
        Me.Frame3D1_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3D1_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3D1_001.Location = New System.Drawing.Point(8, 43)
        Me.Frame3D1_001.Name = "Frame3D1_001"
        Me.Frame3D1_001.Size = New System.Drawing.Size(483, 64)
        Me.Frame3D1_001.TabIndex = 0
        Me.Frame3D1_001.TabStop = False
        Me.Frame3D1_001.Text = "Referência"
        '
        'mskdtInicio
        '
        Me.mskdtInicio.Caption = "Data Referência De:"
        Me.mskdtInicio.ConsiderNullAsZero = False
        Me.mskdtInicio.DataType = SUControls.SUMaskDataType.Integer
        Me.mskdtInicio.Enabled = False
        Me.mskdtInicio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtInicio.HelpContextID = 237010
        Me.mskdtInicio.KeyPreview = True
        Me.mskdtInicio.Location = New System.Drawing.Point(15, 26)
        Me.mskdtInicio.Mask = "MM/YYYY"
        Me.mskdtInicio.Name = "mskdtInicio"
        Me.mskdtInicio.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskdtInicio.Size = New System.Drawing.Size(168, 20)
        Me.mskdtInicio.TabIndex = 0
        '
        'mskDtFim
        '
        Me.mskDtFim.Caption = "Até:"
        Me.mskDtFim.ConsiderNullAsZero = False
        Me.mskDtFim.DataType = SUControls.SUMaskDataType.Integer
        Me.mskDtFim.Enabled = False
        Me.mskDtFim.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtFim.HelpContextID = 237010
        Me.mskDtFim.KeyPreview = True
        Me.mskDtFim.Location = New System.Drawing.Point(221, 25)
        Me.mskDtFim.Mask = "MM/YYYY"
        Me.mskDtFim.Name = "mskDtFim"
        Me.mskDtFim.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskDtFim.Size = New System.Drawing.Size(90, 20)
        Me.mskDtFim.TabIndex = 1
        '
        'MskDtNumerica
        '
        Me.MskDtNumerica.ConsiderNullAsZero = False
        Me.MskDtNumerica.DataType = SUControls.SUMaskDataType.Integer
        Me.MskDtNumerica.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MskDtNumerica.HelpContextID = 127150
        Me.MskDtNumerica.KeyPreview = True
        Me.MskDtNumerica.Location = New System.Drawing.Point(139, 346)
        Me.MskDtNumerica.Mask = "DD/MM/YYYY"
        Me.MskDtNumerica.Name = "MskDtNumerica"
        Me.MskDtNumerica.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.MskDtNumerica.Size = New System.Drawing.Size(81, 20)
        Me.MskDtNumerica.TabIndex = 19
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
        Me.sbbButtonBar.TabIndex = 17
        '
        'frmPhobosGera
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(495, 328)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.Frame3D1_010)
        Me.Controls.Add(Me.cmdCancelaProcesso)
        Me.Controls.Add(Me.Frame3D2)
        Me.Controls.Add(Me.pnlAviso)
        Me.Controls.Add(Me.Frame3D1_001)
        Me.Controls.Add(Me.MskDtNumerica)
        Me.HelpContextID = 237000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(317, 146)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmPhobosGera"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Gera Arquivo Phobos"
        Me.Frame3D1_010.ResumeLayout(False)
        Me.Frame3D2.ResumeLayout(False)
        CType(Me.txtNMArquivo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame3D1_001.ResumeLayout(False)
        CType(Me.mskdtInicio, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtFim, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MskDtNumerica, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
#End Region
End Class
