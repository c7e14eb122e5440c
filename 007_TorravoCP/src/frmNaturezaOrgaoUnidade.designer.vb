Partial Class frmNaturezaOrgaoUnidade
    Inherits SUControls.SUForm

#Region "Windows Form Designer generated code "
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmNaturezaOrgaoUnidade))
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.fra91 = New SUControls.SUFrame()
        Me.chkIntra = New SUControls.SUCheckBox()
        Me.Frame3D1 = New SUControls.SUFrame()
        Me.mskNrPaginaInicial = New SUControls.SUMask()
        Me.Label2 = New SUControls.SULabel()
        Me.fraNivel = New SUControls.SUFrame()
        Me.spnNivel = New VBLibrary.VB6UpDown()
        Me.mskcdNivel = New SUControls.SUMask()
        Me.Label1 = New SUControls.SULabel()
        Me.fraUnidadeGestora = New SUControls.SUFrame()
        Me.mskcdUG = New SUControls.SUMask()
        Me.fraListar = New SUControls.SUFrame()
        Me.optListar_003 = New SUControls.SUOptionButton()
        Me.optListar_002 = New SUControls.SUOptionButton()
        Me.optListar_001 = New SUControls.SUOptionButton()
        Me.optListar_000 = New SUControls.SUOptionButton()
        Me.fraOrgaoUnidade = New SUControls.SUFrame()
        Me.mskCdOrgao = New SUControls.SUMask()
        Me.mskCdUnidade = New SUControls.SUMask()
        Me.mskcdDepartamento = New SUControls.SUMask()
        Me.lblmskDepartamento = New SUControls.SULabel()
        Me.fraPeriodo = New SUControls.SUFrame()
        Me.mskDtMesInicial = New SUControls.SUMask()
        Me.mskDtMesFinal = New SUControls.SUMask()
        Me.SpndtMesInicial = New VBLibrary.VB6UpDown()
        Me.SpndtMesFinal = New VBLibrary.VB6UpDown()
        Me.lblDsMesExtenso = New SUControls.SULabel()
        Me.fraOpcao = New SUControls.SUFrame()
        Me.optOpcaoRelatorio_001 = New SUControls.SUOptionButton()
        Me.optOpcaoRelatorio_005 = New SUControls.SUOptionButton()
        Me.optOpcaoRelatorio_000 = New SUControls.SUOptionButton()
        Me.optOpcaoRelatorio_002 = New SUControls.SUOptionButton()
        Me.optOpcaoRelatorio_003 = New SUControls.SUOptionButton()
        Me.optOpcaoRelatorio_004 = New SUControls.SUOptionButton()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.fra91.SuspendLayout()
        Me.Frame3D1.SuspendLayout()
        CType(Me.mskNrPaginaInicial, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraNivel.SuspendLayout()
        CType(Me.spnNivel, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdNivel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraUnidadeGestora.SuspendLayout()
        CType(Me.mskcdUG, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraListar.SuspendLayout()
        Me.fraOrgaoUnidade.SuspendLayout()
        CType(Me.mskCdOrgao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCdUnidade, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdDepartamento, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraPeriodo.SuspendLayout()
        CType(Me.mskDtMesInicial, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtMesFinal, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SpndtMesInicial, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SpndtMesFinal, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraOpcao.SuspendLayout()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'fra91
        '
        Me.fra91.BackColor = System.Drawing.SystemColors.Control
        Me.fra91.Controls.Add(Me.chkIntra)
        Me.fra91.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fra91.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fra91.Location = New System.Drawing.Point(8, 428)
        Me.fra91.Name = "fra91"
        Me.fra91.Size = New System.Drawing.Size(514, 46)
        Me.fra91.TabIndex = 18
        Me.fra91.TabStop = False
        Me.fra91.Text = "Listar"
        '
        'chkIntra
        '
        Me.chkIntra.BackColor = System.Drawing.SystemColors.Control
        Me.chkIntra.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkIntra.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkIntra.Location = New System.Drawing.Point(28, 20)
        Me.chkIntra.Name = "chkIntra"
        Me.chkIntra.Size = New System.Drawing.Size(247, 18)
        Me.chkIntra.TabIndex = 18
        Me.chkIntra.Text = "Des&pesas Intra-orçamentárias"
        Me.chkIntra.UseVisualStyleBackColor = False
        '
        'Frame3D1
        '
        Me.Frame3D1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3D1.Controls.Add(Me.mskNrPaginaInicial)
        Me.Frame3D1.Controls.Add(Me.Label2)
        Me.Frame3D1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3D1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3D1.Location = New System.Drawing.Point(244, 164)
        Me.Frame3D1.Name = "Frame3D1"
        Me.Frame3D1.Size = New System.Drawing.Size(277, 47)
        Me.Frame3D1.TabIndex = 12
        Me.Frame3D1.TabStop = False
        Me.Frame3D1.Text = "Número da Página"
        '
        'mskNrPaginaInicial
        '
        Me.mskNrPaginaInicial.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskNrPaginaInicial.ConsiderNullAsZero = False
        Me.mskNrPaginaInicial.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskNrPaginaInicial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskNrPaginaInicial.KeyPreview = True
        Me.mskNrPaginaInicial.Location = New System.Drawing.Point(140, 20)
        Me.mskNrPaginaInicial.Mask = "#####0"
        Me.mskNrPaginaInicial.Name = "mskNrPaginaInicial"
        Me.mskNrPaginaInicial.Required = True
        Me.mskNrPaginaInicial.Scrollbars = SUControls.SUMaskScrollbars.Integer
        Me.mskNrPaginaInicial.Size = New System.Drawing.Size(53, 20)
        Me.mskNrPaginaInicial.TabIndex = 12
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.BackStyle = VBLibrary.VB6BackStyleConstants.VB6Transparent
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(68, 23)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(69, 13)
        Me.Label2.TabIndex = 20
        Me.Label2.Text = "Inicial:"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'fraNivel
        '
        Me.fraNivel.BackColor = System.Drawing.SystemColors.Control
        Me.fraNivel.Controls.Add(Me.spnNivel)
        Me.fraNivel.Controls.Add(Me.mskcdNivel)
        Me.fraNivel.Controls.Add(Me.Label1)
        Me.fraNivel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraNivel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraNivel.Location = New System.Drawing.Point(244, 215)
        Me.fraNivel.Name = "fraNivel"
        Me.fraNivel.Size = New System.Drawing.Size(277, 51)
        Me.fraNivel.TabIndex = 13
        Me.fraNivel.TabStop = False
        Me.fraNivel.Text = "Listar Categoria"
        '
        'spnNivel
        '
        Me.spnNivel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.spnNivel.Location = New System.Drawing.Point(88, 24)
        Me.spnNivel.Name = "spnNivel"
        Me.spnNivel.Size = New System.Drawing.Size(13, 19)
        Me.spnNivel.TabIndex = 21
        Me.spnNivel.TabStop = False
        '
        'mskcdNivel
        '
        Me.mskcdNivel.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskcdNivel.ConsiderNullAsZero = False
        Me.mskcdNivel.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskcdNivel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdNivel.KeyPreview = True
        Me.mskcdNivel.Location = New System.Drawing.Point(73, 24)
        Me.mskcdNivel.Mask = "#0"
        Me.mskcdNivel.Name = "mskcdNivel"
        Me.mskcdNivel.Required = True
        Me.mskcdNivel.Scrollbars = SUControls.SUMaskScrollbars.Integer
        Me.mskcdNivel.Size = New System.Drawing.Size(15, 20)
        Me.mskcdNivel.TabIndex = 13
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.BackStyle = VBLibrary.VB6BackStyleConstants.VB6Transparent
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(12, 27)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(64, 13)
        Me.Label1.TabIndex = 22
        Me.Label1.Text = "Até o Nível:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'fraUnidadeGestora
        '
        Me.fraUnidadeGestora.BackColor = System.Drawing.SystemColors.Control
        Me.fraUnidadeGestora.Controls.Add(Me.mskcdUG)
        Me.fraUnidadeGestora.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraUnidadeGestora.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraUnidadeGestora.Location = New System.Drawing.Point(8, 270)
        Me.fraUnidadeGestora.Name = "fraUnidadeGestora"
        Me.fraUnidadeGestora.Size = New System.Drawing.Size(513, 53)
        Me.fraUnidadeGestora.TabIndex = 14
        Me.fraUnidadeGestora.TabStop = False
        Me.fraUnidadeGestora.Text = "Unidade Gestora"
        '
        'mskcdUG
        '
        Me.mskcdUG.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskcdUG.Caption = "Código:"
        Me.mskcdUG.ConsiderNullAsZero = False
        Me.mskcdUG.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskcdUG.DescriptionLength = 36
        Me.mskcdUG.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdUG.HelpButton = True
        Me.mskcdUG.KeyPreview = True
        Me.mskcdUG.Location = New System.Drawing.Point(8, 20)
        Me.mskcdUG.Mask = "0000"
        Me.mskcdUG.Name = "mskcdUG"
        Me.mskcdUG.Scrollbars = SUControls.SUMaskScrollbars.Integer
        Me.mskcdUG.Size = New System.Drawing.Size(501, 20)
        Me.mskcdUG.TabIndex = 14
        '
        'fraListar
        '
        Me.fraListar.BackColor = System.Drawing.SystemColors.Control
        Me.fraListar.Controls.Add(Me.optListar_003)
        Me.fraListar.Controls.Add(Me.optListar_002)
        Me.fraListar.Controls.Add(Me.optListar_001)
        Me.fraListar.Controls.Add(Me.optListar_000)
        Me.fraListar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraListar.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraListar.Location = New System.Drawing.Point(8, 163)
        Me.fraListar.Name = "fraListar"
        Me.fraListar.Size = New System.Drawing.Size(225, 103)
        Me.fraListar.TabIndex = 8
        Me.fraListar.TabStop = False
        Me.fraListar.Text = "Listar"
        '
        'optListar_003
        '
        Me.optListar_003.BackColor = System.Drawing.SystemColors.Control
        Me.optListar_003.Checked = True
        Me.optListar_003.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optListar_003.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optListar_003.Location = New System.Drawing.Point(24, 16)
        Me.optListar_003.Name = "optListar_003"
        Me.optListar_003.Size = New System.Drawing.Size(131, 18)
        Me.optListar_003.TabIndex = 8
        Me.optListar_003.TabStop = True
        Me.optListar_003.Text = "Por Órgão/&Unidade"
        Me.optListar_003.UseVisualStyleBackColor = False
        '
        'optListar_002
        '
        Me.optListar_002.BackColor = System.Drawing.SystemColors.Control
        Me.optListar_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optListar_002.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optListar_002.Location = New System.Drawing.Point(24, 56)
        Me.optListar_002.Name = "optListar_002"
        Me.optListar_002.Size = New System.Drawing.Size(143, 18)
        Me.optListar_002.TabIndex = 10
        Me.optListar_002.TabStop = True
        Me.optListar_002.Text = "Consolidação &Geral"
        Me.optListar_002.UseVisualStyleBackColor = False
        '
        'optListar_001
        '
        Me.optListar_001.BackColor = System.Drawing.SystemColors.Control
        Me.optListar_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optListar_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optListar_001.Location = New System.Drawing.Point(24, 36)
        Me.optListar_001.Name = "optListar_001"
        Me.optListar_001.Size = New System.Drawing.Size(143, 18)
        Me.optListar_001.TabIndex = 9
        Me.optListar_001.TabStop = True
        Me.optListar_001.Text = "Co&nsolidado por Órgão"
        Me.optListar_001.UseVisualStyleBackColor = False
        '
        'optListar_000
        '
        Me.optListar_000.BackColor = System.Drawing.SystemColors.Control
        Me.optListar_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optListar_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optListar_000.Location = New System.Drawing.Point(24, 76)
        Me.optListar_000.Name = "optListar_000"
        Me.optListar_000.Size = New System.Drawing.Size(205, 18)
        Me.optListar_000.TabIndex = 11
        Me.optListar_000.TabStop = True
        Me.optListar_000.Text = "Por Órgão/Unid&ade/Unid. Executora"
        Me.optListar_000.UseVisualStyleBackColor = False
        '
        'fraOrgaoUnidade
        '
        Me.fraOrgaoUnidade.BackColor = System.Drawing.SystemColors.Control
        Me.fraOrgaoUnidade.Controls.Add(Me.mskCdOrgao)
        Me.fraOrgaoUnidade.Controls.Add(Me.mskCdUnidade)
        Me.fraOrgaoUnidade.Controls.Add(Me.mskcdDepartamento)
        Me.fraOrgaoUnidade.Controls.Add(Me.lblmskDepartamento)
        Me.fraOrgaoUnidade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraOrgaoUnidade.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraOrgaoUnidade.Location = New System.Drawing.Point(8, 330)
        Me.fraOrgaoUnidade.Name = "fraOrgaoUnidade"
        Me.fraOrgaoUnidade.Size = New System.Drawing.Size(513, 93)
        Me.fraOrgaoUnidade.TabIndex = 15
        Me.fraOrgaoUnidade.TabStop = False
        Me.fraOrgaoUnidade.Text = "Órgão/Unidade"
        '
        'mskCdOrgao
        '
        Me.mskCdOrgao.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskCdOrgao.Caption = "Órgão:"
        Me.mskCdOrgao.ConsiderNullAsZero = False
        Me.mskCdOrgao.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskCdOrgao.DescriptionLength = 25
        Me.mskCdOrgao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdOrgao.HelpButton = True
        Me.mskCdOrgao.KeyPreview = True
        Me.mskCdOrgao.Location = New System.Drawing.Point(84, 20)
        Me.mskCdOrgao.Mask = "##"
        Me.mskCdOrgao.Name = "mskCdOrgao"
        Me.mskCdOrgao.Scrollbars = SUControls.SUMaskScrollbars.Integer
        Me.mskCdOrgao.Size = New System.Drawing.Size(378, 20)
        Me.mskCdOrgao.TabIndex = 15
        '
        'mskCdUnidade
        '
        Me.mskCdUnidade.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskCdUnidade.Caption = "Unidade Orçamentária:"
        Me.mskCdUnidade.ConsiderNullAsZero = False
        Me.mskCdUnidade.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskCdUnidade.DescriptionLength = 25
        Me.mskCdUnidade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdUnidade.HelpButton = True
        Me.mskCdUnidade.KeyPreview = True
        Me.mskCdUnidade.Location = New System.Drawing.Point(4, 44)
        Me.mskCdUnidade.Mask = "##"
        Me.mskCdUnidade.Name = "mskCdUnidade"
        Me.mskCdUnidade.Scrollbars = SUControls.SUMaskScrollbars.Integer
        Me.mskCdUnidade.Size = New System.Drawing.Size(458, 20)
        Me.mskCdUnidade.TabIndex = 16
        '
        'mskcdDepartamento
        '
        Me.mskcdDepartamento.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskcdDepartamento.ConsiderNullAsZero = False
        Me.mskcdDepartamento.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskcdDepartamento.DescriptionLength = 25
        Me.mskcdDepartamento.Enabled = False
        Me.mskcdDepartamento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdDepartamento.HelpButton = True
        Me.mskcdDepartamento.KeyPreview = True
        Me.mskcdDepartamento.Location = New System.Drawing.Point(124, 68)
        Me.mskcdDepartamento.Mask = "##"
        Me.mskcdDepartamento.Name = "mskcdDepartamento"
        Me.mskcdDepartamento.Scrollbars = SUControls.SUMaskScrollbars.Integer
        Me.mskcdDepartamento.Size = New System.Drawing.Size(338, 20)
        Me.mskcdDepartamento.TabIndex = 17
        '
        'lblmskDepartamento
        '
        Me.lblmskDepartamento.BackColor = System.Drawing.SystemColors.Control
        Me.lblmskDepartamento.BackStyle = VBLibrary.VB6BackStyleConstants.VB6Transparent
        Me.lblmskDepartamento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblmskDepartamento.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblmskDepartamento.Location = New System.Drawing.Point(14, 71)
        Me.lblmskDepartamento.Name = "lblmskDepartamento"
        Me.lblmskDepartamento.Size = New System.Drawing.Size(102, 17)
        Me.lblmskDepartamento.TabIndex = 33
        Me.lblmskDepartamento.Text = "Unidade Executora:"
        Me.lblmskDepartamento.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'fraPeriodo
        '
        Me.fraPeriodo.BackColor = System.Drawing.SystemColors.Control
        Me.fraPeriodo.Controls.Add(Me.mskDtMesInicial)
        Me.fraPeriodo.Controls.Add(Me.mskDtMesFinal)
        Me.fraPeriodo.Controls.Add(Me.SpndtMesInicial)
        Me.fraPeriodo.Controls.Add(Me.SpndtMesFinal)
        Me.fraPeriodo.Controls.Add(Me.lblDsMesExtenso)
        Me.fraPeriodo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraPeriodo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraPeriodo.Location = New System.Drawing.Point(244, 40)
        Me.fraPeriodo.Name = "fraPeriodo"
        Me.fraPeriodo.Size = New System.Drawing.Size(277, 119)
        Me.fraPeriodo.TabIndex = 6
        Me.fraPeriodo.TabStop = False
        Me.fraPeriodo.Text = "Período"
        '
        'mskDtMesInicial
        '
        Me.mskDtMesInicial.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskDtMesInicial.Caption = "Mês Inicial:"
        Me.mskDtMesInicial.ConsiderNullAsZero = False
        Me.mskDtMesInicial.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskDtMesInicial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtMesInicial.KeyPreview = True
        Me.mskDtMesInicial.Location = New System.Drawing.Point(3, 34)
        Me.mskDtMesInicial.Mask = "##0"
        Me.mskDtMesInicial.Name = "mskDtMesInicial"
        Me.mskDtMesInicial.Scrollbars = SUControls.SUMaskScrollbars.Integer
        Me.mskDtMesInicial.Size = New System.Drawing.Size(85, 20)
        Me.mskDtMesInicial.TabIndex = 6
        '
        'mskDtMesFinal
        '
        Me.mskDtMesFinal.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskDtMesFinal.Caption = "Mês Final:"
        Me.mskDtMesFinal.ConsiderNullAsZero = False
        Me.mskDtMesFinal.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskDtMesFinal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtMesFinal.KeyPreview = True
        Me.mskDtMesFinal.Location = New System.Drawing.Point(12, 70)
        Me.mskDtMesFinal.Mask = "##0"
        Me.mskDtMesFinal.Name = "mskDtMesFinal"
        Me.mskDtMesFinal.Scrollbars = SUControls.SUMaskScrollbars.Integer
        Me.mskDtMesFinal.Size = New System.Drawing.Size(77, 20)
        Me.mskDtMesFinal.TabIndex = 7
        '
        'SpndtMesInicial
        '
        Me.SpndtMesInicial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SpndtMesInicial.Location = New System.Drawing.Point(87, 34)
        Me.SpndtMesInicial.Name = "SpndtMesInicial"
        Me.SpndtMesInicial.Size = New System.Drawing.Size(13, 19)
        Me.SpndtMesInicial.TabIndex = 23
        Me.SpndtMesInicial.TabStop = False
        '
        'SpndtMesFinal
        '
        Me.SpndtMesFinal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SpndtMesFinal.Location = New System.Drawing.Point(88, 70)
        Me.SpndtMesFinal.Name = "SpndtMesFinal"
        Me.SpndtMesFinal.Size = New System.Drawing.Size(13, 19)
        Me.SpndtMesFinal.TabIndex = 24
        Me.SpndtMesFinal.TabStop = False
        '
        'lblDsMesExtenso
        '
        Me.lblDsMesExtenso.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblDsMesExtenso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDsMesExtenso.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDsMesExtenso.Location = New System.Drawing.Point(108, 73)
        Me.lblDsMesExtenso.Name = "lblDsMesExtenso"
        Me.lblDsMesExtenso.Size = New System.Drawing.Size(117, 13)
        Me.lblDsMesExtenso.TabIndex = 28
        '
        'fraOpcao
        '
        Me.fraOpcao.BackColor = System.Drawing.SystemColors.Control
        Me.fraOpcao.Controls.Add(Me.optOpcaoRelatorio_001)
        Me.fraOpcao.Controls.Add(Me.optOpcaoRelatorio_005)
        Me.fraOpcao.Controls.Add(Me.optOpcaoRelatorio_000)
        Me.fraOpcao.Controls.Add(Me.optOpcaoRelatorio_002)
        Me.fraOpcao.Controls.Add(Me.optOpcaoRelatorio_003)
        Me.fraOpcao.Controls.Add(Me.optOpcaoRelatorio_004)
        Me.fraOpcao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraOpcao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraOpcao.Location = New System.Drawing.Point(8, 40)
        Me.fraOpcao.Name = "fraOpcao"
        Me.fraOpcao.Size = New System.Drawing.Size(225, 121)
        Me.fraOpcao.TabIndex = 0
        Me.fraOpcao.TabStop = False
        Me.fraOpcao.Text = "Opção"
        '
        'optOpcaoRelatorio_001
        '
        Me.optOpcaoRelatorio_001.BackColor = System.Drawing.SystemColors.Control
        Me.optOpcaoRelatorio_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optOpcaoRelatorio_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optOpcaoRelatorio_001.Location = New System.Drawing.Point(24, 32)
        Me.optOpcaoRelatorio_001.Name = "optOpcaoRelatorio_001"
        Me.optOpcaoRelatorio_001.Size = New System.Drawing.Size(135, 18)
        Me.optOpcaoRelatorio_001.TabIndex = 1
        Me.optOpcaoRelatorio_001.TabStop = True
        Me.optOpcaoRelatorio_001.Text = "Orçamento A&tualizado"
        Me.optOpcaoRelatorio_001.UseVisualStyleBackColor = False
        '
        'optOpcaoRelatorio_005
        '
        Me.optOpcaoRelatorio_005.BackColor = System.Drawing.SystemColors.Control
        Me.optOpcaoRelatorio_005.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optOpcaoRelatorio_005.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optOpcaoRelatorio_005.Location = New System.Drawing.Point(24, 96)
        Me.optOpcaoRelatorio_005.Name = "optOpcaoRelatorio_005"
        Me.optOpcaoRelatorio_005.Size = New System.Drawing.Size(91, 18)
        Me.optOpcaoRelatorio_005.TabIndex = 5
        Me.optOpcaoRelatorio_005.TabStop = True
        Me.optOpcaoRelatorio_005.Text = "Li&quidado"
        Me.optOpcaoRelatorio_005.UseVisualStyleBackColor = False
        '
        'optOpcaoRelatorio_000
        '
        Me.optOpcaoRelatorio_000.BackColor = System.Drawing.SystemColors.Control
        Me.optOpcaoRelatorio_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optOpcaoRelatorio_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optOpcaoRelatorio_000.Location = New System.Drawing.Point(24, 16)
        Me.optOpcaoRelatorio_000.Name = "optOpcaoRelatorio_000"
        Me.optOpcaoRelatorio_000.Size = New System.Drawing.Size(87, 18)
        Me.optOpcaoRelatorio_000.TabIndex = 0
        Me.optOpcaoRelatorio_000.TabStop = True
        Me.optOpcaoRelatorio_000.Text = "&Orçamento"
        Me.optOpcaoRelatorio_000.UseVisualStyleBackColor = False
        '
        'optOpcaoRelatorio_002
        '
        Me.optOpcaoRelatorio_002.BackColor = System.Drawing.SystemColors.Control
        Me.optOpcaoRelatorio_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optOpcaoRelatorio_002.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optOpcaoRelatorio_002.Location = New System.Drawing.Point(24, 48)
        Me.optOpcaoRelatorio_002.Name = "optOpcaoRelatorio_002"
        Me.optOpcaoRelatorio_002.Size = New System.Drawing.Size(87, 18)
        Me.optOpcaoRelatorio_002.TabIndex = 2
        Me.optOpcaoRelatorio_002.TabStop = True
        Me.optOpcaoRelatorio_002.Text = "&Balanço"
        Me.optOpcaoRelatorio_002.UseVisualStyleBackColor = False
        '
        'optOpcaoRelatorio_003
        '
        Me.optOpcaoRelatorio_003.BackColor = System.Drawing.SystemColors.Control
        Me.optOpcaoRelatorio_003.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optOpcaoRelatorio_003.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optOpcaoRelatorio_003.Location = New System.Drawing.Point(24, 64)
        Me.optOpcaoRelatorio_003.Name = "optOpcaoRelatorio_003"
        Me.optOpcaoRelatorio_003.Size = New System.Drawing.Size(103, 18)
        Me.optOpcaoRelatorio_003.TabIndex = 3
        Me.optOpcaoRelatorio_003.TabStop = True
        Me.optOpcaoRelatorio_003.Text = "&Despesa Paga"
        Me.optOpcaoRelatorio_003.UseVisualStyleBackColor = False
        '
        'optOpcaoRelatorio_004
        '
        Me.optOpcaoRelatorio_004.BackColor = System.Drawing.SystemColors.Control
        Me.optOpcaoRelatorio_004.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optOpcaoRelatorio_004.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optOpcaoRelatorio_004.Location = New System.Drawing.Point(24, 80)
        Me.optOpcaoRelatorio_004.Name = "optOpcaoRelatorio_004"
        Me.optOpcaoRelatorio_004.Size = New System.Drawing.Size(63, 18)
        Me.optOpcaoRelatorio_004.TabIndex = 4
        Me.optOpcaoRelatorio_004.TabStop = True
        Me.optOpcaoRelatorio_004.Text = "&Saldos"
        Me.optOpcaoRelatorio_004.UseVisualStyleBackColor = False
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.VB6AlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton1.AccessKey = "I"
        SuButtonBarButton1.Default = True
        SuButtonBarButton1.Text = "Imprime"
        SuButtonBarButton2.AccessKey = "C"
        SuButtonBarButton2.Picture = CType(resources.GetObject("SuButtonBarButton2.Picture"), System.Drawing.Image)
        SuButtonBarButton2.Text = "Configura"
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
        Me.sbbButtonBar.Size = New System.Drawing.Size(524, 39)
        Me.sbbButtonBar.TabIndex = 32
        '
        'frmNaturezaOrgaoUnidade
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.FixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(524, 483)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.fra91)
        Me.Controls.Add(Me.Frame3D1)
        Me.Controls.Add(Me.fraNivel)
        Me.Controls.Add(Me.fraUnidadeGestora)
        Me.Controls.Add(Me.fraListar)
        Me.Controls.Add(Me.fraOrgaoUnidade)
        Me.Controls.Add(Me.fraPeriodo)
        Me.Controls.Add(Me.fraOpcao)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(398, 71)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmNaturezaOrgaoUnidade"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Anexo 2 - Despesa Segundo as Naturezas"
        Me.fra91.ResumeLayout(False)
        Me.Frame3D1.ResumeLayout(False)
        CType(Me.mskNrPaginaInicial, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraNivel.ResumeLayout(False)
        CType(Me.spnNivel, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdNivel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraUnidadeGestora.ResumeLayout(False)
        CType(Me.mskcdUG, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraListar.ResumeLayout(False)
        Me.fraOrgaoUnidade.ResumeLayout(False)
        CType(Me.mskCdOrgao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCdUnidade, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdDepartamento, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraPeriodo.ResumeLayout(False)
        CType(Me.mskDtMesInicial, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtMesFinal, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SpndtMesInicial, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SpndtMesFinal, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraOpcao.ResumeLayout(False)
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
#End Region

End Class
