Partial Class frmPPAPrograma2010
    Inherits SUControls.SUForm

    'OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim SUGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout
        Dim SUGridColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SUGridColumn4 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SUGridColumn6 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SUGridColumn7 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SUGridColumn8 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SUGridColumn9 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SUGridColumn10 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SUGridColumn11 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SUGridColumn13 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SUGridLayout2 As SUControls.SUGridLayout = New SUControls.SUGridLayout
        Dim SUGridColumn14 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SUGridColumn15 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SUGridColumn16 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SUGridColumn17 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SUGridColumn18 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SUGridColumn19 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SUGridLayout3 As SUControls.SUGridLayout = New SUControls.SUGridLayout
        Dim SUGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPPAPrograma2010))
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SuButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SuButtonBarButton5 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SuButtonBarButton6 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Me.framePrincipal = New SUControls.SUFrameNoBorder
        Me.tabPrograma = New SUControls.SUSSTab
        Me.tabPrograma_TabPage0 = New System.Windows.Forms.TabPage
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.cboCdTipoPrograma = New SUControls.SUComboBox
        Me.txtdsPrograma = New SUControls.SUMask
        Me.mskcdMacroObjetivo = New SUControls.SUMask
        Me.txtdsObjetivo = New SUControls.SUMask
        Me.lblTpPrograma = New SUControls.SULabel
        Me.lblGerenteProg = New SUControls.SULabel
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.rbConcluido = New System.Windows.Forms.RadioButton
        Me.rbParalisado = New System.Windows.Forms.RadioButton
        Me.rbEmAndamento = New System.Windows.Forms.RadioButton
        Me.SuTabAssist1 = New SUControls.SUTabAssist
        Me.fraNatureza = New SUControls.SUFrame
        Me.optNatureza_001 = New SUControls.SUOptionButton
        Me.optNatureza_000 = New SUControls.SUOptionButton
        Me.mskdtInicial = New SUControls.SUMask
        Me.mskdtFinal = New SUControls.SUMask
        Me.fraUnidadeResponsavel = New SUControls.SUFrame
        Me.mskCdOrgao = New SUControls.SUMask
        Me.mskCdUnidade = New SUControls.SUMask
        Me.mskCdDepartamento = New SUControls.SUMask
        Me.tabPrograma_TabPage1 = New System.Windows.Forms.TabPage
        Me.SuTabAssist2 = New SUControls.SUTabAssist
        Me.txtdsProblema = New SUControls.SUMask
        Me.txtdsObjetivoSetorial = New SUControls.SUMask
        Me.txtDsJustificativa = New SUControls.SUMask
        Me.txtdsPublicoAlvo = New SUControls.SUMask
        Me.tabPrograma_TabPage2 = New System.Windows.Forms.TabPage
        Me.trgIndicadores = New SUControls.SUGrid
        Me.fraIndicadores = New SUControls.SUFrame
        Me.cboAbrangencia = New SUControls.SUComboBox
        Me.cboPeriodicidade = New SUControls.SUComboBox
        Me.cmdRemove = New SUControls.SUCommandButton
        Me.cmdInsere = New SUControls.SUCommandButton
        Me.mskcdIndicador = New SUControls.SUMask
        Me.mskdsFonte = New SUControls.SUMask
        Me.mskdtApuracao = New SUControls.SUMask
        Me.mskdsFormula = New SUControls.SUMask
        Me.trgIndices = New SUControls.SUGrid
        Me.lbcdUnidadeMedida = New SUControls.SULabel
        Me.lbdsTipoIndicadorBasico = New SUControls.SULabel
        Me.lbdsUnidadeMedida = New SUControls.SULabel
        Me.lbTipoIndicadorBasico = New SUControls.SULabel
        Me.Label1 = New SUControls.SULabel
        Me.lblAbrangencia = New SUControls.SULabel
        Me.lblPeriodicidade = New SUControls.SULabel
        Me.lblIndices = New SUControls.SULabel
        Me.tabPrograma_TabPage3 = New System.Windows.Forms.TabPage
        Me.trgOBS = New SUControls.SUGrid
        Me.SuFrame1 = New SUControls.SUFrame
        Me.mskcdMetaDesenvolvimentoSustentavel = New SUControls.SUMask
        Me.cmdRemoveOBS = New SUControls.SUCommandButton
        Me.cmdInsereOBS = New SUControls.SUCommandButton
        Me.mskcdObjetivoDesenvolvimentoSustentavel = New SUControls.SUMask
        Me.frmPrograma = New SUControls.SUFrame
        Me.txtFoco = New SUControls.SUTextBox
        Me.cmdBuscaDatas = New SUControls.SUFocusButton
        Me.mskdtAlteracao = New SUControls.SUMask
        Me.mskcdPrograma = New SUControls.SUMask
        Me.sbbButtonBar = New SUControls.SUButtonBar
        Me.framePrincipal.SuspendLayout()
        CType(Me.tabPrograma, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabPrograma.SuspendLayout()
        Me.tabPrograma_TabPage0.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        CType(Me.txtdsPrograma, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdMacroObjetivo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtdsObjetivo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.fraNatureza.SuspendLayout()
        CType(Me.mskdtInicial, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdtFinal, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraUnidadeResponsavel.SuspendLayout()
        CType(Me.mskCdOrgao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCdUnidade, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCdDepartamento, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabPrograma_TabPage1.SuspendLayout()
        CType(Me.txtdsProblema, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtdsObjetivoSetorial, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtDsJustificativa, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtdsPublicoAlvo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabPrograma_TabPage2.SuspendLayout()
        CType(Me.trgIndicadores, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraIndicadores.SuspendLayout()
        CType(Me.mskcdIndicador, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdsFonte, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdtApuracao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdsFormula, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trgIndices, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabPrograma_TabPage3.SuspendLayout()
        CType(Me.trgOBS, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuFrame1.SuspendLayout()
        CType(Me.mskcdMetaDesenvolvimentoSustentavel, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdObjetivoDesenvolvimentoSustentavel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.frmPrograma.SuspendLayout()
        CType(Me.mskdtAlteracao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdPrograma, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'framePrincipal
        '
        Me.framePrincipal.BackColor = System.Drawing.SystemColors.Control
        Me.framePrincipal.Controls.Add(Me.tabPrograma)
        Me.framePrincipal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.framePrincipal.ForeColor = System.Drawing.SystemColors.ControlText
        Me.framePrincipal.Location = New System.Drawing.Point(8, 80)
        Me.framePrincipal.Name = "framePrincipal"
        Me.framePrincipal.Size = New System.Drawing.Size(929, 415)
        Me.framePrincipal.TabIndex = 5
        '
        'tabPrograma
        '
        Me.tabPrograma.Controls.Add(Me.tabPrograma_TabPage0)
        Me.tabPrograma.Controls.Add(Me.tabPrograma_TabPage1)
        Me.tabPrograma.Controls.Add(Me.tabPrograma_TabPage2)
        Me.tabPrograma.Controls.Add(Me.tabPrograma_TabPage3)
        Me.tabPrograma.Enabled = False
        Me.tabPrograma.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tabPrograma.ItemSize = New System.Drawing.Size(62, 20)
        Me.tabPrograma.Location = New System.Drawing.Point(2, 2)
        Me.tabPrograma.Multiline = True
        Me.tabPrograma.Name = "tabPrograma"
        Me.tabPrograma.SelectedIndex = 0
        Me.tabPrograma.ShowToolTips = True
        Me.tabPrograma.Size = New System.Drawing.Size(925, 412)
        Me.tabPrograma.SizeMode = System.Windows.Forms.TabSizeMode.FillToRight
        Me.tabPrograma.Tab = CType(0, Short)
        Me.tabPrograma.TabCaptionAlignment = System.Drawing.StringAlignment.Center
        Me.tabPrograma.TabIndex = 5
        Me.tabPrograma.TabMaxWidth = 0.0!
        '
        'tabPrograma_TabPage0
        '
        Me.tabPrograma_TabPage0.BackColor = System.Drawing.SystemColors.Control
        Me.tabPrograma_TabPage0.Controls.Add(Me.GroupBox2)
        Me.tabPrograma_TabPage0.Controls.Add(Me.GroupBox1)
        Me.tabPrograma_TabPage0.Controls.Add(Me.SuTabAssist1)
        Me.tabPrograma_TabPage0.Controls.Add(Me.fraNatureza)
        Me.tabPrograma_TabPage0.Controls.Add(Me.fraUnidadeResponsavel)
        Me.tabPrograma_TabPage0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tabPrograma_TabPage0.Location = New System.Drawing.Point(4, 24)
        Me.tabPrograma_TabPage0.Name = "tabPrograma_TabPage0"
        Me.tabPrograma_TabPage0.Size = New System.Drawing.Size(917, 384)
        Me.tabPrograma_TabPage0.TabIndex = 0
        Me.tabPrograma_TabPage0.Text = "Informações Gerais"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.cboCdTipoPrograma)
        Me.GroupBox2.Controls.Add(Me.txtdsPrograma)
        Me.GroupBox2.Controls.Add(Me.mskcdMacroObjetivo)
        Me.GroupBox2.Controls.Add(Me.txtdsObjetivo)
        Me.GroupBox2.Controls.Add(Me.lblTpPrograma)
        Me.GroupBox2.Controls.Add(Me.lblGerenteProg)
        Me.GroupBox2.Location = New System.Drawing.Point(5, 4)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(907, 174)
        Me.GroupBox2.TabIndex = 0
        Me.GroupBox2.TabStop = False
        '
        'cboCdTipoPrograma
        '
        Me.cboCdTipoPrograma.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCdTipoPrograma.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboCdTipoPrograma.ItemDataValues = "Apoio\ Administrativo\r0\rFinalístico\r0\rOperações\ Especiais\r0"
        Me.cboCdTipoPrograma.Location = New System.Drawing.Point(103, 71)
        Me.cboCdTipoPrograma.Name = "cboCdTipoPrograma"
        Me.cboCdTipoPrograma.Size = New System.Drawing.Size(149, 21)
        Me.cboCdTipoPrograma.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboCdTipoPrograma.TabIndex = 3
        '
        'txtdsPrograma
        '
        Me.txtdsPrograma.Caption = "Descrição:"
        Me.txtdsPrograma.ConsiderNullAsZero = False
        Me.txtdsPrograma.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtdsPrograma.KeyPreview = True
        Me.txtdsPrograma.Location = New System.Drawing.Point(42, 46)
        Me.txtdsPrograma.MaxLength = 100
        Me.txtdsPrograma.Name = "txtdsPrograma"
        Me.txtdsPrograma.Size = New System.Drawing.Size(845, 20)
        Me.txtdsPrograma.TabIndex = 1
        '
        'mskcdMacroObjetivo
        '
        Me.mskcdMacroObjetivo.Alignment = SUControls.SUMaskAlignment.RightToLeft
        Me.mskcdMacroObjetivo.Caption = "Macroobjetivo:"
        Me.mskcdMacroObjetivo.ConsiderNullAsZero = False
        Me.mskcdMacroObjetivo.DataType = SUControls.SUMaskDataType.Integer
        Me.mskcdMacroObjetivo.DescriptionLength = 30
        Me.mskcdMacroObjetivo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdMacroObjetivo.HelpButton = True
        Me.mskcdMacroObjetivo.KeyPreview = True
        Me.mskcdMacroObjetivo.Location = New System.Drawing.Point(271, 70)
        Me.mskcdMacroObjetivo.Mask = "###"
        Me.mskcdMacroObjetivo.Name = "mskcdMacroObjetivo"
        Me.mskcdMacroObjetivo.Size = New System.Drawing.Size(467, 20)
        Me.mskcdMacroObjetivo.TabIndex = 4
        '
        'txtdsObjetivo
        '
        Me.txtdsObjetivo.Caption = "Objetivo:"
        Me.txtdsObjetivo.ConsiderNullAsZero = False
        Me.txtdsObjetivo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtdsObjetivo.KeyPreview = True
        Me.txtdsObjetivo.Location = New System.Drawing.Point(51, 98)
        Me.txtdsObjetivo.MaxLength = 3000
        Me.txtdsObjetivo.MultiLine = True
        Me.txtdsObjetivo.Name = "txtdsObjetivo"
        Me.txtdsObjetivo.SelectionMode = SUControls.SUMaskSelectionMode.SelectAll
        Me.txtdsObjetivo.Size = New System.Drawing.Size(837, 69)
        Me.txtdsObjetivo.TabIndex = 5
        '
        'lblTpPrograma
        '
        Me.lblTpPrograma.BackColor = System.Drawing.SystemColors.Control
        Me.lblTpPrograma.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTpPrograma.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTpPrograma.Location = New System.Drawing.Point(7, 74)
        Me.lblTpPrograma.Name = "lblTpPrograma"
        Me.lblTpPrograma.Size = New System.Drawing.Size(94, 15)
        Me.lblTpPrograma.TabIndex = 2
        Me.lblTpPrograma.Text = "Tipo de Programa:"
        '
        'lblGerenteProg
        '
        Me.lblGerenteProg.BackColor = System.Drawing.SystemColors.Control
        Me.lblGerenteProg.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblGerenteProg.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblGerenteProg.Location = New System.Drawing.Point(53, 26)
        Me.lblGerenteProg.Name = "lblGerenteProg"
        Me.lblGerenteProg.Size = New System.Drawing.Size(594, 13)
        Me.lblGerenteProg.TabIndex = 0
        Me.lblGerenteProg.Text = "Gerente:"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.rbConcluido)
        Me.GroupBox1.Controls.Add(Me.rbParalisado)
        Me.GroupBox1.Controls.Add(Me.rbEmAndamento)
        Me.GroupBox1.Location = New System.Drawing.Point(238, 184)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(114, 113)
        Me.GroupBox1.TabIndex = 2
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Situação"
        '
        'rbConcluido
        '
        Me.rbConcluido.AutoSize = True
        Me.rbConcluido.Location = New System.Drawing.Point(6, 72)
        Me.rbConcluido.Name = "rbConcluido"
        Me.rbConcluido.Size = New System.Drawing.Size(74, 17)
        Me.rbConcluido.TabIndex = 2
        Me.rbConcluido.TabStop = True
        Me.rbConcluido.Text = "Concluído"
        Me.rbConcluido.UseVisualStyleBackColor = True
        '
        'rbParalisado
        '
        Me.rbParalisado.AutoSize = True
        Me.rbParalisado.Location = New System.Drawing.Point(6, 48)
        Me.rbParalisado.Name = "rbParalisado"
        Me.rbParalisado.Size = New System.Drawing.Size(74, 17)
        Me.rbParalisado.TabIndex = 1
        Me.rbParalisado.TabStop = True
        Me.rbParalisado.Text = "Paralisado"
        Me.rbParalisado.UseVisualStyleBackColor = True
        '
        'rbEmAndamento
        '
        Me.rbEmAndamento.AutoSize = True
        Me.rbEmAndamento.Location = New System.Drawing.Point(6, 25)
        Me.rbEmAndamento.Name = "rbEmAndamento"
        Me.rbEmAndamento.Size = New System.Drawing.Size(97, 17)
        Me.rbEmAndamento.TabIndex = 0
        Me.rbEmAndamento.TabStop = True
        Me.rbEmAndamento.Text = "Em Andamento"
        Me.rbEmAndamento.UseVisualStyleBackColor = True
        '
        'SuTabAssist1
        '
        Me.SuTabAssist1.AutoSelectNextControl = True
        Me.SuTabAssist1.BackColor = System.Drawing.SystemColors.ControlDark
        Me.SuTabAssist1.Location = New System.Drawing.Point(835, 368)
        Me.SuTabAssist1.Name = "SuTabAssist1"
        Me.SuTabAssist1.Size = New System.Drawing.Size(79, 13)
        Me.SuTabAssist1.TabIndex = 30
        Me.SuTabAssist1.TabObject = "tabPrograma"
        Me.SuTabAssist1.TabPage = CType(0, Short)
        '
        'fraNatureza
        '
        Me.fraNatureza.BackColor = System.Drawing.SystemColors.Control
        Me.fraNatureza.Controls.Add(Me.optNatureza_001)
        Me.fraNatureza.Controls.Add(Me.optNatureza_000)
        Me.fraNatureza.Controls.Add(Me.mskdtInicial)
        Me.fraNatureza.Controls.Add(Me.mskdtFinal)
        Me.fraNatureza.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraNatureza.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraNatureza.Location = New System.Drawing.Point(5, 184)
        Me.fraNatureza.Name = "fraNatureza"
        Me.fraNatureza.Size = New System.Drawing.Size(225, 113)
        Me.fraNatureza.TabIndex = 1
        Me.fraNatureza.TabStop = False
        Me.fraNatureza.Text = "Natureza"
        '
        'optNatureza_001
        '
        Me.optNatureza_001.BackColor = System.Drawing.SystemColors.Control
        Me.optNatureza_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optNatureza_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optNatureza_001.Location = New System.Drawing.Point(8, 40)
        Me.optNatureza_001.Name = "optNatureza_001"
        Me.optNatureza_001.Size = New System.Drawing.Size(131, 18)
        Me.optNatureza_001.TabIndex = 1
        Me.optNatureza_001.TabStop = True
        Me.optNatureza_001.Text = "&Temporária"
        Me.optNatureza_001.UseVisualStyleBackColor = False
        '
        'optNatureza_000
        '
        Me.optNatureza_000.BackColor = System.Drawing.SystemColors.Control
        Me.optNatureza_000.Checked = True
        Me.optNatureza_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optNatureza_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optNatureza_000.Location = New System.Drawing.Point(8, 20)
        Me.optNatureza_000.Name = "optNatureza_000"
        Me.optNatureza_000.Size = New System.Drawing.Size(131, 18)
        Me.optNatureza_000.TabIndex = 0
        Me.optNatureza_000.TabStop = True
        Me.optNatureza_000.Text = "Contín&ua"
        Me.optNatureza_000.UseVisualStyleBackColor = False
        '
        'mskdtInicial
        '
        Me.mskdtInicial.Caption = "Início Previsto:"
        Me.mskdtInicial.ConsiderNullAsZero = False
        Me.mskdtInicial.DataType = SUControls.SUMaskDataType.Date
        Me.mskdtInicial.Enabled = False
        Me.mskdtInicial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtInicial.KeyPreview = True
        Me.mskdtInicial.Location = New System.Drawing.Point(48, 58)
        Me.mskdtInicial.Mask = "DD/MM/YYYY"
        Me.mskdtInicial.Name = "mskdtInicial"
        Me.mskdtInicial.Size = New System.Drawing.Size(162, 20)
        Me.mskdtInicial.TabIndex = 2
        '
        'mskdtFinal
        '
        Me.mskdtFinal.Caption = "Término Previsto:"
        Me.mskdtFinal.ConsiderNullAsZero = False
        Me.mskdtFinal.DataType = SUControls.SUMaskDataType.Date
        Me.mskdtFinal.Enabled = False
        Me.mskdtFinal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtFinal.KeyPreview = True
        Me.mskdtFinal.Location = New System.Drawing.Point(36, 82)
        Me.mskdtFinal.Mask = "DD/MM/YYYY"
        Me.mskdtFinal.Name = "mskdtFinal"
        Me.mskdtFinal.Size = New System.Drawing.Size(174, 20)
        Me.mskdtFinal.TabIndex = 3
        '
        'fraUnidadeResponsavel
        '
        Me.fraUnidadeResponsavel.BackColor = System.Drawing.SystemColors.Control
        Me.fraUnidadeResponsavel.Controls.Add(Me.mskCdOrgao)
        Me.fraUnidadeResponsavel.Controls.Add(Me.mskCdUnidade)
        Me.fraUnidadeResponsavel.Controls.Add(Me.mskCdDepartamento)
        Me.fraUnidadeResponsavel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraUnidadeResponsavel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraUnidadeResponsavel.Location = New System.Drawing.Point(358, 184)
        Me.fraUnidadeResponsavel.Name = "fraUnidadeResponsavel"
        Me.fraUnidadeResponsavel.Size = New System.Drawing.Size(554, 113)
        Me.fraUnidadeResponsavel.TabIndex = 3
        Me.fraUnidadeResponsavel.TabStop = False
        Me.fraUnidadeResponsavel.Text = "Unidade Responsável"
        '
        'mskCdOrgao
        '
        Me.mskCdOrgao.Alignment = SUControls.SUMaskAlignment.RightToLeft
        Me.mskCdOrgao.Caption = "Órgão:"
        Me.mskCdOrgao.ConsiderNullAsZero = False
        Me.mskCdOrgao.DataType = SUControls.SUMaskDataType.Integer
        Me.mskCdOrgao.DescriptionLength = 35
        Me.mskCdOrgao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdOrgao.HelpButton = True
        Me.mskCdOrgao.KeyPreview = True
        Me.mskCdOrgao.Location = New System.Drawing.Point(49, 20)
        Me.mskCdOrgao.Mask = "##"
        Me.mskCdOrgao.Name = "mskCdOrgao"
        Me.mskCdOrgao.Size = New System.Drawing.Size(489, 20)
        Me.mskCdOrgao.TabIndex = 0
        '
        'mskCdUnidade
        '
        Me.mskCdUnidade.Alignment = SUControls.SUMaskAlignment.RightToLeft
        Me.mskCdUnidade.Caption = "Unidade:"
        Me.mskCdUnidade.ConsiderNullAsZero = False
        Me.mskCdUnidade.DataType = SUControls.SUMaskDataType.Integer
        Me.mskCdUnidade.DescriptionLength = 35
        Me.mskCdUnidade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdUnidade.HelpButton = True
        Me.mskCdUnidade.KeyPreview = True
        Me.mskCdUnidade.Location = New System.Drawing.Point(37, 44)
        Me.mskCdUnidade.Mask = "##"
        Me.mskCdUnidade.Name = "mskCdUnidade"
        Me.mskCdUnidade.Size = New System.Drawing.Size(501, 20)
        Me.mskCdUnidade.TabIndex = 1
        '
        'mskCdDepartamento
        '
        Me.mskCdDepartamento.Alignment = SUControls.SUMaskAlignment.RightToLeft
        Me.mskCdDepartamento.Caption = "Departamento:"
        Me.mskCdDepartamento.ConsiderNullAsZero = False
        Me.mskCdDepartamento.DataType = SUControls.SUMaskDataType.Integer
        Me.mskCdDepartamento.DescriptionLength = 35
        Me.mskCdDepartamento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdDepartamento.HelpButton = True
        Me.mskCdDepartamento.KeyPreview = True
        Me.mskCdDepartamento.Location = New System.Drawing.Point(9, 68)
        Me.mskCdDepartamento.Mask = "##"
        Me.mskCdDepartamento.Name = "mskCdDepartamento"
        Me.mskCdDepartamento.Size = New System.Drawing.Size(529, 20)
        Me.mskCdDepartamento.TabIndex = 2
        '
        'tabPrograma_TabPage1
        '
        Me.tabPrograma_TabPage1.BackColor = System.Drawing.SystemColors.Control
        Me.tabPrograma_TabPage1.Controls.Add(Me.SuTabAssist2)
        Me.tabPrograma_TabPage1.Controls.Add(Me.txtdsProblema)
        Me.tabPrograma_TabPage1.Controls.Add(Me.txtdsObjetivoSetorial)
        Me.tabPrograma_TabPage1.Controls.Add(Me.txtDsJustificativa)
        Me.tabPrograma_TabPage1.Controls.Add(Me.txtdsPublicoAlvo)
        Me.tabPrograma_TabPage1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tabPrograma_TabPage1.Location = New System.Drawing.Point(4, 24)
        Me.tabPrograma_TabPage1.Name = "tabPrograma_TabPage1"
        Me.tabPrograma_TabPage1.Size = New System.Drawing.Size(917, 384)
        Me.tabPrograma_TabPage1.TabIndex = 1
        Me.tabPrograma_TabPage1.Text = "Informações Adicionais"
        '
        'SuTabAssist2
        '
        Me.SuTabAssist2.AutoSelectNextControl = True
        Me.SuTabAssist2.BackColor = System.Drawing.SystemColors.ControlDark
        Me.SuTabAssist2.Location = New System.Drawing.Point(676, 338)
        Me.SuTabAssist2.Name = "SuTabAssist2"
        Me.SuTabAssist2.Size = New System.Drawing.Size(79, 13)
        Me.SuTabAssist2.TabIndex = 40
        Me.SuTabAssist2.TabObject = "tabPrograma"
        Me.SuTabAssist2.TabPage = CType(1, Short)
        '
        'txtdsProblema
        '
        Me.txtdsProblema.Caption = "Problema:"
        Me.txtdsProblema.ConsiderNullAsZero = False
        Me.txtdsProblema.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtdsProblema.KeyPreview = True
        Me.txtdsProblema.Location = New System.Drawing.Point(40, 120)
        Me.txtdsProblema.MaxLength = 3000
        Me.txtdsProblema.MultiLine = True
        Me.txtdsProblema.Name = "txtdsProblema"
        Me.txtdsProblema.SelectionMode = SUControls.SUMaskSelectionMode.SelectAll
        Me.txtdsProblema.Size = New System.Drawing.Size(837, 58)
        Me.txtdsProblema.TabIndex = 20
        '
        'txtdsObjetivoSetorial
        '
        Me.txtdsObjetivoSetorial.Caption = "Objetivo Setorial:"
        Me.txtdsObjetivoSetorial.ConsiderNullAsZero = False
        Me.txtdsObjetivoSetorial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtdsObjetivoSetorial.KeyPreview = True
        Me.txtdsObjetivoSetorial.Location = New System.Drawing.Point(8, 34)
        Me.txtdsObjetivoSetorial.MaxLength = 4000
        Me.txtdsObjetivoSetorial.MultiLine = True
        Me.txtdsObjetivoSetorial.Name = "txtdsObjetivoSetorial"
        Me.txtdsObjetivoSetorial.SelectionMode = SUControls.SUMaskSelectionMode.SelectAll
        Me.txtdsObjetivoSetorial.Size = New System.Drawing.Size(869, 74)
        Me.txtdsObjetivoSetorial.TabIndex = 19
        '
        'txtDsJustificativa
        '
        Me.txtDsJustificativa.Caption = "Justificativa:"
        Me.txtDsJustificativa.ConsiderNullAsZero = False
        Me.txtDsJustificativa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDsJustificativa.KeyPreview = True
        Me.txtDsJustificativa.Location = New System.Drawing.Point(28, 191)
        Me.txtDsJustificativa.MaxLength = 3000
        Me.txtDsJustificativa.MultiLine = True
        Me.txtDsJustificativa.Name = "txtDsJustificativa"
        Me.txtDsJustificativa.SelectionMode = SUControls.SUMaskSelectionMode.SelectAll
        Me.txtDsJustificativa.Size = New System.Drawing.Size(848, 57)
        Me.txtDsJustificativa.TabIndex = 21
        '
        'txtdsPublicoAlvo
        '
        Me.txtdsPublicoAlvo.Caption = "Público Alvo:"
        Me.txtdsPublicoAlvo.ConsiderNullAsZero = False
        Me.txtdsPublicoAlvo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtdsPublicoAlvo.KeyPreview = True
        Me.txtdsPublicoAlvo.Location = New System.Drawing.Point(24, 260)
        Me.txtdsPublicoAlvo.MaxLength = 100
        Me.txtdsPublicoAlvo.Name = "txtdsPublicoAlvo"
        Me.txtdsPublicoAlvo.Scrollbars = SUControls.SUMaskScrollbars.Divergent
        Me.txtdsPublicoAlvo.Size = New System.Drawing.Size(852, 49)
        Me.txtdsPublicoAlvo.TabIndex = 22
        '
        'tabPrograma_TabPage2
        '
        Me.tabPrograma_TabPage2.BackColor = System.Drawing.SystemColors.Control
        Me.tabPrograma_TabPage2.Controls.Add(Me.trgIndicadores)
        Me.tabPrograma_TabPage2.Controls.Add(Me.fraIndicadores)
        Me.tabPrograma_TabPage2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tabPrograma_TabPage2.Location = New System.Drawing.Point(4, 24)
        Me.tabPrograma_TabPage2.Name = "tabPrograma_TabPage2"
        Me.tabPrograma_TabPage2.Size = New System.Drawing.Size(917, 384)
        Me.tabPrograma_TabPage2.TabIndex = 2
        Me.tabPrograma_TabPage2.Text = "Indicadores"
        '
        'trgIndicadores
        '
        Me.trgIndicadores.AutoRedraw = True
        Me.trgIndicadores.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgIndicadores.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgIndicadores.KeyPreview = True
        SUGridColumn3.Header = "Código"
        SUGridColumn3.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn3.VListStyle = 0
        SUGridColumn3.Width = 7
        SUGridColumn3.ZeroIsValid = False
        SUGridColumn4.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn4.Editable = True
        SUGridColumn4.Header = "Descrição"
        SUGridColumn4.HeaderAlign = SUControls.SUGridAlignment.Left
        SUGridColumn4.LeaveIfEmpty = True
        SUGridColumn4.Length = 255
        SUGridColumn4.Required = True
        SUGridColumn4.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn4.VListStyle = 0
        SUGridColumn4.Width = 42
        SUGridColumn4.ZeroIsValid = False
        SUGridColumn6.Editable = True
        SUGridColumn6.Header = "Unidade"
        SUGridColumn6.Length = 10
        SUGridColumn6.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn6.VListStyle = 0
        SUGridColumn6.Width = 10
        SUGridColumn6.ZeroIsValid = False
        SUGridColumn7.Alignment = SUControls.SUGridAlignment.Right
        SUGridColumn7.DataType = SUControls.SUGridColumnDataType.Value
        SUGridColumn7.Header = "Índice Atual"
        SUGridColumn7.Length = 0
        SUGridColumn7.Mask = "###,###,##0.00"
        SUGridColumn7.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn7.VListStyle = 0
        SUGridColumn7.Width = 13
        SUGridColumn7.ZeroIsValid = False
        SUGridColumn8.Alignment = SUControls.SUGridAlignment.Right
        SUGridColumn8.DataType = SUControls.SUGridColumnDataType.Value
        SUGridColumn8.Header = "Índice Previsto"
        SUGridColumn8.Length = 0
        SUGridColumn8.Mask = "###,###,##0.00"
        SUGridColumn8.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn8.VListStyle = 0
        SUGridColumn8.Width = 13
        SUGridColumn8.ZeroIsValid = False
        SUGridColumn9.Alignment = SUControls.SUGridAlignment.Right
        SUGridColumn9.DataType = SUControls.SUGridColumnDataType.Value
        SUGridColumn9.Header = "2010"
        SUGridColumn9.Length = 0
        SUGridColumn9.Mask = "###,###,##0.00"
        SUGridColumn9.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn9.VListStyle = 0
        SUGridColumn9.Width = 14
        SUGridColumn9.ZeroIsValid = False
        SUGridColumn10.Alignment = SUControls.SUGridAlignment.Right
        SUGridColumn10.DataType = SUControls.SUGridColumnDataType.Value
        SUGridColumn10.Header = "2011"
        SUGridColumn10.Length = 0
        SUGridColumn10.Mask = "###,###,##0.00"
        SUGridColumn10.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn10.VListStyle = 0
        SUGridColumn10.Width = 14
        SUGridColumn10.ZeroIsValid = False
        SUGridColumn11.Alignment = SUControls.SUGridAlignment.Right
        SUGridColumn11.DataType = SUControls.SUGridColumnDataType.Value
        SUGridColumn11.Header = "2012"
        SUGridColumn11.Length = 0
        SUGridColumn11.Mask = "###,###,##0.00"
        SUGridColumn11.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn11.VListStyle = 0
        SUGridColumn11.Width = 14
        SUGridColumn11.ZeroIsValid = False
        SUGridColumn13.Alignment = SUControls.SUGridAlignment.Right
        SUGridColumn13.DataType = SUControls.SUGridColumnDataType.Value
        SUGridColumn13.Header = "2013"
        SUGridColumn13.Length = 0
        SUGridColumn13.Mask = "###,###,##0.00"
        SUGridColumn13.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn13.VListStyle = 0
        SUGridColumn13.Width = 14
        SUGridColumn13.ZeroIsValid = False
        SUGridLayout1.Columns.Add(SUGridColumn3)
        SUGridLayout1.Columns.Add(SUGridColumn4)
        SUGridLayout1.Columns.Add(SUGridColumn6)
        SUGridLayout1.Columns.Add(SUGridColumn7)
        SUGridLayout1.Columns.Add(SUGridColumn8)
        SUGridLayout1.Columns.Add(SUGridColumn9)
        SUGridLayout1.Columns.Add(SUGridColumn10)
        SUGridLayout1.Columns.Add(SUGridColumn11)
        SUGridLayout1.Columns.Add(SUGridColumn13)
        Me.trgIndicadores.Layouts.Add(SUGridLayout1)
        Me.trgIndicadores.LineInsertType = SUControls.SUGridLineInsertType.End
        Me.trgIndicadores.Location = New System.Drawing.Point(12, 234)
        Me.trgIndicadores.Name = "trgIndicadores"
        Me.trgIndicadores.RemoveEmptyRowOnExit = True
        Me.trgIndicadores.Size = New System.Drawing.Size(902, 142)
        Me.trgIndicadores.TabIndex = 32
        Me.trgIndicadores.TabStop = False
        Me.trgIndicadores.UserLayout = False
        '
        'fraIndicadores
        '
        Me.fraIndicadores.BackColor = System.Drawing.SystemColors.Control
        Me.fraIndicadores.Controls.Add(Me.cboAbrangencia)
        Me.fraIndicadores.Controls.Add(Me.cboPeriodicidade)
        Me.fraIndicadores.Controls.Add(Me.cmdRemove)
        Me.fraIndicadores.Controls.Add(Me.cmdInsere)
        Me.fraIndicadores.Controls.Add(Me.mskcdIndicador)
        Me.fraIndicadores.Controls.Add(Me.mskdsFonte)
        Me.fraIndicadores.Controls.Add(Me.mskdtApuracao)
        Me.fraIndicadores.Controls.Add(Me.mskdsFormula)
        Me.fraIndicadores.Controls.Add(Me.trgIndices)
        Me.fraIndicadores.Controls.Add(Me.lbcdUnidadeMedida)
        Me.fraIndicadores.Controls.Add(Me.lbdsTipoIndicadorBasico)
        Me.fraIndicadores.Controls.Add(Me.lbdsUnidadeMedida)
        Me.fraIndicadores.Controls.Add(Me.lbTipoIndicadorBasico)
        Me.fraIndicadores.Controls.Add(Me.Label1)
        Me.fraIndicadores.Controls.Add(Me.lblAbrangencia)
        Me.fraIndicadores.Controls.Add(Me.lblPeriodicidade)
        Me.fraIndicadores.Controls.Add(Me.lblIndices)
        Me.fraIndicadores.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraIndicadores.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraIndicadores.Location = New System.Drawing.Point(12, 8)
        Me.fraIndicadores.Name = "fraIndicadores"
        Me.fraIndicadores.Size = New System.Drawing.Size(900, 220)
        Me.fraIndicadores.TabIndex = 23
        Me.fraIndicadores.TabStop = False
        Me.fraIndicadores.Text = " Indicador "
        '
        'cboAbrangencia
        '
        Me.cboAbrangencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboAbrangencia.Location = New System.Drawing.Point(565, 124)
        Me.cboAbrangencia.Name = "cboAbrangencia"
        Me.cboAbrangencia.Size = New System.Drawing.Size(153, 21)
        Me.cboAbrangencia.TabIndex = 28
        '
        'cboPeriodicidade
        '
        Me.cboPeriodicidade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboPeriodicidade.Location = New System.Drawing.Point(137, 124)
        Me.cboPeriodicidade.Name = "cboPeriodicidade"
        Me.cboPeriodicidade.Size = New System.Drawing.Size(153, 21)
        Me.cboPeriodicidade.TabIndex = 26
        '
        'cmdRemove
        '
        Me.cmdRemove.BackColor = System.Drawing.SystemColors.Control
        Me.cmdRemove.Enabled = False
        Me.cmdRemove.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdRemove.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdRemove.Location = New System.Drawing.Point(218, 191)
        Me.cmdRemove.Name = "cmdRemove"
        Me.cmdRemove.Size = New System.Drawing.Size(81, 21)
        Me.cmdRemove.TabIndex = 31
        Me.cmdRemove.Text = "Rem&ove"
        Me.cmdRemove.UseVisualStyleBackColor = False
        '
        'cmdInsere
        '
        Me.cmdInsere.BackColor = System.Drawing.SystemColors.Control
        Me.cmdInsere.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdInsere.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdInsere.Location = New System.Drawing.Point(136, 191)
        Me.cmdInsere.Name = "cmdInsere"
        Me.cmdInsere.Size = New System.Drawing.Size(81, 21)
        Me.cmdInsere.TabIndex = 30
        Me.cmdInsere.Text = "In&sere"
        Me.cmdInsere.UseVisualStyleBackColor = False
        '
        'mskcdIndicador
        '
        Me.mskcdIndicador.Alignment = SUControls.SUMaskAlignment.RightToLeft
        Me.mskcdIndicador.Caption = "Código:"
        Me.mskcdIndicador.ConsiderNullAsZero = False
        Me.mskcdIndicador.DataType = SUControls.SUMaskDataType.Integer
        Me.mskcdIndicador.DescriptionLength = 50
        Me.mskcdIndicador.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdIndicador.HelpButton = True
        Me.mskcdIndicador.KeyPreview = True
        Me.mskcdIndicador.Location = New System.Drawing.Point(93, 14)
        Me.mskcdIndicador.Mask = "####"
        Me.mskcdIndicador.Name = "mskcdIndicador"
        Me.mskcdIndicador.Size = New System.Drawing.Size(661, 20)
        Me.mskcdIndicador.TabIndex = 23
        '
        'mskdsFonte
        '
        Me.mskdsFonte.Caption = "Fonte de Informação:"
        Me.mskdsFonte.ConsiderNullAsZero = False
        Me.mskdsFonte.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdsFonte.KeyPreview = True
        Me.mskdsFonte.Location = New System.Drawing.Point(25, 101)
        Me.mskdsFonte.MaxLength = 50
        Me.mskdsFonte.Name = "mskdsFonte"
        Me.mskdsFonte.Size = New System.Drawing.Size(465, 20)
        Me.mskdsFonte.TabIndex = 25
        Me.ToolTip1.SetToolTip(Me.mskdsFonte, "Exemplo: IBGE")
        '
        'mskdtApuracao
        '
        Me.mskdtApuracao.Caption = "Data de Apuração:"
        Me.mskdtApuracao.ConsiderNullAsZero = False
        Me.mskdtApuracao.DataType = SUControls.SUMaskDataType.Date
        Me.mskdtApuracao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtApuracao.KeyPreview = True
        Me.mskdtApuracao.Location = New System.Drawing.Point(297, 124)
        Me.mskdtApuracao.Mask = "DD/MM/YYYY"
        Me.mskdtApuracao.Name = "mskdtApuracao"
        Me.mskdtApuracao.Scrollbars = SUControls.SUMaskScrollbars.Divergent
        Me.mskdtApuracao.Size = New System.Drawing.Size(185, 20)
        Me.mskdtApuracao.TabIndex = 27
        '
        'mskdsFormula
        '
        Me.mskdsFormula.Caption = "Fórmula de Cálculo:"
        Me.mskdsFormula.ConsiderNullAsZero = False
        Me.mskdsFormula.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdsFormula.KeyPreview = True
        Me.mskdsFormula.Location = New System.Drawing.Point(32, 149)
        Me.mskdsFormula.MaxLength = 100
        Me.mskdsFormula.Name = "mskdsFormula"
        Me.mskdsFormula.Size = New System.Drawing.Size(685, 20)
        Me.mskdsFormula.TabIndex = 29
        '
        'trgIndices
        '
        Me.trgIndices.AutoRedraw = True
        Me.trgIndices.Editable = True
        Me.trgIndices.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgIndices.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgIndices.KeyPreview = True
        SUGridColumn14.Alignment = SUControls.SUGridAlignment.Right
        SUGridColumn14.DataType = SUControls.SUGridColumnDataType.Value
        SUGridColumn14.Editable = True
        SUGridColumn14.Header = "Atual"
        SUGridColumn14.Length = 0
        SUGridColumn14.Mask = "###,###,##0.00"
        SUGridColumn14.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn14.VListStyle = 0
        SUGridColumn14.Width = 14
        SUGridColumn14.ZeroIsValid = False
        SUGridColumn15.Alignment = SUControls.SUGridAlignment.Right
        SUGridColumn15.DataType = SUControls.SUGridColumnDataType.Value
        SUGridColumn15.Editable = True
        SUGridColumn15.Header = "Previsto"
        SUGridColumn15.Length = 0
        SUGridColumn15.Mask = "###,###,##0.00"
        SUGridColumn15.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn15.VListStyle = 0
        SUGridColumn15.Width = 14
        SUGridColumn15.ZeroIsValid = False
        SUGridColumn16.Alignment = SUControls.SUGridAlignment.Right
        SUGridColumn16.DataType = SUControls.SUGridColumnDataType.Value
        SUGridColumn16.Editable = True
        SUGridColumn16.Header = "2010"
        SUGridColumn16.Length = 0
        SUGridColumn16.Mask = "###,###,##0.00"
        SUGridColumn16.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn16.VListStyle = 0
        SUGridColumn16.Width = 14
        SUGridColumn16.ZeroIsValid = False
        SUGridColumn17.Alignment = SUControls.SUGridAlignment.Right
        SUGridColumn17.DataType = SUControls.SUGridColumnDataType.Value
        SUGridColumn17.Editable = True
        SUGridColumn17.Header = "2011"
        SUGridColumn17.Length = 0
        SUGridColumn17.Mask = "###,###,##0.00"
        SUGridColumn17.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn17.VListStyle = 0
        SUGridColumn17.Width = 14
        SUGridColumn17.ZeroIsValid = False
        SUGridColumn18.Alignment = SUControls.SUGridAlignment.Right
        SUGridColumn18.DataType = SUControls.SUGridColumnDataType.Value
        SUGridColumn18.Editable = True
        SUGridColumn18.Header = "2012"
        SUGridColumn18.Length = 0
        SUGridColumn18.Mask = "###,###,##0.00"
        SUGridColumn18.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn18.VListStyle = 0
        SUGridColumn18.Width = 14
        SUGridColumn18.ZeroIsValid = False
        SUGridColumn19.Alignment = SUControls.SUGridAlignment.Right
        SUGridColumn19.DataType = SUControls.SUGridColumnDataType.Value
        SUGridColumn19.Editable = True
        SUGridColumn19.Header = "2013"
        SUGridColumn19.Length = 0
        SUGridColumn19.Mask = "###,###,##0.00"
        SUGridColumn19.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn19.VListStyle = 0
        SUGridColumn19.Width = 14
        SUGridColumn19.ZeroIsValid = False
        SUGridLayout2.Columns.Add(SUGridColumn14)
        SUGridLayout2.Columns.Add(SUGridColumn15)
        SUGridLayout2.Columns.Add(SUGridColumn16)
        SUGridLayout2.Columns.Add(SUGridColumn17)
        SUGridLayout2.Columns.Add(SUGridColumn18)
        SUGridLayout2.Columns.Add(SUGridColumn19)
        Me.trgIndices.Layouts.Add(SUGridLayout2)
        Me.trgIndices.LineInsertType = SUControls.SUGridLineInsertType.End
        Me.trgIndices.Location = New System.Drawing.Point(137, 61)
        Me.trgIndices.Name = "trgIndices"
        Me.trgIndices.RemoveEmptyRowOnExit = True
        Me.trgIndices.Size = New System.Drawing.Size(530, 34)
        Me.trgIndices.TabIndex = 24
        Me.trgIndices.UserLayout = False
        '
        'lbcdUnidadeMedida
        '
        Me.lbcdUnidadeMedida.BackColor = System.Drawing.SystemColors.Control
        Me.lbcdUnidadeMedida.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbcdUnidadeMedida.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbcdUnidadeMedida.Location = New System.Drawing.Point(33, 55)
        Me.lbcdUnidadeMedida.Name = "lbcdUnidadeMedida"
        Me.lbcdUnidadeMedida.Size = New System.Drawing.Size(39, 15)
        Me.lbcdUnidadeMedida.TabIndex = 45
        Me.lbcdUnidadeMedida.Text = "cdUni"
        Me.lbcdUnidadeMedida.Visible = False
        '
        'lbdsTipoIndicadorBasico
        '
        Me.lbdsTipoIndicadorBasico.BackColor = System.Drawing.SystemColors.Control
        Me.lbdsTipoIndicadorBasico.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbdsTipoIndicadorBasico.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbdsTipoIndicadorBasico.Location = New System.Drawing.Point(137, 173)
        Me.lbdsTipoIndicadorBasico.Name = "lbdsTipoIndicadorBasico"
        Me.lbdsTipoIndicadorBasico.Size = New System.Drawing.Size(729, 15)
        Me.lbdsTipoIndicadorBasico.TabIndex = 44
        Me.lbdsTipoIndicadorBasico.Text = "Descrição Tipo de Indicador Básico"
        '
        'lbdsUnidadeMedida
        '
        Me.lbdsUnidadeMedida.BackColor = System.Drawing.SystemColors.Control
        Me.lbdsUnidadeMedida.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbdsUnidadeMedida.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbdsUnidadeMedida.Location = New System.Drawing.Point(137, 39)
        Me.lbdsUnidadeMedida.Name = "lbdsUnidadeMedida"
        Me.lbdsUnidadeMedida.Size = New System.Drawing.Size(457, 15)
        Me.lbdsUnidadeMedida.TabIndex = 43
        Me.lbdsUnidadeMedida.Text = "Descrição Unidade de Medida"
        '
        'lbTipoIndicadorBasico
        '
        Me.lbTipoIndicadorBasico.BackColor = System.Drawing.SystemColors.Control
        Me.lbTipoIndicadorBasico.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbTipoIndicadorBasico.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbTipoIndicadorBasico.Location = New System.Drawing.Point(4, 173)
        Me.lbTipoIndicadorBasico.Name = "lbTipoIndicadorBasico"
        Me.lbTipoIndicadorBasico.Size = New System.Drawing.Size(128, 15)
        Me.lbTipoIndicadorBasico.TabIndex = 42
        Me.lbTipoIndicadorBasico.Text = "Tipo de Indicador Básico:"
        Me.lbTipoIndicadorBasico.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(24, 39)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(107, 15)
        Me.Label1.TabIndex = 41
        Me.Label1.Text = "Unidade de Medida:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblAbrangencia
        '
        Me.lblAbrangencia.BackColor = System.Drawing.SystemColors.Control
        Me.lblAbrangencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAbrangencia.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblAbrangencia.Location = New System.Drawing.Point(480, 128)
        Me.lblAbrangencia.Name = "lblAbrangencia"
        Me.lblAbrangencia.Size = New System.Drawing.Size(81, 13)
        Me.lblAbrangencia.TabIndex = 38
        Me.lblAbrangencia.Text = "Abrangência:"
        Me.lblAbrangencia.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblPeriodicidade
        '
        Me.lblPeriodicidade.BackColor = System.Drawing.SystemColors.Control
        Me.lblPeriodicidade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPeriodicidade.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPeriodicidade.Location = New System.Drawing.Point(48, 127)
        Me.lblPeriodicidade.Name = "lblPeriodicidade"
        Me.lblPeriodicidade.Size = New System.Drawing.Size(81, 13)
        Me.lblPeriodicidade.TabIndex = 37
        Me.lblPeriodicidade.Text = "Periodicidade:"
        Me.lblPeriodicidade.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblIndices
        '
        Me.lblIndices.BackColor = System.Drawing.SystemColors.Control
        Me.lblIndices.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblIndices.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblIndices.Location = New System.Drawing.Point(49, 61)
        Me.lblIndices.Name = "lblIndices"
        Me.lblIndices.Size = New System.Drawing.Size(81, 13)
        Me.lblIndices.TabIndex = 36
        Me.lblIndices.Text = "Índices:"
        Me.lblIndices.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'tabPrograma_TabPage3
        '
        Me.tabPrograma_TabPage3.BackColor = System.Drawing.SystemColors.Control
        Me.tabPrograma_TabPage3.Controls.Add(Me.trgOBS)
        Me.tabPrograma_TabPage3.Controls.Add(Me.SuFrame1)
        Me.tabPrograma_TabPage3.Location = New System.Drawing.Point(4, 24)
        Me.tabPrograma_TabPage3.Name = "tabPrograma_TabPage3"
        Me.tabPrograma_TabPage3.Padding = New System.Windows.Forms.Padding(3)
        Me.tabPrograma_TabPage3.Size = New System.Drawing.Size(917, 384)
        Me.tabPrograma_TabPage3.TabIndex = 3
        Me.tabPrograma_TabPage3.Text = "ODS"
        '
        'trgOBS
        '
        Me.trgOBS.AutoRedraw = True
        Me.trgOBS.Editable = True
        Me.trgOBS.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgOBS.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgOBS.HasPopUpMenu = True
        Me.trgOBS.HeaderBackColor = System.Drawing.SystemColors.InactiveCaption
        Me.trgOBS.KeyPreview = True
        SUGridColumn1.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn1.VListStyle = 0
        SUGridColumn1.ZeroIsValid = False
        SUGridLayout3.Columns.Add(SUGridColumn1)
        Me.trgOBS.Layouts.Add(SUGridLayout3)
        Me.trgOBS.LineInsertType = SUControls.SUGridLineInsertType.End
        Me.trgOBS.Location = New System.Drawing.Point(10, 128)
        Me.trgOBS.Name = "trgOBS"
        Me.trgOBS.RemoveEmptyRowOnExit = True
        Me.trgOBS.Size = New System.Drawing.Size(902, 250)
        Me.trgOBS.TabIndex = 37
        Me.trgOBS.TabStop = False
        '
        'SuFrame1
        '
        Me.SuFrame1.BackColor = System.Drawing.SystemColors.Control
        Me.SuFrame1.Controls.Add(Me.mskcdMetaDesenvolvimentoSustentavel)
        Me.SuFrame1.Controls.Add(Me.cmdRemoveOBS)
        Me.SuFrame1.Controls.Add(Me.cmdInsereOBS)
        Me.SuFrame1.Controls.Add(Me.mskcdObjetivoDesenvolvimentoSustentavel)
        Me.SuFrame1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SuFrame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.SuFrame1.Location = New System.Drawing.Point(12, 8)
        Me.SuFrame1.Name = "SuFrame1"
        Me.SuFrame1.Size = New System.Drawing.Size(900, 122)
        Me.SuFrame1.TabIndex = 24
        Me.SuFrame1.TabStop = False
        Me.SuFrame1.Text = "Objetivo de Desenvolvimento Sustentável"
        '
        'mskcdMetaDesenvolvimentoSustentavel
        '
        Me.mskcdMetaDesenvolvimentoSustentavel.Alignment = SUControls.SUMaskAlignment.RightToLeft
        Me.mskcdMetaDesenvolvimentoSustentavel.Caption = "Meta:"
        Me.mskcdMetaDesenvolvimentoSustentavel.ConsiderNullAsZero = False
        Me.mskcdMetaDesenvolvimentoSustentavel.DataType = SUControls.SUMaskDataType.Integer
        Me.mskcdMetaDesenvolvimentoSustentavel.DescriptionLength = 70
        Me.mskcdMetaDesenvolvimentoSustentavel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdMetaDesenvolvimentoSustentavel.HelpButton = True
        Me.mskcdMetaDesenvolvimentoSustentavel.KeyPreview = True
        Me.mskcdMetaDesenvolvimentoSustentavel.Location = New System.Drawing.Point(22, 54)
        Me.mskcdMetaDesenvolvimentoSustentavel.Mask = "##0"
        Me.mskcdMetaDesenvolvimentoSustentavel.Name = "mskcdMetaDesenvolvimentoSustentavel"
        Me.mskcdMetaDesenvolvimentoSustentavel.Size = New System.Drawing.Size(872, 21)
        Me.mskcdMetaDesenvolvimentoSustentavel.TabIndex = 34
        '
        'cmdRemoveOBS
        '
        Me.cmdRemoveOBS.BackColor = System.Drawing.SystemColors.Control
        Me.cmdRemoveOBS.Enabled = False
        Me.cmdRemoveOBS.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdRemoveOBS.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdRemoveOBS.Location = New System.Drawing.Point(218, 89)
        Me.cmdRemoveOBS.Name = "cmdRemoveOBS"
        Me.cmdRemoveOBS.Size = New System.Drawing.Size(81, 21)
        Me.cmdRemoveOBS.TabIndex = 36
        Me.cmdRemoveOBS.Text = "Rem&ove"
        Me.cmdRemoveOBS.UseVisualStyleBackColor = False
        '
        'cmdInsereOBS
        '
        Me.cmdInsereOBS.BackColor = System.Drawing.SystemColors.Control
        Me.cmdInsereOBS.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdInsereOBS.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdInsereOBS.Location = New System.Drawing.Point(136, 89)
        Me.cmdInsereOBS.Name = "cmdInsereOBS"
        Me.cmdInsereOBS.Size = New System.Drawing.Size(81, 21)
        Me.cmdInsereOBS.TabIndex = 35
        Me.cmdInsereOBS.Text = "In&sere"
        Me.cmdInsereOBS.UseVisualStyleBackColor = False
        '
        'mskcdObjetivoDesenvolvimentoSustentavel
        '
        Me.mskcdObjetivoDesenvolvimentoSustentavel.Alignment = SUControls.SUMaskAlignment.RightToLeft
        Me.mskcdObjetivoDesenvolvimentoSustentavel.Caption = "Objetivo:"
        Me.mskcdObjetivoDesenvolvimentoSustentavel.ConsiderNullAsZero = False
        Me.mskcdObjetivoDesenvolvimentoSustentavel.DataType = SUControls.SUMaskDataType.Integer
        Me.mskcdObjetivoDesenvolvimentoSustentavel.DescriptionLength = 70
        Me.mskcdObjetivoDesenvolvimentoSustentavel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdObjetivoDesenvolvimentoSustentavel.HelpButton = True
        Me.mskcdObjetivoDesenvolvimentoSustentavel.KeyPreview = True
        Me.mskcdObjetivoDesenvolvimentoSustentavel.Location = New System.Drawing.Point(6, 28)
        Me.mskcdObjetivoDesenvolvimentoSustentavel.Mask = "#0"
        Me.mskcdObjetivoDesenvolvimentoSustentavel.Name = "mskcdObjetivoDesenvolvimentoSustentavel"
        Me.mskcdObjetivoDesenvolvimentoSustentavel.Size = New System.Drawing.Size(888, 20)
        Me.mskcdObjetivoDesenvolvimentoSustentavel.TabIndex = 33
        '
        'frmPrograma
        '
        Me.frmPrograma.BackColor = System.Drawing.SystemColors.Control
        Me.frmPrograma.Controls.Add(Me.txtFoco)
        Me.frmPrograma.Controls.Add(Me.cmdBuscaDatas)
        Me.frmPrograma.Controls.Add(Me.mskdtAlteracao)
        Me.frmPrograma.Controls.Add(Me.mskcdPrograma)
        Me.frmPrograma.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frmPrograma.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frmPrograma.Location = New System.Drawing.Point(8, 38)
        Me.frmPrograma.Name = "frmPrograma"
        Me.frmPrograma.Size = New System.Drawing.Size(929, 38)
        Me.frmPrograma.TabIndex = 0
        Me.frmPrograma.TabStop = False
        Me.frmPrograma.Text = " Programa "
        '
        'txtFoco
        '
        Me.txtFoco.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFoco.Location = New System.Drawing.Point(456, 16)
        Me.txtFoco.Name = "txtFoco"
        Me.txtFoco.Size = New System.Drawing.Size(47, 20)
        Me.txtFoco.TabIndex = 4
        Me.txtFoco.Text = "txtFoco"
        '
        'cmdBuscaDatas
        '
        Me.cmdBuscaDatas.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdBuscaDatas.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdBuscaDatas.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdBuscaDatas.Image = CType(resources.GetObject("cmdBuscaDatas.Image"), System.Drawing.Image)
        Me.cmdBuscaDatas.Location = New System.Drawing.Point(373, 16)
        Me.cmdBuscaDatas.Name = "cmdBuscaDatas"
        Me.cmdBuscaDatas.Picture = CType(resources.GetObject("cmdBuscaDatas.Picture"), System.Drawing.Image)
        Me.cmdBuscaDatas.Size = New System.Drawing.Size(19, 19)
        Me.cmdBuscaDatas.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdBuscaDatas.TabIndex = 3
        Me.cmdBuscaDatas.TabStop = False
        Me.cmdBuscaDatas.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.cmdBuscaDatas, "Consulta Vigências da Categoria Econômica")
        Me.cmdBuscaDatas.UseVisualStyleBackColor = False
        '
        'mskdtAlteracao
        '
        Me.mskdtAlteracao.Caption = "Data de Alteração:"
        Me.mskdtAlteracao.ConsiderNullAsZero = False
        Me.mskdtAlteracao.DataType = SUControls.SUMaskDataType.Date
        Me.mskdtAlteracao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtAlteracao.HelpButton = True
        Me.mskdtAlteracao.KeyPreview = True
        Me.mskdtAlteracao.Location = New System.Drawing.Point(170, 16)
        Me.mskdtAlteracao.Mask = "DD/MM/YYYY"
        Me.mskdtAlteracao.Name = "mskdtAlteracao"
        Me.mskdtAlteracao.Size = New System.Drawing.Size(202, 20)
        Me.mskdtAlteracao.TabIndex = 2
        Me.mskdtAlteracao.Version = SUControls.SUMaskButton.Datepicker
        '
        'mskcdPrograma
        '
        Me.mskcdPrograma.Alignment = SUControls.SUMaskAlignment.RightToLeft
        Me.mskcdPrograma.Caption = "Código:"
        Me.mskcdPrograma.ConsiderNullAsZero = False
        Me.mskcdPrograma.DataType = SUControls.SUMaskDataType.Integer
        Me.mskcdPrograma.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdPrograma.HelpButton = True
        Me.mskcdPrograma.KeyPreview = True
        Me.mskcdPrograma.Location = New System.Drawing.Point(56, 16)
        Me.mskcdPrograma.Mask = "###0"
        Me.mskcdPrograma.Name = "mskcdPrograma"
        Me.mskcdPrograma.Size = New System.Drawing.Size(101, 20)
        Me.mskcdPrograma.TabIndex = 1
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton1.AccessKey = "G"
        SuButtonBarButton1.Default = True
        SuButtonBarButton1.Enabled = False
        SuButtonBarButton1.Text = "Grava"
        SuButtonBarButton2.AccessKey = "E"
        SuButtonBarButton2.CausesValidation = False
        SuButtonBarButton2.Default = True
        SuButtonBarButton2.Enabled = False
        SuButtonBarButton2.Text = "Exclui"
        SuButtonBarButton3.AccessKey = "I"
        SuButtonBarButton3.CausesValidation = False
        SuButtonBarButton3.Default = True
        SuButtonBarButton3.Text = "Imprime"
        SuButtonBarButton4.AccessKey = "L"
        SuButtonBarButton4.CausesValidation = False
        SuButtonBarButton4.Default = True
        SuButtonBarButton4.SeparatorAfter = True
        SuButtonBarButton4.Text = "Limpa"
        SuButtonBarButton5.AccessKey = "N"
        SuButtonBarButton5.Picture = CType(resources.GetObject("SuButtonBarButton5.Picture"), System.Drawing.Image)
        SuButtonBarButton5.Text = "Indicadores"
        SuButtonBarButton6.AccessKey = "M"
        SuButtonBarButton6.Picture = CType(resources.GetObject("SuButtonBarButton6.Picture"), System.Drawing.Image)
        SuButtonBarButton6.Text = "Macroobjetivo"
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton3)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton4)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton5)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton6)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(942, 32)
        Me.sbbButtonBar.TabIndex = 38
        '
        'frmPPAPrograma2010
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.FixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(942, 504)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.framePrincipal)
        Me.Controls.Add(Me.frmPrograma)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(105, 79)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmPPAPrograma2010"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Programa de Governo"
        Me.framePrincipal.ResumeLayout(False)
        CType(Me.tabPrograma, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabPrograma.ResumeLayout(False)
        Me.tabPrograma_TabPage0.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        CType(Me.txtdsPrograma, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdMacroObjetivo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtdsObjetivo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.fraNatureza.ResumeLayout(False)
        CType(Me.mskdtInicial, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdtFinal, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraUnidadeResponsavel.ResumeLayout(False)
        CType(Me.mskCdOrgao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCdUnidade, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCdDepartamento, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabPrograma_TabPage1.ResumeLayout(False)
        CType(Me.txtdsProblema, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtdsObjetivoSetorial, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtDsJustificativa, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtdsPublicoAlvo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabPrograma_TabPage2.ResumeLayout(False)
        CType(Me.trgIndicadores, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraIndicadores.ResumeLayout(False)
        CType(Me.mskcdIndicador, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdsFonte, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdtApuracao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdsFormula, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trgIndices, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabPrograma_TabPage3.ResumeLayout(False)
        CType(Me.trgOBS, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SuFrame1.ResumeLayout(False)
        CType(Me.mskcdMetaDesenvolvimentoSustentavel, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdObjetivoDesenvolvimentoSustentavel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.frmPrograma.ResumeLayout(False)
        Me.frmPrograma.PerformLayout()
        CType(Me.mskdtAlteracao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdPrograma, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
