Partial Class frmControleDespesaOrgao
    Inherits SUControls.SUForm

    'NOTA: O procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmControleDespesaOrgao))
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Me.Frame3D4 = New SUControls.SUFrame
        Me.mskcdUG = New SUControls.SUMask
        Me.fraOrgaoUnidade = New SUControls.SUFrame
        Me.mskCdOrgao = New SUControls.SUMask
        Me.mskCdUnidade = New SUControls.SUMask
        Me.mskcdDepartamento = New SUControls.SUMask
        Me.lblmskDepartamento = New SUControls.SULabel
        Me.lbldsDepartamento = New SUControls.SULabel
        Me.lblDsOrgao = New SUControls.SULabel
        Me.lblDsUnidade = New SUControls.SULabel
        Me.Frame3D3 = New SUControls.SUFrame
        Me.mskDtMesInicial = New SUControls.SUMask
        Me.mskDtMesFinal = New SUControls.SUMask
        Me.SpndtMesInicial = New VBLibrary.VB6UpDown
        Me.SpndtMesFinal = New VBLibrary.VB6UpDown
        Me.lblDsMesExtenso = New SUControls.SULabel
        Me.lblMesInicial = New SUControls.SULabel
        Me.lblMesFinal = New SUControls.SULabel
        Me.Frame3D2 = New SUControls.SUFrame
        Me.optOpcaoRelatorio1_004 = New SUControls.SUOptionButton
        Me.optOpcaoRelatorio1_000 = New SUControls.SUOptionButton
        Me.optOpcaoRelatorio1_001 = New SUControls.SUOptionButton
        Me.optOpcaoRelatorio1_002 = New SUControls.SUOptionButton
        Me.optOpcaoRelatorio1_003 = New SUControls.SUOptionButton
        Me.Frame3D1 = New SUControls.SUFrame
        Me.optOpcaoRelatorio_001 = New SUControls.SUOptionButton
        Me.optOpcaoRelatorio_000 = New SUControls.SUOptionButton
        Me.sbbButtonBar = New SUControls.SUButtonBar

        Me.Frame3D4.SuspendLayout()
        CType(Me.mskcdUG, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraOrgaoUnidade.SuspendLayout()
        CType(Me.mskCdOrgao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCdUnidade, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdDepartamento, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame3D3.SuspendLayout()
        CType(Me.mskDtMesInicial, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtMesFinal, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SpndtMesInicial, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SpndtMesFinal, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame3D2.SuspendLayout()
        Me.Frame3D1.SuspendLayout()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Frame3D4
        '
        Me.Frame3D4.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3D4.Controls.Add(Me.mskcdUG)
        Me.Frame3D4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3D4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3D4.Location = New System.Drawing.Point(4, 40)
        Me.Frame3D4.Name = "Frame3D4"
        Me.Frame3D4.Size = New System.Drawing.Size(533, 53)
        Me.Frame3D4.TabIndex = 0
        Me.Frame3D4.TabStop = False
        Me.Frame3D4.Text = "Unidade Gestora"
        '
        'mskcdUG
        '
        Me.mskcdUG.Caption = "Código:"
        Me.mskcdUG.ConsiderNullAsZero = False
        Me.mskcdUG.DataType = SUControls.SUMaskDataType.Integer
        Me.mskcdUG.DescriptionLength = 35
        Me.mskcdUG.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdUG.HelpButton = True
        Me.mskcdUG.KeyPreview = True
        Me.mskcdUG.Location = New System.Drawing.Point(4, 20)
        Me.mskcdUG.Mask = "0000"
        Me.mskcdUG.Name = "mskcdUG"
        Me.mskcdUG.Scrollbars = SUControls.SUMaskScrollbars.Both
        Me.mskcdUG.Size = New System.Drawing.Size(491, 20)
        Me.mskcdUG.TabIndex = 0
        '
        'fraOrgaoUnidade
        '
        Me.fraOrgaoUnidade.BackColor = System.Drawing.SystemColors.Control
        Me.fraOrgaoUnidade.Controls.Add(Me.mskCdOrgao)
        Me.fraOrgaoUnidade.Controls.Add(Me.mskCdUnidade)
        Me.fraOrgaoUnidade.Controls.Add(Me.mskcdDepartamento)
        Me.fraOrgaoUnidade.Controls.Add(Me.lblmskDepartamento)
        Me.fraOrgaoUnidade.Controls.Add(Me.lbldsDepartamento)
        Me.fraOrgaoUnidade.Controls.Add(Me.lblDsOrgao)
        Me.fraOrgaoUnidade.Controls.Add(Me.lblDsUnidade)
        Me.fraOrgaoUnidade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraOrgaoUnidade.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraOrgaoUnidade.Location = New System.Drawing.Point(4, 232)
        Me.fraOrgaoUnidade.Name = "fraOrgaoUnidade"
        Me.fraOrgaoUnidade.Size = New System.Drawing.Size(533, 93)
        Me.fraOrgaoUnidade.TabIndex = 10
        Me.fraOrgaoUnidade.TabStop = False
        Me.fraOrgaoUnidade.Text = "Órgão/Unidade"
        '
        'mskCdOrgao
        '
        Me.mskCdOrgao.Caption = "Órgão:"
        Me.mskCdOrgao.ConsiderNullAsZero = False
        Me.mskCdOrgao.DataType = SUControls.SUMaskDataType.Integer
        Me.mskCdOrgao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdOrgao.HelpButton = True
        Me.mskCdOrgao.KeyPreview = True
        Me.mskCdOrgao.Location = New System.Drawing.Point(84, 20)
        Me.mskCdOrgao.Mask = "##"
        Me.mskCdOrgao.Name = "mskCdOrgao"
        Me.mskCdOrgao.Scrollbars = SUControls.SUMaskScrollbars.Both
        Me.mskCdOrgao.Size = New System.Drawing.Size(80, 20)
        Me.mskCdOrgao.TabIndex = 10
        '
        'mskCdUnidade
        '
        Me.mskCdUnidade.Caption = "Unidade Orçamentária:"
        Me.mskCdUnidade.ConsiderNullAsZero = False
        Me.mskCdUnidade.DataType = SUControls.SUMaskDataType.Integer
        Me.mskCdUnidade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdUnidade.HelpButton = True
        Me.mskCdUnidade.KeyPreview = True
        Me.mskCdUnidade.Location = New System.Drawing.Point(4, 44)
        Me.mskCdUnidade.Mask = "##"
        Me.mskCdUnidade.Name = "mskCdUnidade"
        Me.mskCdUnidade.Scrollbars = SUControls.SUMaskScrollbars.Both
        Me.mskCdUnidade.Size = New System.Drawing.Size(168, 20)
        Me.mskCdUnidade.TabIndex = 11
        '
        'mskcdDepartamento
        '
        Me.mskcdDepartamento.ConsiderNullAsZero = False
        Me.mskcdDepartamento.DataType = SUControls.SUMaskDataType.Integer
        Me.mskcdDepartamento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdDepartamento.HelpButton = True
        Me.mskcdDepartamento.KeyPreview = True
        Me.mskcdDepartamento.Location = New System.Drawing.Point(124, 68)
        Me.mskcdDepartamento.Mask = "##"
        Me.mskcdDepartamento.Name = "mskcdDepartamento"
        Me.mskcdDepartamento.Scrollbars = SUControls.SUMaskScrollbars.Both
        Me.mskcdDepartamento.Size = New System.Drawing.Size(53, 20)
        Me.mskcdDepartamento.TabIndex = 12
        '
        'lblmskDepartamento
        '
        Me.lblmskDepartamento.BackColor = System.Drawing.SystemColors.Control
        Me.lblmskDepartamento.BackStyle = VBLibrary.VB6BackStyleConstants.VB6BackStyleTransparent
        Me.lblmskDepartamento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblmskDepartamento.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblmskDepartamento.Location = New System.Drawing.Point(21, 68)
        Me.lblmskDepartamento.Name = "lblmskDepartamento"
        Me.lblmskDepartamento.Size = New System.Drawing.Size(102, 17)
        Me.lblmskDepartamento.TabIndex = 27
        Me.lblmskDepartamento.Text = "Unidade Executora:"
        Me.lblmskDepartamento.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lbldsDepartamento
        '
        Me.lbldsDepartamento.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lbldsDepartamento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbldsDepartamento.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbldsDepartamento.Location = New System.Drawing.Point(180, 68)
        Me.lbldsDepartamento.Name = "lbldsDepartamento"
        Me.lbldsDepartamento.Size = New System.Drawing.Size(345, 13)
        Me.lbldsDepartamento.TabIndex = 26
        '
        'lblDsOrgao
        '
        Me.lblDsOrgao.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblDsOrgao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDsOrgao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDsOrgao.Location = New System.Drawing.Point(168, 20)
        Me.lblDsOrgao.Name = "lblDsOrgao"
        Me.lblDsOrgao.Size = New System.Drawing.Size(357, 13)
        Me.lblDsOrgao.TabIndex = 22
        '
        'lblDsUnidade
        '
        Me.lblDsUnidade.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblDsUnidade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDsUnidade.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDsUnidade.Location = New System.Drawing.Point(176, 44)
        Me.lblDsUnidade.Name = "lblDsUnidade"
        Me.lblDsUnidade.Size = New System.Drawing.Size(349, 13)
        Me.lblDsUnidade.TabIndex = 23
        '
        'Frame3D3
        '
        Me.Frame3D3.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3D3.Controls.Add(Me.mskDtMesInicial)
        Me.Frame3D3.Controls.Add(Me.mskDtMesFinal)
        Me.Frame3D3.Controls.Add(Me.SpndtMesInicial)
        Me.Frame3D3.Controls.Add(Me.SpndtMesFinal)
        Me.Frame3D3.Controls.Add(Me.lblDsMesExtenso)
        Me.Frame3D3.Controls.Add(Me.lblMesInicial)
        Me.Frame3D3.Controls.Add(Me.lblMesFinal)
        Me.Frame3D3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3D3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3D3.Location = New System.Drawing.Point(248, 95)
        Me.Frame3D3.Name = "Frame3D3"
        Me.Frame3D3.Size = New System.Drawing.Size(289, 69)
        Me.Frame3D3.TabIndex = 3
        Me.Frame3D3.TabStop = False
        Me.Frame3D3.Text = "Período"
        '
        'mskDtMesInicial
        '
        Me.mskDtMesInicial.ConsiderNullAsZero = False
        Me.mskDtMesInicial.DataType = SUControls.SUMaskDataType.Integer
        Me.mskDtMesInicial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtMesInicial.KeyPreview = True
        Me.mskDtMesInicial.Location = New System.Drawing.Point(64, 20)
        Me.mskDtMesInicial.Mask = "##"
        Me.mskDtMesInicial.Name = "mskDtMesInicial"
        Me.mskDtMesInicial.Required = True
        Me.mskDtMesInicial.Scrollbars = SUControls.SUMaskScrollbars.Both
        Me.mskDtMesInicial.Size = New System.Drawing.Size(21, 20)
        Me.mskDtMesInicial.TabIndex = 3
        '
        'mskDtMesFinal
        '
        Me.mskDtMesFinal.ConsiderNullAsZero = False
        Me.mskDtMesFinal.DataType = SUControls.SUMaskDataType.Integer
        Me.mskDtMesFinal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtMesFinal.KeyPreview = True
        Me.mskDtMesFinal.Location = New System.Drawing.Point(64, 44)
        Me.mskDtMesFinal.Mask = "##"
        Me.mskDtMesFinal.Name = "mskDtMesFinal"
        Me.mskDtMesFinal.Required = True
        Me.mskDtMesFinal.Scrollbars = SUControls.SUMaskScrollbars.Both
        Me.mskDtMesFinal.Size = New System.Drawing.Size(21, 20)
        Me.mskDtMesFinal.TabIndex = 4
        '
        'SpndtMesInicial
        '
        Me.SpndtMesInicial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SpndtMesInicial.Location = New System.Drawing.Point(84, 20)
        Me.SpndtMesInicial.Name = "SpndtMesInicial"
        Me.SpndtMesInicial.Size = New System.Drawing.Size(13, 19)
        Me.SpndtMesInicial.TabIndex = 14
        Me.SpndtMesInicial.TabStop = False
        '
        'SpndtMesFinal
        '
        Me.SpndtMesFinal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SpndtMesFinal.Location = New System.Drawing.Point(84, 44)
        Me.SpndtMesFinal.Name = "SpndtMesFinal"
        Me.SpndtMesFinal.Size = New System.Drawing.Size(13, 19)
        Me.SpndtMesFinal.TabIndex = 15
        Me.SpndtMesFinal.TabStop = False
        '
        'lblDsMesExtenso
        '
        Me.lblDsMesExtenso.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblDsMesExtenso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDsMesExtenso.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDsMesExtenso.Location = New System.Drawing.Point(104, 44)
        Me.lblDsMesExtenso.Name = "lblDsMesExtenso"
        Me.lblDsMesExtenso.Size = New System.Drawing.Size(173, 13)
        Me.lblDsMesExtenso.TabIndex = 16
        '
        'lblMesInicial
        '
        Me.lblMesInicial.BackColor = System.Drawing.SystemColors.Control
        Me.lblMesInicial.BackStyle = VBLibrary.VB6BackStyleConstants.VB6BackStyleTransparent
        Me.lblMesInicial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMesInicial.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblMesInicial.Location = New System.Drawing.Point(4, 20)
        Me.lblMesInicial.Name = "lblMesInicial"
        Me.lblMesInicial.Size = New System.Drawing.Size(60, 13)
        Me.lblMesInicial.TabIndex = 17
        Me.lblMesInicial.Text = "Mês Inicial:"
        Me.lblMesInicial.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblMesFinal
        '
        Me.lblMesFinal.BackColor = System.Drawing.SystemColors.Control
        Me.lblMesFinal.BackStyle = VBLibrary.VB6BackStyleConstants.VB6BackStyleTransparent
        Me.lblMesFinal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMesFinal.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblMesFinal.Location = New System.Drawing.Point(8, 44)
        Me.lblMesFinal.Name = "lblMesFinal"
        Me.lblMesFinal.Size = New System.Drawing.Size(55, 13)
        Me.lblMesFinal.TabIndex = 18
        Me.lblMesFinal.Text = "Mês Final:"
        Me.lblMesFinal.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Frame3D2
        '
        Me.Frame3D2.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3D2.Controls.Add(Me.optOpcaoRelatorio1_004)
        Me.Frame3D2.Controls.Add(Me.optOpcaoRelatorio1_000)
        Me.Frame3D2.Controls.Add(Me.optOpcaoRelatorio1_001)
        Me.Frame3D2.Controls.Add(Me.optOpcaoRelatorio1_002)
        Me.Frame3D2.Controls.Add(Me.optOpcaoRelatorio1_003)
        Me.Frame3D2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3D2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3D2.Location = New System.Drawing.Point(4, 164)
        Me.Frame3D2.Name = "Frame3D2"
        Me.Frame3D2.Size = New System.Drawing.Size(533, 65)
        Me.Frame3D2.TabIndex = 5
        Me.Frame3D2.TabStop = False
        Me.Frame3D2.Text = "Despesa"
        '
        'optOpcaoRelatorio1_004
        '
        Me.optOpcaoRelatorio1_004.BackColor = System.Drawing.SystemColors.Control
        Me.optOpcaoRelatorio1_004.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optOpcaoRelatorio1_004.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optOpcaoRelatorio1_004.Location = New System.Drawing.Point(396, 40)
        Me.optOpcaoRelatorio1_004.Name = "optOpcaoRelatorio1_004"
        Me.optOpcaoRelatorio1_004.Size = New System.Drawing.Size(127, 18)
        Me.optOpcaoRelatorio1_004.TabIndex = 9
        Me.optOpcaoRelatorio1_004.TabStop = True
        Me.optOpcaoRelatorio1_004.Text = "E&mpenhada e Paga"
        Me.optOpcaoRelatorio1_004.UseVisualStyleBackColor = False
        '
        'optOpcaoRelatorio1_000
        '
        Me.optOpcaoRelatorio1_000.BackColor = System.Drawing.SystemColors.Control
        Me.optOpcaoRelatorio1_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optOpcaoRelatorio1_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optOpcaoRelatorio1_000.Location = New System.Drawing.Point(44, 20)
        Me.optOpcaoRelatorio1_000.Name = "optOpcaoRelatorio1_000"
        Me.optOpcaoRelatorio1_000.Size = New System.Drawing.Size(67, 18)
        Me.optOpcaoRelatorio1_000.TabIndex = 5
        Me.optOpcaoRelatorio1_000.TabStop = True
        Me.optOpcaoRelatorio1_000.Text = "Fi&xada"
        Me.optOpcaoRelatorio1_000.UseVisualStyleBackColor = False
        '
        'optOpcaoRelatorio1_001
        '
        Me.optOpcaoRelatorio1_001.BackColor = System.Drawing.SystemColors.Control
        Me.optOpcaoRelatorio1_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optOpcaoRelatorio1_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optOpcaoRelatorio1_001.Location = New System.Drawing.Point(44, 40)
        Me.optOpcaoRelatorio1_001.Name = "optOpcaoRelatorio1_001"
        Me.optOpcaoRelatorio1_001.Size = New System.Drawing.Size(91, 18)
        Me.optOpcaoRelatorio1_001.TabIndex = 6
        Me.optOpcaoRelatorio1_001.TabStop = True
        Me.optOpcaoRelatorio1_001.Text = "&Empenhada"
        Me.optOpcaoRelatorio1_001.UseVisualStyleBackColor = False
        '
        'optOpcaoRelatorio1_002
        '
        Me.optOpcaoRelatorio1_002.BackColor = System.Drawing.SystemColors.Control
        Me.optOpcaoRelatorio1_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optOpcaoRelatorio1_002.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optOpcaoRelatorio1_002.Location = New System.Drawing.Point(236, 20)
        Me.optOpcaoRelatorio1_002.Name = "optOpcaoRelatorio1_002"
        Me.optOpcaoRelatorio1_002.Size = New System.Drawing.Size(79, 18)
        Me.optOpcaoRelatorio1_002.TabIndex = 7
        Me.optOpcaoRelatorio1_002.TabStop = True
        Me.optOpcaoRelatorio1_002.Text = "Li&quidada"
        Me.optOpcaoRelatorio1_002.UseVisualStyleBackColor = False
        '
        'optOpcaoRelatorio1_003
        '
        Me.optOpcaoRelatorio1_003.BackColor = System.Drawing.SystemColors.Control
        Me.optOpcaoRelatorio1_003.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optOpcaoRelatorio1_003.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optOpcaoRelatorio1_003.Location = New System.Drawing.Point(236, 40)
        Me.optOpcaoRelatorio1_003.Name = "optOpcaoRelatorio1_003"
        Me.optOpcaoRelatorio1_003.Size = New System.Drawing.Size(59, 18)
        Me.optOpcaoRelatorio1_003.TabIndex = 8
        Me.optOpcaoRelatorio1_003.TabStop = True
        Me.optOpcaoRelatorio1_003.Text = "&Paga"
        Me.optOpcaoRelatorio1_003.UseVisualStyleBackColor = False
        '
        'Frame3D1
        '
        Me.Frame3D1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3D1.Controls.Add(Me.optOpcaoRelatorio_001)
        Me.Frame3D1.Controls.Add(Me.optOpcaoRelatorio_000)
        Me.Frame3D1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3D1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3D1.Location = New System.Drawing.Point(4, 95)
        Me.Frame3D1.Name = "Frame3D1"
        Me.Frame3D1.Size = New System.Drawing.Size(237, 69)
        Me.Frame3D1.TabIndex = 1
        Me.Frame3D1.TabStop = False
        Me.Frame3D1.Text = "Opção"
        '
        'optOpcaoRelatorio_001
        '
        Me.optOpcaoRelatorio_001.BackColor = System.Drawing.SystemColors.Control
        Me.optOpcaoRelatorio_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optOpcaoRelatorio_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optOpcaoRelatorio_001.Location = New System.Drawing.Point(12, 44)
        Me.optOpcaoRelatorio_001.Name = "optOpcaoRelatorio_001"
        Me.optOpcaoRelatorio_001.Size = New System.Drawing.Size(119, 18)
        Me.optOpcaoRelatorio_001.TabIndex = 2
        Me.optOpcaoRelatorio_001.TabStop = True
        Me.optOpcaoRelatorio_001.Text = "C&ontrole por Órgão"
        Me.optOpcaoRelatorio_001.UseVisualStyleBackColor = False
        '
        'optOpcaoRelatorio_000
        '
        Me.optOpcaoRelatorio_000.BackColor = System.Drawing.SystemColors.Control
        Me.optOpcaoRelatorio_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optOpcaoRelatorio_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optOpcaoRelatorio_000.Location = New System.Drawing.Point(12, 24)
        Me.optOpcaoRelatorio_000.Name = "optOpcaoRelatorio_000"
        Me.optOpcaoRelatorio_000.Size = New System.Drawing.Size(99, 18)
        Me.optOpcaoRelatorio_000.TabIndex = 1
        Me.optOpcaoRelatorio_000.TabStop = True
        Me.optOpcaoRelatorio_000.Text = "&Resumo Geral"
        Me.optOpcaoRelatorio_000.UseVisualStyleBackColor = False
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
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
        Me.sbbButtonBar.Size = New System.Drawing.Size(543, 39)
        Me.sbbButtonBar.TabIndex = 25
        '
        'frmControleDespesaOrgao
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(543, 330)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.Frame3D4)
        Me.Controls.Add(Me.fraOrgaoUnidade)
        Me.Controls.Add(Me.Frame3D3)
        Me.Controls.Add(Me.Frame3D2)
        Me.Controls.Add(Me.Frame3D1)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(371, 246)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmControleDespesaOrgao"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Controle da Despesa por Órgão"
        Me.Frame3D4.ResumeLayout(False)
        CType(Me.mskcdUG, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraOrgaoUnidade.ResumeLayout(False)
        CType(Me.mskCdOrgao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCdUnidade, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdDepartamento, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame3D3.ResumeLayout(False)
        CType(Me.mskDtMesInicial, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtMesFinal, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SpndtMesInicial, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SpndtMesFinal, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame3D2.ResumeLayout(False)
        Me.Frame3D1.ResumeLayout(False)
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
