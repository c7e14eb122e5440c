Partial Class frmGeracaoArquivosPortal
    Inherits SUControls.SUForm

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmGeracaoArquivosPortal))
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.Frame3D1 = New SUControls.SUFrame()
        Me.mskcdUG = New SUControls.SUMask()
        Me.lbldsUnidadeGestora = New SUControls.SULabel()
        Me.Label4 = New SUControls.SULabel()
        Me.Frame3D4 = New SUControls.SUFrame()
        Me.picMarc1_011 = New SUControls.SUPictureBox()
        Me.picMarc1_010 = New SUControls.SUPictureBox()
        Me.picMarc1_009 = New SUControls.SUPictureBox()
        Me.picMarc1_008 = New SUControls.SUPictureBox()
        Me.picMarc1_007 = New SUControls.SUPictureBox()
        Me.picMarc1_006 = New SUControls.SUPictureBox()
        Me.picMarc1_005 = New SUControls.SUPictureBox()
        Me.picMarc1_004 = New SUControls.SUPictureBox()
        Me.picMarc1_003 = New SUControls.SUPictureBox()
        Me.picMarc1_002 = New SUControls.SUPictureBox()
        Me.picMarc1_001 = New SUControls.SUPictureBox()
        Me.picMarc1_000 = New SUControls.SUPictureBox()
        Me.chk12 = New SUControls.SUCheckBox()
        Me.chk11 = New SUControls.SUCheckBox()
        Me.chk10 = New SUControls.SUCheckBox()
        Me.chk09 = New SUControls.SUCheckBox()
        Me.chk08 = New SUControls.SUCheckBox()
        Me.chk07 = New SUControls.SUCheckBox()
        Me.chk06 = New SUControls.SUCheckBox()
        Me.chk05 = New SUControls.SUCheckBox()
        Me.chk04 = New SUControls.SUCheckBox()
        Me.chk03 = New SUControls.SUCheckBox()
        Me.chk02 = New SUControls.SUCheckBox()
        Me.chk01 = New SUControls.SUCheckBox()
        Me.lbl01_011 = New SUControls.SULabel()
        Me.lbl01_010 = New SUControls.SULabel()
        Me.lbl01_009 = New SUControls.SULabel()
        Me.lbl01_008 = New SUControls.SULabel()
        Me.lbl01_007 = New SUControls.SULabel()
        Me.lbl01_006 = New SUControls.SULabel()
        Me.lbl01_005 = New SUControls.SULabel()
        Me.lbl01_004 = New SUControls.SULabel()
        Me.lbl01_003 = New SUControls.SULabel()
        Me.lbl01_002 = New SUControls.SULabel()
        Me.lbl01_001 = New SUControls.SULabel()
        Me.lbl01_000 = New SUControls.SULabel()
        Me.lblMes12_000 = New SUControls.SULabel()
        Me.lblMes11_001 = New SUControls.SULabel()
        Me.lblMes10_000 = New SUControls.SULabel()
        Me.lblMes09_001 = New SUControls.SULabel()
        Me.lblMes08_000 = New SUControls.SULabel()
        Me.lblMes07_001 = New SUControls.SULabel()
        Me.lblMes06_000 = New SUControls.SULabel()
        Me.lblMes05_001 = New SUControls.SULabel()
        Me.lblMes04_000 = New SUControls.SULabel()
        Me.lblMes03_001 = New SUControls.SULabel()
        Me.lblMes02_000 = New SUControls.SULabel()
        Me.lblMes01_001 = New SUControls.SULabel()
        Me.lblSituacao_001 = New SUControls.SULabel()
        Me.lblEnviar_001 = New SUControls.SULabel()
        Me.lblMeses_001 = New SUControls.SULabel()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.Frame3D1.SuspendLayout()
        CType(Me.mskcdUG, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame3D4.SuspendLayout()
        CType(Me.picMarc1_011, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picMarc1_010, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picMarc1_009, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picMarc1_008, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picMarc1_007, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picMarc1_006, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picMarc1_005, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picMarc1_004, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picMarc1_003, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picMarc1_002, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picMarc1_001, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picMarc1_000, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Frame3D1
        '
        Me.Frame3D1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3D1.Controls.Add(Me.mskcdUG)
        Me.Frame3D1.Controls.Add(Me.lbldsUnidadeGestora)
        Me.Frame3D1.Controls.Add(Me.Label4)
        Me.Frame3D1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3D1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3D1.Location = New System.Drawing.Point(4, 43)
        Me.Frame3D1.Name = "Frame3D1"
        Me.Frame3D1.Size = New System.Drawing.Size(457, 53)
        Me.Frame3D1.TabIndex = 0
        Me.Frame3D1.TabStop = False
        Me.Frame3D1.Text = "Unidade Gestora"
        '
        'mskcdUG
        '
        Me.mskcdUG.ConsiderNullAsZero = False
        Me.mskcdUG.DataType = SUControls.SUMaskDataType.Number
        Me.mskcdUG.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdUG.HelpButton = True
        Me.mskcdUG.KeyPreview = True
        Me.mskcdUG.Location = New System.Drawing.Point(56, 24)
        Me.mskcdUG.Mask = "0000"
        Me.mskcdUG.Name = "mskcdUG"
        Me.mskcdUG.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskcdUG.Size = New System.Drawing.Size(56, 20)
        Me.mskcdUG.TabIndex = 0
        '
        'lbldsUnidadeGestora
        '
        Me.lbldsUnidadeGestora.BackColor = System.Drawing.SystemColors.Control
        Me.lbldsUnidadeGestora.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbldsUnidadeGestora.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbldsUnidadeGestora.Location = New System.Drawing.Point(116, 28)
        Me.lbldsUnidadeGestora.Name = "lbldsUnidadeGestora"
        Me.lbldsUnidadeGestora.Size = New System.Drawing.Size(321, 13)
        Me.lbldsUnidadeGestora.TabIndex = 14
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.SystemColors.Control
        Me.Label4.BackStyle = VBLibrary.VB6BackStyleConstants.VB6NoBackStyle
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(9, 27)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(44, 13)
        Me.Label4.TabIndex = 15
        Me.Label4.Text = "Código:"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Frame3D4
        '
        Me.Frame3D4.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3D4.Controls.Add(Me.picMarc1_011)
        Me.Frame3D4.Controls.Add(Me.picMarc1_010)
        Me.Frame3D4.Controls.Add(Me.picMarc1_009)
        Me.Frame3D4.Controls.Add(Me.picMarc1_008)
        Me.Frame3D4.Controls.Add(Me.picMarc1_007)
        Me.Frame3D4.Controls.Add(Me.picMarc1_006)
        Me.Frame3D4.Controls.Add(Me.picMarc1_005)
        Me.Frame3D4.Controls.Add(Me.picMarc1_004)
        Me.Frame3D4.Controls.Add(Me.picMarc1_003)
        Me.Frame3D4.Controls.Add(Me.picMarc1_002)
        Me.Frame3D4.Controls.Add(Me.picMarc1_001)
        Me.Frame3D4.Controls.Add(Me.picMarc1_000)
        Me.Frame3D4.Controls.Add(Me.chk12)
        Me.Frame3D4.Controls.Add(Me.chk11)
        Me.Frame3D4.Controls.Add(Me.chk10)
        Me.Frame3D4.Controls.Add(Me.chk09)
        Me.Frame3D4.Controls.Add(Me.chk08)
        Me.Frame3D4.Controls.Add(Me.chk07)
        Me.Frame3D4.Controls.Add(Me.chk06)
        Me.Frame3D4.Controls.Add(Me.chk05)
        Me.Frame3D4.Controls.Add(Me.chk04)
        Me.Frame3D4.Controls.Add(Me.chk03)
        Me.Frame3D4.Controls.Add(Me.chk02)
        Me.Frame3D4.Controls.Add(Me.chk01)
        Me.Frame3D4.Controls.Add(Me.lbl01_011)
        Me.Frame3D4.Controls.Add(Me.lbl01_010)
        Me.Frame3D4.Controls.Add(Me.lbl01_009)
        Me.Frame3D4.Controls.Add(Me.lbl01_008)
        Me.Frame3D4.Controls.Add(Me.lbl01_007)
        Me.Frame3D4.Controls.Add(Me.lbl01_006)
        Me.Frame3D4.Controls.Add(Me.lbl01_005)
        Me.Frame3D4.Controls.Add(Me.lbl01_004)
        Me.Frame3D4.Controls.Add(Me.lbl01_003)
        Me.Frame3D4.Controls.Add(Me.lbl01_002)
        Me.Frame3D4.Controls.Add(Me.lbl01_001)
        Me.Frame3D4.Controls.Add(Me.lbl01_000)
        Me.Frame3D4.Controls.Add(Me.lblMes12_000)
        Me.Frame3D4.Controls.Add(Me.lblMes11_001)
        Me.Frame3D4.Controls.Add(Me.lblMes10_000)
        Me.Frame3D4.Controls.Add(Me.lblMes09_001)
        Me.Frame3D4.Controls.Add(Me.lblMes08_000)
        Me.Frame3D4.Controls.Add(Me.lblMes07_001)
        Me.Frame3D4.Controls.Add(Me.lblMes06_000)
        Me.Frame3D4.Controls.Add(Me.lblMes05_001)
        Me.Frame3D4.Controls.Add(Me.lblMes04_000)
        Me.Frame3D4.Controls.Add(Me.lblMes03_001)
        Me.Frame3D4.Controls.Add(Me.lblMes02_000)
        Me.Frame3D4.Controls.Add(Me.lblMes01_001)
        Me.Frame3D4.Controls.Add(Me.lblSituacao_001)
        Me.Frame3D4.Controls.Add(Me.lblEnviar_001)
        Me.Frame3D4.Controls.Add(Me.lblMeses_001)
        Me.Frame3D4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3D4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3D4.Location = New System.Drawing.Point(4, 103)
        Me.Frame3D4.Name = "Frame3D4"
        Me.Frame3D4.Size = New System.Drawing.Size(397, 241)
        Me.Frame3D4.TabIndex = 2
        Me.Frame3D4.TabStop = False
        Me.Frame3D4.Text = "Período"
        '
        'picMarc1_011
        '
        Me.picMarc1_011.AutoRedraw = True
        Me.picMarc1_011.AutoSize = True
        Me.picMarc1_011.BackColor = System.Drawing.SystemColors.Control
        Me.picMarc1_011.BackgroundImage = CType(resources.GetObject("picMarc1_011.BackgroundImage"), System.Drawing.Image)
        Me.picMarc1_011.BorderStyle = VBLibrary.VB6BorderStyleConstants.VB6NoBorder
        Me.picMarc1_011.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picMarc1_011.ForeColor = System.Drawing.SystemColors.Control
        Me.picMarc1_011.Location = New System.Drawing.Point(380, 216)
        Me.picMarc1_011.Name = "picMarc1_011"
        Me.picMarc1_011.Size = New System.Drawing.Size(10, 11)
        Me.picMarc1_011.TabIndex = 16
        '
        'picMarc1_010
        '
        Me.picMarc1_010.AutoRedraw = True
        Me.picMarc1_010.AutoSize = True
        Me.picMarc1_010.BackColor = System.Drawing.SystemColors.Control
        Me.picMarc1_010.BackgroundImage = CType(resources.GetObject("picMarc1_010.BackgroundImage"), System.Drawing.Image)
        Me.picMarc1_010.BorderStyle = VBLibrary.VB6BorderStyleConstants.VB6NoBorder
        Me.picMarc1_010.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picMarc1_010.ForeColor = System.Drawing.SystemColors.Control
        Me.picMarc1_010.Location = New System.Drawing.Point(380, 200)
        Me.picMarc1_010.Name = "picMarc1_010"
        Me.picMarc1_010.Size = New System.Drawing.Size(10, 11)
        Me.picMarc1_010.TabIndex = 56
        '
        'picMarc1_009
        '
        Me.picMarc1_009.AutoRedraw = True
        Me.picMarc1_009.AutoSize = True
        Me.picMarc1_009.BackColor = System.Drawing.SystemColors.Control
        Me.picMarc1_009.BackgroundImage = CType(resources.GetObject("picMarc1_009.BackgroundImage"), System.Drawing.Image)
        Me.picMarc1_009.BorderStyle = VBLibrary.VB6BorderStyleConstants.VB6NoBorder
        Me.picMarc1_009.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picMarc1_009.ForeColor = System.Drawing.SystemColors.Control
        Me.picMarc1_009.Location = New System.Drawing.Point(380, 184)
        Me.picMarc1_009.Name = "picMarc1_009"
        Me.picMarc1_009.Size = New System.Drawing.Size(10, 11)
        Me.picMarc1_009.TabIndex = 55
        '
        'picMarc1_008
        '
        Me.picMarc1_008.AutoRedraw = True
        Me.picMarc1_008.AutoSize = True
        Me.picMarc1_008.BackColor = System.Drawing.SystemColors.Control
        Me.picMarc1_008.BackgroundImage = CType(resources.GetObject("picMarc1_008.BackgroundImage"), System.Drawing.Image)
        Me.picMarc1_008.BorderStyle = VBLibrary.VB6BorderStyleConstants.VB6NoBorder
        Me.picMarc1_008.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picMarc1_008.ForeColor = System.Drawing.SystemColors.Control
        Me.picMarc1_008.Location = New System.Drawing.Point(380, 168)
        Me.picMarc1_008.Name = "picMarc1_008"
        Me.picMarc1_008.Size = New System.Drawing.Size(10, 11)
        Me.picMarc1_008.TabIndex = 54
        '
        'picMarc1_007
        '
        Me.picMarc1_007.AutoRedraw = True
        Me.picMarc1_007.AutoSize = True
        Me.picMarc1_007.BackColor = System.Drawing.SystemColors.Control
        Me.picMarc1_007.BackgroundImage = CType(resources.GetObject("picMarc1_007.BackgroundImage"), System.Drawing.Image)
        Me.picMarc1_007.BorderStyle = VBLibrary.VB6BorderStyleConstants.VB6NoBorder
        Me.picMarc1_007.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picMarc1_007.ForeColor = System.Drawing.SystemColors.Control
        Me.picMarc1_007.Location = New System.Drawing.Point(380, 152)
        Me.picMarc1_007.Name = "picMarc1_007"
        Me.picMarc1_007.Size = New System.Drawing.Size(10, 11)
        Me.picMarc1_007.TabIndex = 53
        '
        'picMarc1_006
        '
        Me.picMarc1_006.AutoRedraw = True
        Me.picMarc1_006.AutoSize = True
        Me.picMarc1_006.BackColor = System.Drawing.SystemColors.Control
        Me.picMarc1_006.BackgroundImage = CType(resources.GetObject("picMarc1_006.BackgroundImage"), System.Drawing.Image)
        Me.picMarc1_006.BorderStyle = VBLibrary.VB6BorderStyleConstants.VB6NoBorder
        Me.picMarc1_006.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picMarc1_006.ForeColor = System.Drawing.SystemColors.Control
        Me.picMarc1_006.Location = New System.Drawing.Point(380, 136)
        Me.picMarc1_006.Name = "picMarc1_006"
        Me.picMarc1_006.Size = New System.Drawing.Size(10, 11)
        Me.picMarc1_006.TabIndex = 52
        '
        'picMarc1_005
        '
        Me.picMarc1_005.AutoRedraw = True
        Me.picMarc1_005.AutoSize = True
        Me.picMarc1_005.BackColor = System.Drawing.SystemColors.Control
        Me.picMarc1_005.BackgroundImage = CType(resources.GetObject("picMarc1_005.BackgroundImage"), System.Drawing.Image)
        Me.picMarc1_005.BorderStyle = VBLibrary.VB6BorderStyleConstants.VB6NoBorder
        Me.picMarc1_005.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picMarc1_005.ForeColor = System.Drawing.SystemColors.Control
        Me.picMarc1_005.Location = New System.Drawing.Point(380, 120)
        Me.picMarc1_005.Name = "picMarc1_005"
        Me.picMarc1_005.Size = New System.Drawing.Size(10, 11)
        Me.picMarc1_005.TabIndex = 51
        '
        'picMarc1_004
        '
        Me.picMarc1_004.AutoRedraw = True
        Me.picMarc1_004.AutoSize = True
        Me.picMarc1_004.BackColor = System.Drawing.SystemColors.Control
        Me.picMarc1_004.BackgroundImage = CType(resources.GetObject("picMarc1_004.BackgroundImage"), System.Drawing.Image)
        Me.picMarc1_004.BorderStyle = VBLibrary.VB6BorderStyleConstants.VB6NoBorder
        Me.picMarc1_004.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picMarc1_004.ForeColor = System.Drawing.SystemColors.Control
        Me.picMarc1_004.Location = New System.Drawing.Point(380, 104)
        Me.picMarc1_004.Name = "picMarc1_004"
        Me.picMarc1_004.Size = New System.Drawing.Size(10, 11)
        Me.picMarc1_004.TabIndex = 50
        '
        'picMarc1_003
        '
        Me.picMarc1_003.AutoRedraw = True
        Me.picMarc1_003.AutoSize = True
        Me.picMarc1_003.BackColor = System.Drawing.SystemColors.Control
        Me.picMarc1_003.BackgroundImage = CType(resources.GetObject("picMarc1_003.BackgroundImage"), System.Drawing.Image)
        Me.picMarc1_003.BorderStyle = VBLibrary.VB6BorderStyleConstants.VB6NoBorder
        Me.picMarc1_003.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picMarc1_003.ForeColor = System.Drawing.SystemColors.Control
        Me.picMarc1_003.Location = New System.Drawing.Point(380, 88)
        Me.picMarc1_003.Name = "picMarc1_003"
        Me.picMarc1_003.Size = New System.Drawing.Size(10, 11)
        Me.picMarc1_003.TabIndex = 49
        '
        'picMarc1_002
        '
        Me.picMarc1_002.AutoRedraw = True
        Me.picMarc1_002.AutoSize = True
        Me.picMarc1_002.BackColor = System.Drawing.SystemColors.Control
        Me.picMarc1_002.BackgroundImage = CType(resources.GetObject("picMarc1_002.BackgroundImage"), System.Drawing.Image)
        Me.picMarc1_002.BorderStyle = VBLibrary.VB6BorderStyleConstants.VB6NoBorder
        Me.picMarc1_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picMarc1_002.ForeColor = System.Drawing.SystemColors.Control
        Me.picMarc1_002.Location = New System.Drawing.Point(380, 72)
        Me.picMarc1_002.Name = "picMarc1_002"
        Me.picMarc1_002.Size = New System.Drawing.Size(10, 11)
        Me.picMarc1_002.TabIndex = 48
        '
        'picMarc1_001
        '
        Me.picMarc1_001.AutoRedraw = True
        Me.picMarc1_001.AutoSize = True
        Me.picMarc1_001.BackColor = System.Drawing.SystemColors.Control
        Me.picMarc1_001.BackgroundImage = CType(resources.GetObject("picMarc1_001.BackgroundImage"), System.Drawing.Image)
        Me.picMarc1_001.BorderStyle = VBLibrary.VB6BorderStyleConstants.VB6NoBorder
        Me.picMarc1_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picMarc1_001.ForeColor = System.Drawing.SystemColors.Control
        Me.picMarc1_001.Location = New System.Drawing.Point(380, 56)
        Me.picMarc1_001.Name = "picMarc1_001"
        Me.picMarc1_001.Size = New System.Drawing.Size(10, 11)
        Me.picMarc1_001.TabIndex = 47
        '
        'picMarc1_000
        '
        Me.picMarc1_000.AutoRedraw = True
        Me.picMarc1_000.AutoSize = True
        Me.picMarc1_000.BackColor = System.Drawing.SystemColors.Control
        Me.picMarc1_000.BackgroundImage = CType(resources.GetObject("picMarc1_000.BackgroundImage"), System.Drawing.Image)
        Me.picMarc1_000.BorderStyle = VBLibrary.VB6BorderStyleConstants.VB6NoBorder
        Me.picMarc1_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picMarc1_000.ForeColor = System.Drawing.SystemColors.Control
        Me.picMarc1_000.Location = New System.Drawing.Point(380, 40)
        Me.picMarc1_000.Name = "picMarc1_000"
        Me.picMarc1_000.Size = New System.Drawing.Size(10, 11)
        Me.picMarc1_000.TabIndex = 46
        '
        'chk12
        '
        Me.chk12.BackColor = System.Drawing.SystemColors.Control
        Me.chk12.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chk12.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chk12.Location = New System.Drawing.Point(140, 216)
        Me.chk12.Name = "chk12"
        Me.chk12.Size = New System.Drawing.Size(23, 18)
        Me.chk12.TabIndex = 13
        Me.chk12.UseVisualStyleBackColor = False
        '
        'chk11
        '
        Me.chk11.BackColor = System.Drawing.SystemColors.Control
        Me.chk11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chk11.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chk11.Location = New System.Drawing.Point(140, 200)
        Me.chk11.Name = "chk11"
        Me.chk11.Size = New System.Drawing.Size(23, 18)
        Me.chk11.TabIndex = 12
        Me.chk11.UseVisualStyleBackColor = False
        '
        'chk10
        '
        Me.chk10.BackColor = System.Drawing.SystemColors.Control
        Me.chk10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chk10.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chk10.Location = New System.Drawing.Point(140, 184)
        Me.chk10.Name = "chk10"
        Me.chk10.Size = New System.Drawing.Size(23, 18)
        Me.chk10.TabIndex = 11
        Me.chk10.UseVisualStyleBackColor = False
        '
        'chk09
        '
        Me.chk09.BackColor = System.Drawing.SystemColors.Control
        Me.chk09.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chk09.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chk09.Location = New System.Drawing.Point(140, 168)
        Me.chk09.Name = "chk09"
        Me.chk09.Size = New System.Drawing.Size(23, 18)
        Me.chk09.TabIndex = 10
        Me.chk09.UseVisualStyleBackColor = False
        '
        'chk08
        '
        Me.chk08.BackColor = System.Drawing.SystemColors.Control
        Me.chk08.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chk08.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chk08.Location = New System.Drawing.Point(140, 152)
        Me.chk08.Name = "chk08"
        Me.chk08.Size = New System.Drawing.Size(23, 18)
        Me.chk08.TabIndex = 9
        Me.chk08.UseVisualStyleBackColor = False
        '
        'chk07
        '
        Me.chk07.BackColor = System.Drawing.SystemColors.Control
        Me.chk07.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chk07.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chk07.Location = New System.Drawing.Point(140, 136)
        Me.chk07.Name = "chk07"
        Me.chk07.Size = New System.Drawing.Size(23, 18)
        Me.chk07.TabIndex = 8
        Me.chk07.UseVisualStyleBackColor = False
        '
        'chk06
        '
        Me.chk06.BackColor = System.Drawing.SystemColors.Control
        Me.chk06.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chk06.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chk06.Location = New System.Drawing.Point(140, 120)
        Me.chk06.Name = "chk06"
        Me.chk06.Size = New System.Drawing.Size(23, 18)
        Me.chk06.TabIndex = 7
        Me.chk06.UseVisualStyleBackColor = False
        '
        'chk05
        '
        Me.chk05.BackColor = System.Drawing.SystemColors.Control
        Me.chk05.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chk05.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chk05.Location = New System.Drawing.Point(140, 104)
        Me.chk05.Name = "chk05"
        Me.chk05.Size = New System.Drawing.Size(23, 18)
        Me.chk05.TabIndex = 6
        Me.chk05.UseVisualStyleBackColor = False
        '
        'chk04
        '
        Me.chk04.BackColor = System.Drawing.SystemColors.Control
        Me.chk04.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chk04.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chk04.Location = New System.Drawing.Point(140, 88)
        Me.chk04.Name = "chk04"
        Me.chk04.Size = New System.Drawing.Size(23, 18)
        Me.chk04.TabIndex = 5
        Me.chk04.UseVisualStyleBackColor = False
        '
        'chk03
        '
        Me.chk03.BackColor = System.Drawing.SystemColors.Control
        Me.chk03.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chk03.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chk03.Location = New System.Drawing.Point(140, 72)
        Me.chk03.Name = "chk03"
        Me.chk03.Size = New System.Drawing.Size(23, 18)
        Me.chk03.TabIndex = 4
        Me.chk03.UseVisualStyleBackColor = False
        '
        'chk02
        '
        Me.chk02.BackColor = System.Drawing.SystemColors.Control
        Me.chk02.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chk02.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chk02.Location = New System.Drawing.Point(140, 56)
        Me.chk02.Name = "chk02"
        Me.chk02.Size = New System.Drawing.Size(23, 18)
        Me.chk02.TabIndex = 3
        Me.chk02.UseVisualStyleBackColor = False
        '
        'chk01
        '
        Me.chk01.BackColor = System.Drawing.SystemColors.Control
        Me.chk01.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chk01.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chk01.Location = New System.Drawing.Point(140, 40)
        Me.chk01.Name = "chk01"
        Me.chk01.Size = New System.Drawing.Size(23, 18)
        Me.chk01.TabIndex = 2
        Me.chk01.UseVisualStyleBackColor = False
        '
        'lbl01_011
        '
        Me.lbl01_011.BackColor = System.Drawing.SystemColors.Control
        Me.lbl01_011.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl01_011.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl01_011.Location = New System.Drawing.Point(200, 216)
        Me.lbl01_011.Name = "lbl01_011"
        Me.lbl01_011.Size = New System.Drawing.Size(173, 13)
        Me.lbl01_011.TabIndex = 19
        '
        'lbl01_010
        '
        Me.lbl01_010.BackColor = System.Drawing.SystemColors.Control
        Me.lbl01_010.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl01_010.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl01_010.Location = New System.Drawing.Point(200, 200)
        Me.lbl01_010.Name = "lbl01_010"
        Me.lbl01_010.Size = New System.Drawing.Size(173, 13)
        Me.lbl01_010.TabIndex = 20
        '
        'lbl01_009
        '
        Me.lbl01_009.BackColor = System.Drawing.SystemColors.Control
        Me.lbl01_009.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl01_009.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl01_009.Location = New System.Drawing.Point(200, 184)
        Me.lbl01_009.Name = "lbl01_009"
        Me.lbl01_009.Size = New System.Drawing.Size(173, 13)
        Me.lbl01_009.TabIndex = 21
        '
        'lbl01_008
        '
        Me.lbl01_008.BackColor = System.Drawing.SystemColors.Control
        Me.lbl01_008.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl01_008.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl01_008.Location = New System.Drawing.Point(200, 168)
        Me.lbl01_008.Name = "lbl01_008"
        Me.lbl01_008.Size = New System.Drawing.Size(173, 13)
        Me.lbl01_008.TabIndex = 22
        '
        'lbl01_007
        '
        Me.lbl01_007.BackColor = System.Drawing.SystemColors.Control
        Me.lbl01_007.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl01_007.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl01_007.Location = New System.Drawing.Point(200, 152)
        Me.lbl01_007.Name = "lbl01_007"
        Me.lbl01_007.Size = New System.Drawing.Size(173, 13)
        Me.lbl01_007.TabIndex = 23
        '
        'lbl01_006
        '
        Me.lbl01_006.BackColor = System.Drawing.SystemColors.Control
        Me.lbl01_006.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl01_006.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl01_006.Location = New System.Drawing.Point(200, 136)
        Me.lbl01_006.Name = "lbl01_006"
        Me.lbl01_006.Size = New System.Drawing.Size(173, 13)
        Me.lbl01_006.TabIndex = 24
        '
        'lbl01_005
        '
        Me.lbl01_005.BackColor = System.Drawing.SystemColors.Control
        Me.lbl01_005.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl01_005.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl01_005.Location = New System.Drawing.Point(200, 120)
        Me.lbl01_005.Name = "lbl01_005"
        Me.lbl01_005.Size = New System.Drawing.Size(173, 13)
        Me.lbl01_005.TabIndex = 25
        '
        'lbl01_004
        '
        Me.lbl01_004.BackColor = System.Drawing.SystemColors.Control
        Me.lbl01_004.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl01_004.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl01_004.Location = New System.Drawing.Point(200, 104)
        Me.lbl01_004.Name = "lbl01_004"
        Me.lbl01_004.Size = New System.Drawing.Size(173, 13)
        Me.lbl01_004.TabIndex = 26
        '
        'lbl01_003
        '
        Me.lbl01_003.BackColor = System.Drawing.SystemColors.Control
        Me.lbl01_003.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl01_003.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl01_003.Location = New System.Drawing.Point(200, 88)
        Me.lbl01_003.Name = "lbl01_003"
        Me.lbl01_003.Size = New System.Drawing.Size(173, 13)
        Me.lbl01_003.TabIndex = 27
        '
        'lbl01_002
        '
        Me.lbl01_002.BackColor = System.Drawing.SystemColors.Control
        Me.lbl01_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl01_002.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl01_002.Location = New System.Drawing.Point(200, 72)
        Me.lbl01_002.Name = "lbl01_002"
        Me.lbl01_002.Size = New System.Drawing.Size(173, 13)
        Me.lbl01_002.TabIndex = 28
        '
        'lbl01_001
        '
        Me.lbl01_001.BackColor = System.Drawing.SystemColors.Control
        Me.lbl01_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl01_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl01_001.Location = New System.Drawing.Point(200, 56)
        Me.lbl01_001.Name = "lbl01_001"
        Me.lbl01_001.Size = New System.Drawing.Size(173, 13)
        Me.lbl01_001.TabIndex = 29
        '
        'lbl01_000
        '
        Me.lbl01_000.BackColor = System.Drawing.SystemColors.Control
        Me.lbl01_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl01_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl01_000.Location = New System.Drawing.Point(200, 40)
        Me.lbl01_000.Name = "lbl01_000"
        Me.lbl01_000.Size = New System.Drawing.Size(173, 13)
        Me.lbl01_000.TabIndex = 18
        '
        'lblMes12_000
        '
        Me.lblMes12_000.BackColor = System.Drawing.SystemColors.Control
        Me.lblMes12_000.BackStyle = VBLibrary.VB6BackStyleConstants.VB6NoBackStyle
        Me.lblMes12_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMes12_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblMes12_000.Location = New System.Drawing.Point(4, 216)
        Me.lblMes12_000.Name = "lblMes12_000"
        Me.lblMes12_000.Size = New System.Drawing.Size(81, 13)
        Me.lblMes12_000.TabIndex = 31
        Me.lblMes12_000.Text = "Dezembro:"
        Me.lblMes12_000.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblMes11_001
        '
        Me.lblMes11_001.BackColor = System.Drawing.SystemColors.Control
        Me.lblMes11_001.BackStyle = VBLibrary.VB6BackStyleConstants.VB6NoBackStyle
        Me.lblMes11_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMes11_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblMes11_001.Location = New System.Drawing.Point(4, 200)
        Me.lblMes11_001.Name = "lblMes11_001"
        Me.lblMes11_001.Size = New System.Drawing.Size(81, 13)
        Me.lblMes11_001.TabIndex = 32
        Me.lblMes11_001.Text = "Novembro:"
        Me.lblMes11_001.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblMes10_000
        '
        Me.lblMes10_000.BackColor = System.Drawing.SystemColors.Control
        Me.lblMes10_000.BackStyle = VBLibrary.VB6BackStyleConstants.VB6NoBackStyle
        Me.lblMes10_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMes10_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblMes10_000.Location = New System.Drawing.Point(4, 184)
        Me.lblMes10_000.Name = "lblMes10_000"
        Me.lblMes10_000.Size = New System.Drawing.Size(81, 13)
        Me.lblMes10_000.TabIndex = 33
        Me.lblMes10_000.Text = "Outubro:"
        Me.lblMes10_000.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblMes09_001
        '
        Me.lblMes09_001.BackColor = System.Drawing.SystemColors.Control
        Me.lblMes09_001.BackStyle = VBLibrary.VB6BackStyleConstants.VB6NoBackStyle
        Me.lblMes09_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMes09_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblMes09_001.Location = New System.Drawing.Point(4, 168)
        Me.lblMes09_001.Name = "lblMes09_001"
        Me.lblMes09_001.Size = New System.Drawing.Size(81, 13)
        Me.lblMes09_001.TabIndex = 34
        Me.lblMes09_001.Text = "Setembro:"
        Me.lblMes09_001.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblMes08_000
        '
        Me.lblMes08_000.BackColor = System.Drawing.SystemColors.Control
        Me.lblMes08_000.BackStyle = VBLibrary.VB6BackStyleConstants.VB6NoBackStyle
        Me.lblMes08_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMes08_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblMes08_000.Location = New System.Drawing.Point(4, 152)
        Me.lblMes08_000.Name = "lblMes08_000"
        Me.lblMes08_000.Size = New System.Drawing.Size(81, 13)
        Me.lblMes08_000.TabIndex = 35
        Me.lblMes08_000.Text = "Agosto:"
        Me.lblMes08_000.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblMes07_001
        '
        Me.lblMes07_001.BackColor = System.Drawing.SystemColors.Control
        Me.lblMes07_001.BackStyle = VBLibrary.VB6BackStyleConstants.VB6NoBackStyle
        Me.lblMes07_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMes07_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblMes07_001.Location = New System.Drawing.Point(4, 136)
        Me.lblMes07_001.Name = "lblMes07_001"
        Me.lblMes07_001.Size = New System.Drawing.Size(81, 13)
        Me.lblMes07_001.TabIndex = 36
        Me.lblMes07_001.Text = "Julho:"
        Me.lblMes07_001.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblMes06_000
        '
        Me.lblMes06_000.BackColor = System.Drawing.SystemColors.Control
        Me.lblMes06_000.BackStyle = VBLibrary.VB6BackStyleConstants.VB6NoBackStyle
        Me.lblMes06_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMes06_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblMes06_000.Location = New System.Drawing.Point(4, 120)
        Me.lblMes06_000.Name = "lblMes06_000"
        Me.lblMes06_000.Size = New System.Drawing.Size(81, 13)
        Me.lblMes06_000.TabIndex = 37
        Me.lblMes06_000.Text = "Junho:"
        Me.lblMes06_000.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblMes05_001
        '
        Me.lblMes05_001.BackColor = System.Drawing.SystemColors.Control
        Me.lblMes05_001.BackStyle = VBLibrary.VB6BackStyleConstants.VB6NoBackStyle
        Me.lblMes05_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMes05_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblMes05_001.Location = New System.Drawing.Point(4, 104)
        Me.lblMes05_001.Name = "lblMes05_001"
        Me.lblMes05_001.Size = New System.Drawing.Size(81, 13)
        Me.lblMes05_001.TabIndex = 38
        Me.lblMes05_001.Text = "Maio:"
        Me.lblMes05_001.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblMes04_000
        '
        Me.lblMes04_000.BackColor = System.Drawing.SystemColors.Control
        Me.lblMes04_000.BackStyle = VBLibrary.VB6BackStyleConstants.VB6NoBackStyle
        Me.lblMes04_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMes04_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblMes04_000.Location = New System.Drawing.Point(4, 88)
        Me.lblMes04_000.Name = "lblMes04_000"
        Me.lblMes04_000.Size = New System.Drawing.Size(81, 13)
        Me.lblMes04_000.TabIndex = 39
        Me.lblMes04_000.Text = "Abril:"
        Me.lblMes04_000.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblMes03_001
        '
        Me.lblMes03_001.BackColor = System.Drawing.SystemColors.Control
        Me.lblMes03_001.BackStyle = VBLibrary.VB6BackStyleConstants.VB6NoBackStyle
        Me.lblMes03_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMes03_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblMes03_001.Location = New System.Drawing.Point(4, 72)
        Me.lblMes03_001.Name = "lblMes03_001"
        Me.lblMes03_001.Size = New System.Drawing.Size(81, 13)
        Me.lblMes03_001.TabIndex = 41
        Me.lblMes03_001.Text = "Março:"
        Me.lblMes03_001.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblMes02_000
        '
        Me.lblMes02_000.BackColor = System.Drawing.SystemColors.Control
        Me.lblMes02_000.BackStyle = VBLibrary.VB6BackStyleConstants.VB6NoBackStyle
        Me.lblMes02_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMes02_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblMes02_000.Location = New System.Drawing.Point(4, 56)
        Me.lblMes02_000.Name = "lblMes02_000"
        Me.lblMes02_000.Size = New System.Drawing.Size(81, 13)
        Me.lblMes02_000.TabIndex = 42
        Me.lblMes02_000.Text = "Fevereiro:"
        Me.lblMes02_000.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblMes01_001
        '
        Me.lblMes01_001.BackColor = System.Drawing.SystemColors.Control
        Me.lblMes01_001.BackStyle = VBLibrary.VB6BackStyleConstants.VB6NoBackStyle
        Me.lblMes01_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMes01_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblMes01_001.Location = New System.Drawing.Point(4, 40)
        Me.lblMes01_001.Name = "lblMes01_001"
        Me.lblMes01_001.Size = New System.Drawing.Size(81, 13)
        Me.lblMes01_001.TabIndex = 43
        Me.lblMes01_001.Text = "Janeiro:"
        Me.lblMes01_001.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblSituacao_001
        '
        Me.lblSituacao_001.BackColor = System.Drawing.SystemColors.Control
        Me.lblSituacao_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSituacao_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSituacao_001.Location = New System.Drawing.Point(200, 20)
        Me.lblSituacao_001.Name = "lblSituacao_001"
        Me.lblSituacao_001.Size = New System.Drawing.Size(53, 13)
        Me.lblSituacao_001.TabIndex = 44
        Me.lblSituacao_001.Text = "Situação"
        '
        'lblEnviar_001
        '
        Me.lblEnviar_001.BackColor = System.Drawing.SystemColors.Control
        Me.lblEnviar_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEnviar_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblEnviar_001.Location = New System.Drawing.Point(120, 20)
        Me.lblEnviar_001.Name = "lblEnviar_001"
        Me.lblEnviar_001.Size = New System.Drawing.Size(49, 13)
        Me.lblEnviar_001.TabIndex = 45
        Me.lblEnviar_001.Text = "Enviar"
        Me.lblEnviar_001.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblMeses_001
        '
        Me.lblMeses_001.BackColor = System.Drawing.SystemColors.Control
        Me.lblMeses_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMeses_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblMeses_001.Location = New System.Drawing.Point(48, 20)
        Me.lblMeses_001.Name = "lblMeses_001"
        Me.lblMeses_001.Size = New System.Drawing.Size(38, 13)
        Me.lblMeses_001.TabIndex = 30
        Me.lblMeses_001.Text = "Meses"
        Me.lblMeses_001.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton1.AccessKey = "G"
        SuButtonBarButton1.Default = True
        SuButtonBarButton1.Text = "Grava"
        SuButtonBarButton2.AccessKey = "I"
        SuButtonBarButton2.Default = True
        SuButtonBarButton2.Text = "Imprime"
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
        Me.sbbButtonBar.Size = New System.Drawing.Size(467, 39)
        Me.sbbButtonBar.TabIndex = 17
        '
        'frmGeracaoArquivosPortal
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(467, 352)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.Frame3D1)
        Me.Controls.Add(Me.Frame3D4)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(246, 111)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmGeracaoArquivosPortal"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Geração de Arquivos do Portal Municipal"
        Me.Frame3D1.ResumeLayout(False)
        CType(Me.mskcdUG, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame3D4.ResumeLayout(False)
        Me.Frame3D4.PerformLayout()
        CType(Me.picMarc1_011, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picMarc1_010, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picMarc1_009, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picMarc1_008, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picMarc1_007, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picMarc1_006, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picMarc1_005, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picMarc1_004, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picMarc1_003, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picMarc1_002, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picMarc1_001, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picMarc1_000, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
