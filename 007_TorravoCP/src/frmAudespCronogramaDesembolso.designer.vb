Partial Class frmAudespCronogramaDesembolso
    Inherits SUControls.SUForm

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAudespCronogramaDesembolso))
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Me.fraOrgaoUnidade = New SUControls.SUFrame
        Me.chkClassifInstitucional = New SUControls.SUCheckBox
        Me.mskCdOrgao = New SUControls.SUMask
        Me.mskCdUnidade = New SUControls.SUMask
        Me.mskcdDepartamento = New SUControls.SUMask
        Me.lblmskDepartamento = New SUControls.SULabel
        Me.lblDsUnidade = New SUControls.SULabel
        Me.lblDsOrgao = New SUControls.SULabel
        Me.lbldsDepartamento = New SUControls.SULabel
        Me.fraListar = New SUControls.SUFrame
        Me.chkPorUG = New SUControls.SUCheckBox
        Me.fraGrupoDespesa = New SUControls.SUFrame
        Me.cmbGrupoDespesa = New SUControls.SUComboBox
        Me.fraAplicacao = New SUControls.SUFrame
        Me.mskcdAplicacao = New SUControls.SUMask
        Me.lblDescricao = New SUControls.SULabel
        Me.fraFonte = New SUControls.SUFrame
        Me.mskcdFonteRecurso = New SUControls.SUMask
        Me.Frame3D2 = New SUControls.SUFrame
        Me.mskcdUG = New SUControls.SUMask
        Me.lbldsUnidadeGestora = New SUControls.SULabel
        Me.Frame3D1 = New SUControls.SUFrame
        Me.optOpcao_003 = New SUControls.SUOptionButton
        Me.optOpcao_002 = New SUControls.SUOptionButton
        Me.optOpcao_001 = New SUControls.SUOptionButton
        Me.optOpcao_000 = New SUControls.SUOptionButton
        Me.fraPeriodo = New SUControls.SUFrame
        Me.spnDtMesFinal = New VBLibrary.VB6UpDown
        Me.spnDtMesInicial = New VBLibrary.VB6UpDown
        Me.mskdtMesFinal = New SUControls.SUMask
        Me.mskdtMesInicial = New SUControls.SUMask
        Me.lblMesExtenso = New SUControls.SULabel
        Me.sbbButtonBar = New SUControls.SUButtonBar
        Me.fraOrgaoUnidade.SuspendLayout()
        CType(Me.mskCdOrgao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCdUnidade, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdDepartamento, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraListar.SuspendLayout()
        Me.fraGrupoDespesa.SuspendLayout()
        Me.fraAplicacao.SuspendLayout()
        CType(Me.mskcdAplicacao, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraFonte.SuspendLayout()
        CType(Me.mskcdFonteRecurso, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame3D2.SuspendLayout()
        CType(Me.mskcdUG, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame3D1.SuspendLayout()
        Me.fraPeriodo.SuspendLayout()
        CType(Me.spnDtMesFinal, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spnDtMesInicial, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdtMesFinal, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdtMesInicial, System.ComponentModel.ISupportInitialize).BeginInit()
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
        Me.fraOrgaoUnidade.Controls.Add(Me.lblmskDepartamento)
        Me.fraOrgaoUnidade.Controls.Add(Me.lblDsUnidade)
        Me.fraOrgaoUnidade.Controls.Add(Me.lblDsOrgao)
        Me.fraOrgaoUnidade.Controls.Add(Me.lbldsDepartamento)
        Me.fraOrgaoUnidade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraOrgaoUnidade.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraOrgaoUnidade.Location = New System.Drawing.Point(8, 412)
        Me.fraOrgaoUnidade.Name = "fraOrgaoUnidade"
        Me.fraOrgaoUnidade.Size = New System.Drawing.Size(509, 117)
        Me.fraOrgaoUnidade.TabIndex = 11
        Me.fraOrgaoUnidade.TabStop = False
        Me.fraOrgaoUnidade.Text = "Classificação Institucional"
        '
        'chkClassifInstitucional
        '
        Me.chkClassifInstitucional.BackColor = System.Drawing.SystemColors.Control
        Me.chkClassifInstitucional.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkClassifInstitucional.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkClassifInstitucional.Location = New System.Drawing.Point(124, 20)
        Me.chkClassifInstitucional.Name = "chkClassifInstitucional"
        Me.chkClassifInstitucional.Size = New System.Drawing.Size(219, 18)
        Me.chkClassifInstitucional.TabIndex = 11
        Me.chkClassifInstitucional.Text = "Listar por Cla&ssificação Institucional"
        Me.chkClassifInstitucional.UseVisualStyleBackColor = False
        '
        'mskCdOrgao
        '
        Me.mskCdOrgao.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskCdOrgao.Caption = "Órgão:"
        Me.mskCdOrgao.ConsiderNullAsZero = False
        Me.mskCdOrgao.DataType = SUControls.SUMaskDataType.Number
        Me.mskCdOrgao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdOrgao.HelpButton = True
        Me.mskCdOrgao.KeyPreview = True
        Me.mskCdOrgao.Location = New System.Drawing.Point(84, 40)
        Me.mskCdOrgao.Mask = "##"
        Me.mskCdOrgao.Name = "mskCdOrgao"
        Me.mskCdOrgao.Scrollbars = SUControls.SUMaskScrollbars.ScrollbarsBoth
        Me.mskCdOrgao.Size = New System.Drawing.Size(80, 20)
        Me.mskCdOrgao.TabIndex = 12
        '
        'mskCdUnidade
        '
        Me.mskCdUnidade.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskCdUnidade.Caption = "Unidade Orçamentária:"
        Me.mskCdUnidade.ConsiderNullAsZero = False
        Me.mskCdUnidade.DataType = SUControls.SUMaskDataType.Number
        Me.mskCdUnidade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdUnidade.HelpButton = True
        Me.mskCdUnidade.KeyPreview = True
        Me.mskCdUnidade.Location = New System.Drawing.Point(4, 64)
        Me.mskCdUnidade.Mask = "##"
        Me.mskCdUnidade.Name = "mskCdUnidade"
        Me.mskCdUnidade.Scrollbars = SUControls.SUMaskScrollbars.ScrollbarsBoth
        Me.mskCdUnidade.Size = New System.Drawing.Size(168, 20)
        Me.mskCdUnidade.TabIndex = 13
        '
        'mskcdDepartamento
        '
        Me.mskcdDepartamento.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskcdDepartamento.ConsiderNullAsZero = False
        Me.mskcdDepartamento.DataType = SUControls.SUMaskDataType.Number
        Me.mskcdDepartamento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdDepartamento.HelpButton = True
        Me.mskcdDepartamento.KeyPreview = True
        Me.mskcdDepartamento.Location = New System.Drawing.Point(124, 88)
        Me.mskcdDepartamento.Mask = "##"
        Me.mskcdDepartamento.Name = "mskcdDepartamento"
        Me.mskcdDepartamento.Scrollbars = SUControls.SUMaskScrollbars.ScrollbarsBoth
        Me.mskcdDepartamento.Size = New System.Drawing.Size(53, 20)
        Me.mskcdDepartamento.TabIndex = 14
        '
        'lblmskDepartamento
        '
        Me.lblmskDepartamento.BackColor = System.Drawing.SystemColors.Control
        Me.lblmskDepartamento.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lblmskDepartamento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblmskDepartamento.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblmskDepartamento.Location = New System.Drawing.Point(21, 88)
        Me.lblmskDepartamento.Name = "lblmskDepartamento"
        Me.lblmskDepartamento.Size = New System.Drawing.Size(102, 17)
        Me.lblmskDepartamento.TabIndex = 31
        Me.lblmskDepartamento.Text = "Unidade Executora:"
        Me.lblmskDepartamento.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblDsUnidade
        '
        Me.lblDsUnidade.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblDsUnidade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDsUnidade.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDsUnidade.Location = New System.Drawing.Point(176, 64)
        Me.lblDsUnidade.Name = "lblDsUnidade"
        Me.lblDsUnidade.Size = New System.Drawing.Size(329, 13)
        Me.lblDsUnidade.TabIndex = 30
        '
        'lblDsOrgao
        '
        Me.lblDsOrgao.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblDsOrgao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDsOrgao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDsOrgao.Location = New System.Drawing.Point(168, 40)
        Me.lblDsOrgao.Name = "lblDsOrgao"
        Me.lblDsOrgao.Size = New System.Drawing.Size(337, 13)
        Me.lblDsOrgao.TabIndex = 29
        '
        'lbldsDepartamento
        '
        Me.lbldsDepartamento.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lbldsDepartamento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbldsDepartamento.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbldsDepartamento.Location = New System.Drawing.Point(180, 88)
        Me.lbldsDepartamento.Name = "lbldsDepartamento"
        Me.lbldsDepartamento.Size = New System.Drawing.Size(325, 13)
        Me.lbldsDepartamento.TabIndex = 28
        '
        'fraListar
        '
        Me.fraListar.BackColor = System.Drawing.SystemColors.Control
        Me.fraListar.Controls.Add(Me.chkPorUG)
        Me.fraListar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraListar.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraListar.Location = New System.Drawing.Point(348, 336)
        Me.fraListar.Name = "fraListar"
        Me.fraListar.Size = New System.Drawing.Size(169, 73)
        Me.fraListar.TabIndex = 10
        Me.fraListar.TabStop = False
        Me.fraListar.Text = "Listar"
        '
        'chkPorUG
        '
        Me.chkPorUG.BackColor = System.Drawing.SystemColors.Control
        Me.chkPorUG.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkPorUG.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkPorUG.Location = New System.Drawing.Point(24, 32)
        Me.chkPorUG.Name = "chkPorUG"
        Me.chkPorUG.Size = New System.Drawing.Size(135, 18)
        Me.chkPorUG.TabIndex = 10
        Me.chkPorUG.Text = "Por &Unidade Gestora"
        Me.chkPorUG.UseVisualStyleBackColor = False
        '
        'fraGrupoDespesa
        '
        Me.fraGrupoDespesa.BackColor = System.Drawing.SystemColors.Control
        Me.fraGrupoDespesa.Controls.Add(Me.cmbGrupoDespesa)
        Me.fraGrupoDespesa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraGrupoDespesa.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraGrupoDespesa.Location = New System.Drawing.Point(8, 288)
        Me.fraGrupoDespesa.Name = "fraGrupoDespesa"
        Me.fraGrupoDespesa.Size = New System.Drawing.Size(509, 45)
        Me.fraGrupoDespesa.TabIndex = 7
        Me.fraGrupoDespesa.TabStop = False
        Me.fraGrupoDespesa.Text = "Grupo de Despesa"
        '
        'cmbGrupoDespesa
        '
        Me.cmbGrupoDespesa.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbGrupoDespesa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbGrupoDespesa.Location = New System.Drawing.Point(12, 16)
        Me.cmbGrupoDespesa.Name = "cmbGrupoDespesa"
        Me.cmbGrupoDespesa.Size = New System.Drawing.Size(325, 21)
        Me.cmbGrupoDespesa.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cmbGrupoDespesa.TabIndex = 7
        '
        'fraAplicacao
        '
        Me.fraAplicacao.BackColor = System.Drawing.SystemColors.Control
        Me.fraAplicacao.Controls.Add(Me.mskcdAplicacao)
        Me.fraAplicacao.Controls.Add(Me.lblDescricao)
        Me.fraAplicacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraAplicacao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraAplicacao.Location = New System.Drawing.Point(8, 240)
        Me.fraAplicacao.Name = "fraAplicacao"
        Me.fraAplicacao.Size = New System.Drawing.Size(509, 45)
        Me.fraAplicacao.TabIndex = 6
        Me.fraAplicacao.TabStop = False
        Me.fraAplicacao.Text = "Código de Aplicação"
        '
        'mskcdAplicacao
        '
        Me.mskcdAplicacao.Caption = "Código:"
        Me.mskcdAplicacao.ConsiderNullAsZero = False
        Me.mskcdAplicacao.DescriptionLength = 25
        Me.mskcdAplicacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdAplicacao.HelpButton = True
        Me.mskcdAplicacao.KeyPreview = True
        Me.mskcdAplicacao.Location = New System.Drawing.Point(12, 20)
        Me.mskcdAplicacao.MaxLength = 6
        Me.mskcdAplicacao.Name = "mskcdAplicacao"
        Me.mskcdAplicacao.Size = New System.Drawing.Size(411, 20)
        Me.mskcdAplicacao.TabIndex = 6
        '
        'lblDescricao
        '
        Me.lblDescricao.BackColor = System.Drawing.SystemColors.Highlight
        Me.lblDescricao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDescricao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDescricao.Location = New System.Drawing.Point(449, 21)
        Me.lblDescricao.Name = "lblDescricao"
        Me.lblDescricao.Size = New System.Drawing.Size(40, 16)
        Me.lblDescricao.TabIndex = 32
        Me.lblDescricao.Visible = False
        '
        'fraFonte
        '
        Me.fraFonte.BackColor = System.Drawing.SystemColors.Control
        Me.fraFonte.Controls.Add(Me.mskcdFonteRecurso)
        Me.fraFonte.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraFonte.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraFonte.Location = New System.Drawing.Point(8, 192)
        Me.fraFonte.Name = "fraFonte"
        Me.fraFonte.Size = New System.Drawing.Size(509, 45)
        Me.fraFonte.TabIndex = 5
        Me.fraFonte.TabStop = False
        Me.fraFonte.Text = "Fonte de Recursos"
        '
        'mskcdFonteRecurso
        '
        Me.mskcdFonteRecurso.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskcdFonteRecurso.Caption = "Código:"
        Me.mskcdFonteRecurso.ConsiderNullAsZero = False
        Me.mskcdFonteRecurso.DataType = SUControls.SUMaskDataType.Number
        Me.mskcdFonteRecurso.DescriptionLength = 25
        Me.mskcdFonteRecurso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdFonteRecurso.HelpButton = True
        Me.mskcdFonteRecurso.KeyPreview = True
        Me.mskcdFonteRecurso.Location = New System.Drawing.Point(11, 20)
        Me.mskcdFonteRecurso.Mask = "0"
        Me.mskcdFonteRecurso.Name = "mskcdFonteRecurso"
        Me.mskcdFonteRecurso.Scrollbars = SUControls.SUMaskScrollbars.ScrollbarsBoth
        Me.mskcdFonteRecurso.Size = New System.Drawing.Size(413, 20)
        Me.mskcdFonteRecurso.TabIndex = 5
        '
        'Frame3D2
        '
        Me.Frame3D2.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3D2.Controls.Add(Me.mskcdUG)
        Me.Frame3D2.Controls.Add(Me.lbldsUnidadeGestora)
        Me.Frame3D2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3D2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3D2.Location = New System.Drawing.Point(8, 40)
        Me.Frame3D2.Name = "Frame3D2"
        Me.Frame3D2.Size = New System.Drawing.Size(509, 53)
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
        Me.mskcdUG.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdUG.HelpButton = True
        Me.mskcdUG.KeyPreview = True
        Me.mskcdUG.Location = New System.Drawing.Point(12, 24)
        Me.mskcdUG.Mask = "0000"
        Me.mskcdUG.Name = "mskcdUG"
        Me.mskcdUG.Scrollbars = SUControls.SUMaskScrollbars.ScrollbarsBoth
        Me.mskcdUG.Size = New System.Drawing.Size(100, 20)
        Me.mskcdUG.TabIndex = 0
        '
        'lbldsUnidadeGestora
        '
        Me.lbldsUnidadeGestora.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lbldsUnidadeGestora.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbldsUnidadeGestora.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbldsUnidadeGestora.Location = New System.Drawing.Point(116, 24)
        Me.lbldsUnidadeGestora.Name = "lbldsUnidadeGestora"
        Me.lbldsUnidadeGestora.Size = New System.Drawing.Size(385, 13)
        Me.lbldsUnidadeGestora.TabIndex = 16
        '
        'Frame3D1
        '
        Me.Frame3D1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3D1.Controls.Add(Me.optOpcao_003)
        Me.Frame3D1.Controls.Add(Me.optOpcao_002)
        Me.Frame3D1.Controls.Add(Me.optOpcao_001)
        Me.Frame3D1.Controls.Add(Me.optOpcao_000)
        Me.Frame3D1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3D1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3D1.Location = New System.Drawing.Point(8, 96)
        Me.Frame3D1.Name = "Frame3D1"
        Me.Frame3D1.Size = New System.Drawing.Size(509, 95)
        Me.Frame3D1.TabIndex = 1
        Me.Frame3D1.TabStop = False
        Me.Frame3D1.Text = "Opção"
        '
        'optOpcao_003
        '
        Me.optOpcao_003.BackColor = System.Drawing.SystemColors.Control
        Me.optOpcao_003.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optOpcao_003.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optOpcao_003.Location = New System.Drawing.Point(24, 72)
        Me.optOpcao_003.Name = "optOpcao_003"
        Me.optOpcao_003.Size = New System.Drawing.Size(275, 18)
        Me.optOpcao_003.TabIndex = 4
        Me.optOpcao_003.TabStop = True
        Me.optOpcao_003.Text = "Cronograma de Desembolso &Mensal - Saldos"
        Me.optOpcao_003.UseVisualStyleBackColor = False
        '
        'optOpcao_002
        '
        Me.optOpcao_002.BackColor = System.Drawing.SystemColors.Control
        Me.optOpcao_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optOpcao_002.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optOpcao_002.Location = New System.Drawing.Point(24, 53)
        Me.optOpcao_002.Name = "optOpcao_002"
        Me.optOpcao_002.Size = New System.Drawing.Size(351, 18)
        Me.optOpcao_002.TabIndex = 3
        Me.optOpcao_002.TabStop = True
        Me.optOpcao_002.Text = "Fixação Inicial - &Orçamento x Cronograma de Desembolso Mensal"
        Me.optOpcao_002.UseVisualStyleBackColor = False
        '
        'optOpcao_001
        '
        Me.optOpcao_001.BackColor = System.Drawing.SystemColors.Control
        Me.optOpcao_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optOpcao_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optOpcao_001.Location = New System.Drawing.Point(24, 34)
        Me.optOpcao_001.Name = "optOpcao_001"
        Me.optOpcao_001.Size = New System.Drawing.Size(295, 18)
        Me.optOpcao_001.TabIndex = 2
        Me.optOpcao_001.TabStop = True
        Me.optOpcao_001.Text = "Cronograma de &Desembolso Mensal - Fixação Inicial"
        Me.optOpcao_001.UseVisualStyleBackColor = False
        '
        'optOpcao_000
        '
        Me.optOpcao_000.BackColor = System.Drawing.SystemColors.Control
        Me.optOpcao_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optOpcao_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optOpcao_000.Location = New System.Drawing.Point(24, 15)
        Me.optOpcao_000.Name = "optOpcao_000"
        Me.optOpcao_000.Size = New System.Drawing.Size(183, 18)
        Me.optOpcao_000.TabIndex = 1
        Me.optOpcao_000.TabStop = True
        Me.optOpcao_000.Text = "&Fixação Inicial da Despesa"
        Me.optOpcao_000.UseVisualStyleBackColor = False
        '
        'fraPeriodo
        '
        Me.fraPeriodo.BackColor = System.Drawing.SystemColors.Control
        Me.fraPeriodo.Controls.Add(Me.spnDtMesFinal)
        Me.fraPeriodo.Controls.Add(Me.spnDtMesInicial)
        Me.fraPeriodo.Controls.Add(Me.mskdtMesFinal)
        Me.fraPeriodo.Controls.Add(Me.mskdtMesInicial)
        Me.fraPeriodo.Controls.Add(Me.lblMesExtenso)
        Me.fraPeriodo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraPeriodo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraPeriodo.Location = New System.Drawing.Point(8, 336)
        Me.fraPeriodo.Name = "fraPeriodo"
        Me.fraPeriodo.Size = New System.Drawing.Size(329, 73)
        Me.fraPeriodo.TabIndex = 8
        Me.fraPeriodo.TabStop = False
        Me.fraPeriodo.Text = "Período"
        '
        'spnDtMesFinal
        '
        Me.spnDtMesFinal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.spnDtMesFinal.Location = New System.Drawing.Point(101, 44)
        Me.spnDtMesFinal.Name = "spnDtMesFinal"
        Me.spnDtMesFinal.Size = New System.Drawing.Size(13, 19)
        Me.spnDtMesFinal.TabIndex = 18
        Me.spnDtMesFinal.TabStop = False
        '
        'spnDtMesInicial
        '
        Me.spnDtMesInicial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.spnDtMesInicial.Location = New System.Drawing.Point(101, 20)
        Me.spnDtMesInicial.Name = "spnDtMesInicial"
        Me.spnDtMesInicial.Size = New System.Drawing.Size(13, 19)
        Me.spnDtMesInicial.TabIndex = 19
        Me.spnDtMesInicial.TabStop = False
        '
        'mskdtMesFinal
        '
        Me.mskdtMesFinal.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskdtMesFinal.Caption = "Mês Final:"
        Me.mskdtMesFinal.ConsiderNullAsZero = False
        Me.mskdtMesFinal.DataType = SUControls.SUMaskDataType.Number
        Me.mskdtMesFinal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtMesFinal.KeyPreview = True
        Me.mskdtMesFinal.Location = New System.Drawing.Point(20, 44)
        Me.mskdtMesFinal.Mask = "##"
        Me.mskdtMesFinal.Name = "mskdtMesFinal"
        Me.mskdtMesFinal.Scrollbars = SUControls.SUMaskScrollbars.ScrollbarsBoth
        Me.mskdtMesFinal.Size = New System.Drawing.Size(81, 20)
        Me.mskdtMesFinal.TabIndex = 9
        '
        'mskdtMesInicial
        '
        Me.mskdtMesInicial.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskdtMesInicial.Caption = "Mês Inicial:"
        Me.mskdtMesInicial.ConsiderNullAsZero = False
        Me.mskdtMesInicial.DataType = SUControls.SUMaskDataType.Number
        Me.mskdtMesInicial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtMesInicial.KeyPreview = True
        Me.mskdtMesInicial.Location = New System.Drawing.Point(12, 20)
        Me.mskdtMesInicial.Mask = "##"
        Me.mskdtMesInicial.Name = "mskdtMesInicial"
        Me.mskdtMesInicial.Scrollbars = SUControls.SUMaskScrollbars.ScrollbarsBoth
        Me.mskdtMesInicial.Size = New System.Drawing.Size(89, 20)
        Me.mskdtMesInicial.TabIndex = 8
        '
        'lblMesExtenso
        '
        Me.lblMesExtenso.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblMesExtenso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMesExtenso.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblMesExtenso.Location = New System.Drawing.Point(120, 44)
        Me.lblMesExtenso.Name = "lblMesExtenso"
        Me.lblMesExtenso.Size = New System.Drawing.Size(197, 13)
        Me.lblMesExtenso.TabIndex = 20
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
        Me.sbbButtonBar.Size = New System.Drawing.Size(523, 39)
        Me.sbbButtonBar.TabIndex = 21
        '
        'frmAudespCronogramaDesembolso
        '
        Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(523, 538)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.fraOrgaoUnidade)
        Me.Controls.Add(Me.fraListar)
        Me.Controls.Add(Me.fraGrupoDespesa)
        Me.Controls.Add(Me.fraAplicacao)
        Me.Controls.Add(Me.fraFonte)
        Me.Controls.Add(Me.Frame3D2)
        Me.Controls.Add(Me.Frame3D1)
        Me.Controls.Add(Me.fraPeriodo)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(403, 125)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmAudespCronogramaDesembolso"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Cronograma de Desembolso Mensal"
        Me.fraOrgaoUnidade.ResumeLayout(False)
        CType(Me.mskCdOrgao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCdUnidade, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdDepartamento, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraListar.ResumeLayout(False)
        Me.fraGrupoDespesa.ResumeLayout(False)
        Me.fraAplicacao.ResumeLayout(False)
        CType(Me.mskcdAplicacao, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraFonte.ResumeLayout(False)
        CType(Me.mskcdFonteRecurso, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame3D2.ResumeLayout(False)
        CType(Me.mskcdUG, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame3D1.ResumeLayout(False)
        Me.fraPeriodo.ResumeLayout(False)
        CType(Me.spnDtMesFinal, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.spnDtMesInicial, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdtMesFinal, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdtMesInicial, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
