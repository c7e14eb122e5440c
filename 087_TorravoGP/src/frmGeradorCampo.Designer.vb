Imports VBLibrary

Partial Class frmGeradorCampo
	Inherits frmBase
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container
		Dim SUGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout
		Dim SUGridColumn36 As SUControls.SUGridColumn = New SUControls.SUGridColumn
		Dim SUGridColumn37 As SUControls.SUGridColumn = New SUControls.SUGridColumn
		Dim SUGridVListItem2 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
		Dim SUGridVListItem3 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
		Dim SUGridLayout2 As SUControls.SUGridLayout = New SUControls.SUGridLayout
		Dim SUGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn
		Dim SUGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn
		Dim SUGridColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn
		Dim SUGridVListItem4 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
		Dim SUGridVListItem5 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
		Dim SUGridLayout3 As SUControls.SUGridLayout = New SUControls.SUGridLayout
		Dim SUGridColumn4 As SUControls.SUGridColumn = New SUControls.SUGridColumn
		Dim SUGridColumn5 As SUControls.SUGridColumn = New SUControls.SUGridColumn
		Dim SUGridColumn6 As SUControls.SUGridColumn = New SUControls.SUGridColumn
		Dim SUGridVListItem6 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
		Dim SUGridVListItem7 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
		Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
		Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
		Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmGeradorCampo))
		Me.picTabs = New SUControls.SUTab
		Me.picTabs_TabPage0 = New System.Windows.Forms.TabPage
		Me.pic1 = New SUControls.SUPictureBox
		Me.ocxTabAssist1 = New SUControls.SUTabAssist
		Me.cboRepeteRegistro = New SUControls.SUComboBox
		Me.cboCampoAcumulador = New SUControls.SUComboBox
		Me.mskNrTamanhoCampo = New SUControls.SUMask
		Me.txtdsConteudoInformado = New SUControls.SUMask
		Me.mskNumeroRepeticoes = New SUControls.SUMask
		Me.mskColunaInicial = New SUControls.SUMask
		Me.mskColunaFinal = New SUControls.SUMask
		Me.lblRepeteRegistro = New SUControls.SULabel
		Me.lblPosicao = New SUControls.SULabel
		Me.lblCampoAcumulador_001 = New SUControls.SULabel
		Me.lblComum_001 = New SUControls.SULabel
		Me.lblComum_002 = New SUControls.SULabel
		Me.Label2_000 = New SUControls.SULabel
		Me.picTabs_TabPage1 = New System.Windows.Forms.TabPage
		Me.pic2 = New SUControls.SUPictureBox
		Me.ocxTabAssist2 = New SUControls.SUTabAssist
		Me.txtVlConteudo = New SUControls.SUMask
		Me.cboAlinhamento = New SUControls.SUComboBox
		Me.cboMascaraCampo = New SUControls.SUComboBox
		Me.txtExemplo = New SUControls.SUMask
		Me.txtMascaraCampo = New SUControls.SUMask
		Me.lblComum_009 = New SUControls.SULabel
		Me.lblComum_007 = New SUControls.SULabel
		Me.lblComum_003 = New SUControls.SULabel
		Me.lblComum_005 = New SUControls.SULabel
		Me.lblComum_004 = New SUControls.SULabel
		Me.picTabs_TabPage2 = New System.Windows.Forms.TabPage
		Me.pic3 = New SUControls.SUPictureBox
		Me.ocxTabAssist3 = New SUControls.SUTabAssist
		Me.cboNumeroClassificacao = New SUControls.SUComboBox
		Me.cboTipoClassificacao = New SUControls.SUComboBox
		Me.lblComum_006 = New SUControls.SULabel
		Me.lblComum_008 = New SUControls.SULabel
		Me.picTabs_TabPage3 = New System.Windows.Forms.TabPage
		Me.Pic4 = New SUControls.SUPictureBox
		Me.ocxTabAssist4 = New SUControls.SUTabAssist
		Me.mskIndicadorFuncional = New SUControls.SUMask
		Me.trgFormula = New SUControls.SUGrid
		Me.txtValorComplemento = New SUControls.SUMask
		Me.cboOperacao = New SUControls.SUComboBox
		Me.mskMes = New SUControls.SUMask
		Me.cboMes = New SUControls.SUComboBox
		Me.tgrVerba = New SUControls.SUGrid
		Me.lblComum_011 = New SUControls.SULabel
		Me.lblComum_010 = New SUControls.SULabel
		Me.picTabs_TabPage4 = New System.Windows.Forms.TabPage
		Me.pic5 = New SUControls.SUPictureBox
		Me.trgNiveis = New SUControls.SUGrid
		Me.sbbButtonBar = New SUControls.SUButtonBar
		Me.txtdsCampo = New SUControls.SUMask
		Me.lblComum_000 = New SUControls.SULabel
		CType(Me.picTabs, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.picTabs.SuspendLayout()
		Me.picTabs_TabPage0.SuspendLayout()
		CType(Me.pic1, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.pic1.SuspendLayout()
		CType(Me.mskNrTamanhoCampo, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.txtdsConteudoInformado, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.mskNumeroRepeticoes, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.mskColunaInicial, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.mskColunaFinal, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.picTabs_TabPage1.SuspendLayout()
		CType(Me.pic2, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.pic2.SuspendLayout()
		CType(Me.txtVlConteudo, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.txtExemplo, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.txtMascaraCampo, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.picTabs_TabPage2.SuspendLayout()
		CType(Me.pic3, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.pic3.SuspendLayout()
		Me.picTabs_TabPage3.SuspendLayout()
		CType(Me.Pic4, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.Pic4.SuspendLayout()
		CType(Me.mskIndicadorFuncional, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.trgFormula, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.txtValorComplemento, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.mskMes, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.tgrVerba, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.picTabs_TabPage4.SuspendLayout()
		CType(Me.pic5, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.pic5.SuspendLayout()
		CType(Me.trgNiveis, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.txtdsCampo, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'picTabs
		'
		Me.picTabs.Controls.Add(Me.picTabs_TabPage0)
		Me.picTabs.Controls.Add(Me.picTabs_TabPage1)
		Me.picTabs.Controls.Add(Me.picTabs_TabPage2)
		Me.picTabs.Controls.Add(Me.picTabs_TabPage3)
		Me.picTabs.Controls.Add(Me.picTabs_TabPage4)
		Me.picTabs.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.picTabs.ItemSize = New System.Drawing.Size(62, 20)
		Me.picTabs.Location = New System.Drawing.Point(9, 65)
		Me.picTabs.Multiline = True
		Me.picTabs.Name = "picTabs"
		Me.picTabs.SelectedIndex = 0
		Me.picTabs.ShowToolTips = True
		Me.picTabs.Size = New System.Drawing.Size(476, 180)
		Me.picTabs.SizeMode = System.Windows.Forms.TabSizeMode.FillToRight
		Me.picTabs.Tab = 0
		Me.picTabs.TabCaptionAlignment = System.Drawing.StringAlignment.Center
		Me.picTabs.TabIndex = 27
		Me.picTabs.TabMaxWidth = 0
		Me.picTabs.TabStop = False
		'
		'picTabs_TabPage0
		'
		Me.picTabs_TabPage0.BackColor = System.Drawing.SystemColors.Control
		Me.picTabs_TabPage0.Controls.Add(Me.pic1)
		Me.picTabs_TabPage0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.picTabs_TabPage0.Location = New System.Drawing.Point(4, 24)
		Me.picTabs_TabPage0.Name = "picTabs_TabPage0"
		Me.picTabs_TabPage0.Size = New System.Drawing.Size(468, 152)
		Me.picTabs_TabPage0.TabIndex = 0
		Me.picTabs_TabPage0.Text = "Identificação"
		'
		'pic1
		'
		Me.pic1.BackColor = System.Drawing.SystemColors.Control
		Me.pic1.BorderStyle = VB6BorderStyleConstants.vbFixedSingle
		Me.pic1.Controls.Add(Me.ocxTabAssist1)
		Me.pic1.Controls.Add(Me.cboRepeteRegistro)
		Me.pic1.Controls.Add(Me.cboCampoAcumulador)
		Me.pic1.Controls.Add(Me.mskNrTamanhoCampo)
		Me.pic1.Controls.Add(Me.txtdsConteudoInformado)
		Me.pic1.Controls.Add(Me.mskNumeroRepeticoes)
		Me.pic1.Controls.Add(Me.mskColunaInicial)
		Me.pic1.Controls.Add(Me.mskColunaFinal)
		Me.pic1.Controls.Add(Me.lblRepeteRegistro)
		Me.pic1.Controls.Add(Me.lblPosicao)
		Me.pic1.Controls.Add(Me.lblCampoAcumulador_001)
		Me.pic1.Controls.Add(Me.lblComum_001)
		Me.pic1.Controls.Add(Me.lblComum_002)
		Me.pic1.Controls.Add(Me.Label2_000)
		Me.pic1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.pic1.ForeColor = System.Drawing.SystemColors.Control
		Me.pic1.Location = New System.Drawing.Point(4, 4)
		Me.pic1.Name = "pic1"
		Me.pic1.Size = New System.Drawing.Size(461, 151)
		Me.pic1.TabIndex = 0
		Me.pic1.TabStop = False
		'
		'ocxTabAssist1
		'
		Me.ocxTabAssist1.BackColor = System.Drawing.SystemColors.ControlDark
		Me.ocxTabAssist1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.ocxTabAssist1.Location = New System.Drawing.Point(400, 128)
		Me.ocxTabAssist1.Name = "ocxTabAssist1"
		Me.ocxTabAssist1.Size = New System.Drawing.Size(57, 13)
		Me.ocxTabAssist1.TabIndex = 7
		Me.ocxTabAssist1.TabObject = "picTabs"
		Me.ocxTabAssist1.TabPage = 0
		'
		'cboRepeteRegistro
		'
		Me.cboRepeteRegistro.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cboRepeteRegistro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cboRepeteRegistro.Location = New System.Drawing.Point(344, 36)
		Me.cboRepeteRegistro.Name = "cboRepeteRegistro"
		Me.cboRepeteRegistro.Size = New System.Drawing.Size(100, 21)
		Me.cboRepeteRegistro.Style = VBRUN.ComboBoxConstants.vbComboDropDownList
		Me.cboRepeteRegistro.TabIndex = 5
		'
		'cboCampoAcumulador
		'
		Me.cboCampoAcumulador.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cboCampoAcumulador.Enabled = False
		Me.cboCampoAcumulador.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cboCampoAcumulador.HelpContextID = 198007
		Me.cboCampoAcumulador.Location = New System.Drawing.Point(144, 121)
		Me.cboCampoAcumulador.Name = "cboCampoAcumulador"
		Me.cboCampoAcumulador.Size = New System.Drawing.Size(219, 21)
		Me.cboCampoAcumulador.Style = VBRUN.ComboBoxConstants.vbComboDropDownList
		Me.cboCampoAcumulador.TabIndex = 4
		Me.cboCampoAcumulador.Visible = False
		'
		'mskNrTamanhoCampo
		'
		Me.mskNrTamanhoCampo.ConsiderNullAsZero = False
		Me.mskNrTamanhoCampo.DataType = SUControls.SUMaskDataType.SUIntegerDataType
		Me.mskNrTamanhoCampo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.mskNrTamanhoCampo.HelpContextID = 198004
		Me.mskNrTamanhoCampo.KeyPreview = True
		Me.mskNrTamanhoCampo.Location = New System.Drawing.Point(144, 38)
		Me.mskNrTamanhoCampo.Mask = "###"
		Me.mskNrTamanhoCampo.Name = "mskNrTamanhoCampo"
		Me.mskNrTamanhoCampo.Scrollbars = SUControls.SUMaskScrollbars.Width
		Me.mskNrTamanhoCampo.Size = New System.Drawing.Size(37, 20)
		Me.mskNrTamanhoCampo.TabIndex = 1
		'
		'txtdsConteudoInformado
		'
		Me.txtdsConteudoInformado.ConsiderNullAsZero = False
		Me.txtdsConteudoInformado.Enabled = False
		Me.txtdsConteudoInformado.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtdsConteudoInformado.HelpContextID = 198002
		Me.txtdsConteudoInformado.KeyPreview = True
		Me.txtdsConteudoInformado.Location = New System.Drawing.Point(144, 10)
		Me.txtdsConteudoInformado.MaxLength = 255
		Me.txtdsConteudoInformado.Name = "txtdsConteudoInformado"
		Me.txtdsConteudoInformado.Size = New System.Drawing.Size(299, 21)
		Me.txtdsConteudoInformado.TabIndex = 0
		'
		'mskNumeroRepeticoes
		'
		Me.mskNumeroRepeticoes.Caption = "Número de Repetições:"
		Me.mskNumeroRepeticoes.ConsiderNullAsZero = False
		Me.mskNumeroRepeticoes.DataType = SUControls.SUMaskDataType.SUIntegerDataType
		Me.mskNumeroRepeticoes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.mskNumeroRepeticoes.HelpContextID = 198008
		Me.mskNumeroRepeticoes.KeyPreview = True
		Me.mskNumeroRepeticoes.Location = New System.Drawing.Point(287, 64)
		Me.mskNumeroRepeticoes.Mask = "##"
		Me.mskNumeroRepeticoes.Name = "mskNumeroRepeticoes"
		Me.mskNumeroRepeticoes.Scrollbars = SUControls.SUMaskScrollbars.Width
		Me.mskNumeroRepeticoes.Size = New System.Drawing.Size(157, 20)
		Me.mskNumeroRepeticoes.TabIndex = 6
		'
		'mskColunaInicial
		'
		Me.mskColunaInicial.Caption = "Coluna Inicial:"
		Me.mskColunaInicial.ConsiderNullAsZero = False
		Me.mskColunaInicial.DataType = SUControls.SUMaskDataType.SUIntegerDataType
		Me.mskColunaInicial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.mskColunaInicial.HelpContextID = 122005
		Me.mskColunaInicial.KeyPreview = True
		Me.mskColunaInicial.Location = New System.Drawing.Point(68, 68)
		Me.mskColunaInicial.Mask = "####"
		Me.mskColunaInicial.Name = "mskColunaInicial"
		Me.mskColunaInicial.Scrollbars = SUControls.SUMaskScrollbars.Width
		Me.mskColunaInicial.Size = New System.Drawing.Size(113, 20)
		Me.mskColunaInicial.TabIndex = 2
		'
		'mskColunaFinal
		'
		Me.mskColunaFinal.ConsiderNullAsZero = False
		Me.mskColunaFinal.DataType = SUControls.SUMaskDataType.SUIntegerDataType
		Me.mskColunaFinal.Enabled = False
		Me.mskColunaFinal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.mskColunaFinal.HelpContextID = 198006
		Me.mskColunaFinal.KeyPreview = True
		Me.mskColunaFinal.Location = New System.Drawing.Point(144, 94)
		Me.mskColunaFinal.Mask = "####"
		Me.mskColunaFinal.Name = "mskColunaFinal"
		Me.mskColunaFinal.Scrollbars = SUControls.SUMaskScrollbars.Width
		Me.mskColunaFinal.Size = New System.Drawing.Size(37, 20)
		Me.mskColunaFinal.TabIndex = 3
		'
		'lblRepeteRegistro
		'
		Me.lblRepeteRegistro.BackColor = System.Drawing.SystemColors.Control
		Me.lblRepeteRegistro.BackStyle = VB6BackStyleConstants.vbTransparent
		Me.lblRepeteRegistro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblRepeteRegistro.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblRepeteRegistro.Location = New System.Drawing.Point(293, 43)
		Me.lblRepeteRegistro.Name = "lblRepeteRegistro"
		Me.lblRepeteRegistro.Size = New System.Drawing.Size(44, 14)
		Me.lblRepeteRegistro.TabIndex = 45
		Me.lblRepeteRegistro.Text = "Repete:"
		'
		'lblPosicao
		'
		Me.lblPosicao.BackColor = System.Drawing.SystemColors.Control
		Me.lblPosicao.BackStyle = VB6BackStyleConstants.vbTransparent
		Me.lblPosicao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblPosicao.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblPosicao.Location = New System.Drawing.Point(181, 40)
		Me.lblPosicao.Name = "lblPosicao"
		Me.lblPosicao.Size = New System.Drawing.Size(32, 16)
		Me.lblPosicao.TabIndex = 46
		Me.lblPosicao.Text = "0"
		Me.lblPosicao.TextAlign = System.Drawing.ContentAlignment.TopCenter
		Me.lblPosicao.Visible = False
		'
		'lblCampoAcumulador_001
		'
		Me.lblCampoAcumulador_001.BackColor = System.Drawing.SystemColors.Control
		Me.lblCampoAcumulador_001.BackStyle = VB6BackStyleConstants.vbTransparent
		Me.lblCampoAcumulador_001.Enabled = False
		Me.lblCampoAcumulador_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblCampoAcumulador_001.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblCampoAcumulador_001.Location = New System.Drawing.Point(5, 124)
		Me.lblCampoAcumulador_001.Name = "lblCampoAcumulador_001"
		Me.lblCampoAcumulador_001.Size = New System.Drawing.Size(131, 17)
		Me.lblCampoAcumulador_001.TabIndex = 32
		Me.lblCampoAcumulador_001.Text = "Campo de Totalização:"
		Me.lblCampoAcumulador_001.TextAlign = System.Drawing.ContentAlignment.TopRight
		Me.lblCampoAcumulador_001.Visible = False
		'
		'lblComum_001
		'
		Me.lblComum_001.BackColor = System.Drawing.SystemColors.Control
		Me.lblComum_001.BackStyle = VB6BackStyleConstants.vbTransparent
		Me.lblComum_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblComum_001.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblComum_001.Location = New System.Drawing.Point(6, 40)
		Me.lblComum_001.Name = "lblComum_001"
		Me.lblComum_001.Size = New System.Drawing.Size(131, 13)
		Me.lblComum_001.TabIndex = 33
		Me.lblComum_001.Text = "Tamanho do Campo:"
		Me.lblComum_001.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'lblComum_002
		'
		Me.lblComum_002.BackColor = System.Drawing.SystemColors.Control
		Me.lblComum_002.BackStyle = VB6BackStyleConstants.vbTransparent
		Me.lblComum_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblComum_002.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblComum_002.Location = New System.Drawing.Point(9, 15)
		Me.lblComum_002.Name = "lblComum_002"
		Me.lblComum_002.Size = New System.Drawing.Size(131, 13)
		Me.lblComum_002.TabIndex = 34
		Me.lblComum_002.Text = "Conteúdo Informado:"
		Me.lblComum_002.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'Label2_000
		'
		Me.Label2_000.BackColor = System.Drawing.SystemColors.Control
		Me.Label2_000.BackStyle = VB6BackStyleConstants.vbTransparent
		Me.Label2_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label2_000.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label2_000.Location = New System.Drawing.Point(6, 98)
		Me.Label2_000.Name = "Label2_000"
		Me.Label2_000.Size = New System.Drawing.Size(131, 13)
		Me.Label2_000.TabIndex = 38
		Me.Label2_000.Text = "Coluna Final:"
		Me.Label2_000.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'picTabs_TabPage1
		'
		Me.picTabs_TabPage1.BackColor = System.Drawing.SystemColors.Control
		Me.picTabs_TabPage1.Controls.Add(Me.pic2)
		Me.picTabs_TabPage1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.picTabs_TabPage1.Location = New System.Drawing.Point(4, 24)
		Me.picTabs_TabPage1.Name = "picTabs_TabPage1"
		Me.picTabs_TabPage1.Size = New System.Drawing.Size(468, 152)
		Me.picTabs_TabPage1.TabIndex = 1
		Me.picTabs_TabPage1.Text = "Opções"
		'
		'pic2
		'
		Me.pic2.BackColor = System.Drawing.SystemColors.Control
		Me.pic2.BorderStyle = VB6BorderStyleConstants.vbFixedSingle
		Me.pic2.Controls.Add(Me.ocxTabAssist2)
		Me.pic2.Controls.Add(Me.txtVlConteudo)
		Me.pic2.Controls.Add(Me.cboAlinhamento)
		Me.pic2.Controls.Add(Me.cboMascaraCampo)
		Me.pic2.Controls.Add(Me.txtExemplo)
		Me.pic2.Controls.Add(Me.txtMascaraCampo)
		Me.pic2.Controls.Add(Me.lblComum_009)
		Me.pic2.Controls.Add(Me.lblComum_007)
		Me.pic2.Controls.Add(Me.lblComum_003)
		Me.pic2.Controls.Add(Me.lblComum_005)
		Me.pic2.Controls.Add(Me.lblComum_004)
		Me.pic2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.pic2.ForeColor = System.Drawing.SystemColors.Control
		Me.pic2.Location = New System.Drawing.Point(4, 4)
		Me.pic2.Name = "pic2"
		Me.pic2.Size = New System.Drawing.Size(461, 150)
		Me.pic2.TabIndex = 8
		Me.pic2.TabStop = False
		'
		'ocxTabAssist2
		'
		Me.ocxTabAssist2.BackColor = System.Drawing.SystemColors.ControlDark
		Me.ocxTabAssist2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.ocxTabAssist2.Location = New System.Drawing.Point(420, 128)
		Me.ocxTabAssist2.Name = "ocxTabAssist2"
		Me.ocxTabAssist2.Size = New System.Drawing.Size(57, 13)
		Me.ocxTabAssist2.TabIndex = 13
		Me.ocxTabAssist2.TabObject = "picTabs"
		Me.ocxTabAssist2.TabPage = 1
		'
		'txtVlConteudo
		'
		Me.txtVlConteudo.Alignment = SUControls.SUMaskAlignment.RightAlign
		Me.txtVlConteudo.ConsiderNullAsZero = False
		Me.txtVlConteudo.DataType = SUControls.SUMaskDataType.SUIntegerDataType
		Me.txtVlConteudo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtVlConteudo.HelpContextID = 99030
		Me.txtVlConteudo.KeyPreview = True
		Me.txtVlConteudo.Location = New System.Drawing.Point(112, 120)
		Me.txtVlConteudo.Mask = "##########0,00"
		Me.txtVlConteudo.Name = "txtVlConteudo"
		Me.txtVlConteudo.Scrollbars = SUControls.SUMaskScrollbars.Width
		Me.txtVlConteudo.Size = New System.Drawing.Size(298, 20)
		Me.txtVlConteudo.TabIndex = 12
		Me.txtVlConteudo.Visible = False
		'
		'cboAlinhamento
		'
		Me.cboAlinhamento.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cboAlinhamento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cboAlinhamento.HelpContextID = 198009
		Me.cboAlinhamento.Location = New System.Drawing.Point(112, 18)
		Me.cboAlinhamento.Name = "cboAlinhamento"
		Me.cboAlinhamento.Size = New System.Drawing.Size(115, 21)
		Me.cboAlinhamento.Style = VBRUN.ComboBoxConstants.vbComboDropDownList
		Me.cboAlinhamento.TabIndex = 8
		'
		'cboMascaraCampo
		'
		Me.cboMascaraCampo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cboMascaraCampo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cboMascaraCampo.HelpContextID = 198010
		Me.cboMascaraCampo.Location = New System.Drawing.Point(112, 42)
		Me.cboMascaraCampo.Name = "cboMascaraCampo"
		Me.cboMascaraCampo.Size = New System.Drawing.Size(161, 21)
		Me.cboMascaraCampo.Style = VBRUN.ComboBoxConstants.vbComboDropDownList
		Me.cboMascaraCampo.TabIndex = 9
		'
		'txtExemplo
		'
		Me.txtExemplo.ConsiderNullAsZero = False
		Me.txtExemplo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtExemplo.HelpContextID = 99638
		Me.txtExemplo.KeyPreview = True
		Me.txtExemplo.Location = New System.Drawing.Point(112, 94)
		Me.txtExemplo.MaxLength = 132
		Me.txtExemplo.Name = "txtExemplo"
		Me.txtExemplo.Size = New System.Drawing.Size(299, 21)
		Me.txtExemplo.TabIndex = 11
		Me.txtExemplo.TabStop = False
		'
		'txtMascaraCampo
		'
		Me.txtMascaraCampo.ConsiderNullAsZero = False
		Me.txtMascaraCampo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtMascaraCampo.HelpContextID = 198011
		Me.txtMascaraCampo.KeyPreview = True
		Me.txtMascaraCampo.Location = New System.Drawing.Point(112, 68)
		Me.txtMascaraCampo.MaxLength = 50
		Me.txtMascaraCampo.Name = "txtMascaraCampo"
		Me.txtMascaraCampo.Size = New System.Drawing.Size(298, 21)
		Me.txtMascaraCampo.TabIndex = 10
		Me.ToolTip1.SetToolTip(Me.txtMascaraCampo, "Caracteres válidos: 9 #  -   .  ,  /  espaço")
		'
		'lblComum_009
		'
		Me.lblComum_009.BackColor = System.Drawing.SystemColors.Control
		Me.lblComum_009.BackStyle = VB6BackStyleConstants.vbTransparent
		Me.lblComum_009.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblComum_009.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblComum_009.Location = New System.Drawing.Point(-9, 123)
		Me.lblComum_009.Name = "lblComum_009"
		Me.lblComum_009.Size = New System.Drawing.Size(115, 13)
		Me.lblComum_009.TabIndex = 47
		Me.lblComum_009.Text = "Valor Inicial:"
		Me.lblComum_009.TextAlign = System.Drawing.ContentAlignment.TopRight
		Me.lblComum_009.Visible = False
		'
		'lblComum_007
		'
		Me.lblComum_007.BackColor = System.Drawing.SystemColors.Control
		Me.lblComum_007.BackStyle = VB6BackStyleConstants.vbTransparent
		Me.lblComum_007.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblComum_007.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblComum_007.Location = New System.Drawing.Point(41, 23)
		Me.lblComum_007.Name = "lblComum_007"
		Me.lblComum_007.Size = New System.Drawing.Size(66, 13)
		Me.lblComum_007.TabIndex = 44
		Me.lblComum_007.Text = "Alinhamento:"
		Me.lblComum_007.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'lblComum_003
		'
		Me.lblComum_003.BackColor = System.Drawing.SystemColors.Control
		Me.lblComum_003.BackStyle = VB6BackStyleConstants.vbTransparent
		Me.lblComum_003.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblComum_003.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblComum_003.Location = New System.Drawing.Point(32, 50)
		Me.lblComum_003.Name = "lblComum_003"
		Me.lblComum_003.Size = New System.Drawing.Size(73, 13)
		Me.lblComum_003.TabIndex = 43
		Me.lblComum_003.Text = "Máscara:"
		Me.lblComum_003.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'lblComum_005
		'
		Me.lblComum_005.BackColor = System.Drawing.SystemColors.Control
		Me.lblComum_005.BackStyle = VB6BackStyleConstants.vbTransparent
		Me.lblComum_005.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblComum_005.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblComum_005.Location = New System.Drawing.Point(30, 97)
		Me.lblComum_005.Name = "lblComum_005"
		Me.lblComum_005.Size = New System.Drawing.Size(73, 13)
		Me.lblComum_005.TabIndex = 42
		Me.lblComum_005.Text = "Exemplo:"
		Me.lblComum_005.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'lblComum_004
		'
		Me.lblComum_004.BackColor = System.Drawing.SystemColors.Control
		Me.lblComum_004.BackStyle = VB6BackStyleConstants.vbTransparent
		Me.lblComum_004.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblComum_004.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblComum_004.Location = New System.Drawing.Point(15, 72)
		Me.lblComum_004.Name = "lblComum_004"
		Me.lblComum_004.Size = New System.Drawing.Size(89, 13)
		Me.lblComum_004.TabIndex = 41
		Me.lblComum_004.Text = "Personalizado:"
		Me.lblComum_004.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'picTabs_TabPage2
		'
		Me.picTabs_TabPage2.BackColor = System.Drawing.SystemColors.Control
		Me.picTabs_TabPage2.Controls.Add(Me.pic3)
		Me.picTabs_TabPage2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.picTabs_TabPage2.Location = New System.Drawing.Point(4, 24)
		Me.picTabs_TabPage2.Name = "picTabs_TabPage2"
		Me.picTabs_TabPage2.Size = New System.Drawing.Size(468, 152)
		Me.picTabs_TabPage2.TabIndex = 2
		Me.picTabs_TabPage2.Text = "Classificação"
		'
		'pic3
		'
		Me.pic3.BackColor = System.Drawing.SystemColors.Control
		Me.pic3.BorderStyle = VB6BorderStyleConstants.vbFixedSingle
		Me.pic3.Controls.Add(Me.ocxTabAssist3)
		Me.pic3.Controls.Add(Me.cboNumeroClassificacao)
		Me.pic3.Controls.Add(Me.cboTipoClassificacao)
		Me.pic3.Controls.Add(Me.lblComum_006)
		Me.pic3.Controls.Add(Me.lblComum_008)
		Me.pic3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.pic3.ForeColor = System.Drawing.SystemColors.Control
		Me.pic3.Location = New System.Drawing.Point(4, 4)
		Me.pic3.Name = "pic3"
		Me.pic3.Size = New System.Drawing.Size(461, 149)
		Me.pic3.TabIndex = 14
		Me.pic3.TabStop = False
		'
		'ocxTabAssist3
		'
		Me.ocxTabAssist3.BackColor = System.Drawing.SystemColors.ControlDark
		Me.ocxTabAssist3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.ocxTabAssist3.Location = New System.Drawing.Point(396, 124)
		Me.ocxTabAssist3.Name = "ocxTabAssist3"
		Me.ocxTabAssist3.Size = New System.Drawing.Size(57, 13)
		Me.ocxTabAssist3.TabIndex = 16
		Me.ocxTabAssist3.TabObject = "picTabs"
		Me.ocxTabAssist3.TabPage = 2
		'
		'cboNumeroClassificacao
		'
		Me.cboNumeroClassificacao.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cboNumeroClassificacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cboNumeroClassificacao.HelpContextID = 198013
		Me.cboNumeroClassificacao.Location = New System.Drawing.Point(156, 34)
		Me.cboNumeroClassificacao.Name = "cboNumeroClassificacao"
		Me.cboNumeroClassificacao.Size = New System.Drawing.Size(49, 21)
		Me.cboNumeroClassificacao.Style = VBRUN.ComboBoxConstants.vbComboDropDownList
		Me.cboNumeroClassificacao.TabIndex = 14
		'
		'cboTipoClassificacao
		'
		Me.cboTipoClassificacao.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cboTipoClassificacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cboTipoClassificacao.HelpContextID = 198014
		Me.cboTipoClassificacao.Location = New System.Drawing.Point(156, 59)
		Me.cboTipoClassificacao.Name = "cboTipoClassificacao"
		Me.cboTipoClassificacao.Size = New System.Drawing.Size(115, 21)
		Me.cboTipoClassificacao.Style = VBRUN.ComboBoxConstants.vbComboDropDownList
		Me.cboTipoClassificacao.TabIndex = 15
		'
		'lblComum_006
		'
		Me.lblComum_006.BackColor = System.Drawing.SystemColors.Control
		Me.lblComum_006.BackStyle = VB6BackStyleConstants.vbTransparent
		Me.lblComum_006.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblComum_006.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblComum_006.Location = New System.Drawing.Point(13, 41)
		Me.lblComum_006.Name = "lblComum_006"
		Me.lblComum_006.Size = New System.Drawing.Size(135, 13)
		Me.lblComum_006.TabIndex = 30
		Me.lblComum_006.Text = "Prioridade de Classificação:"
		Me.lblComum_006.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'lblComum_008
		'
		Me.lblComum_008.BackColor = System.Drawing.SystemColors.Control
		Me.lblComum_008.BackStyle = VB6BackStyleConstants.vbTransparent
		Me.lblComum_008.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblComum_008.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblComum_008.Location = New System.Drawing.Point(34, 64)
		Me.lblComum_008.Name = "lblComum_008"
		Me.lblComum_008.Size = New System.Drawing.Size(114, 13)
		Me.lblComum_008.TabIndex = 31
		Me.lblComum_008.Text = "Tipo de Classificação:"
		Me.lblComum_008.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'picTabs_TabPage3
		'
		Me.picTabs_TabPage3.BackColor = System.Drawing.SystemColors.Control
		Me.picTabs_TabPage3.Controls.Add(Me.Pic4)
		Me.picTabs_TabPage3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.picTabs_TabPage3.Location = New System.Drawing.Point(4, 24)
		Me.picTabs_TabPage3.Name = "picTabs_TabPage3"
		Me.picTabs_TabPage3.Size = New System.Drawing.Size(468, 152)
		Me.picTabs_TabPage3.TabIndex = 3
		Me.picTabs_TabPage3.Text = "Fórmula"
		'
		'Pic4
		'
		Me.Pic4.BackColor = System.Drawing.SystemColors.Control
		Me.Pic4.BorderStyle = VB6BorderStyleConstants.vbFixedSingle
		Me.Pic4.Controls.Add(Me.ocxTabAssist4)
		Me.Pic4.Controls.Add(Me.mskIndicadorFuncional)
		Me.Pic4.Controls.Add(Me.trgFormula)
		Me.Pic4.Controls.Add(Me.txtValorComplemento)
		Me.Pic4.Controls.Add(Me.cboOperacao)
		Me.Pic4.Controls.Add(Me.mskMes)
		Me.Pic4.Controls.Add(Me.cboMes)
		Me.Pic4.Controls.Add(Me.tgrVerba)
		Me.Pic4.Controls.Add(Me.lblComum_011)
		Me.Pic4.Controls.Add(Me.lblComum_010)
		Me.Pic4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Pic4.ForeColor = System.Drawing.SystemColors.Control
		Me.Pic4.Location = New System.Drawing.Point(4, 4)
		Me.Pic4.Name = "Pic4"
		Me.Pic4.Size = New System.Drawing.Size(461, 149)
		Me.Pic4.TabIndex = 17
		Me.Pic4.TabStop = False
		'
		'ocxTabAssist4
		'
		Me.ocxTabAssist4.BackColor = System.Drawing.SystemColors.ControlDark
		Me.ocxTabAssist4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.ocxTabAssist4.Location = New System.Drawing.Point(356, 20)
		Me.ocxTabAssist4.Name = "ocxTabAssist4"
		Me.ocxTabAssist4.Size = New System.Drawing.Size(57, 13)
		Me.ocxTabAssist4.TabIndex = 24
		Me.ocxTabAssist4.TabObject = "picTabs"
		Me.ocxTabAssist4.TabPage = 3
		'
		'mskIndicadorFuncional
		'
		Me.mskIndicadorFuncional.Alignment = SUControls.SUMaskAlignment.RightAlign
		Me.mskIndicadorFuncional.Caption = "Indicador Funcional:"
		Me.mskIndicadorFuncional.ConsiderNullAsZero = False
		Me.mskIndicadorFuncional.DataType = SUControls.SUMaskDataType.SUIntegerDataType
		Me.mskIndicadorFuncional.DescriptionLength = 30
		Me.mskIndicadorFuncional.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.mskIndicadorFuncional.HelpButton = True
		Me.mskIndicadorFuncional.KeyPreview = True
		Me.mskIndicadorFuncional.Location = New System.Drawing.Point(24, 41)
		Me.mskIndicadorFuncional.Mask = "###0"
		Me.mskIndicadorFuncional.Name = "mskIndicadorFuncional"
		Me.mskIndicadorFuncional.Size = New System.Drawing.Size(498, 20)
		Me.mskIndicadorFuncional.TabIndex = 19
		Me.mskIndicadorFuncional.Visible = False
		'
		'trgFormula
		'
		Me.trgFormula.AutoRedraw = True
		Me.trgFormula.Editable = True
		Me.trgFormula.FillStyle = VBRUN.FillStyleConstants.vbFSSolid
		Me.trgFormula.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.trgFormula.KeyPreview = True
		SUGridColumn36.Alignment = SUControls.SUGridAlignment.RightAlign
		SUGridColumn36.Editable = True
		SUGridColumn36.Field = "cdVerba"
		SUGridColumn36.Header = "Campo"
		SUGridColumn36.LeaveIfEmpty = True
		SUGridColumn36.LeaveIfZero = True
		SUGridColumn36.Length = 100
		SUGridColumn36.Required = True
		SUGridColumn36.Scrollbar = SUControls.SUGridScrollBar.NoScroll
		SUGridColumn36.VListStyle = CType(0, Short)
		SUGridColumn36.Width = 63
		SUGridColumn36.ZeroIsValid = False
		SUGridColumn37.Editable = True
		SUGridColumn37.Header = "(+/-)"
		SUGridColumn37.HeaderAlign = SUControls.SUGridAlignment.LeftAlign
		SUGridColumn37.Length = 1
		SUGridColumn37.Scrollbar = SUControls.SUGridScrollBar.NoScroll
		SUGridVListItem2.Data = "+"
		SUGridVListItem2.Text = "+"
		SUGridVListItem3.Data = "-"
		SUGridVListItem3.Text = "-"
		SUGridColumn37.VList.Add(SUGridVListItem2)
		SUGridColumn37.VList.Add(SUGridVListItem3)
		SUGridColumn37.VListDefault = 1
		SUGridColumn37.VListStyle = CType(17, Short)
		SUGridColumn37.VListTranslate = True
		SUGridColumn37.VListType = SUControls.SUGridVListType.FromLabel
		SUGridColumn37.Width = 5
		SUGridColumn37.ZeroIsValid = False
		SUGridLayout1.Columns.Add(SUGridColumn36)
		SUGridLayout1.Columns.Add(SUGridColumn37)
		Me.trgFormula.Layouts.Add(SUGridLayout1)
		Me.trgFormula.LineInsertType = SUControls.SUGridLineInsertType.Bottom
		Me.trgFormula.Location = New System.Drawing.Point(26, 11)
		Me.trgFormula.Name = "trgFormula"
		Me.trgFormula.RemoveEmptyRowOnExit = True
		Me.trgFormula.Size = New System.Drawing.Size(440, 124)
		Me.trgFormula.TabIndex = 21
		Me.trgFormula.Visible = False
		'
		'txtValorComplemento
		'
		Me.txtValorComplemento.Caption = "Valor Complementar:"
		Me.txtValorComplemento.ConsiderNullAsZero = False
		Me.txtValorComplemento.DataType = SUControls.SUMaskDataType.SUIntegerDataType
		Me.txtValorComplemento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtValorComplemento.HelpContextID = 196003
		Me.txtValorComplemento.KeyPreview = True
		Me.txtValorComplemento.Location = New System.Drawing.Point(204, 123)
		Me.txtValorComplemento.Mask = "########0,0000"
		Me.txtValorComplemento.Name = "txtValorComplemento"
		Me.txtValorComplemento.Scrollbars = SUControls.SUMaskScrollbars.Width
		Me.txtValorComplemento.Size = New System.Drawing.Size(243, 20)
		Me.txtValorComplemento.TabIndex = 23
		'
		'cboOperacao
		'
		Me.cboOperacao.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cboOperacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cboOperacao.HelpContextID = 198013
		Me.cboOperacao.Location = New System.Drawing.Point(134, 124)
		Me.cboOperacao.Name = "cboOperacao"
		Me.cboOperacao.Size = New System.Drawing.Size(40, 21)
		Me.cboOperacao.Style = VBRUN.ComboBoxConstants.vbComboDropDownList
		Me.cboOperacao.TabIndex = 22
		'
		'mskMes
		'
		Me.mskMes.Alignment = SUControls.SUMaskAlignment.RightAlign
		Me.mskMes.Caption = "Nro. de Meses Anteriores:"
		Me.mskMes.ConsiderNullAsZero = False
		Me.mskMes.DataType = SUControls.SUMaskDataType.SUIntegerDataType
		Me.mskMes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.mskMes.HelpContextID = 197001
		Me.mskMes.KeyPreview = True
		Me.mskMes.Location = New System.Drawing.Point(150, 12)
		Me.mskMes.Mask = "00"
		Me.mskMes.Name = "mskMes"
		Me.mskMes.Scrollbars = SUControls.SUMaskScrollbars.Width
		Me.mskMes.Size = New System.Drawing.Size(154, 20)
		Me.mskMes.TabIndex = 18
		'
		'cboMes
		'
		Me.cboMes.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cboMes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cboMes.HelpContextID = 198013
		Me.cboMes.Location = New System.Drawing.Point(75, 11)
		Me.cboMes.Name = "cboMes"
		Me.cboMes.Size = New System.Drawing.Size(72, 21)
		Me.cboMes.Style = VBRUN.ComboBoxConstants.vbComboDropDownList
		Me.cboMes.TabIndex = 17
		'
		'tgrVerba
		'
		Me.tgrVerba.AutoRedraw = True
		Me.tgrVerba.Editable = True
		Me.tgrVerba.FillStyle = VBRUN.FillStyleConstants.vbFSSolid
		Me.tgrVerba.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.tgrVerba.KeyPreview = True
		SUGridColumn1.Alignment = SUControls.SUGridAlignment.RightAlign
		SUGridColumn1.DataType = SUControls.SUGridColumnDataType.Integer
		SUGridColumn1.Editable = True
		SUGridColumn1.Field = "cdVerba"
		SUGridColumn1.Header = "Código"
		SUGridColumn1.LeaveIfEmpty = True
		SUGridColumn1.LeaveIfZero = True
		SUGridColumn1.Length = 4
		SUGridColumn1.Mask = "###0"
		SUGridColumn1.Required = True
		SUGridColumn1.Scrollbar = SUControls.SUGridScrollBar.NoScroll
		SUGridColumn1.VListStyle = CType(0, Short)
		SUGridColumn1.Width = 14
		SUGridColumn1.ZeroIsValid = False
		SUGridColumn2.Alignment = SUControls.SUGridAlignment.LeftAlign
		SUGridColumn2.Field = "dsVerba"
		SUGridColumn2.Header = "Descrição"
		SUGridColumn2.Length = 0
		SUGridColumn2.Scrollbar = SUControls.SUGridScrollBar.NoScroll
		SUGridColumn2.VListStyle = CType(0, Short)
		SUGridColumn2.Width = 49
		SUGridColumn2.ZeroIsValid = False
		SUGridColumn3.Editable = True
		SUGridColumn3.Header = "(+/-)"
		SUGridColumn3.HeaderAlign = SUControls.SUGridAlignment.LeftAlign
		SUGridColumn3.Length = 1
		SUGridColumn3.Scrollbar = SUControls.SUGridScrollBar.NoScroll
		SUGridVListItem4.Data = "+"
		SUGridVListItem4.Text = "+"
		SUGridVListItem5.Data = "-"
		SUGridVListItem5.Text = "-"
		SUGridColumn3.VList.Add(SUGridVListItem4)
		SUGridColumn3.VList.Add(SUGridVListItem5)
		SUGridColumn3.VListDefault = 1
		SUGridColumn3.VListStyle = CType(17, Short)
		SUGridColumn3.VListTranslate = True
		SUGridColumn3.VListType = SUControls.SUGridVListType.FromLabel
		SUGridColumn3.Width = 5
		SUGridColumn3.ZeroIsValid = False
		SUGridLayout2.Columns.Add(SUGridColumn1)
		SUGridLayout2.Columns.Add(SUGridColumn2)
		SUGridLayout2.Columns.Add(SUGridColumn3)
		Me.tgrVerba.Layouts.Add(SUGridLayout2)
		Me.tgrVerba.LineInsertType = SUControls.SUGridLineInsertType.Bottom
		Me.tgrVerba.Location = New System.Drawing.Point(10, 40)
		Me.tgrVerba.Name = "tgrVerba"
		Me.tgrVerba.RemoveEmptyRowOnExit = True
		Me.tgrVerba.Size = New System.Drawing.Size(440, 70)
		Me.tgrVerba.TabIndex = 20
		'
		'lblComum_011
		'
		Me.lblComum_011.BackColor = System.Drawing.SystemColors.Control
		Me.lblComum_011.BackStyle = VB6BackStyleConstants.vbTransparent
		Me.lblComum_011.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblComum_011.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblComum_011.Location = New System.Drawing.Point(9, 130)
		Me.lblComum_011.Name = "lblComum_011"
		Me.lblComum_011.Size = New System.Drawing.Size(123, 13)
		Me.lblComum_011.TabIndex = 37
		Me.lblComum_011.Text = "Operação Complementar:"
		Me.lblComum_011.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'lblComum_010
		'
		Me.lblComum_010.BackColor = System.Drawing.SystemColors.Control
		Me.lblComum_010.BackStyle = VB6BackStyleConstants.vbTransparent
		Me.lblComum_010.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblComum_010.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblComum_010.Location = New System.Drawing.Point(10, 18)
		Me.lblComum_010.Name = "lblComum_010"
		Me.lblComum_010.Size = New System.Drawing.Size(61, 13)
		Me.lblComum_010.TabIndex = 48
		Me.lblComum_010.Text = "Ocorrência:"
		Me.lblComum_010.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'picTabs_TabPage4
		'
		Me.picTabs_TabPage4.BackColor = System.Drawing.SystemColors.Control
		Me.picTabs_TabPage4.Controls.Add(Me.pic5)
		Me.picTabs_TabPage4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.picTabs_TabPage4.Location = New System.Drawing.Point(4, 24)
		Me.picTabs_TabPage4.Name = "picTabs_TabPage4"
		Me.picTabs_TabPage4.Size = New System.Drawing.Size(468, 152)
		Me.picTabs_TabPage4.TabIndex = 4
		Me.picTabs_TabPage4.Text = "Nível Faixa"
		'
		'pic5
		'
		Me.pic5.BackColor = System.Drawing.SystemColors.Control
		Me.pic5.BorderStyle = VB6BorderStyleConstants.vbFixedSingle
		Me.pic5.Controls.Add(Me.trgNiveis)
		Me.pic5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.pic5.ForeColor = System.Drawing.SystemColors.Control
		Me.pic5.Location = New System.Drawing.Point(4, 4)
		Me.pic5.Name = "pic5"
		Me.pic5.Size = New System.Drawing.Size(461, 151)
		Me.pic5.TabIndex = 25
		Me.pic5.TabStop = False
		'
		'trgNiveis
		'
		Me.trgNiveis.AutoRedraw = True
		Me.trgNiveis.Editable = True
		Me.trgNiveis.FillStyle = VBRUN.FillStyleConstants.vbFSSolid
		Me.trgNiveis.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.trgNiveis.HelpContextID = 112563
		Me.trgNiveis.KeyPreview = True
		SUGridColumn4.Alignment = SUControls.SUGridAlignment.LeftAlign
		SUGridColumn4.DataType = SUControls.SUGridColumnDataType.Integer
		SUGridColumn4.Header = "Estrutura"
		SUGridColumn4.LeaveIfEmpty = True
		SUGridColumn4.LeaveIfZero = True
		SUGridColumn4.Length = 4
		SUGridColumn4.Mask = "####"
		SUGridColumn4.Required = True
		SUGridColumn4.Scrollbar = SUControls.SUGridScrollBar.NoScroll
		SUGridColumn4.VListStyle = CType(0, Short)
		SUGridColumn4.Width = 23
		SUGridColumn4.ZeroIsValid = False
		SUGridColumn5.Alignment = SUControls.SUGridAlignment.LeftAlign
		SUGridColumn5.Header = "Nível"
		SUGridColumn5.HeaderAlign = SUControls.SUGridAlignment.LeftAlign
		SUGridColumn5.LeaveIfEmpty = True
		SUGridColumn5.LeaveIfZero = True
		SUGridColumn5.Length = 25
		SUGridColumn5.Scrollbar = SUControls.SUGridScrollBar.NoScroll
		SUGridColumn5.VListStyle = CType(0, Short)
		SUGridColumn5.Width = 38
		SUGridColumn5.ZeroIsValid = False
		SUGridColumn6.Alignment = SUControls.SUGridAlignment.LeftAlign
		SUGridColumn6.Editable = True
		SUGridColumn6.Header = "Imprime"
		SUGridColumn6.HeaderAlign = SUControls.SUGridAlignment.LeftAlign
		SUGridColumn6.LeaveIfEmpty = True
		SUGridColumn6.LeaveIfZero = True
		SUGridColumn6.Length = 3
		SUGridColumn6.Scrollbar = SUControls.SUGridScrollBar.NoScroll
		SUGridVListItem6.Data = "S"
		SUGridVListItem6.Text = "Sim"
		SUGridVListItem7.Data = "N"
		SUGridVListItem7.Text = ""
		SUGridColumn6.VList.Add(SUGridVListItem6)
		SUGridColumn6.VList.Add(SUGridVListItem7)
		SUGridColumn6.VListStyle = CType(17, Short)
		SUGridColumn6.VListTranslate = True
		SUGridColumn6.VListType = SUControls.SUGridVListType.FromLabel
		SUGridColumn6.Width = 8
		SUGridColumn6.ZeroIsValid = False
		SUGridLayout3.Columns.Add(SUGridColumn4)
		SUGridLayout3.Columns.Add(SUGridColumn5)
		SUGridLayout3.Columns.Add(SUGridColumn6)
		Me.trgNiveis.Layouts.Add(SUGridLayout3)
		Me.trgNiveis.LineInsertType = SUControls.SUGridLineInsertType.Bottom
		Me.trgNiveis.Location = New System.Drawing.Point(5, 11)
		Me.trgNiveis.Name = "trgNiveis"
		Me.trgNiveis.Size = New System.Drawing.Size(448, 124)
		Me.trgNiveis.TabIndex = 25
		'
		'sbbButtonBar
		'
		Me.sbbButtonBar.Align = VBRUN.AlignConstants.vbAlignTop
		Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
		SUButtonBarButton1.AccessKey = "G"
		SUButtonBarButton1.Default = True
		SUButtonBarButton1.Text = "Grava"
		SUButtonBarButton2.AccessKey = "E"
		SUButtonBarButton2.CausesValidation = False
		SUButtonBarButton2.Default = True
		SUButtonBarButton2.Text = "Exclui"
		SUButtonBarButton3.AccessKey = "C"
		SUButtonBarButton3.Picture = CType(resources.GetObject("SuButtonBarButton3.Picture"), System.Drawing.Image)
		SUButtonBarButton3.Text = "Cancela"
		Me.sbbButtonBar.Buttons.Add(SUButtonBarButton1)
		Me.sbbButtonBar.Buttons.Add(SUButtonBarButton2)
		Me.sbbButtonBar.Buttons.Add(SUButtonBarButton3)
		Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
		Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.sbbButtonBar.KeyPreview = True
		Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
		Me.sbbButtonBar.Name = "sbbButtonBar"
		Me.sbbButtonBar.Size = New System.Drawing.Size(497, 39)
		Me.sbbButtonBar.TabIndex = 49
		'
		'txtdsCampo
		'
		Me.txtdsCampo.ConsiderNullAsZero = False
		Me.txtdsCampo.Enabled = False
		Me.txtdsCampo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtdsCampo.HelpContextID = 198001
		Me.txtdsCampo.KeyPreview = True
		Me.txtdsCampo.Location = New System.Drawing.Point(148, 40)
		Me.txtdsCampo.MaxLength = 50
		Me.txtdsCampo.Name = "txtdsCampo"
		Me.txtdsCampo.Size = New System.Drawing.Size(328, 21)
		Me.txtdsCampo.TabIndex = 26
		'
		'lblComum_000
		'
		Me.lblComum_000.BackColor = System.Drawing.SystemColors.Control
		Me.lblComum_000.BackStyle = VB6BackStyleConstants.vbTransparent
		Me.lblComum_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblComum_000.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblComum_000.Location = New System.Drawing.Point(54, 44)
		Me.lblComum_000.Name = "lblComum_000"
		Me.lblComum_000.Size = New System.Drawing.Size(89, 13)
		Me.lblComum_000.TabIndex = 29
		Me.lblComum_000.Text = "Nome do Campo:"
		Me.lblComum_000.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'frmGeradorCampo
		'
		Me.BorderStyle = VBRUN.FormBorderStyleConstants.vbFixedDouble
		Me.CancelButton = Me.sbbButtonBar
		Me.ClientSize = New System.Drawing.Size(497, 250)
		Me.ControlBox = False
		Me.Controls.Add(Me.sbbButtonBar)
		Me.Controls.Add(Me.picTabs)
		Me.Controls.Add(Me.txtdsCampo)
		Me.Controls.Add(Me.lblComum_000)
		Me.HelpContextID = 198000
		Me.KeyPreview = True
		Me.Location = New System.Drawing.Point(248, 157)
		Me.MaxButton = False
		Me.MinimizeBox = False
		Me.Name = "frmGeradorCampo"
		Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
		Me.Text = "Parâmetros do Campo"
		CType(Me.picTabs, System.ComponentModel.ISupportInitialize).EndInit()
		Me.picTabs.ResumeLayout(False)
		Me.picTabs_TabPage0.ResumeLayout(False)
		CType(Me.pic1, System.ComponentModel.ISupportInitialize).EndInit()
		Me.pic1.ResumeLayout(False)
		CType(Me.mskNrTamanhoCampo, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.txtdsConteudoInformado, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.mskNumeroRepeticoes, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.mskColunaInicial, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.mskColunaFinal, System.ComponentModel.ISupportInitialize).EndInit()
		Me.picTabs_TabPage1.ResumeLayout(False)
		CType(Me.pic2, System.ComponentModel.ISupportInitialize).EndInit()
		Me.pic2.ResumeLayout(False)
		CType(Me.txtVlConteudo, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.txtExemplo, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.txtMascaraCampo, System.ComponentModel.ISupportInitialize).EndInit()
		Me.picTabs_TabPage2.ResumeLayout(False)
		CType(Me.pic3, System.ComponentModel.ISupportInitialize).EndInit()
		Me.pic3.ResumeLayout(False)
		Me.picTabs_TabPage3.ResumeLayout(False)
		CType(Me.Pic4, System.ComponentModel.ISupportInitialize).EndInit()
		Me.Pic4.ResumeLayout(False)
		CType(Me.mskIndicadorFuncional, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.trgFormula, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.txtValorComplemento, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.mskMes, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.tgrVerba, System.ComponentModel.ISupportInitialize).EndInit()
		Me.picTabs_TabPage4.ResumeLayout(False)
		CType(Me.pic5, System.ComponentModel.ISupportInitialize).EndInit()
		Me.pic5.ResumeLayout(False)
		CType(Me.trgNiveis, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.txtdsCampo, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)

	End Sub
#End Region 
End Class
