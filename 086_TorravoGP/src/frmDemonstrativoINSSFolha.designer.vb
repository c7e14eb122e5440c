Imports VBLibrary

Partial Class frmDemonstrativoINSSFolha
    Inherits frmBase

    'OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Dim SUGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
		Dim SUGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
		Dim SUGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
		Dim SUGridLayout2 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
		Dim SUGridColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
		Dim SUGridColumn4 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
		Dim SUGridVListItem1 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
		Dim SUGridVListItem2 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
		Dim SUGridVListItem3 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
		Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
		Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDemonstrativoINSSFolha))
		Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
		Me.SSTab1 = New SUControls.SUTab()
		Me.SSTab1_TabPage0 = New System.Windows.Forms.TabPage()
		Me.chkSepararDemitidos = New SUControls.SUCheckBox()
		Me.chkListarComplemento = New SUControls.SUCheckBox()
		Me.cboTipoValor = New SUControls.SUComboBox()
		Me.chkFormadora = New SUControls.SUCheckBox()
		Me.optSeleciona = New SUControls.SUOptionButton()
		Me.optTodas = New SUControls.SUOptionButton()
		Me.trgVerbas = New SUControls.SUGrid()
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
		Me.SSTab1.Size = New System.Drawing.Size(569, 209)
		Me.SSTab1.SizeMode = System.Windows.Forms.TabSizeMode.FillToRight
		Me.SSTab1.Tab = 0
		Me.SSTab1.TabCaptionAlignment = System.Drawing.StringAlignment.Center
		Me.SSTab1.TabIndex = 4
		Me.SSTab1.TabMaxWidth = 0!
		Me.SSTab1.TabStop = False
		'
		'SSTab1_TabPage0
		'
		Me.SSTab1_TabPage0.BackColor = System.Drawing.SystemColors.Control
		Me.SSTab1_TabPage0.Controls.Add(Me.chkSepararDemitidos)
		Me.SSTab1_TabPage0.Controls.Add(Me.chkListarComplemento)
		Me.SSTab1_TabPage0.Controls.Add(Me.cboTipoValor)
		Me.SSTab1_TabPage0.Controls.Add(Me.chkFormadora)
		Me.SSTab1_TabPage0.Controls.Add(Me.optSeleciona)
		Me.SSTab1_TabPage0.Controls.Add(Me.optTodas)
		Me.SSTab1_TabPage0.Controls.Add(Me.trgVerbas)
		Me.SSTab1_TabPage0.Controls.Add(Me.Label8)
		Me.SSTab1_TabPage0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.SSTab1_TabPage0.Location = New System.Drawing.Point(4, 24)
		Me.SSTab1_TabPage0.Name = "SSTab1_TabPage0"
		Me.SSTab1_TabPage0.Size = New System.Drawing.Size(561, 181)
		Me.SSTab1_TabPage0.TabIndex = 0
		Me.SSTab1_TabPage0.Text = "Verbas"
		'
		'chkSepararDemitidos
		'
		Me.chkSepararDemitidos.BackColor = System.Drawing.SystemColors.Control
		Me.chkSepararDemitidos.Checked = True
		Me.chkSepararDemitidos.CheckState = System.Windows.Forms.CheckState.Checked
		Me.chkSepararDemitidos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkSepararDemitidos.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkSepararDemitidos.Location = New System.Drawing.Point(302, 80)
		Me.chkSepararDemitidos.Name = "chkSepararDemitidos"
		Me.chkSepararDemitidos.Size = New System.Drawing.Size(175, 18)
		Me.chkSepararDemitidos.TabIndex = 10
		Me.chkSepararDemitidos.Text = "&Separar Demitidos"
		Me.chkSepararDemitidos.UseVisualStyleBackColor = False
		'
		'chkListarComplemento
		'
		Me.chkListarComplemento.BackColor = System.Drawing.SystemColors.Control
		Me.chkListarComplemento.Checked = True
		Me.chkListarComplemento.CheckState = System.Windows.Forms.CheckState.Checked
		Me.chkListarComplemento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkListarComplemento.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkListarComplemento.Location = New System.Drawing.Point(302, 44)
		Me.chkListarComplemento.Name = "chkListarComplemento"
		Me.chkListarComplemento.Size = New System.Drawing.Size(175, 18)
		Me.chkListarComplemento.TabIndex = 8
		Me.chkListarComplemento.Text = "Listar C&oluna de Complemento"
		Me.chkListarComplemento.UseVisualStyleBackColor = False
		'
		'cboTipoValor
		'
		Me.cboTipoValor.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cboTipoValor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cboTipoValor.Location = New System.Drawing.Point(146, 142)
		Me.cboTipoValor.Name = "cboTipoValor"
		Me.cboTipoValor.Size = New System.Drawing.Size(113, 21)
		Me.cboTipoValor.Style = VBRUN.ComboBoxConstants.vbComboDropdownList
		Me.cboTipoValor.TabIndex = 11
		'
		'chkFormadora
		'
		Me.chkFormadora.BackColor = System.Drawing.SystemColors.Control
		Me.chkFormadora.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkFormadora.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkFormadora.Location = New System.Drawing.Point(302, 62)
		Me.chkFormadora.Name = "chkFormadora"
		Me.chkFormadora.Size = New System.Drawing.Size(175, 18)
		Me.chkFormadora.TabIndex = 9
		Me.chkFormadora.Text = "Listar For&madoras"
		Me.chkFormadora.UseVisualStyleBackColor = False
		'
		'optSeleciona
		'
		Me.optSeleciona.BackColor = System.Drawing.SystemColors.Control
		Me.optSeleciona.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.optSeleciona.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optSeleciona.Location = New System.Drawing.Point(148, 12)
		Me.optSeleciona.Name = "optSeleciona"
		Me.optSeleciona.Size = New System.Drawing.Size(128, 18)
		Me.optSeleciona.TabIndex = 6
		Me.optSeleciona.Text = "S&elecionar Verbas"
		Me.optSeleciona.UseVisualStyleBackColor = False
		'
		'optTodas
		'
		Me.optTodas.BackColor = System.Drawing.SystemColors.Control
		Me.optTodas.Checked = True
		Me.optTodas.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.optTodas.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optTodas.Location = New System.Drawing.Point(16, 12)
		Me.optTodas.Name = "optTodas"
		Me.optTodas.Size = New System.Drawing.Size(121, 18)
		Me.optTodas.TabIndex = 5
		Me.optTodas.TabStop = True
		Me.optTodas.Text = "Todas as &Verbas"
		Me.optTodas.UseVisualStyleBackColor = False
		'
		'trgVerbas
		'
		Me.trgVerbas.AutoRedraw = True
		Me.trgVerbas.Editable = True
		Me.trgVerbas.FillStyle = VBRUN.FillStyleConstants.vbFSSolid
		Me.trgVerbas.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.trgVerbas.KeyPreview = True
		SUGridColumn1.Alignment = SUControls.SUGridAlignment.Far
		SUGridColumn1.DataType = SUControls.SUGridColumnDataType.Integer
		SUGridColumn1.Editable = True
		SUGridColumn1.Header = "Verba"
		SUGridColumn1.LeaveIfEmpty = True
		SUGridColumn1.LeaveIfZero = True
		SUGridColumn1.Length = 4
		SUGridColumn1.Mask = "###0"
		SUGridColumn1.Required = True
		SUGridColumn1.Scrollbar = SUControls.SUGridScrollBar.None
		SUGridColumn1.VListStyle = 0
		SUGridColumn1.Width = 8
		SUGridColumn1.ZeroIsValid = False
		SUGridColumn2.Alignment = SUControls.SUGridAlignment.Left
		SUGridColumn2.Header = "Descrição"
		SUGridColumn2.HeaderAlign = SUControls.SUGridAlignment.Left
		SUGridColumn2.Length = 25
		SUGridColumn2.Scrollbar = SUControls.SUGridScrollBar.None
		SUGridColumn2.VListStyle = 0
		SUGridColumn2.Width = 24
		SUGridColumn2.ZeroIsValid = False
		SUGridLayout1.Columns.Add(SUGridColumn1)
		SUGridLayout1.Columns.Add(SUGridColumn2)
		Me.trgVerbas.Layouts.Add(SUGridLayout1)
		Me.trgVerbas.LineInsertType = SUControls.SUGridLineInsertType.BelowCurrentLine
		Me.trgVerbas.Location = New System.Drawing.Point(16, 35)
		Me.trgVerbas.Name = "trgVerbas"
		Me.trgVerbas.RemoveEmptyRowOnExit = True
		Me.trgVerbas.Size = New System.Drawing.Size(243, 88)
		Me.trgVerbas.TabIndex = 7
		Me.trgVerbas.Tag = "0"
		'
		'Label8
		'
		Me.Label8.BackColor = System.Drawing.SystemColors.Control
		Me.Label8.BackStyle = VB6BackStyleConstants.vbTransparent
		Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label8.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label8.Location = New System.Drawing.Point(78, 146)
		Me.Label8.Name = "Label8"
		Me.Label8.Size = New System.Drawing.Size(63, 13)
		Me.Label8.TabIndex = 24
		Me.Label8.Text = "Valor Verba:"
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
		Me.SSTab1_TabPage1.Size = New System.Drawing.Size(561, 181)
		Me.SSTab1_TabPage1.TabIndex = 1
		Me.SSTab1_TabPage1.Text = "Banco/Movimentos"
		'
		'msknrAgencia
		'
		Me.msknrAgencia.Alignment = SUControls.SUMaskAlignment.Far
		Me.msknrAgencia.Caption = "Agência:"
		Me.msknrAgencia.ConsiderNullAsZero = False
		Me.msknrAgencia.DataType = SUControls.SUMaskDataType.Integer
		Me.msknrAgencia.DescriptionLength = 17
		Me.msknrAgencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.msknrAgencia.HelpButton = True
		Me.msknrAgencia.KeyPreview = True
		Me.msknrAgencia.Location = New System.Drawing.Point(16, 96)
		Me.msknrAgencia.Mask = "###0"
		Me.msknrAgencia.Name = "msknrAgencia"
		Me.msknrAgencia.Scrollbars = SUControls.SUMaskScrollbars.None
		Me.msknrAgencia.Size = New System.Drawing.Size(309, 20)
		Me.msknrAgencia.TabIndex = 16
		'
		'msknrBanco
		'
		Me.msknrBanco.Alignment = SUControls.SUMaskAlignment.Far
		Me.msknrBanco.Caption = "Banco:"
		Me.msknrBanco.ConsiderNullAsZero = False
		Me.msknrBanco.DataType = SUControls.SUMaskDataType.Integer
		Me.msknrBanco.DescriptionLength = 17
		Me.msknrBanco.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.msknrBanco.HelpButton = True
		Me.msknrBanco.KeyPreview = True
		Me.msknrBanco.Location = New System.Drawing.Point(24, 72)
		Me.msknrBanco.Mask = "###0"
		Me.msknrBanco.Name = "msknrBanco"
		Me.msknrBanco.Scrollbars = SUControls.SUMaskScrollbars.None
		Me.msknrBanco.Size = New System.Drawing.Size(301, 20)
		Me.msknrBanco.TabIndex = 15
		'
		'fraPagamento
		'
		Me.fraPagamento.BackColor = System.Drawing.SystemColors.Control
		Me.fraPagamento.Controls.Add(Me.chkDinheiro)
		Me.fraPagamento.Controls.Add(Me.chkCheque)
		Me.fraPagamento.Controls.Add(Me.chkCredito)
		Me.fraPagamento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.fraPagamento.ForeColor = System.Drawing.SystemColors.ControlText
		Me.fraPagamento.Location = New System.Drawing.Point(8, 12)
		Me.fraPagamento.Name = "fraPagamento"
		Me.fraPagamento.Size = New System.Drawing.Size(327, 47)
		Me.fraPagamento.TabIndex = 12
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
		Me.chkDinheiro.TabIndex = 12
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
		Me.chkCheque.Location = New System.Drawing.Point(103, 24)
		Me.chkCheque.Name = "chkCheque"
		Me.chkCheque.Size = New System.Drawing.Size(81, 18)
		Me.chkCheque.TabIndex = 13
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
		Me.chkCredito.Location = New System.Drawing.Point(188, 24)
		Me.chkCredito.Name = "chkCredito"
		Me.chkCredito.Size = New System.Drawing.Size(127, 18)
		Me.chkCredito.TabIndex = 14
		Me.chkCredito.Text = "&Crédito em Conta"
		Me.chkCredito.UseVisualStyleBackColor = False
		'
		'trgDatas
		'
		Me.trgDatas.AutoRedraw = True
		Me.trgDatas.Editable = True
		Me.trgDatas.FillStyle = VBRUN.FillStyleConstants.vbFSSolid
		Me.trgDatas.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.trgDatas.KeyPreview = True
		SUGridColumn3.Alignment = SUControls.SUGridAlignment.Left
		SUGridColumn3.Header = "Datas"
		SUGridColumn3.LeaveIfEmpty = True
		SUGridColumn3.LeaveIfZero = True
		SUGridColumn3.Length = 4
		SUGridColumn3.Required = True
		SUGridColumn3.Scrollbar = SUControls.SUGridScrollBar.None
		SUGridColumn3.VListStyle = 0
		SUGridColumn3.Width = 20
		SUGridColumn3.ZeroIsValid = False
		SUGridColumn4.Alignment = SUControls.SUGridAlignment.Left
		SUGridColumn4.Editable = True
		SUGridColumn4.Header = "Opção"
		SUGridColumn4.HeaderAlign = SUControls.SUGridAlignment.Left
		SUGridColumn4.LeaveIfEmpty = True
		SUGridColumn4.LeaveIfZero = True
		SUGridColumn4.Length = 6
		SUGridColumn4.Scrollbar = SUControls.SUGridScrollBar.None
		SUGridVListItem1.Data = " "
		SUGridVListItem1.Text = "   "
		SUGridVListItem2.Data = "S"
		SUGridVListItem2.Text = "Sim"
		SUGridVListItem3.Data = "N"
		SUGridVListItem3.Text = "Não"
		SUGridColumn4.VList.Add(SUGridVListItem1)
		SUGridColumn4.VList.Add(SUGridVListItem2)
		SUGridColumn4.VList.Add(SUGridVListItem3)
		SUGridColumn4.VListCycle = True
		SUGridColumn4.VListStyle = 80
		SUGridColumn4.VListTranslate = True
		SUGridColumn4.Width = 6
		SUGridColumn4.ZeroIsValid = False
		SUGridLayout2.Columns.Add(SUGridColumn3)
		SUGridLayout2.Columns.Add(SUGridColumn4)
		Me.trgDatas.Layouts.Add(SUGridLayout2)
		Me.trgDatas.LineInsertType = SUControls.SUGridLineInsertType.BelowCurrentLine
		Me.trgDatas.Location = New System.Drawing.Point(346, 18)
		Me.trgDatas.Name = "trgDatas"
		Me.trgDatas.RemoveEmptyRowOnExit = True
		Me.trgDatas.Size = New System.Drawing.Size(203, 142)
		Me.trgDatas.TabIndex = 17
		'
		'cboTipoProcesso
		'
		Me.cboTipoProcesso.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cboTipoProcesso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cboTipoProcesso.Location = New System.Drawing.Point(159, 117)
		Me.cboTipoProcesso.Name = "cboTipoProcesso"
		Me.cboTipoProcesso.Size = New System.Drawing.Size(234, 21)
		Me.cboTipoProcesso.Style = VBRUN.ComboBoxConstants.vbComboDropdownList
		Me.cboTipoProcesso.TabIndex = 3
		'
		'cboTpCalculo
		'
		Me.cboTpCalculo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cboTpCalculo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cboTpCalculo.Location = New System.Drawing.Point(159, 65)
		Me.cboTpCalculo.Name = "cboTpCalculo"
		Me.cboTpCalculo.Size = New System.Drawing.Size(175, 21)
		Me.cboTpCalculo.Style = VBRUN.ComboBoxConstants.vbComboDropdownList
		Me.cboTpCalculo.TabIndex = 1
		'
		'cboSqCalculo
		'
		Me.cboSqCalculo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cboSqCalculo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cboSqCalculo.Location = New System.Drawing.Point(159, 91)
		Me.cboSqCalculo.Name = "cboSqCalculo"
		Me.cboSqCalculo.Size = New System.Drawing.Size(47, 21)
		Me.cboSqCalculo.Style = VBRUN.ComboBoxConstants.vbComboDropdownList
		Me.cboSqCalculo.TabIndex = 2
		'
		'mskdtRef
		'
		Me.mskdtRef.Caption = "Data Referência:"
		Me.mskdtRef.ConsiderNullAsZero = False
		Me.mskdtRef.DataType = SUControls.SUMaskDataType.Date
		Me.mskdtRef.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.mskdtRef.KeyPreview = True
		Me.mskdtRef.Location = New System.Drawing.Point(67, 42)
		Me.mskdtRef.Mask = "MM/YYYY"
		Me.mskdtRef.Name = "mskdtRef"
		Me.mskdtRef.Scrollbars = SUControls.SUMaskScrollbars.None
		Me.mskdtRef.Size = New System.Drawing.Size(154, 20)
		Me.mskdtRef.TabIndex = 0
		'
		'sbbButtonBar
		'
		Me.sbbButtonBar.Align = VBRUN.AlignConstants.vbAlignTop
		Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
		SUButtonBarButton1.AccessKey = "I"
		SUButtonBarButton1.Default = True
		SUButtonBarButton1.Text = "Imprime"
		SUButtonBarButton2.AccessKey = "S"
		SUButtonBarButton2.Picture = CType(resources.GetObject("SuButtonBarButton2.Picture"), System.Drawing.Image)
		SUButtonBarButton2.Text = "Seleciona"
		SUButtonBarButton3.AccessKey = "L"
		SUButtonBarButton3.CausesValidation = False
		SUButtonBarButton3.Default = True
		SUButtonBarButton3.Text = "Limpa"
		Me.sbbButtonBar.Buttons.Add(SUButtonBarButton1)
		Me.sbbButtonBar.Buttons.Add(SUButtonBarButton2)
		Me.sbbButtonBar.Buttons.Add(SUButtonBarButton3)
		Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
		Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.sbbButtonBar.KeyPreview = True
		Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
		Me.sbbButtonBar.Name = "sbbButtonBar"
		Me.sbbButtonBar.Size = New System.Drawing.Size(581, 39)
		Me.sbbButtonBar.TabIndex = 20
		'
		'Label2
		'
		Me.Label2.BackColor = System.Drawing.SystemColors.Control
		Me.Label2.BackStyle = VB6BackStyleConstants.vbTransparent
		Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label2.Location = New System.Drawing.Point(25, 121)
		Me.Label2.Name = "Label2"
		Me.Label2.Size = New System.Drawing.Size(133, 13)
		Me.Label2.TabIndex = 22
		Me.Label2.Text = "Tipo de Processo:"
		Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'lblSimulada
		'
		Me.lblSimulada.BackColor = System.Drawing.SystemColors.Control
		Me.lblSimulada.BackStyle = VB6BackStyleConstants.vbTransparent
		Me.lblSimulada.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblSimulada.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblSimulada.Location = New System.Drawing.Point(212, 93)
		Me.lblSimulada.Name = "lblSimulada"
		Me.lblSimulada.Size = New System.Drawing.Size(66, 17)
		Me.lblSimulada.TabIndex = 21
		Me.lblSimulada.Text = "Simulada"
		Me.lblSimulada.Visible = False
		'
		'Label3_000
		'
		Me.Label3_000.AutoSize = True
		Me.Label3_000.BackColor = System.Drawing.SystemColors.Control
		Me.Label3_000.BackStyle = VB6BackStyleConstants.vbTransparent
		Me.Label3_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label3_000.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label3_000.Location = New System.Drawing.Point(26, 95)
		Me.Label3_000.Name = "Label3_000"
		Me.Label3_000.Size = New System.Drawing.Size(132, 13)
		Me.Label3_000.TabIndex = 19
		Me.Label3_000.Text = "Sequência de Habilitação:"
		Me.Label3_000.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'Label1
		'
		Me.Label1.BackColor = System.Drawing.SystemColors.Control
		Me.Label1.BackStyle = VB6BackStyleConstants.vbTransparent
		Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label1.Location = New System.Drawing.Point(25, 69)
		Me.Label1.Name = "Label1"
		Me.Label1.Size = New System.Drawing.Size(133, 13)
		Me.Label1.TabIndex = 18
		Me.Label1.Text = "Tipo de Cálculo:"
		Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'frmDemonstrativoINSSFolha
		'
		Me.BorderStyle = VBRUN.FormBorderStyleConstants.vbFixedSingle
		Me.CancelButton = Me.sbbButtonBar
		Me.ClientSize = New System.Drawing.Size(581, 357)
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
		Me.HelpContextID = 783000
		Me.KeyPreview = True
		Me.Location = New System.Drawing.Point(224, 179)
		Me.MaxButton = False
		Me.MDIChild = True
		Me.Name = "frmDemonstrativoINSSFolha"
		Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
		Me.Text = "Demonstrativo de Incidência do INSS"
		CType(Me.SSTab1, System.ComponentModel.ISupportInitialize).EndInit()
		Me.SSTab1.ResumeLayout(False)
		Me.SSTab1_TabPage0.ResumeLayout(False)
		CType(Me.trgVerbas, System.ComponentModel.ISupportInitialize).EndInit()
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

End Class
