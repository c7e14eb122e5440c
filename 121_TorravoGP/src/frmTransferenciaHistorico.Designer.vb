<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTransferenciaHistorico
    Inherits Torravo.GP.frmBase

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

    'Descartar substituições de formulário para limpar a lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Exigido pelo Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmTransferenciaHistorico))
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.CmdBotaoConsultaEspecificaDt = New SUControls.SUFocusButton()
        Me.CmdBotaoConsultaEspecifica = New SUControls.SUFocusButton()
        Me.chkAcerto = New SUControls.SUCheckBox()
        Me.FraDestino = New SUControls.SUFrame()
        Me.MskCdTipoAdmissao = New SUControls.SUMask()
        Me.txtMatricula1 = New SUControls.SUMask()
        Me.cmdConsultaMatricula1 = New SUControls.SUFocusButton()
        Me.mskContrato1 = New SUControls.SUMask()
        Me.mskCdLocal1 = New SUControls.SUMask()
        Me.mskcdFilial1 = New SUControls.SUMask()
        Me.mskcdEmpresa1 = New SUControls.SUMask()
        Me.lblEntrada3 = New SUControls.SULabel()
        Me.Label17 = New SUControls.SULabel()
        Me.lbllotacao1 = New SUControls.SULabel()
        Me.lblMatricula1 = New SUControls.SULabel()
        Me.Label15 = New SUControls.SULabel()
        Me.lblcdFilial1 = New SUControls.SULabel()
        Me.lblcdEmpresa1 = New SUControls.SULabel()
        Me.FraOrigem = New SUControls.SUFrame()
        Me.MskCdTipoDesligamento = New SUControls.SUMask()
        Me.txtMatricula0 = New SUControls.SUMask()
        Me.cmdConsultaMatricula0 = New SUControls.SUFocusButton()
        Me.mskContrato0 = New SUControls.SUMask()
        Me.mskCdLocal0 = New SUControls.SUMask()
        Me.mskcdFilial0 = New SUControls.SUMask()
        Me.mskcdEmpresa0 = New SUControls.SUMask()
        Me.lblSaida2 = New SUControls.SULabel()
        Me.Label16 = New SUControls.SULabel()
        Me.lbllotacao0 = New SUControls.SULabel()
        Me.lblMatricula0 = New SUControls.SULabel()
        Me.Label14 = New SUControls.SULabel()
        Me.lblcdFilial0 = New SUControls.SULabel()
        Me.lblcdEmpresa0 = New SUControls.SULabel()
        Me.cboTpTransferencia = New SUControls.SUComboBox()
        Me.cmdCalendarioUltimo = New SUControls.SUFocusButton()
        Me.cmdCalendarioPrimeiro = New SUControls.SUFocusButton()
        Me.cmdCalendarioAnterior = New SUControls.SUFocusButton()
        Me.cmdCalendarioProximo = New SUControls.SUFocusButton()
        Me.mskdtCompetencia = New SUControls.SUMask()
        Me.mskSqContrato = New SUControls.SUMask()
        Me.txtNmFuncionario = New SUControls.SUMask()
        Me.txtCdMatricula = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.lblLocal = New SUControls.SULabel()
        Me.Label5 = New SUControls.SULabel()
        Me.lblFilial = New SUControls.SULabel()
        Me.Label3 = New SUControls.SULabel()
        Me.lblLota = New SUControls.SULabel()
        Me.lblDtRescisao = New SUControls.SULabel()
        Me.lblDtAdmissao = New SUControls.SULabel()
        Me.Label13 = New SUControls.SULabel()
        Me.lblRescisao = New SUControls.SULabel()
        Me.Label11 = New SUControls.SULabel()
        Me.FraDestino.SuspendLayout()
        CType(Me.MskCdTipoAdmissao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtMatricula1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskContrato1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCdLocal1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdFilial1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdEmpresa1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.FraOrigem.SuspendLayout()
        CType(Me.MskCdTipoDesligamento, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtMatricula0, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskContrato0, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCdLocal0, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdFilial0, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdEmpresa0, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdtCompetencia, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskSqContrato, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNmFuncionario, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtCdMatricula, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'CmdBotaoConsultaEspecificaDt
        '
        Me.CmdBotaoConsultaEspecificaDt.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.CmdBotaoConsultaEspecificaDt.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdBotaoConsultaEspecificaDt.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdBotaoConsultaEspecificaDt.Location = New System.Drawing.Point(286, 87)
        Me.CmdBotaoConsultaEspecificaDt.Name = "CmdBotaoConsultaEspecificaDt"
        Me.CmdBotaoConsultaEspecificaDt.Size = New System.Drawing.Size(17, 19)
        Me.CmdBotaoConsultaEspecificaDt.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.CmdBotaoConsultaEspecificaDt.TabIndex = 74
        Me.CmdBotaoConsultaEspecificaDt.TabStop = False
        Me.CmdBotaoConsultaEspecificaDt.Text = "?"
        Me.CmdBotaoConsultaEspecificaDt.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.CmdBotaoConsultaEspecificaDt.UseVisualStyleBackColor = False
        '
        'CmdBotaoConsultaEspecifica
        '
        Me.CmdBotaoConsultaEspecifica.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.CmdBotaoConsultaEspecifica.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdBotaoConsultaEspecifica.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdBotaoConsultaEspecifica.Location = New System.Drawing.Point(294, 64)
        Me.CmdBotaoConsultaEspecifica.Name = "CmdBotaoConsultaEspecifica"
        Me.CmdBotaoConsultaEspecifica.Size = New System.Drawing.Size(17, 19)
        Me.CmdBotaoConsultaEspecifica.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.CmdBotaoConsultaEspecifica.TabIndex = 73
        Me.CmdBotaoConsultaEspecifica.TabStop = False
        Me.CmdBotaoConsultaEspecifica.Text = "?"
        Me.CmdBotaoConsultaEspecifica.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.CmdBotaoConsultaEspecifica.UseVisualStyleBackColor = False
        '
        'chkAcerto
        '
        Me.chkAcerto.BackColor = System.Drawing.SystemColors.Control
        Me.chkAcerto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkAcerto.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkAcerto.Location = New System.Drawing.Point(236, 115)
        Me.chkAcerto.Name = "chkAcerto"
        Me.chkAcerto.Size = New System.Drawing.Size(83, 18)
        Me.chkAcerto.TabIndex = 9
        Me.chkAcerto.TabStop = False
        Me.chkAcerto.Text = "Acerto"
        Me.chkAcerto.UseVisualStyleBackColor = False
        Me.chkAcerto.Visible = False
        '
        'FraDestino
        '
        Me.FraDestino.BackColor = System.Drawing.SystemColors.Control
        Me.FraDestino.Controls.Add(Me.MskCdTipoAdmissao)
        Me.FraDestino.Controls.Add(Me.txtMatricula1)
        Me.FraDestino.Controls.Add(Me.cmdConsultaMatricula1)
        Me.FraDestino.Controls.Add(Me.mskContrato1)
        Me.FraDestino.Controls.Add(Me.mskCdLocal1)
        Me.FraDestino.Controls.Add(Me.mskcdFilial1)
        Me.FraDestino.Controls.Add(Me.mskcdEmpresa1)
        Me.FraDestino.Controls.Add(Me.lblEntrada3)
        Me.FraDestino.Controls.Add(Me.Label17)
        Me.FraDestino.Controls.Add(Me.lbllotacao1)
        Me.FraDestino.Controls.Add(Me.lblMatricula1)
        Me.FraDestino.Controls.Add(Me.Label15)
        Me.FraDestino.Controls.Add(Me.lblcdFilial1)
        Me.FraDestino.Controls.Add(Me.lblcdEmpresa1)
        Me.FraDestino.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FraDestino.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FraDestino.Location = New System.Drawing.Point(26, 239)
        Me.FraDestino.Name = "FraDestino"
        Me.FraDestino.Size = New System.Drawing.Size(637, 115)
        Me.FraDestino.TabIndex = 21
        Me.FraDestino.TabStop = False
        Me.FraDestino.Text = "Destino"
        '
        'MskCdTipoAdmissao
        '
        Me.MskCdTipoAdmissao.Alignment = SUControls.SUMaskAlignment.Left
        Me.MskCdTipoAdmissao.ConsiderNullAsZero = False
        Me.MskCdTipoAdmissao.DataType = SUControls.SUMaskDataType.Numeric
        Me.MskCdTipoAdmissao.DescriptionLength = 20
        Me.MskCdTipoAdmissao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MskCdTipoAdmissao.HelpButton = True
        Me.MskCdTipoAdmissao.KeyPreview = True
        Me.MskCdTipoAdmissao.Location = New System.Drawing.Point(119, 30)
        Me.MskCdTipoAdmissao.Mask = "##"
        Me.MskCdTipoAdmissao.Name = "MskCdTipoAdmissao"
        Me.MskCdTipoAdmissao.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.MskCdTipoAdmissao.Size = New System.Drawing.Size(290, 20)
        Me.MskCdTipoAdmissao.TabIndex = 26
        '
        'txtMatricula1
        '
        Me.txtMatricula1.ConsiderNullAsZero = False
        Me.txtMatricula1.Enabled = False
        Me.txtMatricula1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMatricula1.KeyPreview = True
        Me.txtMatricula1.Location = New System.Drawing.Point(514, 9)
        Me.txtMatricula1.MaxLength = 8
        Me.txtMatricula1.Name = "txtMatricula1"
        Me.txtMatricula1.Size = New System.Drawing.Size(64, 20)
        Me.txtMatricula1.TabIndex = 23
        '
        'cmdConsultaMatricula1
        '
        Me.cmdConsultaMatricula1.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdConsultaMatricula1.Enabled = False
        Me.cmdConsultaMatricula1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdConsultaMatricula1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdConsultaMatricula1.Image = CType(resources.GetObject("cmdConsultaMatricula1.Image"), System.Drawing.Image)
        Me.cmdConsultaMatricula1.Location = New System.Drawing.Point(599, 9)
        Me.cmdConsultaMatricula1.Name = "cmdConsultaMatricula1"
        Me.cmdConsultaMatricula1.Picture = CType(resources.GetObject("cmdConsultaMatricula1.Picture"), System.Drawing.Image)
        Me.cmdConsultaMatricula1.Size = New System.Drawing.Size(17, 19)
        Me.cmdConsultaMatricula1.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdConsultaMatricula1.TabIndex = 25
        Me.cmdConsultaMatricula1.TabStop = False
        Me.cmdConsultaMatricula1.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdConsultaMatricula1.UseVisualStyleBackColor = False
        '
        'mskContrato1
        '
        Me.mskContrato1.ConsiderNullAsZero = False
        Me.mskContrato1.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskContrato1.Enabled = False
        Me.mskContrato1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskContrato1.KeyPreview = True
        Me.mskContrato1.Location = New System.Drawing.Point(577, 9)
        Me.mskContrato1.Mask = "##"
        Me.mskContrato1.Name = "mskContrato1"
        Me.mskContrato1.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskContrato1.Size = New System.Drawing.Size(21, 20)
        Me.mskContrato1.TabIndex = 24
        '
        'mskCdLocal1
        '
        Me.mskCdLocal1.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskCdLocal1.ConsiderNullAsZero = False
        Me.mskCdLocal1.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskCdLocal1.DescriptionLength = 20
        Me.mskCdLocal1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdLocal1.HelpButton = True
        Me.mskCdLocal1.KeyPreview = True
        Me.mskCdLocal1.Location = New System.Drawing.Point(119, 72)
        Me.mskCdLocal1.Mask = "####"
        Me.mskCdLocal1.Name = "mskCdLocal1"
        Me.mskCdLocal1.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskCdLocal1.Size = New System.Drawing.Size(290, 20)
        Me.mskCdLocal1.TabIndex = 30
        '
        'mskcdFilial1
        '
        Me.mskcdFilial1.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskcdFilial1.ConsiderNullAsZero = False
        Me.mskcdFilial1.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskcdFilial1.DescriptionLength = 20
        Me.mskcdFilial1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdFilial1.HelpButton = True
        Me.mskcdFilial1.KeyPreview = True
        Me.mskcdFilial1.Location = New System.Drawing.Point(119, 51)
        Me.mskcdFilial1.Mask = "###"
        Me.mskcdFilial1.Name = "mskcdFilial1"
        Me.mskcdFilial1.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskcdFilial1.Size = New System.Drawing.Size(290, 20)
        Me.mskcdFilial1.TabIndex = 28
        '
        'mskcdEmpresa1
        '
        Me.mskcdEmpresa1.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskcdEmpresa1.ConsiderNullAsZero = False
        Me.mskcdEmpresa1.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskcdEmpresa1.DescriptionLength = 20
        Me.mskcdEmpresa1.Enabled = False
        Me.mskcdEmpresa1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdEmpresa1.HelpButton = True
        Me.mskcdEmpresa1.KeyPreview = True
        Me.mskcdEmpresa1.Location = New System.Drawing.Point(119, 9)
        Me.mskcdEmpresa1.Mask = "####"
        Me.mskcdEmpresa1.Name = "mskcdEmpresa1"
        Me.mskcdEmpresa1.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskcdEmpresa1.Size = New System.Drawing.Size(290, 20)
        Me.mskcdEmpresa1.TabIndex = 21
        '
        'lblEntrada3
        '
        Me.lblEntrada3.BackColor = System.Drawing.SystemColors.Control
        Me.lblEntrada3.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lblEntrada3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEntrada3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblEntrada3.Location = New System.Drawing.Point(15, 32)
        Me.lblEntrada3.Name = "lblEntrada3"
        Me.lblEntrada3.Size = New System.Drawing.Size(100, 17)
        Me.lblEntrada3.TabIndex = 1
        Me.lblEntrada3.Text = "Código da Entrada:"
        Me.lblEntrada3.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label17
        '
        Me.Label17.BackColor = System.Drawing.SystemColors.Control
        Me.Label17.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label17.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label17.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label17.Location = New System.Drawing.Point(41, 94)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(75, 16)
        Me.Label17.TabIndex = 5
        Me.Label17.Text = "Lotação:"
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lbllotacao1
        '
        Me.lbllotacao1.BackColor = System.Drawing.SystemColors.Control
        Me.lbllotacao1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbllotacao1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbllotacao1.Location = New System.Drawing.Point(120, 95)
        Me.lbllotacao1.Name = "lbllotacao1"
        Me.lbllotacao1.Size = New System.Drawing.Size(408, 18)
        Me.lbllotacao1.TabIndex = 72
        '
        'lblMatricula1
        '
        Me.lblMatricula1.AutoSize = True
        Me.lblMatricula1.BackColor = System.Drawing.SystemColors.Control
        Me.lblMatricula1.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lblMatricula1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMatricula1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblMatricula1.Location = New System.Drawing.Point(417, 13)
        Me.lblMatricula1.Name = "lblMatricula1"
        Me.lblMatricula1.Size = New System.Drawing.Size(100, 13)
        Me.lblMatricula1.TabIndex = 71
        Me.lblMatricula1.Text = "Matrícula/Contrato:"
        Me.lblMatricula1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label15
        '
        Me.Label15.BackColor = System.Drawing.SystemColors.Control
        Me.Label15.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label15.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label15.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label15.Location = New System.Drawing.Point(41, 76)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(75, 16)
        Me.Label15.TabIndex = 68
        Me.Label15.Text = "Local:"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblcdFilial1
        '
        Me.lblcdFilial1.BackColor = System.Drawing.SystemColors.Control
        Me.lblcdFilial1.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lblcdFilial1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblcdFilial1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblcdFilial1.Location = New System.Drawing.Point(87, 55)
        Me.lblcdFilial1.Name = "lblcdFilial1"
        Me.lblcdFilial1.Size = New System.Drawing.Size(29, 13)
        Me.lblcdFilial1.TabIndex = 64
        Me.lblcdFilial1.Text = "Filial:"
        Me.lblcdFilial1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblcdEmpresa1
        '
        Me.lblcdEmpresa1.BackColor = System.Drawing.SystemColors.Control
        Me.lblcdEmpresa1.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lblcdEmpresa1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblcdEmpresa1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblcdEmpresa1.Location = New System.Drawing.Point(62, 10)
        Me.lblcdEmpresa1.Name = "lblcdEmpresa1"
        Me.lblcdEmpresa1.Size = New System.Drawing.Size(54, 13)
        Me.lblcdEmpresa1.TabIndex = 60
        Me.lblcdEmpresa1.Text = "Empresa:"
        Me.lblcdEmpresa1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'FraOrigem
        '
        Me.FraOrigem.BackColor = System.Drawing.SystemColors.Control
        Me.FraOrigem.Controls.Add(Me.MskCdTipoDesligamento)
        Me.FraOrigem.Controls.Add(Me.txtMatricula0)
        Me.FraOrigem.Controls.Add(Me.cmdConsultaMatricula0)
        Me.FraOrigem.Controls.Add(Me.mskContrato0)
        Me.FraOrigem.Controls.Add(Me.mskCdLocal0)
        Me.FraOrigem.Controls.Add(Me.mskcdFilial0)
        Me.FraOrigem.Controls.Add(Me.mskcdEmpresa0)
        Me.FraOrigem.Controls.Add(Me.lblSaida2)
        Me.FraOrigem.Controls.Add(Me.Label16)
        Me.FraOrigem.Controls.Add(Me.lbllotacao0)
        Me.FraOrigem.Controls.Add(Me.lblMatricula0)
        Me.FraOrigem.Controls.Add(Me.Label14)
        Me.FraOrigem.Controls.Add(Me.lblcdFilial0)
        Me.FraOrigem.Controls.Add(Me.lblcdEmpresa0)
        Me.FraOrigem.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FraOrigem.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FraOrigem.Location = New System.Drawing.Point(26, 131)
        Me.FraOrigem.Name = "FraOrigem"
        Me.FraOrigem.Size = New System.Drawing.Size(637, 113)
        Me.FraOrigem.TabIndex = 10
        Me.FraOrigem.TabStop = False
        Me.FraOrigem.Text = "Origem"
        '
        'MskCdTipoDesligamento
        '
        Me.MskCdTipoDesligamento.Alignment = SUControls.SUMaskAlignment.Left
        Me.MskCdTipoDesligamento.ConsiderNullAsZero = False
        Me.MskCdTipoDesligamento.DataType = SUControls.SUMaskDataType.Numeric
        Me.MskCdTipoDesligamento.DescriptionLength = 20
        Me.MskCdTipoDesligamento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MskCdTipoDesligamento.HelpButton = True
        Me.MskCdTipoDesligamento.KeyPreview = True
        Me.MskCdTipoDesligamento.Location = New System.Drawing.Point(117, 30)
        Me.MskCdTipoDesligamento.Mask = "##"
        Me.MskCdTipoDesligamento.Name = "MskCdTipoDesligamento"
        Me.MskCdTipoDesligamento.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.MskCdTipoDesligamento.Size = New System.Drawing.Size(292, 20)
        Me.MskCdTipoDesligamento.TabIndex = 15
        '
        'txtMatricula0
        '
        Me.txtMatricula0.ConsiderNullAsZero = False
        Me.txtMatricula0.Enabled = False
        Me.txtMatricula0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMatricula0.KeyPreview = True
        Me.txtMatricula0.Location = New System.Drawing.Point(513, 9)
        Me.txtMatricula0.MaxLength = 8
        Me.txtMatricula0.Name = "txtMatricula0"
        Me.txtMatricula0.Size = New System.Drawing.Size(64, 20)
        Me.txtMatricula0.TabIndex = 12
        '
        'cmdConsultaMatricula0
        '
        Me.cmdConsultaMatricula0.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdConsultaMatricula0.Enabled = False
        Me.cmdConsultaMatricula0.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdConsultaMatricula0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdConsultaMatricula0.Image = CType(resources.GetObject("cmdConsultaMatricula0.Image"), System.Drawing.Image)
        Me.cmdConsultaMatricula0.Location = New System.Drawing.Point(598, 9)
        Me.cmdConsultaMatricula0.Name = "cmdConsultaMatricula0"
        Me.cmdConsultaMatricula0.Picture = CType(resources.GetObject("cmdConsultaMatricula0.Picture"), System.Drawing.Image)
        Me.cmdConsultaMatricula0.Size = New System.Drawing.Size(17, 19)
        Me.cmdConsultaMatricula0.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdConsultaMatricula0.TabIndex = 14
        Me.cmdConsultaMatricula0.TabStop = False
        Me.cmdConsultaMatricula0.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdConsultaMatricula0.UseVisualStyleBackColor = False
        '
        'mskContrato0
        '
        Me.mskContrato0.ConsiderNullAsZero = False
        Me.mskContrato0.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskContrato0.Enabled = False
        Me.mskContrato0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskContrato0.KeyPreview = True
        Me.mskContrato0.Location = New System.Drawing.Point(576, 9)
        Me.mskContrato0.Mask = "##"
        Me.mskContrato0.Name = "mskContrato0"
        Me.mskContrato0.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskContrato0.Size = New System.Drawing.Size(21, 20)
        Me.mskContrato0.TabIndex = 13
        '
        'mskCdLocal0
        '
        Me.mskCdLocal0.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskCdLocal0.ConsiderNullAsZero = False
        Me.mskCdLocal0.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskCdLocal0.DescriptionLength = 20
        Me.mskCdLocal0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdLocal0.HelpButton = True
        Me.mskCdLocal0.KeyPreview = True
        Me.mskCdLocal0.Location = New System.Drawing.Point(117, 72)
        Me.mskCdLocal0.Mask = "####"
        Me.mskCdLocal0.Name = "mskCdLocal0"
        Me.mskCdLocal0.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskCdLocal0.Size = New System.Drawing.Size(292, 20)
        Me.mskCdLocal0.TabIndex = 19
        '
        'mskcdFilial0
        '
        Me.mskcdFilial0.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskcdFilial0.ConsiderNullAsZero = False
        Me.mskcdFilial0.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskcdFilial0.DescriptionLength = 20
        Me.mskcdFilial0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdFilial0.HelpButton = True
        Me.mskcdFilial0.KeyPreview = True
        Me.mskcdFilial0.Location = New System.Drawing.Point(117, 51)
        Me.mskcdFilial0.Mask = "###"
        Me.mskcdFilial0.Name = "mskcdFilial0"
        Me.mskcdFilial0.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskcdFilial0.Size = New System.Drawing.Size(292, 20)
        Me.mskcdFilial0.TabIndex = 17
        '
        'mskcdEmpresa0
        '
        Me.mskcdEmpresa0.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskcdEmpresa0.ConsiderNullAsZero = False
        Me.mskcdEmpresa0.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskcdEmpresa0.DescriptionLength = 20
        Me.mskcdEmpresa0.Enabled = False
        Me.mskcdEmpresa0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdEmpresa0.HelpButton = True
        Me.mskcdEmpresa0.KeyPreview = True
        Me.mskcdEmpresa0.Location = New System.Drawing.Point(117, 9)
        Me.mskcdEmpresa0.Mask = "####"
        Me.mskcdEmpresa0.Name = "mskcdEmpresa0"
        Me.mskcdEmpresa0.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskcdEmpresa0.Size = New System.Drawing.Size(292, 20)
        Me.mskcdEmpresa0.TabIndex = 10
        '
        'lblSaida2
        '
        Me.lblSaida2.BackColor = System.Drawing.SystemColors.Control
        Me.lblSaida2.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lblSaida2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSaida2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSaida2.Location = New System.Drawing.Point(19, 33)
        Me.lblSaida2.Name = "lblSaida2"
        Me.lblSaida2.Size = New System.Drawing.Size(95, 17)
        Me.lblSaida2.TabIndex = 7
        Me.lblSaida2.Text = "Código da Saída:"
        Me.lblSaida2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label16
        '
        Me.Label16.BackColor = System.Drawing.SystemColors.Control
        Me.Label16.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label16.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label16.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label16.Location = New System.Drawing.Point(34, 94)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(80, 16)
        Me.Label16.TabIndex = 27
        Me.Label16.Text = "Lotação:"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lbllotacao0
        '
        Me.lbllotacao0.BackColor = System.Drawing.SystemColors.Control
        Me.lbllotacao0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbllotacao0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbllotacao0.Location = New System.Drawing.Point(117, 96)
        Me.lbllotacao0.Name = "lbllotacao0"
        Me.lbllotacao0.Size = New System.Drawing.Size(412, 18)
        Me.lbllotacao0.TabIndex = 32
        '
        'lblMatricula0
        '
        Me.lblMatricula0.AutoSize = True
        Me.lblMatricula0.BackColor = System.Drawing.SystemColors.Control
        Me.lblMatricula0.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lblMatricula0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMatricula0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblMatricula0.Location = New System.Drawing.Point(415, 13)
        Me.lblMatricula0.Name = "lblMatricula0"
        Me.lblMatricula0.Size = New System.Drawing.Size(100, 13)
        Me.lblMatricula0.TabIndex = 70
        Me.lblMatricula0.Text = "Matrícula/Contrato:"
        Me.lblMatricula0.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label14
        '
        Me.Label14.BackColor = System.Drawing.SystemColors.Control
        Me.Label14.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label14.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label14.Location = New System.Drawing.Point(34, 76)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(80, 16)
        Me.Label14.TabIndex = 66
        Me.Label14.Text = "Local:"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblcdFilial0
        '
        Me.lblcdFilial0.BackColor = System.Drawing.SystemColors.Control
        Me.lblcdFilial0.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lblcdFilial0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblcdFilial0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblcdFilial0.Location = New System.Drawing.Point(83, 56)
        Me.lblcdFilial0.Name = "lblcdFilial0"
        Me.lblcdFilial0.Size = New System.Drawing.Size(31, 13)
        Me.lblcdFilial0.TabIndex = 62
        Me.lblcdFilial0.Text = "Filial:"
        Me.lblcdFilial0.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblcdEmpresa0
        '
        Me.lblcdEmpresa0.BackColor = System.Drawing.SystemColors.Control
        Me.lblcdEmpresa0.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lblcdEmpresa0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblcdEmpresa0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblcdEmpresa0.Location = New System.Drawing.Point(59, 10)
        Me.lblcdEmpresa0.Name = "lblcdEmpresa0"
        Me.lblcdEmpresa0.Size = New System.Drawing.Size(54, 13)
        Me.lblcdEmpresa0.TabIndex = 59
        Me.lblcdEmpresa0.Text = "Empresa:"
        Me.lblcdEmpresa0.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cboTpTransferencia
        '
        Me.cboTpTransferencia.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTpTransferencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboTpTransferencia.Location = New System.Drawing.Point(121, 109)
        Me.cboTpTransferencia.Name = "cboTpTransferencia"
        Me.cboTpTransferencia.Size = New System.Drawing.Size(97, 21)
        Me.cboTpTransferencia.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboTpTransferencia.TabIndex = 8
        '
        'cmdCalendarioUltimo
        '
        Me.cmdCalendarioUltimo.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdCalendarioUltimo.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdCalendarioUltimo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCalendarioUltimo.Image = CType(resources.GetObject("cmdCalendarioUltimo.Image"), System.Drawing.Image)
        Me.cmdCalendarioUltimo.Location = New System.Drawing.Point(269, 87)
        Me.cmdCalendarioUltimo.Name = "cmdCalendarioUltimo"
        Me.cmdCalendarioUltimo.Picture = CType(resources.GetObject("cmdCalendarioUltimo.Picture"), System.Drawing.Image)
        Me.cmdCalendarioUltimo.Size = New System.Drawing.Size(17, 19)
        Me.cmdCalendarioUltimo.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdCalendarioUltimo.TabIndex = 43
        Me.cmdCalendarioUltimo.TabStop = False
        Me.cmdCalendarioUltimo.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdCalendarioUltimo.UseVisualStyleBackColor = False
        '
        'cmdCalendarioPrimeiro
        '
        Me.cmdCalendarioPrimeiro.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdCalendarioPrimeiro.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdCalendarioPrimeiro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCalendarioPrimeiro.Image = CType(resources.GetObject("cmdCalendarioPrimeiro.Image"), System.Drawing.Image)
        Me.cmdCalendarioPrimeiro.Location = New System.Drawing.Point(221, 87)
        Me.cmdCalendarioPrimeiro.Name = "cmdCalendarioPrimeiro"
        Me.cmdCalendarioPrimeiro.Picture = CType(resources.GetObject("cmdCalendarioPrimeiro.Picture"), System.Drawing.Image)
        Me.cmdCalendarioPrimeiro.Size = New System.Drawing.Size(17, 19)
        Me.cmdCalendarioPrimeiro.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdCalendarioPrimeiro.TabIndex = 44
        Me.cmdCalendarioPrimeiro.TabStop = False
        Me.cmdCalendarioPrimeiro.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdCalendarioPrimeiro.UseVisualStyleBackColor = False
        '
        'cmdCalendarioAnterior
        '
        Me.cmdCalendarioAnterior.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdCalendarioAnterior.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdCalendarioAnterior.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCalendarioAnterior.Image = CType(resources.GetObject("cmdCalendarioAnterior.Image"), System.Drawing.Image)
        Me.cmdCalendarioAnterior.Location = New System.Drawing.Point(237, 87)
        Me.cmdCalendarioAnterior.Name = "cmdCalendarioAnterior"
        Me.cmdCalendarioAnterior.Picture = CType(resources.GetObject("cmdCalendarioAnterior.Picture"), System.Drawing.Image)
        Me.cmdCalendarioAnterior.Size = New System.Drawing.Size(17, 19)
        Me.cmdCalendarioAnterior.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdCalendarioAnterior.TabIndex = 45
        Me.cmdCalendarioAnterior.TabStop = False
        Me.cmdCalendarioAnterior.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdCalendarioAnterior.UseVisualStyleBackColor = False
        '
        'cmdCalendarioProximo
        '
        Me.cmdCalendarioProximo.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdCalendarioProximo.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdCalendarioProximo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCalendarioProximo.Image = CType(resources.GetObject("cmdCalendarioProximo.Image"), System.Drawing.Image)
        Me.cmdCalendarioProximo.Location = New System.Drawing.Point(253, 87)
        Me.cmdCalendarioProximo.Name = "cmdCalendarioProximo"
        Me.cmdCalendarioProximo.Picture = CType(resources.GetObject("cmdCalendarioProximo.Picture"), System.Drawing.Image)
        Me.cmdCalendarioProximo.Size = New System.Drawing.Size(17, 19)
        Me.cmdCalendarioProximo.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdCalendarioProximo.TabIndex = 46
        Me.cmdCalendarioProximo.TabStop = False
        Me.cmdCalendarioProximo.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdCalendarioProximo.UseVisualStyleBackColor = False
        '
        'mskdtCompetencia
        '
        Me.mskdtCompetencia.Caption = "Data de Competência:"
        Me.mskdtCompetencia.ConsiderNullAsZero = False
        Me.mskdtCompetencia.DataType = SUControls.SUMaskDataType.DateTime
        Me.mskdtCompetencia.Enabled = False
        Me.mskdtCompetencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtCompetencia.HelpButton = True
        Me.mskdtCompetencia.KeyPreview = True
        Me.mskdtCompetencia.Location = New System.Drawing.Point(4, 87)
        Me.mskdtCompetencia.Mask = "DD/MM/YYYY"
        Me.mskdtCompetencia.Name = "mskdtCompetencia"
        Me.mskdtCompetencia.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskdtCompetencia.Size = New System.Drawing.Size(217, 20)
        Me.mskdtCompetencia.TabIndex = 6
        Me.mskdtCompetencia.Version = SUControls.SUMaskButton.HelpButton
        '
        'mskSqContrato
        '
        Me.mskSqContrato.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskSqContrato.Caption = "Contrato:"
        Me.mskSqContrato.ConsiderNullAsZero = False
        Me.mskSqContrato.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskSqContrato.Enabled = False
        Me.mskSqContrato.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskSqContrato.KeyPreview = True
        Me.mskSqContrato.Location = New System.Drawing.Point(214, 64)
        Me.mskSqContrato.Mask = "##"
        Me.mskSqContrato.Name = "mskSqContrato"
        Me.mskSqContrato.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskSqContrato.Size = New System.Drawing.Size(74, 20)
        Me.mskSqContrato.TabIndex = 4
        '
        'txtNmFuncionario
        '
        Me.txtNmFuncionario.Caption = "Pessoa:"
        Me.txtNmFuncionario.ConsiderNullAsZero = False
        Me.txtNmFuncionario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNmFuncionario.HelpButton = True
        Me.txtNmFuncionario.KeyPreview = True
        Me.txtNmFuncionario.Location = New System.Drawing.Point(72, 41)
        Me.txtNmFuncionario.MaxLength = 50
        Me.txtNmFuncionario.Name = "txtNmFuncionario"
        Me.txtNmFuncionario.Size = New System.Drawing.Size(436, 20)
        Me.txtNmFuncionario.TabIndex = 0
        '
        'txtCdMatricula
        '
        Me.txtCdMatricula.Caption = "Matrícula:"
        Me.txtCdMatricula.ConsiderNullAsZero = False
        Me.txtCdMatricula.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCdMatricula.HelpButton = True
        Me.txtCdMatricula.KeyPreview = True
        Me.txtCdMatricula.Location = New System.Drawing.Point(64, 64)
        Me.txtCdMatricula.MaxLength = 8
        Me.txtCdMatricula.Name = "txtCdMatricula"
        Me.txtCdMatricula.Size = New System.Drawing.Size(139, 20)
        Me.txtCdMatricula.TabIndex = 2
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SUButtonBarButton1.AccessKey = "G"
        SUButtonBarButton1.Default = True
        SUButtonBarButton1.Text = "Grava"
        SUButtonBarButton2.AccessKey = "E"
        SUButtonBarButton2.CausesValidation = False
        SUButtonBarButton2.Default = True
        SUButtonBarButton2.Text = "Exclui"
        SUButtonBarButton3.AccessKey = "I"
        SUButtonBarButton3.Default = True
        SUButtonBarButton3.Text = "Imprime"
        SUButtonBarButton4.AccessKey = "L"
        SUButtonBarButton4.CausesValidation = False
        SUButtonBarButton4.Default = True
        SUButtonBarButton4.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton3)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton4)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(669, 39)
        Me.sbbButtonBar.TabIndex = 33
        '
        'lblLocal
        '
        Me.lblLocal.BackColor = System.Drawing.SystemColors.Control
        Me.lblLocal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLocal.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblLocal.Location = New System.Drawing.Point(376, 101)
        Me.lblLocal.Name = "lblLocal"
        Me.lblLocal.Size = New System.Drawing.Size(285, 15)
        Me.lblLocal.TabIndex = 34
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.SystemColors.Control
        Me.Label5.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label5.Location = New System.Drawing.Point(307, 91)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(62, 17)
        Me.Label5.TabIndex = 51
        Me.Label5.Text = "Filial/Local:"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblFilial
        '
        Me.lblFilial.BackColor = System.Drawing.SystemColors.Control
        Me.lblFilial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFilial.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblFilial.Location = New System.Drawing.Point(376, 86)
        Me.lblFilial.Name = "lblFilial"
        Me.lblFilial.Size = New System.Drawing.Size(285, 15)
        Me.lblFilial.TabIndex = 52
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(317, 116)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(55, 17)
        Me.Label3.TabIndex = 53
        Me.Label3.Text = "Lotação:"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblLota
        '
        Me.lblLota.BackColor = System.Drawing.SystemColors.Control
        Me.lblLota.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLota.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblLota.Location = New System.Drawing.Point(375, 118)
        Me.lblLota.Name = "lblLota"
        Me.lblLota.Size = New System.Drawing.Size(288, 15)
        Me.lblLota.TabIndex = 54
        '
        'lblDtRescisao
        '
        Me.lblDtRescisao.BackColor = System.Drawing.SystemColors.Control
        Me.lblDtRescisao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDtRescisao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDtRescisao.Location = New System.Drawing.Point(413, 66)
        Me.lblDtRescisao.Name = "lblDtRescisao"
        Me.lblDtRescisao.Size = New System.Drawing.Size(77, 15)
        Me.lblDtRescisao.TabIndex = 35
        '
        'lblDtAdmissao
        '
        Me.lblDtAdmissao.BackColor = System.Drawing.SystemColors.Control
        Me.lblDtAdmissao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDtAdmissao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDtAdmissao.Location = New System.Drawing.Point(588, 66)
        Me.lblDtAdmissao.Name = "lblDtAdmissao"
        Me.lblDtAdmissao.Size = New System.Drawing.Size(76, 15)
        Me.lblDtAdmissao.TabIndex = 36
        '
        'Label13
        '
        Me.Label13.BackColor = System.Drawing.SystemColors.Control
        Me.Label13.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label13.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label13.Location = New System.Drawing.Point(493, 66)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(96, 17)
        Me.Label13.TabIndex = 37
        Me.Label13.Text = "Data de Admissão:"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblRescisao
        '
        Me.lblRescisao.BackColor = System.Drawing.SystemColors.Control
        Me.lblRescisao.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lblRescisao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRescisao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblRescisao.Location = New System.Drawing.Point(329, 66)
        Me.lblRescisao.Name = "lblRescisao"
        Me.lblRescisao.Size = New System.Drawing.Size(81, 17)
        Me.lblRescisao.TabIndex = 38
        Me.lblRescisao.Text = "Data Rescisão:"
        Me.lblRescisao.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label11
        '
        Me.Label11.BackColor = System.Drawing.SystemColors.Control
        Me.Label11.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label11.Location = New System.Drawing.Point(4, 114)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(115, 17)
        Me.Label11.TabIndex = 55
        Me.Label11.Text = "Tipo de Transferência:"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'frmTransferenciaHistorico
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(669, 355)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.CmdBotaoConsultaEspecificaDt)
        Me.Controls.Add(Me.CmdBotaoConsultaEspecifica)
        Me.Controls.Add(Me.chkAcerto)
        Me.Controls.Add(Me.FraDestino)
        Me.Controls.Add(Me.FraOrigem)
        Me.Controls.Add(Me.cboTpTransferencia)
        Me.Controls.Add(Me.cmdCalendarioUltimo)
        Me.Controls.Add(Me.cmdCalendarioPrimeiro)
        Me.Controls.Add(Me.cmdCalendarioAnterior)
        Me.Controls.Add(Me.cmdCalendarioProximo)
        Me.Controls.Add(Me.mskdtCompetencia)
        Me.Controls.Add(Me.mskSqContrato)
        Me.Controls.Add(Me.txtNmFuncionario)
        Me.Controls.Add(Me.txtCdMatricula)
        Me.Controls.Add(Me.lblLocal)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.lblFilial)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.lblLota)
        Me.Controls.Add(Me.lblDtRescisao)
        Me.Controls.Add(Me.lblDtAdmissao)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.lblRescisao)
        Me.Controls.Add(Me.Label11)
        Me.HelpContextID = 208000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(179, 391)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmTransferenciaHistorico"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Histórico"
        Me.FraDestino.ResumeLayout(False)
        Me.FraDestino.PerformLayout()
        CType(Me.MskCdTipoAdmissao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtMatricula1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskContrato1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCdLocal1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdFilial1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdEmpresa1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.FraOrigem.ResumeLayout(False)
        Me.FraOrigem.PerformLayout()
        CType(Me.MskCdTipoDesligamento, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtMatricula0, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskContrato0, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCdLocal0, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdFilial0, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdEmpresa0, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdtCompetencia, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskSqContrato, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNmFuncionario, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtCdMatricula, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents CmdBotaoConsultaEspecificaDt As SUControls.SUFocusButton
    Public WithEvents CmdBotaoConsultaEspecifica As SUControls.SUFocusButton
    Public WithEvents chkAcerto As SUControls.SUCheckBox
    Public WithEvents FraDestino As SUControls.SUFrame
    Public WithEvents MskCdTipoAdmissao As SUControls.SUMask
    Public WithEvents txtMatricula1 As SUControls.SUMask
    Public WithEvents cmdConsultaMatricula1 As SUControls.SUFocusButton
    Public WithEvents mskContrato1 As SUControls.SUMask
    Public WithEvents mskCdLocal1 As SUControls.SUMask
    Public WithEvents mskcdFilial1 As SUControls.SUMask
    Public WithEvents mskcdEmpresa1 As SUControls.SUMask
    Public WithEvents lblEntrada3 As SUControls.SULabel
    Public WithEvents Label17 As SUControls.SULabel
    Public WithEvents lbllotacao1 As SUControls.SULabel
    Public WithEvents lblMatricula1 As SUControls.SULabel
    Public WithEvents Label15 As SUControls.SULabel
    Public WithEvents lblcdFilial1 As SUControls.SULabel
    Public WithEvents lblcdEmpresa1 As SUControls.SULabel
    Public WithEvents FraOrigem As SUControls.SUFrame
    Public WithEvents MskCdTipoDesligamento As SUControls.SUMask
    Public WithEvents txtMatricula0 As SUControls.SUMask
    Public WithEvents cmdConsultaMatricula0 As SUControls.SUFocusButton
    Public WithEvents mskContrato0 As SUControls.SUMask
    Public WithEvents mskCdLocal0 As SUControls.SUMask
    Public WithEvents mskcdFilial0 As SUControls.SUMask
    Public WithEvents mskcdEmpresa0 As SUControls.SUMask
    Public WithEvents lblSaida2 As SUControls.SULabel
    Public WithEvents Label16 As SUControls.SULabel
    Public WithEvents lbllotacao0 As SUControls.SULabel
    Public WithEvents lblMatricula0 As SUControls.SULabel
    Public WithEvents Label14 As SUControls.SULabel
    Public WithEvents lblcdFilial0 As SUControls.SULabel
    Public WithEvents lblcdEmpresa0 As SUControls.SULabel
    Public WithEvents cboTpTransferencia As SUControls.SUComboBox
    Public WithEvents cmdCalendarioUltimo As SUControls.SUFocusButton
    Public WithEvents cmdCalendarioPrimeiro As SUControls.SUFocusButton
    Public WithEvents cmdCalendarioAnterior As SUControls.SUFocusButton
    Public WithEvents cmdCalendarioProximo As SUControls.SUFocusButton
    Public WithEvents mskdtCompetencia As SUControls.SUMask
    Public WithEvents mskSqContrato As SUControls.SUMask
    Public WithEvents txtNmFuncionario As SUControls.SUMask
    Public WithEvents txtCdMatricula As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents lblLocal As SUControls.SULabel
    Public WithEvents Label5 As SUControls.SULabel
    Public WithEvents lblFilial As SUControls.SULabel
    Public WithEvents Label3 As SUControls.SULabel
    Public WithEvents lblLota As SUControls.SULabel
    Public WithEvents lblDtRescisao As SUControls.SULabel
    Public WithEvents lblDtAdmissao As SUControls.SULabel
    Public WithEvents Label13 As SUControls.SULabel
    Public WithEvents lblRescisao As SUControls.SULabel
    Public WithEvents Label11 As SUControls.SULabel

End Class
