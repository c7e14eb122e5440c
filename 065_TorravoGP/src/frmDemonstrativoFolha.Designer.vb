Imports SUControls
Imports VBLibrary.Events
Imports VBLibrary.ClassesBase

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmDemonstrativoFolha
    Inherits frmBase

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SuGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SuGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridLayout2 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SuGridColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn4 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridLayout3 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SuGridColumn5 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn6 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridVListItem1 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridVListItem2 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridVListItem3 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDemonstrativoFolha))
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.SSTab1 = New SUControls.SUTab()
        Me.SSTab1_TabPage0 = New System.Windows.Forms.TabPage()
        Me.chkConsiderarConselhoTutelar = New SUControls.SUCheckBox()
        Me.chkOrgContabil = New SUControls.SUCheckBox()
        Me.optTodas = New SUControls.SUOptionButton()
        Me.optSeleciona = New SUControls.SUOptionButton()
        Me.chkFormadora = New SUControls.SUCheckBox()
        Me.chkinAssinatura = New SUControls.SUCheckBox()
        Me.cboClassificacaoVerbas = New SUControls.SUComboBox()
        Me.cboTipoValor = New SUControls.SUComboBox()
        Me.chkListarComplemento = New SUControls.SUCheckBox()
        Me.chkListarBase = New SUControls.SUCheckBox()
        Me.chkIndice = New SUControls.SUCheckBox()
        Me.chkSepararDemitidos = New SUControls.SUCheckBox()
        Me.chkListarFuncionarios = New SUControls.SUCheckBox()
        Me.chkLado = New SUControls.SUCheckBox()
        Me.chkTotalFuncVerbas = New SUControls.SUCheckBox()
        Me.chkImprimeTotaisInferior = New SUControls.SUCheckBox()
        Me.chkSepararAfastados = New SUControls.SUCheckBox()
        Me.trgVerbas = New SUControls.SUGrid()
        Me.trgMotivoAfastamento = New SUControls.SUGrid()
        Me.Label5 = New SUControls.SULabel()
        Me.Label8 = New SUControls.SULabel()
        Me.SSTab1_TabPage1 = New System.Windows.Forms.TabPage()
        Me.msknrAgencia = New SUControls.SUMask()
        Me.msknrBanco = New SUControls.SUMask()
        Me.fraPagamento = New SUControls.SUFrame()
        Me.chkDinheiro = New SUControls.SUCheckBox()
        Me.chkCheque = New SUControls.SUCheckBox()
        Me.chkCredito = New SUControls.SUCheckBox()
        Me.trgDatas = New SUControls.SUGrid()
        Me.cboTipoProcesso = New SUControls.SUComboBox()
        Me.cboTpCalculo = New SUControls.SUComboBox()
        Me.cboSqCalculo = New SUControls.SUComboBox()
        Me.mskdtRef = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.Label2 = New SUControls.SULabel()
        Me.lblSimulada = New SUControls.SULabel()
        Me.Label3_000 = New SUControls.SULabel()
        Me.Label1 = New SUControls.SULabel()
        CType(Me.SSTab1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SSTab1.SuspendLayout()
        Me.SSTab1_TabPage0.SuspendLayout()
        CType(Me.trgVerbas, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trgMotivoAfastamento, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SSTab1_TabPage1.SuspendLayout()
        CType(Me.msknrAgencia, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.msknrBanco, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraPagamento.SuspendLayout()
        CType(Me.trgDatas, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdtRef, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'SSTab1
        '
        Me.SSTab1.Controls.Add(Me.SSTab1_TabPage0)
        Me.SSTab1.Controls.Add(Me.SSTab1_TabPage1)
        Me.SSTab1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SSTab1.ItemSize = New System.Drawing.Size(62, 20)
        Me.SSTab1.Location = New System.Drawing.Point(8, 144)
        Me.SSTab1.Multiline = True
        Me.SSTab1.Name = "SSTab1"
        Me.SSTab1.SelectedIndex = 0
        Me.SSTab1.ShowToolTips = True
        Me.SSTab1.Size = New System.Drawing.Size(593, 337)
        Me.SSTab1.SizeMode = System.Windows.Forms.TabSizeMode.FillToRight
        Me.SSTab1.Tab = 0S
        Me.SSTab1.TabCaptionAlignment = System.Drawing.StringAlignment.Center
        Me.SSTab1.TabIndex = 4
        Me.SSTab1.TabMaxWidth = 0.0!
        Me.SSTab1.TabStop = False
        '
        'SSTab1_TabPage0
        '
        Me.SSTab1_TabPage0.BackColor = System.Drawing.SystemColors.Control
        Me.SSTab1_TabPage0.Controls.Add(Me.chkConsiderarConselhoTutelar)
        Me.SSTab1_TabPage0.Controls.Add(Me.chkOrgContabil)
        Me.SSTab1_TabPage0.Controls.Add(Me.optTodas)
        Me.SSTab1_TabPage0.Controls.Add(Me.optSeleciona)
        Me.SSTab1_TabPage0.Controls.Add(Me.chkFormadora)
        Me.SSTab1_TabPage0.Controls.Add(Me.chkinAssinatura)
        Me.SSTab1_TabPage0.Controls.Add(Me.cboClassificacaoVerbas)
        Me.SSTab1_TabPage0.Controls.Add(Me.cboTipoValor)
        Me.SSTab1_TabPage0.Controls.Add(Me.chkListarComplemento)
        Me.SSTab1_TabPage0.Controls.Add(Me.chkListarBase)
        Me.SSTab1_TabPage0.Controls.Add(Me.chkIndice)
        Me.SSTab1_TabPage0.Controls.Add(Me.chkSepararDemitidos)
        Me.SSTab1_TabPage0.Controls.Add(Me.chkListarFuncionarios)
        Me.SSTab1_TabPage0.Controls.Add(Me.chkLado)
        Me.SSTab1_TabPage0.Controls.Add(Me.chkTotalFuncVerbas)
        Me.SSTab1_TabPage0.Controls.Add(Me.chkImprimeTotaisInferior)
        Me.SSTab1_TabPage0.Controls.Add(Me.chkSepararAfastados)
        Me.SSTab1_TabPage0.Controls.Add(Me.trgVerbas)
        Me.SSTab1_TabPage0.Controls.Add(Me.trgMotivoAfastamento)
        Me.SSTab1_TabPage0.Controls.Add(Me.Label5)
        Me.SSTab1_TabPage0.Controls.Add(Me.Label8)
        Me.SSTab1_TabPage0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SSTab1_TabPage0.Location = New System.Drawing.Point(4, 24)
        Me.SSTab1_TabPage0.Name = "SSTab1_TabPage0"
        Me.SSTab1_TabPage0.Size = New System.Drawing.Size(585, 309)
        Me.SSTab1_TabPage0.TabIndex = 0
        Me.SSTab1_TabPage0.Text = "Verbas"
        '
        'chkConsiderarConselhoTutelar
        '
        Me.chkConsiderarConselhoTutelar.BackColor = System.Drawing.SystemColors.Control
        Me.chkConsiderarConselhoTutelar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkConsiderarConselhoTutelar.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkConsiderarConselhoTutelar.Location = New System.Drawing.Point(292, 214)
        Me.chkConsiderarConselhoTutelar.Name = "chkConsiderarConselhoTutelar"
        Me.chkConsiderarConselhoTutelar.Size = New System.Drawing.Size(290, 18)
        Me.chkConsiderarConselhoTutelar.TabIndex = 22
        Me.chkConsiderarConselhoTutelar.Text = "Considerar Membro do Conselho Tutelar (&G)"
        Me.chkConsiderarConselhoTutelar.UseVisualStyleBackColor = False
        '
        'chkOrgContabil
        '
        Me.chkOrgContabil.BackColor = System.Drawing.SystemColors.Control
        Me.chkOrgContabil.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkOrgContabil.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkOrgContabil.Location = New System.Drawing.Point(292, 182)
        Me.chkOrgContabil.Name = "chkOrgContabil"
        Me.chkOrgContabil.Size = New System.Drawing.Size(271, 18)
        Me.chkOrgContabil.TabIndex = 20
        Me.chkOrgContabil.Text = "Utili&zar o Organograma Contábil (Orçamento)"
        Me.chkOrgContabil.UseVisualStyleBackColor = False
        '
        'optTodas
        '
        Me.optTodas.BackColor = System.Drawing.SystemColors.Control
        Me.optTodas.Checked = True
        Me.optTodas.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optTodas.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optTodas.Location = New System.Drawing.Point(24, 20)
        Me.optTodas.Name = "optTodas"
        Me.optTodas.Size = New System.Drawing.Size(128, 18)
        Me.optTodas.TabIndex = 5
        Me.optTodas.TabStop = True
        Me.optTodas.Text = "&Todas as Verbas"
        Me.optTodas.UseVisualStyleBackColor = False
        '
        'optSeleciona
        '
        Me.optSeleciona.BackColor = System.Drawing.SystemColors.Control
        Me.optSeleciona.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optSeleciona.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optSeleciona.Location = New System.Drawing.Point(152, 20)
        Me.optSeleciona.Name = "optSeleciona"
        Me.optSeleciona.Size = New System.Drawing.Size(133, 18)
        Me.optSeleciona.TabIndex = 6
        Me.optSeleciona.Text = "S&elecionar Verbas"
        Me.optSeleciona.UseVisualStyleBackColor = False
        '
        'chkFormadora
        '
        Me.chkFormadora.BackColor = System.Drawing.SystemColors.Control
        Me.chkFormadora.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkFormadora.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkFormadora.Location = New System.Drawing.Point(292, 70)
        Me.chkFormadora.Name = "chkFormadora"
        Me.chkFormadora.Size = New System.Drawing.Size(175, 18)
        Me.chkFormadora.TabIndex = 13
        Me.chkFormadora.Text = "Listar &Formadoras"
        Me.chkFormadora.UseVisualStyleBackColor = False
        '
        'chkinAssinatura
        '
        Me.chkinAssinatura.BackColor = System.Drawing.SystemColors.Control
        Me.chkinAssinatura.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkinAssinatura.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkinAssinatura.Location = New System.Drawing.Point(292, 22)
        Me.chkinAssinatura.Name = "chkinAssinatura"
        Me.chkinAssinatura.Size = New System.Drawing.Size(175, 18)
        Me.chkinAssinatura.TabIndex = 10
        Me.chkinAssinatura.Text = "Listar Lin&ha de Assinatura"
        Me.chkinAssinatura.UseVisualStyleBackColor = False
        '
        'cboClassificacaoVerbas
        '
        Me.cboClassificacaoVerbas.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboClassificacaoVerbas.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboClassificacaoVerbas.Location = New System.Drawing.Point(156, 140)
        Me.cboClassificacaoVerbas.Name = "cboClassificacaoVerbas"
        Me.cboClassificacaoVerbas.Size = New System.Drawing.Size(113, 21)
        Me.cboClassificacaoVerbas.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboClassificacaoVerbas.TabIndex = 8
        '
        'cboTipoValor
        '
        Me.cboTipoValor.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTipoValor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboTipoValor.Location = New System.Drawing.Point(156, 166)
        Me.cboTipoValor.Name = "cboTipoValor"
        Me.cboTipoValor.Size = New System.Drawing.Size(113, 21)
        Me.cboTipoValor.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboTipoValor.TabIndex = 9
        '
        'chkListarComplemento
        '
        Me.chkListarComplemento.BackColor = System.Drawing.SystemColors.Control
        Me.chkListarComplemento.Checked = True
        Me.chkListarComplemento.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkListarComplemento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkListarComplemento.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkListarComplemento.Location = New System.Drawing.Point(292, 38)
        Me.chkListarComplemento.Name = "chkListarComplemento"
        Me.chkListarComplemento.Size = New System.Drawing.Size(175, 18)
        Me.chkListarComplemento.TabIndex = 11
        Me.chkListarComplemento.Text = "Listar Coluna de Co&mplemento"
        Me.chkListarComplemento.UseVisualStyleBackColor = False
        '
        'chkListarBase
        '
        Me.chkListarBase.BackColor = System.Drawing.SystemColors.Control
        Me.chkListarBase.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkListarBase.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkListarBase.Location = New System.Drawing.Point(292, 54)
        Me.chkListarBase.Name = "chkListarBase"
        Me.chkListarBase.Size = New System.Drawing.Size(190, 18)
        Me.chkListarBase.TabIndex = 12
        Me.chkListarBase.Text = "Listar &Coluna da Base de Cálculo"
        Me.chkListarBase.UseVisualStyleBackColor = False
        '
        'chkIndice
        '
        Me.chkIndice.BackColor = System.Drawing.SystemColors.Control
        Me.chkIndice.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkIndice.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkIndice.Location = New System.Drawing.Point(292, 86)
        Me.chkIndice.Name = "chkIndice"
        Me.chkIndice.Size = New System.Drawing.Size(175, 18)
        Me.chkIndice.TabIndex = 14
        Me.chkIndice.Text = "Listar Í&ndice"
        Me.chkIndice.UseVisualStyleBackColor = False
        '
        'chkSepararDemitidos
        '
        Me.chkSepararDemitidos.BackColor = System.Drawing.SystemColors.Control
        Me.chkSepararDemitidos.Checked = True
        Me.chkSepararDemitidos.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkSepararDemitidos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkSepararDemitidos.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkSepararDemitidos.Location = New System.Drawing.Point(292, 102)
        Me.chkSepararDemitidos.Name = "chkSepararDemitidos"
        Me.chkSepararDemitidos.Size = New System.Drawing.Size(231, 18)
        Me.chkSepararDemitidos.TabIndex = 15
        Me.chkSepararDemitidos.Text = "Se&parar Demitidos"
        Me.chkSepararDemitidos.UseVisualStyleBackColor = False
        '
        'chkListarFuncionarios
        '
        Me.chkListarFuncionarios.BackColor = System.Drawing.SystemColors.Control
        Me.chkListarFuncionarios.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkListarFuncionarios.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkListarFuncionarios.Location = New System.Drawing.Point(292, 118)
        Me.chkListarFuncionarios.Name = "chkListarFuncionarios"
        Me.chkListarFuncionarios.Size = New System.Drawing.Size(255, 18)
        Me.chkListarFuncionarios.TabIndex = 16
        Me.chkListarFuncionarios.Text = "Listar F&uncionários sem Verbas"
        Me.chkListarFuncionarios.UseVisualStyleBackColor = False
        '
        'chkLado
        '
        Me.chkLado.BackColor = System.Drawing.SystemColors.Control
        Me.chkLado.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkLado.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkLado.Location = New System.Drawing.Point(292, 134)
        Me.chkLado.Name = "chkLado"
        Me.chkLado.Size = New System.Drawing.Size(271, 18)
        Me.chkLado.TabIndex = 17
        Me.chkLado.Text = "Listar Pr&oventos/Descontos Lado a Lado"
        Me.chkLado.UseVisualStyleBackColor = False
        '
        'chkTotalFuncVerbas
        '
        Me.chkTotalFuncVerbas.BackColor = System.Drawing.SystemColors.Control
        Me.chkTotalFuncVerbas.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkTotalFuncVerbas.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkTotalFuncVerbas.Location = New System.Drawing.Point(292, 150)
        Me.chkTotalFuncVerbas.Name = "chkTotalFuncVerbas"
        Me.chkTotalFuncVerbas.Size = New System.Drawing.Size(271, 18)
        Me.chkTotalFuncVerbas.TabIndex = 18
        Me.chkTotalFuncVerbas.Text = "Listar total &de funcionários por verba"
        Me.chkTotalFuncVerbas.UseVisualStyleBackColor = False
        '
        'chkImprimeTotaisInferior
        '
        Me.chkImprimeTotaisInferior.BackColor = System.Drawing.SystemColors.Control
        Me.chkImprimeTotaisInferior.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkImprimeTotaisInferior.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkImprimeTotaisInferior.Location = New System.Drawing.Point(292, 166)
        Me.chkImprimeTotaisInferior.Name = "chkImprimeTotaisInferior"
        Me.chkImprimeTotaisInferior.Size = New System.Drawing.Size(271, 18)
        Me.chkImprimeTotaisInferior.TabIndex = 19
        Me.chkImprimeTotaisInferior.Text = "Não list&ar Nível de Lotação inferior"
        Me.chkImprimeTotaisInferior.UseVisualStyleBackColor = False
        '
        'chkSepararAfastados
        '
        Me.chkSepararAfastados.BackColor = System.Drawing.SystemColors.Control
        Me.chkSepararAfastados.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkSepararAfastados.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkSepararAfastados.Location = New System.Drawing.Point(292, 198)
        Me.chkSepararAfastados.Name = "chkSepararAfastados"
        Me.chkSepararAfastados.Size = New System.Drawing.Size(231, 18)
        Me.chkSepararAfastados.TabIndex = 21
        Me.chkSepararAfastados.Text = "Sepa&rar Afastados"
        Me.chkSepararAfastados.UseVisualStyleBackColor = False
        '
        'trgVerbas
        '
        Me.trgVerbas.AutoRedraw = True
        Me.trgVerbas.Editable = True
        Me.trgVerbas.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgVerbas.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgVerbas.KeyPreview = True
        SuGridColumn1.Alignment = SUControls.SUGridAlignment.Right
        SuGridColumn1.DataType = SUControls.SUGridColumnDataType.Numeric
        SuGridColumn1.Editable = True
        SuGridColumn1.Header = "Verba"
        SuGridColumn1.HeaderAlign = SUControls.SUGridAlignment.Right
        SuGridColumn1.Length = 0
        SuGridColumn1.Mask = "####"
        SuGridColumn1.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn1.VListStyle = 0
        SuGridColumn1.Width = 8
        SuGridColumn1.ZeroIsValid = False
        SuGridColumn2.Alignment = SUControls.SUGridAlignment.Left
        SuGridColumn2.Header = "Descrição"
        SuGridColumn2.HeaderAlign = SUControls.SUGridAlignment.Left
        SuGridColumn2.Length = 25
        SuGridColumn2.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn2.VListStyle = 0
        SuGridColumn2.Width = 24
        SuGridColumn2.ZeroIsValid = False
        SuGridLayout1.Columns.Add(SuGridColumn1)
        SuGridLayout1.Columns.Add(SuGridColumn2)
        Me.trgVerbas.Layouts.Add(SuGridLayout1)
        Me.trgVerbas.LineInsertType = SUControls.SUGridLineInsertType.Append
        Me.trgVerbas.Location = New System.Drawing.Point(26, 44)
        Me.trgVerbas.Name = "trgVerbas"
        Me.trgVerbas.RemoveEmptyRowOnExit = True
        Me.trgVerbas.Size = New System.Drawing.Size(243, 88)
        Me.trgVerbas.TabIndex = 7
        Me.trgVerbas.Tag = "0"
        '
        'trgMotivoAfastamento
        '
        Me.trgMotivoAfastamento.AutoRedraw = True
        Me.trgMotivoAfastamento.Editable = True
        Me.trgMotivoAfastamento.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgMotivoAfastamento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgMotivoAfastamento.Header = "Motivos de Afastamento"
        Me.trgMotivoAfastamento.KeyPreview = True
        SuGridColumn3.Alignment = SUControls.SUGridAlignment.Right
        SuGridColumn3.DataType = SUControls.SUGridColumnDataType.Numeric
        SuGridColumn3.Editable = True
        SuGridColumn3.Header = "Código"
        SuGridColumn3.HeaderAlign = SUControls.SUGridAlignment.Right
        SuGridColumn3.HelpButton = True
        SuGridColumn3.LeaveIfEmpty = True
        SuGridColumn3.LeaveIfZero = True
        SuGridColumn3.Length = 0
        SuGridColumn3.Mask = "#0"
        SuGridColumn3.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn3.VListStyle = 0
        SuGridColumn3.Width = 8
        SuGridColumn3.ZeroIsValid = False
        SuGridColumn4.Alignment = SUControls.SUGridAlignment.Left
        SuGridColumn4.Header = "Descrição"
        SuGridColumn4.HeaderAlign = SUControls.SUGridAlignment.Left
        SuGridColumn4.Length = 25
        SuGridColumn4.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn4.VListStyle = 0
        SuGridColumn4.Width = 24
        SuGridColumn4.ZeroIsValid = False
        SuGridLayout2.Columns.Add(SuGridColumn3)
        SuGridLayout2.Columns.Add(SuGridColumn4)
        Me.trgMotivoAfastamento.Layouts.Add(SuGridLayout2)
        Me.trgMotivoAfastamento.LineInsertType = SUControls.SUGridLineInsertType.Append
        Me.trgMotivoAfastamento.Location = New System.Drawing.Point(296, 236)
        Me.trgMotivoAfastamento.Name = "trgMotivoAfastamento"
        Me.trgMotivoAfastamento.RemoveEmptyRowOnExit = True
        Me.trgMotivoAfastamento.Size = New System.Drawing.Size(249, 67)
        Me.trgMotivoAfastamento.TabIndex = 23
        Me.trgMotivoAfastamento.Tag = "0"
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.SystemColors.Control
        Me.Label5.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label5.Location = New System.Drawing.Point(15, 144)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(136, 13)
        Me.Label5.TabIndex = 36
        Me.Label5.Text = "Classificação das Verbas:"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.SystemColors.Control
        Me.Label8.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label8.Location = New System.Drawing.Point(70, 170)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(81, 13)
        Me.Label8.TabIndex = 35
        Me.Label8.Text = "Valor da Verba:"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'SSTab1_TabPage1
        '
        Me.SSTab1_TabPage1.BackColor = System.Drawing.SystemColors.Control
        Me.SSTab1_TabPage1.Controls.Add(Me.msknrAgencia)
        Me.SSTab1_TabPage1.Controls.Add(Me.msknrBanco)
        Me.SSTab1_TabPage1.Controls.Add(Me.fraPagamento)
        Me.SSTab1_TabPage1.Controls.Add(Me.trgDatas)
        Me.SSTab1_TabPage1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SSTab1_TabPage1.Location = New System.Drawing.Point(4, 24)
        Me.SSTab1_TabPage1.Name = "SSTab1_TabPage1"
        Me.SSTab1_TabPage1.Size = New System.Drawing.Size(585, 309)
        Me.SSTab1_TabPage1.TabIndex = 1
        Me.SSTab1_TabPage1.Text = "Banco/Movimentos"
        '
        'msknrAgencia
        '
        Me.msknrAgencia.Alignment = SUControls.SUMaskAlignment.Right
        Me.msknrAgencia.Caption = "Agência:"
        Me.msknrAgencia.ConsiderNullAsZero = False
        Me.msknrAgencia.DataType = SUControls.SUMaskDataType.Numeric
        Me.msknrAgencia.DescriptionLength = 17
        Me.msknrAgencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.msknrAgencia.HelpButton = True
        Me.msknrAgencia.KeyPreview = True
        Me.msknrAgencia.Location = New System.Drawing.Point(32, 112)
        Me.msknrAgencia.Mask = "###0"
        Me.msknrAgencia.Name = "msknrAgencia"
        Me.msknrAgencia.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.msknrAgencia.Size = New System.Drawing.Size(308, 20)
        Me.msknrAgencia.TabIndex = 28
        '
        'msknrBanco
        '
        Me.msknrBanco.Alignment = SUControls.SUMaskAlignment.Right
        Me.msknrBanco.Caption = "Banco:"
        Me.msknrBanco.ConsiderNullAsZero = False
        Me.msknrBanco.DataType = SUControls.SUMaskDataType.Numeric
        Me.msknrBanco.DescriptionLength = 18
        Me.msknrBanco.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.msknrBanco.HelpButton = True
        Me.msknrBanco.KeyPreview = True
        Me.msknrBanco.Location = New System.Drawing.Point(40, 88)
        Me.msknrBanco.Mask = "##0"
        Me.msknrBanco.Name = "msknrBanco"
        Me.msknrBanco.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.msknrBanco.Size = New System.Drawing.Size(301, 20)
        Me.msknrBanco.TabIndex = 27
        '
        'fraPagamento
        '
        Me.fraPagamento.BackColor = System.Drawing.SystemColors.Control
        Me.fraPagamento.Controls.Add(Me.chkDinheiro)
        Me.fraPagamento.Controls.Add(Me.chkCheque)
        Me.fraPagamento.Controls.Add(Me.chkCredito)
        Me.fraPagamento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraPagamento.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraPagamento.Location = New System.Drawing.Point(24, 28)
        Me.fraPagamento.Name = "fraPagamento"
        Me.fraPagamento.Size = New System.Drawing.Size(327, 47)
        Me.fraPagamento.TabIndex = 24
        Me.fraPagamento.TabStop = False
        Me.fraPagamento.Text = "Modalidade de Pagamento"
        '
        'chkDinheiro
        '
        Me.chkDinheiro.BackColor = System.Drawing.SystemColors.Control
        Me.chkDinheiro.Checked = True
        Me.chkDinheiro.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkDinheiro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkDinheiro.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkDinheiro.Location = New System.Drawing.Point(12, 24)
        Me.chkDinheiro.Name = "chkDinheiro"
        Me.chkDinheiro.Size = New System.Drawing.Size(83, 18)
        Me.chkDinheiro.TabIndex = 24
        Me.chkDinheiro.Text = "&Dinheiro"
        Me.chkDinheiro.UseVisualStyleBackColor = False
        '
        'chkCheque
        '
        Me.chkCheque.BackColor = System.Drawing.SystemColors.Control
        Me.chkCheque.Checked = True
        Me.chkCheque.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkCheque.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCheque.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkCheque.Location = New System.Drawing.Point(104, 24)
        Me.chkCheque.Name = "chkCheque"
        Me.chkCheque.Size = New System.Drawing.Size(81, 18)
        Me.chkCheque.TabIndex = 25
        Me.chkCheque.Text = "&Cheque"
        Me.chkCheque.UseVisualStyleBackColor = False
        '
        'chkCredito
        '
        Me.chkCredito.BackColor = System.Drawing.SystemColors.Control
        Me.chkCredito.Checked = True
        Me.chkCredito.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkCredito.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCredito.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkCredito.Location = New System.Drawing.Point(192, 24)
        Me.chkCredito.Name = "chkCredito"
        Me.chkCredito.Size = New System.Drawing.Size(127, 18)
        Me.chkCredito.TabIndex = 26
        Me.chkCredito.Text = "Crédito em Con&ta"
        Me.chkCredito.UseVisualStyleBackColor = False
        '
        'trgDatas
        '
        Me.trgDatas.AutoRedraw = True
        Me.trgDatas.Editable = True
        Me.trgDatas.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgDatas.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgDatas.KeyPreview = True
        SuGridColumn5.Alignment = SUControls.SUGridAlignment.Left
        SuGridColumn5.Header = "Datas"
        SuGridColumn5.HeaderAlign = SUControls.SUGridAlignment.Left
        SuGridColumn5.LeaveIfEmpty = True
        SuGridColumn5.LeaveIfZero = True
        SuGridColumn5.Length = 4
        SuGridColumn5.Required = True
        SuGridColumn5.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn5.VListStyle = 0
        SuGridColumn5.Width = 20
        SuGridColumn5.ZeroIsValid = False
        SuGridColumn6.Alignment = SUControls.SUGridAlignment.Left
        SuGridColumn6.Editable = True
        SuGridColumn6.Header = "Opção"
        SuGridColumn6.HeaderAlign = SUControls.SUGridAlignment.Left
        SuGridColumn6.Length = 3
        SuGridColumn6.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridVListItem1.Data = " "
        SuGridVListItem1.Text = " "
        SuGridVListItem2.Data = "S"
        SuGridVListItem2.Text = "Sim"
        SuGridVListItem3.Data = "N"
        SuGridVListItem3.Text = "Não"
        SuGridColumn6.VList.Add(SuGridVListItem1)
        SuGridColumn6.VList.Add(SuGridVListItem2)
        SuGridColumn6.VList.Add(SuGridVListItem3)
        SuGridColumn6.VListCycle = True
        SuGridColumn6.VListStyle = 80
        SuGridColumn6.VListTranslate = True
        SuGridColumn6.Width = 6
        SuGridColumn6.ZeroIsValid = False
        SuGridLayout3.Columns.Add(SuGridColumn5)
        SuGridLayout3.Columns.Add(SuGridColumn6)
        Me.trgDatas.Layouts.Add(SuGridLayout3)
        Me.trgDatas.LineInsertType = SUControls.SUGridLineInsertType.Append
        Me.trgDatas.Location = New System.Drawing.Point(362, 34)
        Me.trgDatas.Name = "trgDatas"
        Me.trgDatas.RemoveEmptyRowOnExit = True
        Me.trgDatas.Size = New System.Drawing.Size(209, 160)
        Me.trgDatas.TabIndex = 29
        '
        'cboTipoProcesso
        '
        Me.cboTipoProcesso.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTipoProcesso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboTipoProcesso.Location = New System.Drawing.Point(159, 117)
        Me.cboTipoProcesso.Name = "cboTipoProcesso"
        Me.cboTipoProcesso.Size = New System.Drawing.Size(234, 21)
        Me.cboTipoProcesso.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboTipoProcesso.TabIndex = 3
        '
        'cboTpCalculo
        '
        Me.cboTpCalculo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTpCalculo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboTpCalculo.Location = New System.Drawing.Point(159, 65)
        Me.cboTpCalculo.Name = "cboTpCalculo"
        Me.cboTpCalculo.Size = New System.Drawing.Size(175, 21)
        Me.cboTpCalculo.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboTpCalculo.TabIndex = 1
        '
        'cboSqCalculo
        '
        Me.cboSqCalculo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSqCalculo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboSqCalculo.Location = New System.Drawing.Point(159, 91)
        Me.cboSqCalculo.Name = "cboSqCalculo"
        Me.cboSqCalculo.Size = New System.Drawing.Size(47, 21)
        Me.cboSqCalculo.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboSqCalculo.TabIndex = 2
        '
        'mskdtRef
        '
        Me.mskdtRef.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskdtRef.Caption = "Data de Referência:"
        Me.mskdtRef.ConsiderNullAsZero = False
        Me.mskdtRef.DataType = SUControls.SUMaskDataType.Date
        Me.mskdtRef.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtRef.KeyPreview = True
        Me.mskdtRef.Location = New System.Drawing.Point(55, 42)
        Me.mskdtRef.Mask = "MM/YYYY"
        Me.mskdtRef.Name = "mskdtRef"
        Me.mskdtRef.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskdtRef.Size = New System.Drawing.Size(155, 20)
        Me.mskdtRef.TabIndex = 0
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton1.AccessKey = "I"
        SuButtonBarButton1.Default = True
        SuButtonBarButton1.Text = "Imprime"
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
        Me.sbbButtonBar.Size = New System.Drawing.Size(607, 39)
        Me.sbbButtonBar.TabIndex = 30
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(24, 121)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(133, 13)
        Me.Label2.TabIndex = 33
        Me.Label2.Text = "Tipo de Processo:"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblSimulada
        '
        Me.lblSimulada.BackColor = System.Drawing.SystemColors.Control
        Me.lblSimulada.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.lblSimulada.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSimulada.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSimulada.Location = New System.Drawing.Point(212, 93)
        Me.lblSimulada.Name = "lblSimulada"
        Me.lblSimulada.Size = New System.Drawing.Size(65, 17)
        Me.lblSimulada.TabIndex = 34
        Me.lblSimulada.Text = "Simulada"
        Me.lblSimulada.Visible = False
        '
        'Label3_000
        '
        Me.Label3_000.AutoSize = True
        Me.Label3_000.BackColor = System.Drawing.SystemColors.Control
        Me.Label3_000.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.Label3_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3_000.Location = New System.Drawing.Point(26, 95)
        Me.Label3_000.Name = "Label3_000"
        Me.Label3_000.Size = New System.Drawing.Size(132, 13)
        Me.Label3_000.TabIndex = 32
        Me.Label3_000.Text = "Sequência de Habilitação:"
        Me.Label3_000.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(26, 69)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(133, 13)
        Me.Label1.TabIndex = 31
        Me.Label1.Text = "Tipo de Cálculo:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'frmDemonstrativoFolha
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(607, 485)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.SSTab1)
        Me.Controls.Add(Me.cboTipoProcesso)
        Me.Controls.Add(Me.cboTpCalculo)
        Me.Controls.Add(Me.cboSqCalculo)
        Me.Controls.Add(Me.mskdtRef)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.lblSimulada)
        Me.Controls.Add(Me.Label3_000)
        Me.Controls.Add(Me.Label1)
        Me.HelpContextID = 112550
        Me.HelpFile = frmBase.HelpFiles.Modulo_CalculoPagamento
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(219, 226)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmDemonstrativoFolha"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Demonstrativo da Folha"
        CType(Me.SSTab1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SSTab1.ResumeLayout(False)
        Me.SSTab1_TabPage0.ResumeLayout(False)
        CType(Me.trgVerbas, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trgMotivoAfastamento, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SSTab1_TabPage1.ResumeLayout(False)
        CType(Me.msknrAgencia, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.msknrBanco, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraPagamento.ResumeLayout(False)
        CType(Me.trgDatas, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdtRef, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Public WithEvents SSTab1 As SUControls.SUTab
    Public WithEvents SSTab1_TabPage0 As System.Windows.Forms.TabPage
    Public WithEvents chkConsiderarConselhoTutelar As SUControls.SUCheckBox
    Public WithEvents chkOrgContabil As SUControls.SUCheckBox
    Public WithEvents optTodas As SUControls.SUOptionButton
    Public WithEvents optSeleciona As SUControls.SUOptionButton
    Public WithEvents chkFormadora As SUControls.SUCheckBox
    Public WithEvents chkinAssinatura As SUControls.SUCheckBox
    Public WithEvents cboClassificacaoVerbas As SUControls.SUComboBox
    Public WithEvents cboTipoValor As SUControls.SUComboBox
    Public WithEvents chkListarComplemento As SUControls.SUCheckBox
    Public WithEvents chkListarBase As SUControls.SUCheckBox
    Public WithEvents chkIndice As SUControls.SUCheckBox
    Public WithEvents chkSepararDemitidos As SUControls.SUCheckBox
    Public WithEvents chkListarFuncionarios As SUControls.SUCheckBox
    Public WithEvents chkLado As SUControls.SUCheckBox
    Public WithEvents chkTotalFuncVerbas As SUControls.SUCheckBox
    Public WithEvents chkImprimeTotaisInferior As SUControls.SUCheckBox
    Public WithEvents chkSepararAfastados As SUControls.SUCheckBox
    Public WithEvents trgVerbas As SUControls.SUGrid
    Public WithEvents trgMotivoAfastamento As SUControls.SUGrid
    Public WithEvents Label5 As SUControls.SULabel
    Public WithEvents Label8 As SUControls.SULabel
    Public WithEvents SSTab1_TabPage1 As System.Windows.Forms.TabPage
    Public WithEvents msknrAgencia As SUControls.SUMask
    Public WithEvents msknrBanco As SUControls.SUMask
    Public WithEvents fraPagamento As SUControls.SUFrame
    Public WithEvents chkDinheiro As SUControls.SUCheckBox
    Public WithEvents chkCheque As SUControls.SUCheckBox
    Public WithEvents chkCredito As SUControls.SUCheckBox
    Public WithEvents trgDatas As SUControls.SUGrid
    Public WithEvents cboTipoProcesso As SUControls.SUComboBox
    Public WithEvents cboTpCalculo As SUControls.SUComboBox
    Public WithEvents cboSqCalculo As SUControls.SUComboBox
    Public WithEvents mskdtRef As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents Label2 As SUControls.SULabel
    Public WithEvents lblSimulada As SUControls.SULabel
    Public WithEvents Label3_000 As SUControls.SULabel
    Public WithEvents Label1 As SUControls.SULabel
End Class
