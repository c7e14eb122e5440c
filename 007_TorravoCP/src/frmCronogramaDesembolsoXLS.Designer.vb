Partial Class frmCronogramaDesembolsoXLS
    Inherits SUControls.SUForm

    'NOTA: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim sbbInicial As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim sbbDepois As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCronogramaDesembolsoXLS))
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Me.fraOrgaoUnidade = New SUControls.SUFrame
        Me.chkClassifInstitucional = New SUControls.SUCheckBox
        Me.mskCdOrgao = New SUControls.SUMask
        Me.mskCdUnidade = New SUControls.SUMask
        Me.mskcdDepartamento = New SUControls.SUMask
        Me.fraPeriodo = New SUControls.SUFrame
        Me.spnDtMesFinal = New VBLibrary.VB6UpDown
        Me.spnDtMesInicial = New VBLibrary.VB6UpDown
        Me.mskdtMesFinal = New SUControls.SUMask
        Me.mskdtMesInicial = New SUControls.SUMask
        Me.Frame3D1 = New SUControls.SUFrame
        Me.optListar_004 = New SUControls.SUOptionButton
        Me.optListar_003 = New SUControls.SUOptionButton
        Me.optListar_002 = New SUControls.SUOptionButton
        Me.optListar_000 = New SUControls.SUOptionButton
        Me.optListar_001 = New SUControls.SUOptionButton
        Me.fraListar = New SUControls.SUFrame
        Me.chkPorUG = New SUControls.SUCheckBox
        Me.fraOpcao = New SUControls.SUFrame
        Me.optOpcao_007 = New SUControls.SUOptionButton
        Me.optOpcao_006 = New SUControls.SUOptionButton
        Me.optOpcao_005 = New SUControls.SUOptionButton
        Me.optOpcao_004 = New SUControls.SUOptionButton
        Me.optOpcao_003 = New SUControls.SUOptionButton
        Me.optOpcao_002 = New SUControls.SUOptionButton
        Me.optOpcao_000 = New SUControls.SUOptionButton
        Me.optOpcao_001 = New SUControls.SUOptionButton
        Me.fraGrupoDespesa = New SUControls.SUFrame
        Me.cboGrupoDespesa = New SUControls.SUComboBox
        Me.fraAplicacao = New SUControls.SUFrame
        Me.mskcdAplicacao = New SUControls.SUMask
        Me.fraFonte = New SUControls.SUFrame
        Me.mskcdFonteRecurso = New SUControls.SUMask
        Me.Frame3D2 = New SUControls.SUFrame
        Me.mskcdUG = New SUControls.SUMask
        Me.sbbButtonBar = New SUControls.SUButtonBar
        Me.lblDescricao = New SUControls.SULabel
        Me.fraOrgaoUnidade.SuspendLayout()
        CType(Me.mskCdOrgao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCdUnidade, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdDepartamento, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraPeriodo.SuspendLayout()
        CType(Me.spnDtMesFinal, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spnDtMesInicial, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdtMesFinal, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdtMesInicial, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame3D1.SuspendLayout()
        Me.fraListar.SuspendLayout()
        Me.fraOpcao.SuspendLayout()
        Me.fraGrupoDespesa.SuspendLayout()
        Me.fraAplicacao.SuspendLayout()
        CType(Me.mskcdAplicacao, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraFonte.SuspendLayout()
        CType(Me.mskcdFonteRecurso, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame3D2.SuspendLayout()
        CType(Me.mskcdUG, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'fraOrgaoUnidade
        '
        Me.fraOrgaoUnidade.BackColor = System.Drawing.SystemColors.Control
        Me.fraOrgaoUnidade.Controls.Add(Me.chkClassifInstitucional)
        Me.fraOrgaoUnidade.Controls.Add(Me.mskCdOrgao)
        Me.fraOrgaoUnidade.Controls.Add(Me.mskCdUnidade)
        Me.fraOrgaoUnidade.Controls.Add(Me.mskcdDepartamento)
        Me.fraOrgaoUnidade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraOrgaoUnidade.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraOrgaoUnidade.Location = New System.Drawing.Point(4, 408)
        Me.fraOrgaoUnidade.Name = "fraOrgaoUnidade"
        Me.fraOrgaoUnidade.Size = New System.Drawing.Size(557, 97)
        Me.fraOrgaoUnidade.TabIndex = 18
        Me.fraOrgaoUnidade.TabStop = False
        Me.fraOrgaoUnidade.Text = "Classificação Institucional"
        '
        'chkClassifInstitucional
        '
        Me.chkClassifInstitucional.BackColor = System.Drawing.SystemColors.Control
        Me.chkClassifInstitucional.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkClassifInstitucional.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkClassifInstitucional.Location = New System.Drawing.Point(138, 11)
        Me.chkClassifInstitucional.Name = "chkClassifInstitucional"
        Me.chkClassifInstitucional.Size = New System.Drawing.Size(219, 18)
        Me.chkClassifInstitucional.TabIndex = 18
        Me.chkClassifInstitucional.Text = "Listar por Classi&ficação Institucional"
        Me.chkClassifInstitucional.UseVisualStyleBackColor = False
        '
        'mskCdOrgao
        '
        Me.mskCdOrgao.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskCdOrgao.Caption = "Órgão:"
        Me.mskCdOrgao.ConsiderNullAsZero = False
        Me.mskCdOrgao.DataType = SUControls.SUMaskDataType.Number
        Me.mskCdOrgao.DescriptionLength = 30
        Me.mskCdOrgao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdOrgao.HelpButton = True
        Me.mskCdOrgao.KeyPreview = True
        Me.mskCdOrgao.Location = New System.Drawing.Point(84, 32)
        Me.mskCdOrgao.Mask = "##"
        Me.mskCdOrgao.Name = "mskCdOrgao"
        Me.mskCdOrgao.Scrollbars = SUControls.SUMaskScrollbars.none
        Me.mskCdOrgao.Size = New System.Drawing.Size(434, 20)
        Me.mskCdOrgao.TabIndex = 19
        '
        'mskCdUnidade
        '
        Me.mskCdUnidade.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskCdUnidade.Caption = "Unidade Orçamentária:"
        Me.mskCdUnidade.ConsiderNullAsZero = False
        Me.mskCdUnidade.DataType = SUControls.SUMaskDataType.Number
        Me.mskCdUnidade.DescriptionLength = 30
        Me.mskCdUnidade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdUnidade.HelpButton = True
        Me.mskCdUnidade.KeyPreview = True
        Me.mskCdUnidade.Location = New System.Drawing.Point(4, 52)
        Me.mskCdUnidade.Mask = "##"
        Me.mskCdUnidade.Name = "mskCdUnidade"
        Me.mskCdUnidade.Scrollbars = SUControls.SUMaskScrollbars.none
        Me.mskCdUnidade.Size = New System.Drawing.Size(514, 20)
        Me.mskCdUnidade.TabIndex = 20
        '
        'mskcdDepartamento
        '
        Me.mskcdDepartamento.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskcdDepartamento.Caption = "Unidade Executora:"
        Me.mskcdDepartamento.ConsiderNullAsZero = False
        Me.mskcdDepartamento.DataType = SUControls.SUMaskDataType.Number
        Me.mskcdDepartamento.DescriptionLength = 30
        Me.mskcdDepartamento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdDepartamento.HelpButton = True
        Me.mskcdDepartamento.KeyPreview = True
        Me.mskcdDepartamento.Location = New System.Drawing.Point(20, 72)
        Me.mskcdDepartamento.Mask = "##"
        Me.mskcdDepartamento.Name = "mskcdDepartamento"
        Me.mskcdDepartamento.Scrollbars = SUControls.SUMaskScrollbars.none
        Me.mskcdDepartamento.Size = New System.Drawing.Size(498, 20)
        Me.mskcdDepartamento.TabIndex = 21
        '
        'fraPeriodo
        '
        Me.fraPeriodo.BackColor = System.Drawing.SystemColors.Control
        Me.fraPeriodo.Controls.Add(Me.spnDtMesFinal)
        Me.fraPeriodo.Controls.Add(Me.spnDtMesInicial)
        Me.fraPeriodo.Controls.Add(Me.mskdtMesFinal)
        Me.fraPeriodo.Controls.Add(Me.mskdtMesInicial)
        Me.fraPeriodo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraPeriodo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraPeriodo.Location = New System.Drawing.Point(378, 86)
        Me.fraPeriodo.Name = "fraPeriodo"
        Me.fraPeriodo.Size = New System.Drawing.Size(298, 75)
        Me.fraPeriodo.TabIndex = 7
        Me.fraPeriodo.TabStop = False
        Me.fraPeriodo.Text = "Período"
        '
        'spnDtMesFinal
        '
        Me.spnDtMesFinal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.spnDtMesFinal.Location = New System.Drawing.Point(102, 43)
        Me.spnDtMesFinal.Name = "spnDtMesFinal"
        Me.spnDtMesFinal.Size = New System.Drawing.Size(13, 19)
        Me.spnDtMesFinal.TabIndex = 31
        Me.spnDtMesFinal.TabStop = False
        '
        'spnDtMesInicial
        '
        Me.spnDtMesInicial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.spnDtMesInicial.Location = New System.Drawing.Point(102, 22)
        Me.spnDtMesInicial.Name = "spnDtMesInicial"
        Me.spnDtMesInicial.Size = New System.Drawing.Size(13, 19)
        Me.spnDtMesInicial.TabIndex = 32
        Me.spnDtMesInicial.TabStop = False
        '
        'mskdtMesFinal
        '
        Me.mskdtMesFinal.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskdtMesFinal.Caption = "Mês Final:"
        Me.mskdtMesFinal.ConsiderNullAsZero = False
        Me.mskdtMesFinal.DataType = SUControls.SUMaskDataType.Number
        Me.mskdtMesFinal.DescriptionLength = 10
        Me.mskdtMesFinal.DescriptionSpace = 150
        Me.mskdtMesFinal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtMesFinal.KeyPreview = True
        Me.mskdtMesFinal.Location = New System.Drawing.Point(20, 43)
        Me.mskdtMesFinal.Mask = "##"
        Me.mskdtMesFinal.Name = "mskdtMesFinal"
        Me.mskdtMesFinal.Scrollbars = SUControls.SUMaskScrollbars.none
        Me.mskdtMesFinal.Size = New System.Drawing.Size(209, 20)
        Me.mskdtMesFinal.TabIndex = 8
        '
        'mskdtMesInicial
        '
        Me.mskdtMesInicial.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskdtMesInicial.Caption = "Mês Inicial:"
        Me.mskdtMesInicial.ConsiderNullAsZero = False
        Me.mskdtMesInicial.DataType = SUControls.SUMaskDataType.Number
        Me.mskdtMesInicial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtMesInicial.KeyPreview = True
        Me.mskdtMesInicial.Location = New System.Drawing.Point(12, 22)
        Me.mskdtMesInicial.Mask = "##"
        Me.mskdtMesInicial.Name = "mskdtMesInicial"
        Me.mskdtMesInicial.Scrollbars = SUControls.SUMaskScrollbars.none
        Me.mskdtMesInicial.Size = New System.Drawing.Size(89, 20)
        Me.mskdtMesInicial.TabIndex = 7
        '
        'Frame3D1
        '
        Me.Frame3D1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3D1.Controls.Add(Me.optListar_004)
        Me.Frame3D1.Controls.Add(Me.optListar_003)
        Me.Frame3D1.Controls.Add(Me.optListar_002)
        Me.Frame3D1.Controls.Add(Me.optListar_000)
        Me.Frame3D1.Controls.Add(Me.optListar_001)
        Me.Frame3D1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3D1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3D1.Location = New System.Drawing.Point(4, 196)
        Me.Frame3D1.Name = "Frame3D1"
        Me.Frame3D1.Size = New System.Drawing.Size(672, 72)
        Me.Frame3D1.TabIndex = 9
        Me.Frame3D1.TabStop = False
        Me.Frame3D1.Text = "Listar por"
        '
        'optListar_004
        '
        Me.optListar_004.BackColor = System.Drawing.SystemColors.Control
        Me.optListar_004.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optListar_004.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optListar_004.Location = New System.Drawing.Point(430, 36)
        Me.optListar_004.Name = "optListar_004"
        Me.optListar_004.Size = New System.Drawing.Size(139, 18)
        Me.optListar_004.TabIndex = 13
        Me.optListar_004.TabStop = True
        Me.optListar_004.Text = "&Unidade Gestora"
        Me.optListar_004.UseVisualStyleBackColor = False
        '
        'optListar_003
        '
        Me.optListar_003.BackColor = System.Drawing.SystemColors.Control
        Me.optListar_003.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optListar_003.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optListar_003.Location = New System.Drawing.Point(430, 17)
        Me.optListar_003.Name = "optListar_003"
        Me.optListar_003.Size = New System.Drawing.Size(163, 18)
        Me.optListar_003.TabIndex = 12
        Me.optListar_003.TabStop = True
        Me.optListar_003.Text = "F&onte de Recursos"
        Me.optListar_003.UseVisualStyleBackColor = False
        '
        'optListar_002
        '
        Me.optListar_002.BackColor = System.Drawing.SystemColors.Control
        Me.optListar_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optListar_002.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optListar_002.Location = New System.Drawing.Point(30, 52)
        Me.optListar_002.Name = "optListar_002"
        Me.optListar_002.Size = New System.Drawing.Size(261, 18)
        Me.optListar_002.TabIndex = 11
        Me.optListar_002.TabStop = True
        Me.optListar_002.Text = "Fon&te de Recursos/Código de Aplicação"
        Me.optListar_002.UseVisualStyleBackColor = False
        '
        'optListar_000
        '
        Me.optListar_000.BackColor = System.Drawing.SystemColors.Control
        Me.optListar_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optListar_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optListar_000.Location = New System.Drawing.Point(30, 17)
        Me.optListar_000.Name = "optListar_000"
        Me.optListar_000.Size = New System.Drawing.Size(183, 18)
        Me.optListar_000.TabIndex = 9
        Me.optListar_000.TabStop = True
        Me.optListar_000.Text = "Categoria/&Grupo de Despesa"
        Me.optListar_000.UseVisualStyleBackColor = False
        '
        'optListar_001
        '
        Me.optListar_001.BackColor = System.Drawing.SystemColors.Control
        Me.optListar_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optListar_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optListar_001.Location = New System.Drawing.Point(30, 34)
        Me.optListar_001.Name = "optListar_001"
        Me.optListar_001.Size = New System.Drawing.Size(399, 18)
        Me.optListar_001.TabIndex = 10
        Me.optListar_001.TabStop = True
        Me.optListar_001.Text = "Fonte de &Recursos/Código de Aplicação/Grupo de Despesa"
        Me.optListar_001.UseVisualStyleBackColor = False
        '
        'fraListar
        '
        Me.fraListar.BackColor = System.Drawing.SystemColors.Control
        Me.fraListar.Controls.Add(Me.chkPorUG)
        Me.fraListar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraListar.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraListar.Location = New System.Drawing.Point(389, 361)
        Me.fraListar.Name = "fraListar"
        Me.fraListar.Size = New System.Drawing.Size(172, 43)
        Me.fraListar.TabIndex = 17
        Me.fraListar.TabStop = False
        Me.fraListar.Text = "Listar"
        '
        'chkPorUG
        '
        Me.chkPorUG.BackColor = System.Drawing.SystemColors.Control
        Me.chkPorUG.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkPorUG.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkPorUG.Location = New System.Drawing.Point(23, 21)
        Me.chkPorUG.Name = "chkPorUG"
        Me.chkPorUG.Size = New System.Drawing.Size(138, 18)
        Me.chkPorUG.TabIndex = 17
        Me.chkPorUG.Text = "Por Unidade Ges&tora"
        Me.chkPorUG.UseVisualStyleBackColor = False
        '
        'fraOpcao
        '
        Me.fraOpcao.BackColor = System.Drawing.SystemColors.Control
        Me.fraOpcao.Controls.Add(Me.optOpcao_007)
        Me.fraOpcao.Controls.Add(Me.optOpcao_006)
        Me.fraOpcao.Controls.Add(Me.optOpcao_005)
        Me.fraOpcao.Controls.Add(Me.optOpcao_004)
        Me.fraOpcao.Controls.Add(Me.optOpcao_003)
        Me.fraOpcao.Controls.Add(Me.optOpcao_002)
        Me.fraOpcao.Controls.Add(Me.optOpcao_000)
        Me.fraOpcao.Controls.Add(Me.optOpcao_001)
        Me.fraOpcao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraOpcao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraOpcao.Location = New System.Drawing.Point(4, 86)
        Me.fraOpcao.Name = "fraOpcao"
        Me.fraOpcao.Size = New System.Drawing.Size(361, 107)
        Me.fraOpcao.TabIndex = 1
        Me.fraOpcao.TabStop = False
        Me.fraOpcao.Text = "Opção"
        '
        'optOpcao_007
        '
        Me.optOpcao_007.BackColor = System.Drawing.SystemColors.Control
        Me.optOpcao_007.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optOpcao_007.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optOpcao_007.Location = New System.Drawing.Point(32, 84)
        Me.optOpcao_007.Name = "optOpcao_007"
        Me.optOpcao_007.Size = New System.Drawing.Size(127, 18)
        Me.optOpcao_007.TabIndex = 36
        Me.optOpcao_007.TabStop = True
        Me.optOpcao_007.Text = "Recom&posição"
        Me.optOpcao_007.UseVisualStyleBackColor = False
        '
        'optOpcao_006
        '
        Me.optOpcao_006.BackColor = System.Drawing.SystemColors.Control
        Me.optOpcao_006.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optOpcao_006.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optOpcao_006.Location = New System.Drawing.Point(32, 67)
        Me.optOpcao_006.Name = "optOpcao_006"
        Me.optOpcao_006.Size = New System.Drawing.Size(127, 17)
        Me.optOpcao_006.TabIndex = 35
        Me.optOpcao_006.TabStop = True
        Me.optOpcao_006.Text = "Li&mitação"
        Me.optOpcao_006.UseVisualStyleBackColor = False
        '
        'optOpcao_005
        '
        Me.optOpcao_005.BackColor = System.Drawing.SystemColors.Control
        Me.optOpcao_005.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optOpcao_005.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optOpcao_005.Location = New System.Drawing.Point(178, 49)
        Me.optOpcao_005.Name = "optOpcao_005"
        Me.optOpcao_005.Size = New System.Drawing.Size(141, 18)
        Me.optOpcao_005.TabIndex = 6
        Me.optOpcao_005.TabStop = True
        Me.optOpcao_005.Text = "&Empenhado"
        Me.optOpcao_005.UseVisualStyleBackColor = False
        '
        'optOpcao_004
        '
        Me.optOpcao_004.BackColor = System.Drawing.SystemColors.Control
        Me.optOpcao_004.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optOpcao_004.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optOpcao_004.Location = New System.Drawing.Point(178, 32)
        Me.optOpcao_004.Name = "optOpcao_004"
        Me.optOpcao_004.Size = New System.Drawing.Size(140, 18)
        Me.optOpcao_004.TabIndex = 5
        Me.optOpcao_004.TabStop = True
        Me.optOpcao_004.Text = "Re&servado"
        Me.optOpcao_004.UseVisualStyleBackColor = False
        '
        'optOpcao_003
        '
        Me.optOpcao_003.BackColor = System.Drawing.SystemColors.Control
        Me.optOpcao_003.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optOpcao_003.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optOpcao_003.Location = New System.Drawing.Point(178, 14)
        Me.optOpcao_003.Name = "optOpcao_003"
        Me.optOpcao_003.Size = New System.Drawing.Size(179, 18)
        Me.optOpcao_003.TabIndex = 4
        Me.optOpcao_003.TabStop = True
        Me.optOpcao_003.Text = "Saldo I&ndisponível (Bloqueado)"
        Me.optOpcao_003.UseVisualStyleBackColor = False
        '
        'optOpcao_002
        '
        Me.optOpcao_002.BackColor = System.Drawing.SystemColors.Control
        Me.optOpcao_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optOpcao_002.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optOpcao_002.Location = New System.Drawing.Point(32, 49)
        Me.optOpcao_002.Name = "optOpcao_002"
        Me.optOpcao_002.Size = New System.Drawing.Size(127, 18)
        Me.optOpcao_002.TabIndex = 3
        Me.optOpcao_002.TabStop = True
        Me.optOpcao_002.Text = "Saldo &Disponível"
        Me.optOpcao_002.UseVisualStyleBackColor = False
        '
        'optOpcao_000
        '
        Me.optOpcao_000.BackColor = System.Drawing.SystemColors.Control
        Me.optOpcao_000.Checked = True
        Me.optOpcao_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optOpcao_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optOpcao_000.Location = New System.Drawing.Point(32, 13)
        Me.optOpcao_000.Name = "optOpcao_000"
        Me.optOpcao_000.Size = New System.Drawing.Size(120, 17)
        Me.optOpcao_000.TabIndex = 1
        Me.optOpcao_000.TabStop = True
        Me.optOpcao_000.Text = "Fi&xação Inicial"
        Me.optOpcao_000.UseVisualStyleBackColor = False
        '
        'optOpcao_001
        '
        Me.optOpcao_001.BackColor = System.Drawing.SystemColors.Control
        Me.optOpcao_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optOpcao_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optOpcao_001.Location = New System.Drawing.Point(32, 30)
        Me.optOpcao_001.Name = "optOpcao_001"
        Me.optOpcao_001.Size = New System.Drawing.Size(130, 18)
        Me.optOpcao_001.TabIndex = 2
        Me.optOpcao_001.TabStop = True
        Me.optOpcao_001.Text = "Fixação &Atualizada"
        Me.optOpcao_001.UseVisualStyleBackColor = False
        '
        'fraGrupoDespesa
        '
        Me.fraGrupoDespesa.BackColor = System.Drawing.SystemColors.Control
        Me.fraGrupoDespesa.Controls.Add(Me.cboGrupoDespesa)
        Me.fraGrupoDespesa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraGrupoDespesa.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraGrupoDespesa.Location = New System.Drawing.Point(3, 361)
        Me.fraGrupoDespesa.Name = "fraGrupoDespesa"
        Me.fraGrupoDespesa.Size = New System.Drawing.Size(366, 45)
        Me.fraGrupoDespesa.TabIndex = 16
        Me.fraGrupoDespesa.TabStop = False
        Me.fraGrupoDespesa.Text = "Grupo de Despesa"
        '
        'cboGrupoDespesa
        '
        Me.cboGrupoDespesa.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboGrupoDespesa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboGrupoDespesa.Location = New System.Drawing.Point(11, 16)
        Me.cboGrupoDespesa.Name = "cboGrupoDespesa"
        Me.cboGrupoDespesa.Size = New System.Drawing.Size(325, 21)
        Me.cboGrupoDespesa.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropDownList
        Me.cboGrupoDespesa.TabIndex = 16
        '
        'fraAplicacao
        '
        Me.fraAplicacao.BackColor = System.Drawing.SystemColors.Control
        Me.fraAplicacao.Controls.Add(Me.mskcdAplicacao)
        Me.fraAplicacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraAplicacao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraAplicacao.Location = New System.Drawing.Point(4, 316)
        Me.fraAplicacao.Name = "fraAplicacao"
        Me.fraAplicacao.Size = New System.Drawing.Size(672, 43)
        Me.fraAplicacao.TabIndex = 15
        Me.fraAplicacao.TabStop = False
        Me.fraAplicacao.Text = "Código de Aplicação"
        '
        'mskcdAplicacao
        '
        Me.mskcdAplicacao.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskcdAplicacao.Caption = "Código:"
        Me.mskcdAplicacao.ConsiderNullAsZero = False
        Me.mskcdAplicacao.DescriptionLength = 35
        Me.mskcdAplicacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdAplicacao.HelpButton = True
        Me.mskcdAplicacao.KeyPreview = True
        Me.mskcdAplicacao.Location = New System.Drawing.Point(16, 18)
        Me.mskcdAplicacao.MaxLength = 32767
        Me.mskcdAplicacao.Name = "mskcdAplicacao"
        Me.mskcdAplicacao.Size = New System.Drawing.Size(523, 20)
        Me.mskcdAplicacao.TabIndex = 15
        '
        'fraFonte
        '
        Me.fraFonte.BackColor = System.Drawing.SystemColors.Control
        Me.fraFonte.Controls.Add(Me.mskcdFonteRecurso)
        Me.fraFonte.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraFonte.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraFonte.Location = New System.Drawing.Point(4, 270)
        Me.fraFonte.Name = "fraFonte"
        Me.fraFonte.Size = New System.Drawing.Size(672, 43)
        Me.fraFonte.TabIndex = 14
        Me.fraFonte.TabStop = False
        Me.fraFonte.Text = "Fonte de Recursos"
        '
        'mskcdFonteRecurso
        '
        Me.mskcdFonteRecurso.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskcdFonteRecurso.Caption = "Código:"
        Me.mskcdFonteRecurso.ConsiderNullAsZero = False
        Me.mskcdFonteRecurso.DataType = SUControls.SUMaskDataType.Number
        Me.mskcdFonteRecurso.DescriptionLength = 35
        Me.mskcdFonteRecurso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdFonteRecurso.HelpButton = True
        Me.mskcdFonteRecurso.KeyPreview = True
        Me.mskcdFonteRecurso.Location = New System.Drawing.Point(16, 18)
        Me.mskcdFonteRecurso.Mask = "0"
        Me.mskcdFonteRecurso.Name = "mskcdFonteRecurso"
        Me.mskcdFonteRecurso.Scrollbars = SUControls.SUMaskScrollbars.none
        Me.mskcdFonteRecurso.Size = New System.Drawing.Size(523, 20)
        Me.mskcdFonteRecurso.TabIndex = 14
        '
        'Frame3D2
        '
        Me.Frame3D2.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3D2.Controls.Add(Me.mskcdUG)
        Me.Frame3D2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3D2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3D2.Location = New System.Drawing.Point(4, 40)
        Me.Frame3D2.Name = "Frame3D2"
        Me.Frame3D2.Size = New System.Drawing.Size(671, 43)
        Me.Frame3D2.TabIndex = 0
        Me.Frame3D2.TabStop = False
        Me.Frame3D2.Text = "Unidade Gestora"
        '
        'mskcdUG
        '
        Me.mskcdUG.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskcdUG.Caption = "Código:"
        Me.mskcdUG.ConsiderNullAsZero = False
        Me.mskcdUG.DataType = SUControls.SUMaskDataType.Number
        Me.mskcdUG.DescriptionLength = 50
        Me.mskcdUG.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdUG.HelpButton = True
        Me.mskcdUG.KeyPreview = True
        Me.mskcdUG.Location = New System.Drawing.Point(7, 18)
        Me.mskcdUG.Mask = "0000"
        Me.mskcdUG.Name = "mskcdUG"
        Me.mskcdUG.Scrollbars = SUControls.SUMaskScrollbars.none
        Me.mskcdUG.Size = New System.Drawing.Size(652, 20)
        Me.mskcdUG.TabIndex = 0
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        sbbInicial.AccessKey = "I"
        sbbInicial.Default = True
        sbbInicial.Text = "Imprime"
        sbbDepois.AccessKey = "C"
        sbbDepois.Picture = CType(resources.GetObject("SuButtonBarButton2.Picture"), System.Drawing.Image)
        sbbDepois.Text = "Configura"
        SuButtonBarButton3.AccessKey = "L"
        SuButtonBarButton3.CausesValidation = False
        SuButtonBarButton3.Default = True
        SuButtonBarButton3.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(sbbInicial)
        Me.sbbButtonBar.Buttons.Add(sbbDepois)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton3)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(680, 39)
        Me.sbbButtonBar.TabIndex = 23
        '
        'lblDescricao
        '
        Me.lblDescricao.BackColor = System.Drawing.SystemColors.Control
        Me.lblDescricao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDescricao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDescricao.Location = New System.Drawing.Point(611, 382)
        Me.lblDescricao.Name = "lblDescricao"
        Me.lblDescricao.Size = New System.Drawing.Size(33, 15)
        Me.lblDescricao.TabIndex = 37
        Me.lblDescricao.Text = "Label1"
        Me.lblDescricao.Visible = False
        '
        'frmCronogramaDesembolsoXLS
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(680, 509)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.fraOrgaoUnidade)
        Me.Controls.Add(Me.fraPeriodo)
        Me.Controls.Add(Me.Frame3D1)
        Me.Controls.Add(Me.fraListar)
        Me.Controls.Add(Me.fraOpcao)
        Me.Controls.Add(Me.fraGrupoDespesa)
        Me.Controls.Add(Me.fraAplicacao)
        Me.Controls.Add(Me.fraFonte)
        Me.Controls.Add(Me.Frame3D2)
        Me.Controls.Add(Me.lblDescricao)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(394, 163)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmCronogramaDesembolsoXLS"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Cronograma de Execução Mensal de Desembolso"
        Me.fraOrgaoUnidade.ResumeLayout(False)
        CType(Me.mskCdOrgao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCdUnidade, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdDepartamento, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraPeriodo.ResumeLayout(False)
        CType(Me.spnDtMesFinal, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.spnDtMesInicial, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdtMesFinal, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdtMesInicial, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame3D1.ResumeLayout(False)
        Me.fraListar.ResumeLayout(False)
        Me.fraOpcao.ResumeLayout(False)
        Me.fraGrupoDespesa.ResumeLayout(False)
        Me.fraAplicacao.ResumeLayout(False)
        CType(Me.mskcdAplicacao, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraFonte.ResumeLayout(False)
        CType(Me.mskcdFonteRecurso, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame3D2.ResumeLayout(False)
        CType(Me.mskcdUG, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
