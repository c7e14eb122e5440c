Partial Class frmRelResultadoPrimarioLRF
    Inherits SUControls.SUForm

    'NOTA: o procedimento abaixo é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim sbbButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim sbbButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim sbbButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim sbbButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Me.mskcdFuncao = New SUControls.SUMask
        Me.fraEmpenhado = New SUControls.SUFrame
        Me.lblSinalEmpenhado_012 = New SUControls.SULabel
        Me.lblSinalEmpenhado_011 = New SUControls.SULabel
        Me.lblSinalEmpenhado_010 = New SUControls.SULabel
        Me.lblSinalEmpenhado_009 = New SUControls.SULabel
        Me.lblSinalEmpenhado_008 = New SUControls.SULabel
        Me.lblSinalEmpenhado_007 = New SUControls.SULabel
        Me.lblSinalEmpenhado_006 = New SUControls.SULabel
        Me.lblSinalEmpenhado_005 = New SUControls.SULabel
        Me.lblSinalEmpenhado_004 = New SUControls.SULabel
        Me.lblSinalEmpenhado_003 = New SUControls.SULabel
        Me.lblSinalEmpenhado_002 = New SUControls.SULabel
        Me.lblSinalEmpenhado_001 = New SUControls.SULabel
        Me.txtvlEmpenhado_001 = New SUControls.SUMask
        Me.txtvlEmpenhado_002 = New SUControls.SUMask
        Me.txtvlEmpenhado_003 = New SUControls.SUMask
        Me.txtvlEmpenhado_004 = New SUControls.SUMask
        Me.txtvlEmpenhado_005 = New SUControls.SUMask
        Me.txtvlEmpenhado_006 = New SUControls.SUMask
        Me.txtvlEmpenhado_007 = New SUControls.SUMask
        Me.txtvlEmpenhado_008 = New SUControls.SUMask
        Me.txtvlEmpenhado_009 = New SUControls.SUMask
        Me.txtvlEmpenhado_010 = New SUControls.SUMask
        Me.txtvlEmpenhado_011 = New SUControls.SUMask
        Me.txtvlEmpenhado_012 = New SUControls.SUMask
        Me.Label21 = New SUControls.SULabel
        Me.Label20 = New SUControls.SULabel
        Me.Label19 = New SUControls.SULabel
        Me.Label18 = New SUControls.SULabel
        Me.Label15 = New SUControls.SULabel
        Me.Label14 = New SUControls.SULabel
        Me.Label13 = New SUControls.SULabel
        Me.Label12 = New SUControls.SULabel
        Me.Label8 = New SUControls.SULabel
        Me.Label7 = New SUControls.SULabel
        Me.Label6 = New SUControls.SULabel
        Me.Label17 = New SUControls.SULabel
        Me.FrameMeses = New SUControls.SUFrame
        Me.txtVlReceitaReal_001 = New SUControls.SUMask
        Me.txtVlReceitaReal_002 = New SUControls.SUMask
        Me.txtVlReceitaReal_003 = New SUControls.SUMask
        Me.txtVlReceitaReal_004 = New SUControls.SUMask
        Me.txtVlReceitaReal_005 = New SUControls.SUMask
        Me.txtVlReceitaReal_006 = New SUControls.SUMask
        Me.txtVlReceitaReal_007 = New SUControls.SUMask
        Me.txtVlReceitaReal_008 = New SUControls.SUMask
        Me.txtVlReceitaReal_009 = New SUControls.SUMask
        Me.txtVlReceitaReal_010 = New SUControls.SUMask
        Me.txtVlReceitaReal_011 = New SUControls.SUMask
        Me.txtVlReceitaReal_012 = New SUControls.SUMask
        Me.lblSinalRecReal_012 = New SUControls.SULabel
        Me.lblSinalRecReal_011 = New SUControls.SULabel
        Me.lblSinalRecReal_010 = New SUControls.SULabel
        Me.lblSinalRecReal_009 = New SUControls.SULabel
        Me.lblSinalRecReal_008 = New SUControls.SULabel
        Me.lblSinalRecReal_007 = New SUControls.SULabel
        Me.lblSinalRecReal_006 = New SUControls.SULabel
        Me.lblSinalRecReal_005 = New SUControls.SULabel
        Me.lblSinalRecReal_004 = New SUControls.SULabel
        Me.lblSinalRecReal_003 = New SUControls.SULabel
        Me.lblSinalRecReal_002 = New SUControls.SULabel
        Me.lblSinalRecReal_001 = New SUControls.SULabel
        Me.Label29 = New SUControls.SULabel
        Me.Label30 = New SUControls.SULabel
        Me.Label31 = New SUControls.SULabel
        Me.Label32 = New SUControls.SULabel
        Me.Label33 = New SUControls.SULabel
        Me.Label34 = New SUControls.SULabel
        Me.Label35 = New SUControls.SULabel
        Me.Label36 = New SUControls.SULabel
        Me.Label37 = New SUControls.SULabel
        Me.Label38 = New SUControls.SULabel
        Me.Label39 = New SUControls.SULabel
        Me.Label40 = New SUControls.SULabel
        Me.mskcdCatEconomica = New SUControls.SUMask
        Me.mskcdEntidade = New SUControls.SUMask
        Me.mskdtAno = New SUControls.SUMask
        Me.cmbTabela = New SUControls.SUComboBox
        Me.cmbidPoder = New SUControls.SUComboBox
        Me.sbbButtonBar = New SUControls.SUButtonBar
        Me.lbldsFuncao = New SUControls.SULabel
        Me.Label5 = New SUControls.SULabel
        Me.lbldsEntidade = New SUControls.SULabel
        Me.Label3 = New SUControls.SULabel
        Me.Label9 = New SUControls.SULabel
        Me.Label2 = New SUControls.SULabel
        Me.cboTipoTransferencia = New SUControls.SUComboBox()
        Me.lblTipoTransferencia = New SUControls.SULabel()
        CType(Me.mskcdFuncao, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraEmpenhado.SuspendLayout()
        CType(Me.txtvlEmpenhado_001, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtvlEmpenhado_002, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtvlEmpenhado_003, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtvlEmpenhado_004, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtvlEmpenhado_005, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtvlEmpenhado_006, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtvlEmpenhado_007, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtvlEmpenhado_008, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtvlEmpenhado_009, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtvlEmpenhado_010, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtvlEmpenhado_011, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtvlEmpenhado_012, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.FrameMeses.SuspendLayout()
        CType(Me.txtVlReceitaReal_001, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtVlReceitaReal_002, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtVlReceitaReal_003, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtVlReceitaReal_004, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtVlReceitaReal_005, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtVlReceitaReal_006, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtVlReceitaReal_007, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtVlReceitaReal_008, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtVlReceitaReal_009, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtVlReceitaReal_010, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtVlReceitaReal_011, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtVlReceitaReal_012, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdCatEconomica, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdEntidade, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdtAno, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'mskcdFuncao
        '
        Me.mskcdFuncao.Caption = "Função:"
        Me.mskcdFuncao.ConsiderNullAsZero = False
        Me.mskcdFuncao.DataType = SUControls.SUMaskDataType.Integer
        Me.mskcdFuncao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdFuncao.HelpButton = True
        Me.mskcdFuncao.KeyPreview = True
        Me.mskcdFuncao.Location = New System.Drawing.Point(68, 124)
        Me.mskcdFuncao.Mask = "##"
        Me.mskcdFuncao.Name = "mskcdFuncao"
        Me.mskcdFuncao.Size = New System.Drawing.Size(89, 21)
        Me.mskcdFuncao.TabIndex = 4
        '
        'fraEmpenhado
        '
        Me.fraEmpenhado.BackColor = System.Drawing.SystemColors.Control
        Me.fraEmpenhado.Controls.Add(Me.lblSinalEmpenhado_012)
        Me.fraEmpenhado.Controls.Add(Me.lblSinalEmpenhado_011)
        Me.fraEmpenhado.Controls.Add(Me.lblSinalEmpenhado_010)
        Me.fraEmpenhado.Controls.Add(Me.lblSinalEmpenhado_009)
        Me.fraEmpenhado.Controls.Add(Me.lblSinalEmpenhado_008)
        Me.fraEmpenhado.Controls.Add(Me.lblSinalEmpenhado_007)
        Me.fraEmpenhado.Controls.Add(Me.lblSinalEmpenhado_006)
        Me.fraEmpenhado.Controls.Add(Me.lblSinalEmpenhado_005)
        Me.fraEmpenhado.Controls.Add(Me.lblSinalEmpenhado_004)
        Me.fraEmpenhado.Controls.Add(Me.lblSinalEmpenhado_003)
        Me.fraEmpenhado.Controls.Add(Me.lblSinalEmpenhado_002)
        Me.fraEmpenhado.Controls.Add(Me.lblSinalEmpenhado_001)
        Me.fraEmpenhado.Controls.Add(Me.txtvlEmpenhado_001)
        Me.fraEmpenhado.Controls.Add(Me.txtvlEmpenhado_002)
        Me.fraEmpenhado.Controls.Add(Me.txtvlEmpenhado_003)
        Me.fraEmpenhado.Controls.Add(Me.txtvlEmpenhado_004)
        Me.fraEmpenhado.Controls.Add(Me.txtvlEmpenhado_005)
        Me.fraEmpenhado.Controls.Add(Me.txtvlEmpenhado_006)
        Me.fraEmpenhado.Controls.Add(Me.txtvlEmpenhado_007)
        Me.fraEmpenhado.Controls.Add(Me.txtvlEmpenhado_008)
        Me.fraEmpenhado.Controls.Add(Me.txtvlEmpenhado_009)
        Me.fraEmpenhado.Controls.Add(Me.txtvlEmpenhado_010)
        Me.fraEmpenhado.Controls.Add(Me.txtvlEmpenhado_011)
        Me.fraEmpenhado.Controls.Add(Me.txtvlEmpenhado_012)
        Me.fraEmpenhado.Controls.Add(Me.Label21)
        Me.fraEmpenhado.Controls.Add(Me.Label20)
        Me.fraEmpenhado.Controls.Add(Me.Label19)
        Me.fraEmpenhado.Controls.Add(Me.Label18)
        Me.fraEmpenhado.Controls.Add(Me.Label15)
        Me.fraEmpenhado.Controls.Add(Me.Label14)
        Me.fraEmpenhado.Controls.Add(Me.Label13)
        Me.fraEmpenhado.Controls.Add(Me.Label12)
        Me.fraEmpenhado.Controls.Add(Me.Label8)
        Me.fraEmpenhado.Controls.Add(Me.Label7)
        Me.fraEmpenhado.Controls.Add(Me.Label6)
        Me.fraEmpenhado.Controls.Add(Me.Label17)
        Me.fraEmpenhado.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraEmpenhado.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraEmpenhado.Location = New System.Drawing.Point(8, 337)
        Me.fraEmpenhado.Name = "fraEmpenhado"
        Me.fraEmpenhado.Size = New System.Drawing.Size(556, 141)
        Me.fraEmpenhado.TabIndex = 18
        Me.fraEmpenhado.TabStop = False
        Me.fraEmpenhado.Text = "Empenhado"
        Me.fraEmpenhado.Visible = False
        '
        'lblSinalEmpenhado_012
        '
        Me.lblSinalEmpenhado_012.BackColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.lblSinalEmpenhado_012.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSinalEmpenhado_012.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSinalEmpenhado_012.Location = New System.Drawing.Point(479, 112)
        Me.lblSinalEmpenhado_012.Name = "lblSinalEmpenhado_012"
        Me.lblSinalEmpenhado_012.Size = New System.Drawing.Size(13, 17)
        Me.lblSinalEmpenhado_012.TabIndex = 85
        Me.lblSinalEmpenhado_012.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblSinalEmpenhado_011
        '
        Me.lblSinalEmpenhado_011.BackColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.lblSinalEmpenhado_011.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSinalEmpenhado_011.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSinalEmpenhado_011.Location = New System.Drawing.Point(479, 93)
        Me.lblSinalEmpenhado_011.Name = "lblSinalEmpenhado_011"
        Me.lblSinalEmpenhado_011.Size = New System.Drawing.Size(13, 17)
        Me.lblSinalEmpenhado_011.TabIndex = 84
        Me.lblSinalEmpenhado_011.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblSinalEmpenhado_010
        '
        Me.lblSinalEmpenhado_010.BackColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.lblSinalEmpenhado_010.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSinalEmpenhado_010.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSinalEmpenhado_010.Location = New System.Drawing.Point(479, 75)
        Me.lblSinalEmpenhado_010.Name = "lblSinalEmpenhado_010"
        Me.lblSinalEmpenhado_010.Size = New System.Drawing.Size(13, 17)
        Me.lblSinalEmpenhado_010.TabIndex = 83
        Me.lblSinalEmpenhado_010.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblSinalEmpenhado_009
        '
        Me.lblSinalEmpenhado_009.BackColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.lblSinalEmpenhado_009.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSinalEmpenhado_009.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSinalEmpenhado_009.Location = New System.Drawing.Point(479, 57)
        Me.lblSinalEmpenhado_009.Name = "lblSinalEmpenhado_009"
        Me.lblSinalEmpenhado_009.Size = New System.Drawing.Size(13, 17)
        Me.lblSinalEmpenhado_009.TabIndex = 82
        Me.lblSinalEmpenhado_009.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblSinalEmpenhado_008
        '
        Me.lblSinalEmpenhado_008.BackColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.lblSinalEmpenhado_008.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSinalEmpenhado_008.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSinalEmpenhado_008.Location = New System.Drawing.Point(479, 39)
        Me.lblSinalEmpenhado_008.Name = "lblSinalEmpenhado_008"
        Me.lblSinalEmpenhado_008.Size = New System.Drawing.Size(13, 17)
        Me.lblSinalEmpenhado_008.TabIndex = 81
        Me.lblSinalEmpenhado_008.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblSinalEmpenhado_007
        '
        Me.lblSinalEmpenhado_007.BackColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.lblSinalEmpenhado_007.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSinalEmpenhado_007.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSinalEmpenhado_007.Location = New System.Drawing.Point(479, 20)
        Me.lblSinalEmpenhado_007.Name = "lblSinalEmpenhado_007"
        Me.lblSinalEmpenhado_007.Size = New System.Drawing.Size(13, 17)
        Me.lblSinalEmpenhado_007.TabIndex = 80
        Me.lblSinalEmpenhado_007.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblSinalEmpenhado_006
        '
        Me.lblSinalEmpenhado_006.BackColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.lblSinalEmpenhado_006.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSinalEmpenhado_006.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSinalEmpenhado_006.Location = New System.Drawing.Point(223, 112)
        Me.lblSinalEmpenhado_006.Name = "lblSinalEmpenhado_006"
        Me.lblSinalEmpenhado_006.Size = New System.Drawing.Size(13, 17)
        Me.lblSinalEmpenhado_006.TabIndex = 79
        Me.lblSinalEmpenhado_006.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblSinalEmpenhado_005
        '
        Me.lblSinalEmpenhado_005.BackColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.lblSinalEmpenhado_005.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSinalEmpenhado_005.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSinalEmpenhado_005.Location = New System.Drawing.Point(223, 93)
        Me.lblSinalEmpenhado_005.Name = "lblSinalEmpenhado_005"
        Me.lblSinalEmpenhado_005.Size = New System.Drawing.Size(13, 17)
        Me.lblSinalEmpenhado_005.TabIndex = 78
        Me.lblSinalEmpenhado_005.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblSinalEmpenhado_004
        '
        Me.lblSinalEmpenhado_004.BackColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.lblSinalEmpenhado_004.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSinalEmpenhado_004.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSinalEmpenhado_004.Location = New System.Drawing.Point(223, 75)
        Me.lblSinalEmpenhado_004.Name = "lblSinalEmpenhado_004"
        Me.lblSinalEmpenhado_004.Size = New System.Drawing.Size(13, 17)
        Me.lblSinalEmpenhado_004.TabIndex = 77
        Me.lblSinalEmpenhado_004.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblSinalEmpenhado_003
        '
        Me.lblSinalEmpenhado_003.BackColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.lblSinalEmpenhado_003.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSinalEmpenhado_003.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSinalEmpenhado_003.Location = New System.Drawing.Point(223, 57)
        Me.lblSinalEmpenhado_003.Name = "lblSinalEmpenhado_003"
        Me.lblSinalEmpenhado_003.Size = New System.Drawing.Size(13, 17)
        Me.lblSinalEmpenhado_003.TabIndex = 76
        Me.lblSinalEmpenhado_003.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblSinalEmpenhado_002
        '
        Me.lblSinalEmpenhado_002.BackColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.lblSinalEmpenhado_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSinalEmpenhado_002.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSinalEmpenhado_002.Location = New System.Drawing.Point(223, 39)
        Me.lblSinalEmpenhado_002.Name = "lblSinalEmpenhado_002"
        Me.lblSinalEmpenhado_002.Size = New System.Drawing.Size(13, 17)
        Me.lblSinalEmpenhado_002.TabIndex = 75
        Me.lblSinalEmpenhado_002.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblSinalEmpenhado_001
        '
        Me.lblSinalEmpenhado_001.BackColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.lblSinalEmpenhado_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSinalEmpenhado_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSinalEmpenhado_001.Location = New System.Drawing.Point(223, 20)
        Me.lblSinalEmpenhado_001.Name = "lblSinalEmpenhado_001"
        Me.lblSinalEmpenhado_001.Size = New System.Drawing.Size(13, 17)
        Me.lblSinalEmpenhado_001.TabIndex = 74
        Me.lblSinalEmpenhado_001.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtvlEmpenhado_001
        '
        Me.txtvlEmpenhado_001.Alignment = SUControls.SUMaskAlignment.RightJustify
        Me.txtvlEmpenhado_001.ConsiderNullAsZero = False
        Me.txtvlEmpenhado_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtvlEmpenhado_001.KeyPreview = True
        Me.txtvlEmpenhado_001.Location = New System.Drawing.Point(78, 20)
        Me.txtvlEmpenhado_001.MaxLength = 32767
        Me.txtvlEmpenhado_001.Name = "txtvlEmpenhado_001"
        Me.txtvlEmpenhado_001.Required = True
        Me.txtvlEmpenhado_001.Size = New System.Drawing.Size(145, 20)
        Me.txtvlEmpenhado_001.TabIndex = 19
        Me.txtvlEmpenhado_001.Tag = "N 13,2"
        '
        'txtvlEmpenhado_002
        '
        Me.txtvlEmpenhado_002.Alignment = SUControls.SUMaskAlignment.RightJustify
        Me.txtvlEmpenhado_002.ConsiderNullAsZero = False
        Me.txtvlEmpenhado_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtvlEmpenhado_002.KeyPreview = True
        Me.txtvlEmpenhado_002.Location = New System.Drawing.Point(78, 38)
        Me.txtvlEmpenhado_002.MaxLength = 32767
        Me.txtvlEmpenhado_002.Name = "txtvlEmpenhado_002"
        Me.txtvlEmpenhado_002.Required = True
        Me.txtvlEmpenhado_002.Size = New System.Drawing.Size(145, 20)
        Me.txtvlEmpenhado_002.TabIndex = 20
        Me.txtvlEmpenhado_002.Tag = "N 13,2"
        '
        'txtvlEmpenhado_003
        '
        Me.txtvlEmpenhado_003.Alignment = SUControls.SUMaskAlignment.RightJustify
        Me.txtvlEmpenhado_003.ConsiderNullAsZero = False
        Me.txtvlEmpenhado_003.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtvlEmpenhado_003.KeyPreview = True
        Me.txtvlEmpenhado_003.Location = New System.Drawing.Point(78, 56)
        Me.txtvlEmpenhado_003.MaxLength = 32767
        Me.txtvlEmpenhado_003.Name = "txtvlEmpenhado_003"
        Me.txtvlEmpenhado_003.Required = True
        Me.txtvlEmpenhado_003.Size = New System.Drawing.Size(145, 20)
        Me.txtvlEmpenhado_003.TabIndex = 21
        Me.txtvlEmpenhado_003.Tag = "N 13,2"
        '
        'txtvlEmpenhado_004
        '
        Me.txtvlEmpenhado_004.Alignment = SUControls.SUMaskAlignment.RightJustify
        Me.txtvlEmpenhado_004.ConsiderNullAsZero = False
        Me.txtvlEmpenhado_004.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtvlEmpenhado_004.KeyPreview = True
        Me.txtvlEmpenhado_004.Location = New System.Drawing.Point(78, 74)
        Me.txtvlEmpenhado_004.MaxLength = 32767
        Me.txtvlEmpenhado_004.Name = "txtvlEmpenhado_004"
        Me.txtvlEmpenhado_004.Required = True
        Me.txtvlEmpenhado_004.Size = New System.Drawing.Size(145, 20)
        Me.txtvlEmpenhado_004.TabIndex = 22
        Me.txtvlEmpenhado_004.Tag = "N 13,2"
        '
        'txtvlEmpenhado_005
        '
        Me.txtvlEmpenhado_005.Alignment = SUControls.SUMaskAlignment.RightJustify
        Me.txtvlEmpenhado_005.ConsiderNullAsZero = False
        Me.txtvlEmpenhado_005.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtvlEmpenhado_005.KeyPreview = True
        Me.txtvlEmpenhado_005.Location = New System.Drawing.Point(78, 92)
        Me.txtvlEmpenhado_005.MaxLength = 32767
        Me.txtvlEmpenhado_005.Name = "txtvlEmpenhado_005"
        Me.txtvlEmpenhado_005.Required = True
        Me.txtvlEmpenhado_005.Size = New System.Drawing.Size(145, 20)
        Me.txtvlEmpenhado_005.TabIndex = 23
        Me.txtvlEmpenhado_005.Tag = "N 13,2"
        '
        'txtvlEmpenhado_006
        '
        Me.txtvlEmpenhado_006.Alignment = SUControls.SUMaskAlignment.RightJustify
        Me.txtvlEmpenhado_006.ConsiderNullAsZero = False
        Me.txtvlEmpenhado_006.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtvlEmpenhado_006.KeyPreview = True
        Me.txtvlEmpenhado_006.Location = New System.Drawing.Point(78, 110)
        Me.txtvlEmpenhado_006.MaxLength = 32767
        Me.txtvlEmpenhado_006.Name = "txtvlEmpenhado_006"
        Me.txtvlEmpenhado_006.Required = True
        Me.txtvlEmpenhado_006.Size = New System.Drawing.Size(145, 20)
        Me.txtvlEmpenhado_006.TabIndex = 24
        Me.txtvlEmpenhado_006.Tag = "N 13,2"
        '
        'txtvlEmpenhado_007
        '
        Me.txtvlEmpenhado_007.Alignment = SUControls.SUMaskAlignment.RightJustify
        Me.txtvlEmpenhado_007.ConsiderNullAsZero = False
        Me.txtvlEmpenhado_007.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtvlEmpenhado_007.KeyPreview = True
        Me.txtvlEmpenhado_007.Location = New System.Drawing.Point(334, 20)
        Me.txtvlEmpenhado_007.MaxLength = 32767
        Me.txtvlEmpenhado_007.Name = "txtvlEmpenhado_007"
        Me.txtvlEmpenhado_007.Required = True
        Me.txtvlEmpenhado_007.Size = New System.Drawing.Size(145, 20)
        Me.txtvlEmpenhado_007.TabIndex = 25
        Me.txtvlEmpenhado_007.Tag = "N 13,2"
        '
        'txtvlEmpenhado_008
        '
        Me.txtvlEmpenhado_008.Alignment = SUControls.SUMaskAlignment.RightJustify
        Me.txtvlEmpenhado_008.ConsiderNullAsZero = False
        Me.txtvlEmpenhado_008.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtvlEmpenhado_008.KeyPreview = True
        Me.txtvlEmpenhado_008.Location = New System.Drawing.Point(334, 38)
        Me.txtvlEmpenhado_008.MaxLength = 32767
        Me.txtvlEmpenhado_008.Name = "txtvlEmpenhado_008"
        Me.txtvlEmpenhado_008.Required = True
        Me.txtvlEmpenhado_008.Size = New System.Drawing.Size(145, 20)
        Me.txtvlEmpenhado_008.TabIndex = 26
        Me.txtvlEmpenhado_008.Tag = "N 13,2"
        '
        'txtvlEmpenhado_009
        '
        Me.txtvlEmpenhado_009.Alignment = SUControls.SUMaskAlignment.RightJustify
        Me.txtvlEmpenhado_009.ConsiderNullAsZero = False
        Me.txtvlEmpenhado_009.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtvlEmpenhado_009.KeyPreview = True
        Me.txtvlEmpenhado_009.Location = New System.Drawing.Point(334, 56)
        Me.txtvlEmpenhado_009.MaxLength = 32767
        Me.txtvlEmpenhado_009.Name = "txtvlEmpenhado_009"
        Me.txtvlEmpenhado_009.Required = True
        Me.txtvlEmpenhado_009.Size = New System.Drawing.Size(145, 20)
        Me.txtvlEmpenhado_009.TabIndex = 27
        Me.txtvlEmpenhado_009.Tag = "N 13,2"
        '
        'txtvlEmpenhado_010
        '
        Me.txtvlEmpenhado_010.Alignment = SUControls.SUMaskAlignment.RightJustify
        Me.txtvlEmpenhado_010.ConsiderNullAsZero = False
        Me.txtvlEmpenhado_010.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtvlEmpenhado_010.KeyPreview = True
        Me.txtvlEmpenhado_010.Location = New System.Drawing.Point(334, 74)
        Me.txtvlEmpenhado_010.MaxLength = 32767
        Me.txtvlEmpenhado_010.Name = "txtvlEmpenhado_010"
        Me.txtvlEmpenhado_010.Required = True
        Me.txtvlEmpenhado_010.Size = New System.Drawing.Size(145, 20)
        Me.txtvlEmpenhado_010.TabIndex = 28
        Me.txtvlEmpenhado_010.Tag = "N 13,2"
        '
        'txtvlEmpenhado_011
        '
        Me.txtvlEmpenhado_011.Alignment = SUControls.SUMaskAlignment.RightJustify
        Me.txtvlEmpenhado_011.ConsiderNullAsZero = False
        Me.txtvlEmpenhado_011.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtvlEmpenhado_011.KeyPreview = True
        Me.txtvlEmpenhado_011.Location = New System.Drawing.Point(334, 92)
        Me.txtvlEmpenhado_011.MaxLength = 32767
        Me.txtvlEmpenhado_011.Name = "txtvlEmpenhado_011"
        Me.txtvlEmpenhado_011.Required = True
        Me.txtvlEmpenhado_011.Size = New System.Drawing.Size(145, 20)
        Me.txtvlEmpenhado_011.TabIndex = 29
        Me.txtvlEmpenhado_011.Tag = "N 13,2"
        '
        'txtvlEmpenhado_012
        '
        Me.txtvlEmpenhado_012.Alignment = SUControls.SUMaskAlignment.RightJustify
        Me.txtvlEmpenhado_012.ConsiderNullAsZero = False
        Me.txtvlEmpenhado_012.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtvlEmpenhado_012.KeyPreview = True
        Me.txtvlEmpenhado_012.Location = New System.Drawing.Point(334, 110)
        Me.txtvlEmpenhado_012.MaxLength = 32767
        Me.txtvlEmpenhado_012.Name = "txtvlEmpenhado_012"
        Me.txtvlEmpenhado_012.Required = True
        Me.txtvlEmpenhado_012.Size = New System.Drawing.Size(145, 20)
        Me.txtvlEmpenhado_012.TabIndex = 30
        Me.txtvlEmpenhado_012.Tag = "N 13,2"
        '
        'Label21
        '
        Me.Label21.BackColor = System.Drawing.SystemColors.Control
        Me.Label21.BackStyle = VBLibrary.VB6BackStyleConstants.[False]
        Me.Label21.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label21.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label21.Location = New System.Drawing.Point(271, 113)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(61, 13)
        Me.Label21.TabIndex = 73
        Me.Label21.Text = "Dezembro:"
        Me.Label21.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label20
        '
        Me.Label20.BackColor = System.Drawing.SystemColors.Control
        Me.Label20.BackStyle = VBLibrary.VB6BackStyleConstants.[False]
        Me.Label20.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label20.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label20.Location = New System.Drawing.Point(268, 95)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(64, 13)
        Me.Label20.TabIndex = 72
        Me.Label20.Text = "Novembro:"
        Me.Label20.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label19
        '
        Me.Label19.BackColor = System.Drawing.SystemColors.Control
        Me.Label19.BackStyle = VBLibrary.VB6BackStyleConstants.[False]
        Me.Label19.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label19.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label19.Location = New System.Drawing.Point(283, 77)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(49, 13)
        Me.Label19.TabIndex = 71
        Me.Label19.Text = "Outubro:"
        Me.Label19.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label18
        '
        Me.Label18.BackColor = System.Drawing.SystemColors.Control
        Me.Label18.BackStyle = VBLibrary.VB6BackStyleConstants.[False]
        Me.Label18.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label18.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label18.Location = New System.Drawing.Point(271, 59)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(61, 13)
        Me.Label18.TabIndex = 70
        Me.Label18.Text = "Setembro:"
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label15
        '
        Me.Label15.BackColor = System.Drawing.SystemColors.Control
        Me.Label15.BackStyle = VBLibrary.VB6BackStyleConstants.[False]
        Me.Label15.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label15.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label15.Location = New System.Drawing.Point(287, 41)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(45, 13)
        Me.Label15.TabIndex = 69
        Me.Label15.Text = "Agosto:"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label14
        '
        Me.Label14.BackColor = System.Drawing.SystemColors.Control
        Me.Label14.BackStyle = VBLibrary.VB6BackStyleConstants.[False]
        Me.Label14.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label14.Location = New System.Drawing.Point(287, 23)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(45, 13)
        Me.Label14.TabIndex = 68
        Me.Label14.Text = "Julho:"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label13
        '
        Me.Label13.BackColor = System.Drawing.SystemColors.Control
        Me.Label13.BackStyle = VBLibrary.VB6BackStyleConstants.[False]
        Me.Label13.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label13.Location = New System.Drawing.Point(32, 113)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(45, 13)
        Me.Label13.TabIndex = 67
        Me.Label13.Text = "Junho:"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label12
        '
        Me.Label12.BackColor = System.Drawing.SystemColors.Control
        Me.Label12.BackStyle = VBLibrary.VB6BackStyleConstants.[False]
        Me.Label12.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label12.Location = New System.Drawing.Point(28, 95)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(49, 13)
        Me.Label12.TabIndex = 66
        Me.Label12.Text = "Maio:"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.SystemColors.Control
        Me.Label8.BackStyle = VBLibrary.VB6BackStyleConstants.[False]
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label8.Location = New System.Drawing.Point(28, 77)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(49, 13)
        Me.Label8.TabIndex = 65
        Me.Label8.Text = "Abril:"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.SystemColors.Control
        Me.Label7.BackStyle = VBLibrary.VB6BackStyleConstants.[False]
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label7.Location = New System.Drawing.Point(24, 59)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(53, 13)
        Me.Label7.TabIndex = 64
        Me.Label7.Text = "Março:"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.SystemColors.Control
        Me.Label6.BackStyle = VBLibrary.VB6BackStyleConstants.[False]
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label6.Location = New System.Drawing.Point(20, 41)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(57, 13)
        Me.Label6.TabIndex = 63
        Me.Label6.Text = "Fevereiro:"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label17
        '
        Me.Label17.BackColor = System.Drawing.SystemColors.Control
        Me.Label17.BackStyle = VBLibrary.VB6BackStyleConstants.[False]
        Me.Label17.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label17.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label17.Location = New System.Drawing.Point(16, 23)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(61, 13)
        Me.Label17.TabIndex = 62
        Me.Label17.Text = "Janeiro:"
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'FrameMeses
        '
        Me.FrameMeses.BackColor = System.Drawing.SystemColors.Control
        Me.FrameMeses.Controls.Add(Me.txtVlReceitaReal_001)
        Me.FrameMeses.Controls.Add(Me.txtVlReceitaReal_002)
        Me.FrameMeses.Controls.Add(Me.txtVlReceitaReal_003)
        Me.FrameMeses.Controls.Add(Me.txtVlReceitaReal_004)
        Me.FrameMeses.Controls.Add(Me.txtVlReceitaReal_005)
        Me.FrameMeses.Controls.Add(Me.txtVlReceitaReal_006)
        Me.FrameMeses.Controls.Add(Me.txtVlReceitaReal_007)
        Me.FrameMeses.Controls.Add(Me.txtVlReceitaReal_008)
        Me.FrameMeses.Controls.Add(Me.txtVlReceitaReal_009)
        Me.FrameMeses.Controls.Add(Me.txtVlReceitaReal_010)
        Me.FrameMeses.Controls.Add(Me.txtVlReceitaReal_011)
        Me.FrameMeses.Controls.Add(Me.txtVlReceitaReal_012)
        Me.FrameMeses.Controls.Add(Me.lblSinalRecReal_012)
        Me.FrameMeses.Controls.Add(Me.lblSinalRecReal_011)
        Me.FrameMeses.Controls.Add(Me.lblSinalRecReal_010)
        Me.FrameMeses.Controls.Add(Me.lblSinalRecReal_009)
        Me.FrameMeses.Controls.Add(Me.lblSinalRecReal_008)
        Me.FrameMeses.Controls.Add(Me.lblSinalRecReal_007)
        Me.FrameMeses.Controls.Add(Me.lblSinalRecReal_006)
        Me.FrameMeses.Controls.Add(Me.lblSinalRecReal_005)
        Me.FrameMeses.Controls.Add(Me.lblSinalRecReal_004)
        Me.FrameMeses.Controls.Add(Me.lblSinalRecReal_003)
        Me.FrameMeses.Controls.Add(Me.lblSinalRecReal_002)
        Me.FrameMeses.Controls.Add(Me.lblSinalRecReal_001)
        Me.FrameMeses.Controls.Add(Me.Label29)
        Me.FrameMeses.Controls.Add(Me.Label30)
        Me.FrameMeses.Controls.Add(Me.Label31)
        Me.FrameMeses.Controls.Add(Me.Label32)
        Me.FrameMeses.Controls.Add(Me.Label33)
        Me.FrameMeses.Controls.Add(Me.Label34)
        Me.FrameMeses.Controls.Add(Me.Label35)
        Me.FrameMeses.Controls.Add(Me.Label36)
        Me.FrameMeses.Controls.Add(Me.Label37)
        Me.FrameMeses.Controls.Add(Me.Label38)
        Me.FrameMeses.Controls.Add(Me.Label39)
        Me.FrameMeses.Controls.Add(Me.Label40)
        Me.FrameMeses.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FrameMeses.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FrameMeses.Location = New System.Drawing.Point(8, 197)
        Me.FrameMeses.Name = "FrameMeses"
        Me.FrameMeses.Size = New System.Drawing.Size(556, 133)
        Me.FrameMeses.TabIndex = 6
        Me.FrameMeses.TabStop = False
        Me.FrameMeses.Text = "Arrecadado"
        '
        'txtVlReceitaReal_001
        '
        Me.txtVlReceitaReal_001.Alignment = SUControls.SUMaskAlignment.RightJustify
        Me.txtVlReceitaReal_001.ConsiderNullAsZero = False
        Me.txtVlReceitaReal_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtVlReceitaReal_001.KeyPreview = True
        Me.txtVlReceitaReal_001.Location = New System.Drawing.Point(79, 16)
        Me.txtVlReceitaReal_001.MaxLength = 32767
        Me.txtVlReceitaReal_001.Name = "txtVlReceitaReal_001"
        Me.txtVlReceitaReal_001.Required = True
        Me.txtVlReceitaReal_001.Size = New System.Drawing.Size(145, 20)
        Me.txtVlReceitaReal_001.TabIndex = 7
        Me.txtVlReceitaReal_001.Tag = "N 13,2"
        '
        'txtVlReceitaReal_002
        '
        Me.txtVlReceitaReal_002.Alignment = SUControls.SUMaskAlignment.RightJustify
        Me.txtVlReceitaReal_002.ConsiderNullAsZero = False
        Me.txtVlReceitaReal_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtVlReceitaReal_002.KeyPreview = True
        Me.txtVlReceitaReal_002.Location = New System.Drawing.Point(79, 34)
        Me.txtVlReceitaReal_002.MaxLength = 32767
        Me.txtVlReceitaReal_002.Name = "txtVlReceitaReal_002"
        Me.txtVlReceitaReal_002.Required = True
        Me.txtVlReceitaReal_002.Size = New System.Drawing.Size(145, 20)
        Me.txtVlReceitaReal_002.TabIndex = 8
        Me.txtVlReceitaReal_002.Tag = "N 13,2"
        '
        'txtVlReceitaReal_003
        '
        Me.txtVlReceitaReal_003.Alignment = SUControls.SUMaskAlignment.RightJustify
        Me.txtVlReceitaReal_003.ConsiderNullAsZero = False
        Me.txtVlReceitaReal_003.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtVlReceitaReal_003.KeyPreview = True
        Me.txtVlReceitaReal_003.Location = New System.Drawing.Point(79, 52)
        Me.txtVlReceitaReal_003.MaxLength = 32767
        Me.txtVlReceitaReal_003.Name = "txtVlReceitaReal_003"
        Me.txtVlReceitaReal_003.Required = True
        Me.txtVlReceitaReal_003.Size = New System.Drawing.Size(145, 20)
        Me.txtVlReceitaReal_003.TabIndex = 9
        Me.txtVlReceitaReal_003.Tag = "N 13,2"
        '
        'txtVlReceitaReal_004
        '
        Me.txtVlReceitaReal_004.Alignment = SUControls.SUMaskAlignment.RightJustify
        Me.txtVlReceitaReal_004.ConsiderNullAsZero = False
        Me.txtVlReceitaReal_004.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtVlReceitaReal_004.KeyPreview = True
        Me.txtVlReceitaReal_004.Location = New System.Drawing.Point(79, 70)
        Me.txtVlReceitaReal_004.MaxLength = 32767
        Me.txtVlReceitaReal_004.Name = "txtVlReceitaReal_004"
        Me.txtVlReceitaReal_004.Required = True
        Me.txtVlReceitaReal_004.Size = New System.Drawing.Size(145, 20)
        Me.txtVlReceitaReal_004.TabIndex = 10
        Me.txtVlReceitaReal_004.Tag = "N 13,2"
        '
        'txtVlReceitaReal_005
        '
        Me.txtVlReceitaReal_005.Alignment = SUControls.SUMaskAlignment.RightJustify
        Me.txtVlReceitaReal_005.ConsiderNullAsZero = False
        Me.txtVlReceitaReal_005.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtVlReceitaReal_005.KeyPreview = True
        Me.txtVlReceitaReal_005.Location = New System.Drawing.Point(79, 88)
        Me.txtVlReceitaReal_005.MaxLength = 32767
        Me.txtVlReceitaReal_005.Name = "txtVlReceitaReal_005"
        Me.txtVlReceitaReal_005.Required = True
        Me.txtVlReceitaReal_005.Size = New System.Drawing.Size(145, 20)
        Me.txtVlReceitaReal_005.TabIndex = 11
        Me.txtVlReceitaReal_005.Tag = "N 13,2"
        '
        'txtVlReceitaReal_006
        '
        Me.txtVlReceitaReal_006.Alignment = SUControls.SUMaskAlignment.RightJustify
        Me.txtVlReceitaReal_006.ConsiderNullAsZero = False
        Me.txtVlReceitaReal_006.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtVlReceitaReal_006.KeyPreview = True
        Me.txtVlReceitaReal_006.Location = New System.Drawing.Point(79, 106)
        Me.txtVlReceitaReal_006.MaxLength = 32767
        Me.txtVlReceitaReal_006.Name = "txtVlReceitaReal_006"
        Me.txtVlReceitaReal_006.Required = True
        Me.txtVlReceitaReal_006.Size = New System.Drawing.Size(145, 20)
        Me.txtVlReceitaReal_006.TabIndex = 12
        Me.txtVlReceitaReal_006.Tag = "N 13,2"
        '
        'txtVlReceitaReal_007
        '
        Me.txtVlReceitaReal_007.Alignment = SUControls.SUMaskAlignment.RightJustify
        Me.txtVlReceitaReal_007.ConsiderNullAsZero = False
        Me.txtVlReceitaReal_007.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtVlReceitaReal_007.KeyPreview = True
        Me.txtVlReceitaReal_007.Location = New System.Drawing.Point(335, 16)
        Me.txtVlReceitaReal_007.MaxLength = 32767
        Me.txtVlReceitaReal_007.Name = "txtVlReceitaReal_007"
        Me.txtVlReceitaReal_007.Required = True
        Me.txtVlReceitaReal_007.Size = New System.Drawing.Size(145, 20)
        Me.txtVlReceitaReal_007.TabIndex = 13
        Me.txtVlReceitaReal_007.Tag = "N 13,2"
        '
        'txtVlReceitaReal_008
        '
        Me.txtVlReceitaReal_008.Alignment = SUControls.SUMaskAlignment.RightJustify
        Me.txtVlReceitaReal_008.ConsiderNullAsZero = False
        Me.txtVlReceitaReal_008.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtVlReceitaReal_008.KeyPreview = True
        Me.txtVlReceitaReal_008.Location = New System.Drawing.Point(335, 34)
        Me.txtVlReceitaReal_008.MaxLength = 32767
        Me.txtVlReceitaReal_008.Name = "txtVlReceitaReal_008"
        Me.txtVlReceitaReal_008.Required = True
        Me.txtVlReceitaReal_008.Size = New System.Drawing.Size(145, 20)
        Me.txtVlReceitaReal_008.TabIndex = 14
        Me.txtVlReceitaReal_008.Tag = "N 13,2"
        '
        'txtVlReceitaReal_009
        '
        Me.txtVlReceitaReal_009.Alignment = SUControls.SUMaskAlignment.RightJustify
        Me.txtVlReceitaReal_009.ConsiderNullAsZero = False
        Me.txtVlReceitaReal_009.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtVlReceitaReal_009.KeyPreview = True
        Me.txtVlReceitaReal_009.Location = New System.Drawing.Point(335, 52)
        Me.txtVlReceitaReal_009.MaxLength = 32767
        Me.txtVlReceitaReal_009.Name = "txtVlReceitaReal_009"
        Me.txtVlReceitaReal_009.Required = True
        Me.txtVlReceitaReal_009.Size = New System.Drawing.Size(145, 20)
        Me.txtVlReceitaReal_009.TabIndex = 15
        Me.txtVlReceitaReal_009.Tag = "N 13,2"
        '
        'txtVlReceitaReal_010
        '
        Me.txtVlReceitaReal_010.Alignment = SUControls.SUMaskAlignment.RightJustify
        Me.txtVlReceitaReal_010.ConsiderNullAsZero = False
        Me.txtVlReceitaReal_010.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtVlReceitaReal_010.KeyPreview = True
        Me.txtVlReceitaReal_010.Location = New System.Drawing.Point(335, 70)
        Me.txtVlReceitaReal_010.MaxLength = 32767
        Me.txtVlReceitaReal_010.Name = "txtVlReceitaReal_010"
        Me.txtVlReceitaReal_010.Required = True
        Me.txtVlReceitaReal_010.Size = New System.Drawing.Size(145, 20)
        Me.txtVlReceitaReal_010.TabIndex = 16
        Me.txtVlReceitaReal_010.Tag = "N 13,2"
        '
        'txtVlReceitaReal_011
        '
        Me.txtVlReceitaReal_011.Alignment = SUControls.SUMaskAlignment.RightJustify
        Me.txtVlReceitaReal_011.ConsiderNullAsZero = False
        Me.txtVlReceitaReal_011.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtVlReceitaReal_011.KeyPreview = True
        Me.txtVlReceitaReal_011.Location = New System.Drawing.Point(335, 88)
        Me.txtVlReceitaReal_011.MaxLength = 32767
        Me.txtVlReceitaReal_011.Name = "txtVlReceitaReal_011"
        Me.txtVlReceitaReal_011.Required = True
        Me.txtVlReceitaReal_011.Size = New System.Drawing.Size(145, 20)
        Me.txtVlReceitaReal_011.TabIndex = 17
        Me.txtVlReceitaReal_011.Tag = "N 13,2"
        '
        'txtVlReceitaReal_012
        '
        Me.txtVlReceitaReal_012.Alignment = SUControls.SUMaskAlignment.RightJustify
        Me.txtVlReceitaReal_012.ConsiderNullAsZero = False
        Me.txtVlReceitaReal_012.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtVlReceitaReal_012.KeyPreview = True
        Me.txtVlReceitaReal_012.Location = New System.Drawing.Point(335, 106)
        Me.txtVlReceitaReal_012.MaxLength = 32767
        Me.txtVlReceitaReal_012.Name = "txtVlReceitaReal_012"
        Me.txtVlReceitaReal_012.Required = True
        Me.txtVlReceitaReal_012.Size = New System.Drawing.Size(145, 20)
        Me.txtVlReceitaReal_012.TabIndex = 18
        Me.txtVlReceitaReal_012.Tag = "N 13,2"
        '
        'lblSinalRecReal_012
        '
        Me.lblSinalRecReal_012.BackColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.lblSinalRecReal_012.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSinalRecReal_012.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSinalRecReal_012.Location = New System.Drawing.Point(479, 108)
        Me.lblSinalRecReal_012.Name = "lblSinalRecReal_012"
        Me.lblSinalRecReal_012.Size = New System.Drawing.Size(13, 17)
        Me.lblSinalRecReal_012.TabIndex = 60
        Me.lblSinalRecReal_012.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblSinalRecReal_011
        '
        Me.lblSinalRecReal_011.BackColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.lblSinalRecReal_011.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSinalRecReal_011.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSinalRecReal_011.Location = New System.Drawing.Point(479, 89)
        Me.lblSinalRecReal_011.Name = "lblSinalRecReal_011"
        Me.lblSinalRecReal_011.Size = New System.Drawing.Size(13, 17)
        Me.lblSinalRecReal_011.TabIndex = 59
        Me.lblSinalRecReal_011.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblSinalRecReal_010
        '
        Me.lblSinalRecReal_010.BackColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.lblSinalRecReal_010.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSinalRecReal_010.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSinalRecReal_010.Location = New System.Drawing.Point(479, 71)
        Me.lblSinalRecReal_010.Name = "lblSinalRecReal_010"
        Me.lblSinalRecReal_010.Size = New System.Drawing.Size(13, 17)
        Me.lblSinalRecReal_010.TabIndex = 58
        Me.lblSinalRecReal_010.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblSinalRecReal_009
        '
        Me.lblSinalRecReal_009.BackColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.lblSinalRecReal_009.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSinalRecReal_009.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSinalRecReal_009.Location = New System.Drawing.Point(479, 53)
        Me.lblSinalRecReal_009.Name = "lblSinalRecReal_009"
        Me.lblSinalRecReal_009.Size = New System.Drawing.Size(13, 17)
        Me.lblSinalRecReal_009.TabIndex = 57
        Me.lblSinalRecReal_009.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblSinalRecReal_008
        '
        Me.lblSinalRecReal_008.BackColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.lblSinalRecReal_008.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSinalRecReal_008.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSinalRecReal_008.Location = New System.Drawing.Point(479, 35)
        Me.lblSinalRecReal_008.Name = "lblSinalRecReal_008"
        Me.lblSinalRecReal_008.Size = New System.Drawing.Size(13, 17)
        Me.lblSinalRecReal_008.TabIndex = 56
        Me.lblSinalRecReal_008.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblSinalRecReal_007
        '
        Me.lblSinalRecReal_007.BackColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.lblSinalRecReal_007.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSinalRecReal_007.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSinalRecReal_007.Location = New System.Drawing.Point(479, 16)
        Me.lblSinalRecReal_007.Name = "lblSinalRecReal_007"
        Me.lblSinalRecReal_007.Size = New System.Drawing.Size(13, 17)
        Me.lblSinalRecReal_007.TabIndex = 55
        Me.lblSinalRecReal_007.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblSinalRecReal_006
        '
        Me.lblSinalRecReal_006.BackColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.lblSinalRecReal_006.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSinalRecReal_006.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSinalRecReal_006.Location = New System.Drawing.Point(223, 108)
        Me.lblSinalRecReal_006.Name = "lblSinalRecReal_006"
        Me.lblSinalRecReal_006.Size = New System.Drawing.Size(13, 17)
        Me.lblSinalRecReal_006.TabIndex = 54
        Me.lblSinalRecReal_006.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblSinalRecReal_005
        '
        Me.lblSinalRecReal_005.BackColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.lblSinalRecReal_005.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSinalRecReal_005.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSinalRecReal_005.Location = New System.Drawing.Point(223, 89)
        Me.lblSinalRecReal_005.Name = "lblSinalRecReal_005"
        Me.lblSinalRecReal_005.Size = New System.Drawing.Size(13, 17)
        Me.lblSinalRecReal_005.TabIndex = 53
        Me.lblSinalRecReal_005.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblSinalRecReal_004
        '
        Me.lblSinalRecReal_004.BackColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.lblSinalRecReal_004.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSinalRecReal_004.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSinalRecReal_004.Location = New System.Drawing.Point(223, 71)
        Me.lblSinalRecReal_004.Name = "lblSinalRecReal_004"
        Me.lblSinalRecReal_004.Size = New System.Drawing.Size(13, 17)
        Me.lblSinalRecReal_004.TabIndex = 52
        Me.lblSinalRecReal_004.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblSinalRecReal_003
        '
        Me.lblSinalRecReal_003.BackColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.lblSinalRecReal_003.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSinalRecReal_003.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSinalRecReal_003.Location = New System.Drawing.Point(223, 53)
        Me.lblSinalRecReal_003.Name = "lblSinalRecReal_003"
        Me.lblSinalRecReal_003.Size = New System.Drawing.Size(13, 17)
        Me.lblSinalRecReal_003.TabIndex = 51
        Me.lblSinalRecReal_003.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblSinalRecReal_002
        '
        Me.lblSinalRecReal_002.BackColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.lblSinalRecReal_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSinalRecReal_002.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSinalRecReal_002.Location = New System.Drawing.Point(223, 35)
        Me.lblSinalRecReal_002.Name = "lblSinalRecReal_002"
        Me.lblSinalRecReal_002.Size = New System.Drawing.Size(13, 17)
        Me.lblSinalRecReal_002.TabIndex = 50
        Me.lblSinalRecReal_002.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblSinalRecReal_001
        '
        Me.lblSinalRecReal_001.BackColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.lblSinalRecReal_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSinalRecReal_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSinalRecReal_001.Location = New System.Drawing.Point(223, 16)
        Me.lblSinalRecReal_001.Name = "lblSinalRecReal_001"
        Me.lblSinalRecReal_001.Size = New System.Drawing.Size(13, 17)
        Me.lblSinalRecReal_001.TabIndex = 49
        Me.lblSinalRecReal_001.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label29
        '
        Me.Label29.BackColor = System.Drawing.SystemColors.Control
        Me.Label29.BackStyle = VBLibrary.VB6BackStyleConstants.[False]
        Me.Label29.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label29.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label29.Location = New System.Drawing.Point(271, 109)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(63, 13)
        Me.Label29.TabIndex = 48
        Me.Label29.Text = "Dezembro:"
        Me.Label29.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label30
        '
        Me.Label30.BackColor = System.Drawing.SystemColors.Control
        Me.Label30.BackStyle = VBLibrary.VB6BackStyleConstants.[False]
        Me.Label30.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label30.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label30.Location = New System.Drawing.Point(271, 91)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(63, 13)
        Me.Label30.TabIndex = 47
        Me.Label30.Text = "Novembro:"
        Me.Label30.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label31
        '
        Me.Label31.BackColor = System.Drawing.SystemColors.Control
        Me.Label31.BackStyle = VBLibrary.VB6BackStyleConstants.[False]
        Me.Label31.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label31.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label31.Location = New System.Drawing.Point(285, 73)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(49, 13)
        Me.Label31.TabIndex = 46
        Me.Label31.Text = "Outubro:"
        Me.Label31.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label32
        '
        Me.Label32.BackColor = System.Drawing.SystemColors.Control
        Me.Label32.BackStyle = VBLibrary.VB6BackStyleConstants.[False]
        Me.Label32.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label32.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label32.Location = New System.Drawing.Point(274, 55)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(60, 13)
        Me.Label32.TabIndex = 45
        Me.Label32.Text = "Setembro:"
        Me.Label32.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label33
        '
        Me.Label33.BackColor = System.Drawing.SystemColors.Control
        Me.Label33.BackStyle = VBLibrary.VB6BackStyleConstants.[False]
        Me.Label33.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label33.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label33.Location = New System.Drawing.Point(289, 37)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(45, 13)
        Me.Label33.TabIndex = 44
        Me.Label33.Text = "Agosto:"
        Me.Label33.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label34
        '
        Me.Label34.BackColor = System.Drawing.SystemColors.Control
        Me.Label34.BackStyle = VBLibrary.VB6BackStyleConstants.[False]
        Me.Label34.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label34.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label34.Location = New System.Drawing.Point(289, 19)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(45, 13)
        Me.Label34.TabIndex = 43
        Me.Label34.Text = "Julho:"
        Me.Label34.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label35
        '
        Me.Label35.BackColor = System.Drawing.SystemColors.Control
        Me.Label35.BackStyle = VBLibrary.VB6BackStyleConstants.[False]
        Me.Label35.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label35.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label35.Location = New System.Drawing.Point(33, 109)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(45, 13)
        Me.Label35.TabIndex = 42
        Me.Label35.Text = "Junho:"
        Me.Label35.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label36
        '
        Me.Label36.BackColor = System.Drawing.SystemColors.Control
        Me.Label36.BackStyle = VBLibrary.VB6BackStyleConstants.[False]
        Me.Label36.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label36.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label36.Location = New System.Drawing.Point(29, 91)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(49, 13)
        Me.Label36.TabIndex = 41
        Me.Label36.Text = "Maio:"
        Me.Label36.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label37
        '
        Me.Label37.BackColor = System.Drawing.SystemColors.Control
        Me.Label37.BackStyle = VBLibrary.VB6BackStyleConstants.[False]
        Me.Label37.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label37.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label37.Location = New System.Drawing.Point(29, 73)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(49, 13)
        Me.Label37.TabIndex = 40
        Me.Label37.Text = "Abril:"
        Me.Label37.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label38
        '
        Me.Label38.BackColor = System.Drawing.SystemColors.Control
        Me.Label38.BackStyle = VBLibrary.VB6BackStyleConstants.[False]
        Me.Label38.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label38.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label38.Location = New System.Drawing.Point(25, 55)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(53, 13)
        Me.Label38.TabIndex = 39
        Me.Label38.Text = "Março:"
        Me.Label38.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label39
        '
        Me.Label39.BackColor = System.Drawing.SystemColors.Control
        Me.Label39.BackStyle = VBLibrary.VB6BackStyleConstants.[False]
        Me.Label39.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label39.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label39.Location = New System.Drawing.Point(21, 37)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(57, 13)
        Me.Label39.TabIndex = 38
        Me.Label39.Text = "Fevereiro:"
        Me.Label39.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label40
        '
        Me.Label40.BackColor = System.Drawing.SystemColors.Control
        Me.Label40.BackStyle = VBLibrary.VB6BackStyleConstants.[False]
        Me.Label40.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label40.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label40.Location = New System.Drawing.Point(17, 19)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(61, 13)
        Me.Label40.TabIndex = 37
        Me.Label40.Text = "Janeiro:"
        Me.Label40.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'mskcdCatEconomica
        '
        Me.mskcdCatEconomica.Caption = "Natureza da Receita:"
        Me.mskcdCatEconomica.ConsiderNullAsZero = False
        Me.mskcdCatEconomica.DescriptionLength = 25
        Me.mskcdCatEconomica.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdCatEconomica.HelpButton = True
        Me.mskcdCatEconomica.KeyPreview = True
        Me.mskcdCatEconomica.Location = New System.Drawing.Point(4, 148)
        Me.mskcdCatEconomica.MaxLength = 32767
        Me.mskcdCatEconomica.Name = "mskcdCatEconomica"
        Me.mskcdCatEconomica.Size = New System.Drawing.Size(564, 21)
        Me.mskcdCatEconomica.TabIndex = 5
        '
        'mskcdEntidade
        '
        Me.mskcdEntidade.ConsiderNullAsZero = False
        Me.mskcdEntidade.DataType = SUControls.SUMaskDataType.Integer
        Me.mskcdEntidade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdEntidade.HelpButton = True
        Me.mskcdEntidade.KeyPreview = True
        Me.mskcdEntidade.Location = New System.Drawing.Point(116, 72)
        Me.mskcdEntidade.Mask = "##"
        Me.mskcdEntidade.Name = "mskcdEntidade"
        Me.mskcdEntidade.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskcdEntidade.Size = New System.Drawing.Size(41, 21)
        Me.mskcdEntidade.TabIndex = 1
        '
        'mskdtAno
        '
        Me.mskdtAno.ConsiderNullAsZero = False
        Me.mskdtAno.DataType = SUControls.SUMaskDataType.Integer
        Me.mskdtAno.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtAno.KeyPreview = True
        Me.mskdtAno.Location = New System.Drawing.Point(400, 96)
        Me.mskdtAno.Mask = "####"
        Me.mskdtAno.Name = "mskdtAno"
        Me.mskdtAno.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskdtAno.Size = New System.Drawing.Size(37, 21)
        Me.mskdtAno.TabIndex = 3
        '
        'cmbTabela
        '
        Me.cmbTabela.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbTabela.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbTabela.Location = New System.Drawing.Point(116, 96)
        Me.cmbTabela.Name = "cmbTabela"
        Me.cmbTabela.Size = New System.Drawing.Size(173, 21)
        Me.cmbTabela.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cmbTabela.TabIndex = 2
        '
        'cmbidPoder
        '
        Me.cmbidPoder.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbidPoder.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbidPoder.Location = New System.Drawing.Point(116, 44)
        Me.cmbidPoder.Name = "cmbidPoder"
        Me.cmbidPoder.Size = New System.Drawing.Size(173, 21)
        Me.cmbidPoder.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cmbidPoder.TabIndex = 0
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        sbbButtonBarButton1.AccessKey = "G"
        sbbButtonBarButton1.Default = True
        sbbButtonBarButton1.Enabled = False
        sbbButtonBarButton1.Text = "Grava"
        sbbButtonBarButton2.AccessKey = "E"
        sbbButtonBarButton2.Default = True
        sbbButtonBarButton2.Enabled = False
        sbbButtonBarButton2.Text = "Exclui"
        sbbButtonBarButton3.AccessKey = "I"
        sbbButtonBarButton3.Default = True
        sbbButtonBarButton3.Text = "Imprime"
        sbbButtonBarButton4.AccessKey = "L"
        sbbButtonBarButton4.CausesValidation = False
        sbbButtonBarButton4.Default = True
        sbbButtonBarButton4.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(sbbButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(sbbButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(sbbButtonBarButton3)
        Me.sbbButtonBar.Buttons.Add(sbbButtonBarButton4)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(576, 39)
        Me.sbbButtonBar.TabIndex = 30
        '
        'lbldsFuncao
        '
        Me.lbldsFuncao.BackColor = System.Drawing.SystemColors.Control
        Me.lbldsFuncao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbldsFuncao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbldsFuncao.Location = New System.Drawing.Point(164, 128)
        Me.lbldsFuncao.Name = "lbldsFuncao"
        Me.lbldsFuncao.Size = New System.Drawing.Size(377, 13)
        Me.lbldsFuncao.TabIndex = 74
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.SystemColors.Control
        Me.Label5.BackStyle = VBLibrary.VB6BackStyleConstants.[False]
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label5.Location = New System.Drawing.Point(62, 76)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(53, 13)
        Me.Label5.TabIndex = 31
        Me.Label5.Text = "Entidade:"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lbldsEntidade
        '
        Me.lbldsEntidade.BackColor = System.Drawing.SystemColors.Control
        Me.lbldsEntidade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbldsEntidade.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbldsEntidade.Location = New System.Drawing.Point(164, 76)
        Me.lbldsEntidade.Name = "lbldsEntidade"
        Me.lbldsEntidade.Size = New System.Drawing.Size(365, 13)
        Me.lbldsEntidade.TabIndex = 32
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.BackStyle = VBLibrary.VB6BackStyleConstants.[False]
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(65, 100)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(50, 13)
        Me.Label3.TabIndex = 33
        Me.Label3.Text = "Tabela:"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label9
        '
        Me.Label9.BackColor = System.Drawing.SystemColors.Control
        Me.Label9.BackStyle = VBLibrary.VB6BackStyleConstants.[False]
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label9.Location = New System.Drawing.Point(360, 100)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(37, 13)
        Me.Label9.TabIndex = 34
        Me.Label9.Text = "Ano:"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.BackStyle = VBLibrary.VB6BackStyleConstants.[False]
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(48, 48)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(67, 13)
        Me.Label2.TabIndex = 35
        Me.Label2.Text = "Poder:"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cboTipoTransferencia
        '
        Me.cboTipoTransferencia.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTipoTransferencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboTipoTransferencia.Location = New System.Drawing.Point(116, 175)
        Me.cboTipoTransferencia.Name = "cboTipoTransferencia"
        Me.cboTipoTransferencia.Size = New System.Drawing.Size(402, 21)
        Me.cboTipoTransferencia.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboTipoTransferencia.TabIndex = 6
        Me.cboTipoTransferencia.Visible = False
        '
        'lblTipoTransferencia
        '
        Me.lblTipoTransferencia.BackColor = System.Drawing.SystemColors.Control
        Me.lblTipoTransferencia.BackStyle = VBLibrary.VB6BackStyleConstants.[False]
        Me.lblTipoTransferencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTipoTransferencia.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTipoTransferencia.Location = New System.Drawing.Point(1, 177)
        Me.lblTipoTransferencia.Name = "lblTipoTransferencia"
        Me.lblTipoTransferencia.Size = New System.Drawing.Size(114, 13)
        Me.lblTipoTransferencia.TabIndex = 76
        Me.lblTipoTransferencia.Text = "Tipo de Transferência:"
        Me.lblTipoTransferencia.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.lblTipoTransferencia.Visible = False
        '
        'frmRelResultadoPrimarioLRF
        '
        Me.AcceptButton = Me.sbbButtonBar
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(576, 484)
        Me.Controls.Add(Me.cboTipoTransferencia)
        Me.Controls.Add(Me.lblTipoTransferencia)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.mskcdFuncao)
        Me.Controls.Add(Me.fraEmpenhado)
        Me.Controls.Add(Me.FrameMeses)
        Me.Controls.Add(Me.mskcdCatEconomica)
        Me.Controls.Add(Me.mskcdEntidade)
        Me.Controls.Add(Me.mskdtAno)
        Me.Controls.Add(Me.cmbTabela)
        Me.Controls.Add(Me.cmbidPoder)
        Me.Controls.Add(Me.lbldsFuncao)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.lbldsEntidade)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Label2)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(271, 100)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmRelResultadoPrimarioLRF"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Receita e Despesa Anterior"
        CType(Me.mskcdFuncao, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraEmpenhado.ResumeLayout(False)
        CType(Me.txtvlEmpenhado_001, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtvlEmpenhado_002, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtvlEmpenhado_003, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtvlEmpenhado_004, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtvlEmpenhado_005, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtvlEmpenhado_006, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtvlEmpenhado_007, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtvlEmpenhado_008, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtvlEmpenhado_009, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtvlEmpenhado_010, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtvlEmpenhado_011, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtvlEmpenhado_012, System.ComponentModel.ISupportInitialize).EndInit()
        Me.FrameMeses.ResumeLayout(False)
        CType(Me.txtVlReceitaReal_001, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtVlReceitaReal_002, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtVlReceitaReal_003, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtVlReceitaReal_004, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtVlReceitaReal_005, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtVlReceitaReal_006, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtVlReceitaReal_007, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtVlReceitaReal_008, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtVlReceitaReal_009, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtVlReceitaReal_010, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtVlReceitaReal_011, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtVlReceitaReal_012, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdCatEconomica, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdEntidade, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdtAno, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
