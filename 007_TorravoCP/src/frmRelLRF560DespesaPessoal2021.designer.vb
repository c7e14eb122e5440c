Partial Class frmRelLRF560DespesaPessoal2021
    Inherits SUControls.SUForm

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim SUButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SUButtonBarButton5 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SUButtonBarButton6 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SUButtonBarButton7 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmRelLRF560DespesaPessoal2021))
        Me.Text2 = New SUControls.SUTextBox
        Me.cmbTabela = New SUControls.SUComboBox
        Me.mskcdEntidade = New SUControls.SUMask
        Me.cmbidPoder = New SUControls.SUComboBox
        Me.SpndtMes = New VBLibrary.VB6UpDown
        Me.mskdtAno = New SUControls.SUMask
        Me.mskdtMes = New SUControls.SUMask
        Me.sbbButtonBar = New SUControls.SUButtonBar
        Me.lblTabela = New SUControls.SULabel
        Me.Label1 = New SUControls.SULabel
        Me.SuTab1 = New SUControls.SUTab
        Me.TabPage4 = New System.Windows.Forms.TabPage
        Me.txtVlDespesaVencimentosVantagens = New SUControls.SUMask
        Me.txtVlALiquidarDespesaPessoalNaoExecutadaOrcamentariamente = New SUControls.SUMask
        Me.txtVlALiquidarOutrasDespesasPessoal = New SUControls.SUMask
        Me.txtVlALiquidarPensoes = New SUControls.SUMask
        Me.txtVlALiquidarAposentadoriasReserva = New SUControls.SUMask
        Me.txtVlALiquidarObrigacoesPatronais = New SUControls.SUMask
        Me.txtVlALiquidarVencimentosVantagens = New SUControls.SUMask
        Me.txtVlDespesaDespesaPessoalNaoExecutadaOrcamentariamente = New SUControls.SUMask
        Me.txtVlDespesaOutrasDespesasPessoal = New SUControls.SUMask
        Me.txtVlDespesaPensoes = New SUControls.SUMask
        Me.txtVlDespesaAposentadoriasReserva = New SUControls.SUMask
        Me.txtVlDespesasObrigacoesPatronais = New SUControls.SUMask
        Me.lblSinalPensoes = New SUControls.SULabel
        Me.lblSinalAposentadoriaReserva = New SUControls.SULabel
        Me.lblSinalObrigacoesPatronais = New SUControls.SULabel
        Me.lblSinalVencimentosVantagens = New SUControls.SULabel
        Me.lblSinalDespesaPessoalNaoExecutadaOrcamentariamente = New SUControls.SULabel
        Me.lblSinalOutrasDespesasPessoal = New SUControls.SULabel
        Me.txtValorPASEP = New SUControls.SUMask
        Me.txtValorLiquidarPASEP = New SUControls.SUMask
        Me.lblSinalPASEP = New SUControls.SULabel
        Me.lblALiquidar = New SUControls.SULabel
        Me.Label15 = New SUControls.SULabel
        Me.TabPage6 = New System.Windows.Forms.TabPage
        Me.cmdConsultaConta = New SUControls.SUFocusButton
        Me.mskcdNivel = New SUControls.SUMask
        Me.cmbConta = New SUControls.SUComboBox
        Me.TabPage5 = New System.Windows.Forms.TabPage
        Me.txtVlDeducao_006 = New SUControls.SUMask
        Me.txtVlDeducao_005 = New SUControls.SUMask
        Me.txtVlDeducao_004 = New SUControls.SUMask
        Me.txtVlDeducao_003 = New SUControls.SUMask
        Me.txtVlDeducao_002 = New SUControls.SUMask
        Me.txtVlDeducao_001 = New SUControls.SUMask
        Me.Label11 = New SUControls.SULabel
        Me.lblSinalDed_006 = New SUControls.SULabel
        Me.lblSinalDed_004 = New SUControls.SULabel
        Me.lblSinalDed_003 = New SUControls.SULabel
        Me.lblSinalDed_005 = New SUControls.SULabel
        Me.lblSinalDed_002 = New SUControls.SULabel
        Me.lblSinalDed_001 = New SUControls.SULabel
        Me.lblExtra = New SUControls.SULabel
        Me.lbl12 = New SUControls.SULabel
        Me.Label12 = New SUControls.SULabel
        Me.Label8 = New SUControls.SULabel
        Me.Label7 = New SUControls.SULabel
        CType(Me.mskcdEntidade, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SpndtMes, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdtAno, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdtMes, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SuTab1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuTab1.SuspendLayout()
        Me.TabPage4.SuspendLayout()
        CType(Me.txtVlDespesaVencimentosVantagens, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtVlALiquidarDespesaPessoalNaoExecutadaOrcamentariamente, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtVlALiquidarOutrasDespesasPessoal, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtVlALiquidarPensoes, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtVlALiquidarAposentadoriasReserva, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtVlALiquidarObrigacoesPatronais, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtVlALiquidarVencimentosVantagens, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtVlDespesaDespesaPessoalNaoExecutadaOrcamentariamente, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtVlDespesaOutrasDespesasPessoal, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtVlDespesaPensoes, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtVlDespesaAposentadoriasReserva, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtVlDespesasObrigacoesPatronais, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtValorPASEP, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtValorLiquidarPASEP, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage6.SuspendLayout()
        CType(Me.mskcdNivel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage5.SuspendLayout()
        CType(Me.txtVlDeducao_006, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtVlDeducao_005, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtVlDeducao_004, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtVlDeducao_003, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtVlDeducao_002, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtVlDeducao_001, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Text2
        '
        Me.Text2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Text2.Location = New System.Drawing.Point(679, 45)
        Me.Text2.Name = "Text2"
        Me.Text2.Size = New System.Drawing.Size(65, 20)
        Me.Text2.TabIndex = 0
        Me.Text2.Text = "Text2"
        Me.Text2.Visible = False
        '
        'cmbTabela
        '
        Me.cmbTabela.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbTabela.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbTabela.Location = New System.Drawing.Point(44, 67)
        Me.cmbTabela.Name = "cmbTabela"
        Me.cmbTabela.Size = New System.Drawing.Size(233, 21)
        Me.cmbTabela.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropDownList
        Me.cmbTabela.TabIndex = 4
        '
        'mskcdEntidade
        '
        Me.mskcdEntidade.Alignment = SUControls.SUMaskAlignment.FarRight
        Me.mskcdEntidade.Caption = "Entidade:"
        Me.mskcdEntidade.ConsiderNullAsZero = False
        Me.mskcdEntidade.DataType = SUControls.SUMaskDataType.Integer
        Me.mskcdEntidade.DescriptionLength = 20
        Me.mskcdEntidade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdEntidade.HelpButton = True
        Me.mskcdEntidade.KeyPreview = True
        Me.mskcdEntidade.Location = New System.Drawing.Point(283, 43)
        Me.mskcdEntidade.Mask = "##"
        Me.mskcdEntidade.Name = "mskcdEntidade"
        Me.mskcdEntidade.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskcdEntidade.Size = New System.Drawing.Size(325, 20)
        Me.mskcdEntidade.TabIndex = 2
        '
        'cmbidPoder
        '
        Me.cmbidPoder.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbidPoder.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbidPoder.Location = New System.Drawing.Point(44, 43)
        Me.cmbidPoder.Name = "cmbidPoder"
        Me.cmbidPoder.Size = New System.Drawing.Size(233, 21)
        Me.cmbidPoder.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropDownList
        Me.cmbidPoder.TabIndex = 1
        '
        'SpndtMes
        '
        Me.SpndtMes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SpndtMes.Location = New System.Drawing.Point(442, 67)
        Me.SpndtMes.Name = "SpndtMes"
        Me.SpndtMes.Size = New System.Drawing.Size(13, 19)
        Me.SpndtMes.TabIndex = 12
        Me.SpndtMes.TabStop = False
        '
        'mskdtAno
        '
        Me.mskdtAno.Alignment = SUControls.SUMaskAlignment.FarRight
        Me.mskdtAno.Caption = "Ano:"
        Me.mskdtAno.ConsiderNullAsZero = False
        Me.mskdtAno.DataType = SUControls.SUMaskDataType.Integer
        Me.mskdtAno.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtAno.KeyPreview = True
        Me.mskdtAno.Location = New System.Drawing.Point(307, 67)
        Me.mskdtAno.Mask = "####"
        Me.mskdtAno.Name = "mskdtAno"
        Me.mskdtAno.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskdtAno.Size = New System.Drawing.Size(69, 20)
        Me.mskdtAno.TabIndex = 5
        '
        'mskdtMes
        '
        Me.mskdtMes.Alignment = SUControls.SUMaskAlignment.FarRight
        Me.mskdtMes.Caption = "Mês:"
        Me.mskdtMes.ConsiderNullAsZero = False
        Me.mskdtMes.DataType = SUControls.SUMaskDataType.Integer
        Me.mskdtMes.DescriptionLength = 15
        Me.mskdtMes.DescriptionSpace = CType(300, Short)
        Me.mskdtMes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtMes.KeyPreview = True
        Me.mskdtMes.Location = New System.Drawing.Point(382, 67)
        Me.mskdtMes.Mask = "##"
        Me.mskdtMes.Name = "mskdtMes"
        Me.mskdtMes.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskdtMes.Size = New System.Drawing.Size(247, 20)
        Me.mskdtMes.TabIndex = 6
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SUButtonBarButton4.AccessKey = "G"
        SUButtonBarButton4.Default = True
        SUButtonBarButton4.Enabled = False
        SUButtonBarButton4.Text = "Grava"
        SUButtonBarButton5.AccessKey = "E"
        SUButtonBarButton5.Default = True
        SUButtonBarButton5.Enabled = False
        SUButtonBarButton5.Text = "Exclui"
        SUButtonBarButton6.AccessKey = "I"
        SUButtonBarButton6.CausesValidation = False
        SUButtonBarButton6.Default = True
        SUButtonBarButton6.Text = "Imprime"
        SUButtonBarButton7.AccessKey = "L"
        SUButtonBarButton7.CausesValidation = False
        SUButtonBarButton7.Default = True
        SUButtonBarButton7.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton4)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton5)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton6)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton7)
        Me.sbbButtonBar.ButtonWidth = 30
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(762, 39)
        Me.sbbButtonBar.TabIndex = 9
        '
        'lblTabela
        '
        Me.lblTabela.BackColor = System.Drawing.SystemColors.Control
        Me.lblTabela.BackStyle = VBLibrary.VB6BackStyleConstants.vb6None
        Me.lblTabela.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTabela.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTabela.Location = New System.Drawing.Point(0, 71)
        Me.lblTabela.Name = "lblTabela"
        Me.lblTabela.Size = New System.Drawing.Size(43, 13)
        Me.lblTabela.TabIndex = 3
        Me.lblTabela.Text = "Tabela:"
        Me.lblTabela.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.BackStyle = VBLibrary.VB6BackStyleConstants.vb6None
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(4, 47)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(39, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Poder:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'SuTab1
        '
        Me.SuTab1.Controls.Add(Me.TabPage4)
        Me.SuTab1.Controls.Add(Me.TabPage6)
        Me.SuTab1.Controls.Add(Me.TabPage5)
        Me.SuTab1.Location = New System.Drawing.Point(7, 102)
        Me.SuTab1.Name = "SuTab1"
        Me.SuTab1.SelectedIndex = 0
        Me.SuTab1.Size = New System.Drawing.Size(729, 236)
        Me.SuTab1.Tab = CType(0, Short)
        Me.SuTab1.TabCaptionAlignment = System.Drawing.StringAlignment.Center
        Me.SuTab1.TabIndex = 7
        Me.SuTab1.TabMaxWidth = 0
        '
        'TabPage4
        '
        Me.TabPage4.BackColor = System.Drawing.SystemColors.Control
        Me.TabPage4.Controls.Add(Me.txtVlDespesaVencimentosVantagens)
        Me.TabPage4.Controls.Add(Me.txtVlALiquidarDespesaPessoalNaoExecutadaOrcamentariamente)
        Me.TabPage4.Controls.Add(Me.txtVlALiquidarOutrasDespesasPessoal)
        Me.TabPage4.Controls.Add(Me.txtVlALiquidarPensoes)
        Me.TabPage4.Controls.Add(Me.txtVlALiquidarAposentadoriasReserva)
        Me.TabPage4.Controls.Add(Me.txtVlALiquidarObrigacoesPatronais)
        Me.TabPage4.Controls.Add(Me.txtVlALiquidarVencimentosVantagens)
        Me.TabPage4.Controls.Add(Me.txtVlDespesaDespesaPessoalNaoExecutadaOrcamentariamente)
        Me.TabPage4.Controls.Add(Me.txtVlDespesaOutrasDespesasPessoal)
        Me.TabPage4.Controls.Add(Me.txtVlDespesaPensoes)
        Me.TabPage4.Controls.Add(Me.txtVlDespesaAposentadoriasReserva)
        Me.TabPage4.Controls.Add(Me.txtVlDespesasObrigacoesPatronais)
        Me.TabPage4.Controls.Add(Me.lblSinalPensoes)
        Me.TabPage4.Controls.Add(Me.lblSinalAposentadoriaReserva)
        Me.TabPage4.Controls.Add(Me.lblSinalObrigacoesPatronais)
        Me.TabPage4.Controls.Add(Me.lblSinalVencimentosVantagens)
        Me.TabPage4.Controls.Add(Me.lblSinalDespesaPessoalNaoExecutadaOrcamentariamente)
        Me.TabPage4.Controls.Add(Me.lblSinalOutrasDespesasPessoal)
        Me.TabPage4.Controls.Add(Me.txtValorPASEP)
        Me.TabPage4.Controls.Add(Me.txtValorLiquidarPASEP)
        Me.TabPage4.Controls.Add(Me.lblSinalPASEP)
        Me.TabPage4.Controls.Add(Me.lblALiquidar)
        Me.TabPage4.Controls.Add(Me.Label15)
        Me.TabPage4.Location = New System.Drawing.Point(4, 22)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage4.Size = New System.Drawing.Size(721, 210)
        Me.TabPage4.TabIndex = 0
        Me.TabPage4.Text = "Despesas Valores"
        '
        'txtVlDespesaVencimentosVantagens
        '
        Me.txtVlDespesaVencimentosVantagens.Alignment = SUControls.SUMaskAlignment.FarRight
        Me.txtVlDespesaVencimentosVantagens.Caption = "Pessoal Ativo - Vencimentos, Vantagens e Outras Despesas Variáveis:"
        Me.txtVlDespesaVencimentosVantagens.ConsiderNullAsZero = False
        Me.txtVlDespesaVencimentosVantagens.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtVlDespesaVencimentosVantagens.KeyPreview = True
        Me.txtVlDespesaVencimentosVantagens.Location = New System.Drawing.Point(87, 31)
        Me.txtVlDespesaVencimentosVantagens.MaxLength = 20
        Me.txtVlDespesaVencimentosVantagens.Name = "txtVlDespesaVencimentosVantagens"
        Me.txtVlDespesaVencimentosVantagens.Size = New System.Drawing.Size(469, 20)
        Me.txtVlDespesaVencimentosVantagens.TabIndex = 0
        Me.txtVlDespesaVencimentosVantagens.Tag = "N 13,2"
        '
        'txtVlALiquidarDespesaPessoalNaoExecutadaOrcamentariamente
        '
        Me.txtVlALiquidarDespesaPessoalNaoExecutadaOrcamentariamente.Alignment = SUControls.SUMaskAlignment.FarRight
        Me.txtVlALiquidarDespesaPessoalNaoExecutadaOrcamentariamente.ConsiderNullAsZero = False
        Me.txtVlALiquidarDespesaPessoalNaoExecutadaOrcamentariamente.ConsiderNumberAsString = True
        Me.txtVlALiquidarDespesaPessoalNaoExecutadaOrcamentariamente.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtVlALiquidarDespesaPessoalNaoExecutadaOrcamentariamente.KeyPreview = True
        Me.txtVlALiquidarDespesaPessoalNaoExecutadaOrcamentariamente.Location = New System.Drawing.Point(584, 150)
        Me.txtVlALiquidarDespesaPessoalNaoExecutadaOrcamentariamente.MaxLength = 32767
        Me.txtVlALiquidarDespesaPessoalNaoExecutadaOrcamentariamente.Name = "txtVlALiquidarDespesaPessoalNaoExecutadaOrcamentariamente"
        Me.txtVlALiquidarDespesaPessoalNaoExecutadaOrcamentariamente.Size = New System.Drawing.Size(125, 20)
        Me.txtVlALiquidarDespesaPessoalNaoExecutadaOrcamentariamente.TabIndex = 12
        Me.txtVlALiquidarDespesaPessoalNaoExecutadaOrcamentariamente.Tag = "N 13,2"
        '
        'txtVlALiquidarOutrasDespesasPessoal
        '
        Me.txtVlALiquidarOutrasDespesasPessoal.Alignment = SUControls.SUMaskAlignment.FarRight
        Me.txtVlALiquidarOutrasDespesasPessoal.ConsiderNullAsZero = False
        Me.txtVlALiquidarOutrasDespesasPessoal.ConsiderNumberAsString = True
        Me.txtVlALiquidarOutrasDespesasPessoal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtVlALiquidarOutrasDespesasPessoal.KeyPreview = True
        Me.txtVlALiquidarOutrasDespesasPessoal.Location = New System.Drawing.Point(584, 126)
        Me.txtVlALiquidarOutrasDespesasPessoal.MaxLength = 32767
        Me.txtVlALiquidarOutrasDespesasPessoal.Name = "txtVlALiquidarOutrasDespesasPessoal"
        Me.txtVlALiquidarOutrasDespesasPessoal.Size = New System.Drawing.Size(125, 20)
        Me.txtVlALiquidarOutrasDespesasPessoal.TabIndex = 11
        Me.txtVlALiquidarOutrasDespesasPessoal.Tag = "N 13,2"
        '
        'txtVlALiquidarPensoes
        '
        Me.txtVlALiquidarPensoes.Alignment = SUControls.SUMaskAlignment.FarRight
        Me.txtVlALiquidarPensoes.ConsiderNullAsZero = False
        Me.txtVlALiquidarPensoes.ConsiderNumberAsString = True
        Me.txtVlALiquidarPensoes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtVlALiquidarPensoes.KeyPreview = True
        Me.txtVlALiquidarPensoes.Location = New System.Drawing.Point(584, 101)
        Me.txtVlALiquidarPensoes.MaxLength = 32767
        Me.txtVlALiquidarPensoes.Name = "txtVlALiquidarPensoes"
        Me.txtVlALiquidarPensoes.Size = New System.Drawing.Size(125, 22)
        Me.txtVlALiquidarPensoes.TabIndex = 10
        Me.txtVlALiquidarPensoes.Tag = "N 13,2"
        '
        'txtVlALiquidarAposentadoriasReserva
        '
        Me.txtVlALiquidarAposentadoriasReserva.Alignment = SUControls.SUMaskAlignment.FarRight
        Me.txtVlALiquidarAposentadoriasReserva.ConsiderNullAsZero = False
        Me.txtVlALiquidarAposentadoriasReserva.ConsiderNumberAsString = True
        Me.txtVlALiquidarAposentadoriasReserva.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtVlALiquidarAposentadoriasReserva.KeyPreview = True
        Me.txtVlALiquidarAposentadoriasReserva.Location = New System.Drawing.Point(584, 77)
        Me.txtVlALiquidarAposentadoriasReserva.MaxLength = 32767
        Me.txtVlALiquidarAposentadoriasReserva.Name = "txtVlALiquidarAposentadoriasReserva"
        Me.txtVlALiquidarAposentadoriasReserva.Size = New System.Drawing.Size(125, 20)
        Me.txtVlALiquidarAposentadoriasReserva.TabIndex = 9
        Me.txtVlALiquidarAposentadoriasReserva.Tag = "N 13,2"
        '
        'txtVlALiquidarObrigacoesPatronais
        '
        Me.txtVlALiquidarObrigacoesPatronais.Alignment = SUControls.SUMaskAlignment.FarRight
        Me.txtVlALiquidarObrigacoesPatronais.ConsiderNullAsZero = False
        Me.txtVlALiquidarObrigacoesPatronais.ConsiderNumberAsString = True
        Me.txtVlALiquidarObrigacoesPatronais.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtVlALiquidarObrigacoesPatronais.KeyPreview = True
        Me.txtVlALiquidarObrigacoesPatronais.Location = New System.Drawing.Point(584, 54)
        Me.txtVlALiquidarObrigacoesPatronais.MaxLength = 32767
        Me.txtVlALiquidarObrigacoesPatronais.Name = "txtVlALiquidarObrigacoesPatronais"
        Me.txtVlALiquidarObrigacoesPatronais.Size = New System.Drawing.Size(125, 20)
        Me.txtVlALiquidarObrigacoesPatronais.TabIndex = 8
        Me.txtVlALiquidarObrigacoesPatronais.Tag = "N 13,2"
        '
        'txtVlALiquidarVencimentosVantagens
        '
        Me.txtVlALiquidarVencimentosVantagens.Alignment = SUControls.SUMaskAlignment.FarRight
        Me.txtVlALiquidarVencimentosVantagens.ConsiderNullAsZero = False
        Me.txtVlALiquidarVencimentosVantagens.ConsiderNumberAsString = True
        Me.txtVlALiquidarVencimentosVantagens.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtVlALiquidarVencimentosVantagens.KeyPreview = True
        Me.txtVlALiquidarVencimentosVantagens.Location = New System.Drawing.Point(584, 31)
        Me.txtVlALiquidarVencimentosVantagens.MaxLength = 32767
        Me.txtVlALiquidarVencimentosVantagens.Name = "txtVlALiquidarVencimentosVantagens"
        Me.txtVlALiquidarVencimentosVantagens.Size = New System.Drawing.Size(125, 21)
        Me.txtVlALiquidarVencimentosVantagens.TabIndex = 7
        Me.txtVlALiquidarVencimentosVantagens.Tag = "N 13,2"
        '
        'txtVlDespesaDespesaPessoalNaoExecutadaOrcamentariamente
        '
        Me.txtVlDespesaDespesaPessoalNaoExecutadaOrcamentariamente.Alignment = SUControls.SUMaskAlignment.FarRight
        Me.txtVlDespesaDespesaPessoalNaoExecutadaOrcamentariamente.Caption = "Despesa com Pessoal não Executada Orçamentariamente:"
        Me.txtVlDespesaDespesaPessoalNaoExecutadaOrcamentariamente.ConsiderNullAsZero = False
        Me.txtVlDespesaDespesaPessoalNaoExecutadaOrcamentariamente.ConsiderNumberAsString = True
        Me.txtVlDespesaDespesaPessoalNaoExecutadaOrcamentariamente.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtVlDespesaDespesaPessoalNaoExecutadaOrcamentariamente.KeyPreview = True
        Me.txtVlDespesaDespesaPessoalNaoExecutadaOrcamentariamente.Location = New System.Drawing.Point(143, 149)
        Me.txtVlDespesaDespesaPessoalNaoExecutadaOrcamentariamente.MaxLength = 32767
        Me.txtVlDespesaDespesaPessoalNaoExecutadaOrcamentariamente.Name = "txtVlDespesaDespesaPessoalNaoExecutadaOrcamentariamente"
        Me.txtVlDespesaDespesaPessoalNaoExecutadaOrcamentariamente.Size = New System.Drawing.Size(413, 20)
        Me.txtVlDespesaDespesaPessoalNaoExecutadaOrcamentariamente.TabIndex = 5
        Me.txtVlDespesaDespesaPessoalNaoExecutadaOrcamentariamente.Tag = "N 13,2"
        '
        'txtVlDespesaOutrasDespesasPessoal
        '
        Me.txtVlDespesaOutrasDespesasPessoal.Alignment = SUControls.SUMaskAlignment.FarRight
        Me.txtVlDespesaOutrasDespesasPessoal.Caption = "Contratos de Terceirização (§1º do art. 18 da LRF):"
        Me.txtVlDespesaOutrasDespesasPessoal.ConsiderNullAsZero = False
        Me.txtVlDespesaOutrasDespesasPessoal.ConsiderNumberAsString = True
        Me.txtVlDespesaOutrasDespesasPessoal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtVlDespesaOutrasDespesasPessoal.KeyPreview = True
        Me.txtVlDespesaOutrasDespesasPessoal.Location = New System.Drawing.Point(179, 126)
        Me.txtVlDespesaOutrasDespesasPessoal.MaxLength = 32767
        Me.txtVlDespesaOutrasDespesasPessoal.Name = "txtVlDespesaOutrasDespesasPessoal"
        Me.txtVlDespesaOutrasDespesasPessoal.Size = New System.Drawing.Size(377, 20)
        Me.txtVlDespesaOutrasDespesasPessoal.TabIndex = 4
        Me.txtVlDespesaOutrasDespesasPessoal.Tag = "N 13,2"
        '
        'txtVlDespesaPensoes
        '
        Me.txtVlDespesaPensoes.Alignment = SUControls.SUMaskAlignment.FarRight
        Me.txtVlDespesaPensoes.Caption = "Pessoal Inativo e Pensionistas - Pensões:"
        Me.txtVlDespesaPensoes.ConsiderNullAsZero = False
        Me.txtVlDespesaPensoes.ConsiderNumberAsString = True
        Me.txtVlDespesaPensoes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtVlDespesaPensoes.KeyPreview = True
        Me.txtVlDespesaPensoes.Location = New System.Drawing.Point(227, 101)
        Me.txtVlDespesaPensoes.MaxLength = 32767
        Me.txtVlDespesaPensoes.Name = "txtVlDespesaPensoes"
        Me.txtVlDespesaPensoes.Size = New System.Drawing.Size(329, 22)
        Me.txtVlDespesaPensoes.TabIndex = 3
        Me.txtVlDespesaPensoes.Tag = "N 13,2"
        '
        'txtVlDespesaAposentadoriasReserva
        '
        Me.txtVlDespesaAposentadoriasReserva.Alignment = SUControls.SUMaskAlignment.FarRight
        Me.txtVlDespesaAposentadoriasReserva.Caption = "Pessoal Inativo e Pensionistas - Aposentadorias, Reserva e Reformas:"
        Me.txtVlDespesaAposentadoriasReserva.ConsiderNullAsZero = False
        Me.txtVlDespesaAposentadoriasReserva.ConsiderNumberAsString = True
        Me.txtVlDespesaAposentadoriasReserva.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtVlDespesaAposentadoriasReserva.KeyPreview = True
        Me.txtVlDespesaAposentadoriasReserva.Location = New System.Drawing.Point(91, 77)
        Me.txtVlDespesaAposentadoriasReserva.MaxLength = 32767
        Me.txtVlDespesaAposentadoriasReserva.Name = "txtVlDespesaAposentadoriasReserva"
        Me.txtVlDespesaAposentadoriasReserva.Size = New System.Drawing.Size(465, 20)
        Me.txtVlDespesaAposentadoriasReserva.TabIndex = 2
        Me.txtVlDespesaAposentadoriasReserva.Tag = "N 13,2"
        '
        'txtVlDespesasObrigacoesPatronais
        '
        Me.txtVlDespesasObrigacoesPatronais.Alignment = SUControls.SUMaskAlignment.FarRight
        Me.txtVlDespesasObrigacoesPatronais.Caption = "Pessoal Ativo - Obrigações Patronais:"
        Me.txtVlDespesasObrigacoesPatronais.ConsiderNullAsZero = False
        Me.txtVlDespesasObrigacoesPatronais.ConsiderNumberAsString = True
        Me.txtVlDespesasObrigacoesPatronais.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtVlDespesasObrigacoesPatronais.KeyPreview = True
        Me.txtVlDespesasObrigacoesPatronais.Location = New System.Drawing.Point(243, 53)
        Me.txtVlDespesasObrigacoesPatronais.MaxLength = 32767
        Me.txtVlDespesasObrigacoesPatronais.Name = "txtVlDespesasObrigacoesPatronais"
        Me.txtVlDespesasObrigacoesPatronais.Size = New System.Drawing.Size(313, 20)
        Me.txtVlDespesasObrigacoesPatronais.TabIndex = 1
        Me.txtVlDespesasObrigacoesPatronais.Tag = "N 13,2"
        '
        'lblSinalPensoes
        '
        Me.lblSinalPensoes.BackColor = System.Drawing.SystemColors.Info
        Me.lblSinalPensoes.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSinalPensoes.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSinalPensoes.Location = New System.Drawing.Point(567, 103)
        Me.lblSinalPensoes.Name = "lblSinalPensoes"
        Me.lblSinalPensoes.Size = New System.Drawing.Size(12, 19)
        Me.lblSinalPensoes.TabIndex = 270
        Me.lblSinalPensoes.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblSinalAposentadoriaReserva
        '
        Me.lblSinalAposentadoriaReserva.BackColor = System.Drawing.SystemColors.Info
        Me.lblSinalAposentadoriaReserva.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSinalAposentadoriaReserva.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSinalAposentadoriaReserva.Location = New System.Drawing.Point(567, 78)
        Me.lblSinalAposentadoriaReserva.Name = "lblSinalAposentadoriaReserva"
        Me.lblSinalAposentadoriaReserva.Size = New System.Drawing.Size(12, 19)
        Me.lblSinalAposentadoriaReserva.TabIndex = 269
        Me.lblSinalAposentadoriaReserva.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblSinalObrigacoesPatronais
        '
        Me.lblSinalObrigacoesPatronais.BackColor = System.Drawing.SystemColors.Info
        Me.lblSinalObrigacoesPatronais.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSinalObrigacoesPatronais.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSinalObrigacoesPatronais.Location = New System.Drawing.Point(567, 55)
        Me.lblSinalObrigacoesPatronais.Name = "lblSinalObrigacoesPatronais"
        Me.lblSinalObrigacoesPatronais.Size = New System.Drawing.Size(12, 19)
        Me.lblSinalObrigacoesPatronais.TabIndex = 268
        Me.lblSinalObrigacoesPatronais.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblSinalVencimentosVantagens
        '
        Me.lblSinalVencimentosVantagens.BackColor = System.Drawing.SystemColors.Info
        Me.lblSinalVencimentosVantagens.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSinalVencimentosVantagens.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSinalVencimentosVantagens.Location = New System.Drawing.Point(567, 33)
        Me.lblSinalVencimentosVantagens.Name = "lblSinalVencimentosVantagens"
        Me.lblSinalVencimentosVantagens.Size = New System.Drawing.Size(12, 19)
        Me.lblSinalVencimentosVantagens.TabIndex = 267
        Me.lblSinalVencimentosVantagens.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblSinalDespesaPessoalNaoExecutadaOrcamentariamente
        '
        Me.lblSinalDespesaPessoalNaoExecutadaOrcamentariamente.BackColor = System.Drawing.SystemColors.Info
        Me.lblSinalDespesaPessoalNaoExecutadaOrcamentariamente.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSinalDespesaPessoalNaoExecutadaOrcamentariamente.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSinalDespesaPessoalNaoExecutadaOrcamentariamente.Location = New System.Drawing.Point(567, 150)
        Me.lblSinalDespesaPessoalNaoExecutadaOrcamentariamente.Name = "lblSinalDespesaPessoalNaoExecutadaOrcamentariamente"
        Me.lblSinalDespesaPessoalNaoExecutadaOrcamentariamente.Size = New System.Drawing.Size(12, 19)
        Me.lblSinalDespesaPessoalNaoExecutadaOrcamentariamente.TabIndex = 266
        Me.lblSinalDespesaPessoalNaoExecutadaOrcamentariamente.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblSinalOutrasDespesasPessoal
        '
        Me.lblSinalOutrasDespesasPessoal.BackColor = System.Drawing.SystemColors.Info
        Me.lblSinalOutrasDespesasPessoal.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSinalOutrasDespesasPessoal.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSinalOutrasDespesasPessoal.Location = New System.Drawing.Point(567, 126)
        Me.lblSinalOutrasDespesasPessoal.Name = "lblSinalOutrasDespesasPessoal"
        Me.lblSinalOutrasDespesasPessoal.Size = New System.Drawing.Size(12, 19)
        Me.lblSinalOutrasDespesasPessoal.TabIndex = 264
        Me.lblSinalOutrasDespesasPessoal.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtValorPASEP
        '
        Me.txtValorPASEP.Alignment = SUControls.SUMaskAlignment.FarRight
        Me.txtValorPASEP.Caption = "PASEP:"
        Me.txtValorPASEP.ConsiderNullAsZero = False
        Me.txtValorPASEP.ConsiderNumberAsString = True
        Me.txtValorPASEP.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtValorPASEP.KeyPreview = True
        Me.txtValorPASEP.Location = New System.Drawing.Point(383, 173)
        Me.txtValorPASEP.MaxLength = 32767
        Me.txtValorPASEP.Name = "txtValorPASEP"
        Me.txtValorPASEP.Size = New System.Drawing.Size(173, 20)
        Me.txtValorPASEP.TabIndex = 6
        Me.txtValorPASEP.Tag = "N 13,2"
        Me.txtValorPASEP.Visible = False
        '
        'txtValorLiquidarPASEP
        '
        Me.txtValorLiquidarPASEP.Alignment = SUControls.SUMaskAlignment.FarRight
        Me.txtValorLiquidarPASEP.ConsiderNullAsZero = False
        Me.txtValorLiquidarPASEP.ConsiderNumberAsString = True
        Me.txtValorLiquidarPASEP.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtValorLiquidarPASEP.KeyPreview = True
        Me.txtValorLiquidarPASEP.Location = New System.Drawing.Point(584, 174)
        Me.txtValorLiquidarPASEP.MaxLength = 32767
        Me.txtValorLiquidarPASEP.Name = "txtValorLiquidarPASEP"
        Me.txtValorLiquidarPASEP.Size = New System.Drawing.Size(125, 20)
        Me.txtValorLiquidarPASEP.TabIndex = 13
        Me.txtValorLiquidarPASEP.Tag = "N 13,2"
        Me.txtValorLiquidarPASEP.Visible = False
        '
        'lblSinalPASEP
        '
        Me.lblSinalPASEP.BackColor = System.Drawing.SystemColors.Info
        Me.lblSinalPASEP.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSinalPASEP.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSinalPASEP.Location = New System.Drawing.Point(567, 173)
        Me.lblSinalPASEP.Name = "lblSinalPASEP"
        Me.lblSinalPASEP.Size = New System.Drawing.Size(12, 19)
        Me.lblSinalPASEP.TabIndex = 262
        Me.lblSinalPASEP.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblALiquidar
        '
        Me.lblALiquidar.BackColor = System.Drawing.SystemColors.Control
        Me.lblALiquidar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblALiquidar.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblALiquidar.Location = New System.Drawing.Point(584, 15)
        Me.lblALiquidar.Name = "lblALiquidar"
        Me.lblALiquidar.Size = New System.Drawing.Size(122, 13)
        Me.lblALiquidar.TabIndex = 260
        Me.lblALiquidar.Text = "Valor a Liquidar"
        Me.lblALiquidar.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.lblALiquidar.Visible = False
        '
        'Label15
        '
        Me.Label15.BackColor = System.Drawing.Color.White
        Me.Label15.BackStyle = VBLibrary.VB6BackStyleConstants.vb6None
        Me.Label15.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label15.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label15.Location = New System.Drawing.Point(431, 16)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(123, 13)
        Me.Label15.TabIndex = 259
        Me.Label15.Text = "Valor"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'TabPage6
        '
        Me.TabPage6.BackColor = System.Drawing.SystemColors.Control
        Me.TabPage6.Controls.Add(Me.cmdConsultaConta)
        Me.TabPage6.Controls.Add(Me.mskcdNivel)
        Me.TabPage6.Controls.Add(Me.cmbConta)
        Me.TabPage6.Location = New System.Drawing.Point(4, 22)
        Me.TabPage6.Name = "TabPage6"
        Me.TabPage6.Size = New System.Drawing.Size(721, 210)
        Me.TabPage6.TabIndex = 2
        Me.TabPage6.Text = "Natureza da Despesa"
        '
        'cmdConsultaConta
        '
        Me.cmdConsultaConta.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdConsultaConta.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdConsultaConta.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdConsultaConta.Image = CType(resources.GetObject("cmdConsultaConta.Image"), System.Drawing.Image)
        Me.cmdConsultaConta.Location = New System.Drawing.Point(580, 14)
        Me.cmdConsultaConta.Name = "cmdConsultaConta"
        Me.cmdConsultaConta.Picture = CType(resources.GetObject("cmdConsultaConta.Picture"), System.Drawing.Image)
        Me.cmdConsultaConta.Size = New System.Drawing.Size(17, 21)
        Me.cmdConsultaConta.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdConsultaConta.TabIndex = 94
        Me.cmdConsultaConta.TabStop = False
        Me.cmdConsultaConta.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdConsultaConta.UseVisualStyleBackColor = False
        '
        'mskcdNivel
        '
        Me.mskcdNivel.Caption = "Natureza da Despesa:"
        Me.mskcdNivel.ConsiderNullAsZero = False
        Me.mskcdNivel.DataType = SUControls.SUMaskDataType.Integer
        Me.mskcdNivel.DescriptionLength = 35
        Me.mskcdNivel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdNivel.HelpButton = True
        Me.mskcdNivel.KeyPreview = True
        Me.mskcdNivel.Location = New System.Drawing.Point(14, 42)
        Me.mskcdNivel.Mask = "############"
        Me.mskcdNivel.Name = "mskcdNivel"
        Me.mskcdNivel.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskcdNivel.Size = New System.Drawing.Size(620, 20)
        Me.mskcdNivel.TabIndex = 93
        '
        'cmbConta
        '
        Me.cmbConta.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbConta.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbConta.Location = New System.Drawing.Point(14, 14)
        Me.cmbConta.Name = "cmbConta"
        Me.cmbConta.Size = New System.Drawing.Size(564, 21)
        Me.cmbConta.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropDownList
        Me.cmbConta.TabIndex = 92
        '
        'TabPage5
        '
        Me.TabPage5.BackColor = System.Drawing.SystemColors.Control
        Me.TabPage5.Controls.Add(Me.txtVlDeducao_006)
        Me.TabPage5.Controls.Add(Me.txtVlDeducao_005)
        Me.TabPage5.Controls.Add(Me.txtVlDeducao_004)
        Me.TabPage5.Controls.Add(Me.txtVlDeducao_003)
        Me.TabPage5.Controls.Add(Me.txtVlDeducao_002)
        Me.TabPage5.Controls.Add(Me.txtVlDeducao_001)
        Me.TabPage5.Controls.Add(Me.Label11)
        Me.TabPage5.Controls.Add(Me.lblSinalDed_006)
        Me.TabPage5.Controls.Add(Me.lblSinalDed_004)
        Me.TabPage5.Controls.Add(Me.lblSinalDed_003)
        Me.TabPage5.Controls.Add(Me.lblSinalDed_005)
        Me.TabPage5.Controls.Add(Me.lblSinalDed_002)
        Me.TabPage5.Controls.Add(Me.lblSinalDed_001)
        Me.TabPage5.Controls.Add(Me.lblExtra)
        Me.TabPage5.Controls.Add(Me.lbl12)
        Me.TabPage5.Controls.Add(Me.Label12)
        Me.TabPage5.Controls.Add(Me.Label8)
        Me.TabPage5.Controls.Add(Me.Label7)
        Me.TabPage5.Location = New System.Drawing.Point(4, 22)
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage5.Size = New System.Drawing.Size(721, 210)
        Me.TabPage5.TabIndex = 1
        Me.TabPage5.Text = "Deduções"
        '
        'txtVlDeducao_006
        '
        Me.txtVlDeducao_006.Alignment = SUControls.SUMaskAlignment.FarRight
        Me.txtVlDeducao_006.ConsiderNullAsZero = False
        Me.txtVlDeducao_006.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtVlDeducao_006.KeyPreview = True
        Me.txtVlDeducao_006.Location = New System.Drawing.Point(483, 53)
        Me.txtVlDeducao_006.MaxLength = 32767
        Me.txtVlDeducao_006.Name = "txtVlDeducao_006"
        Me.txtVlDeducao_006.Size = New System.Drawing.Size(129, 20)
        Me.txtVlDeducao_006.TabIndex = 144
        Me.txtVlDeducao_006.Tag = "N 11,2"
        Me.txtVlDeducao_006.Visible = False
        '
        'txtVlDeducao_005
        '
        Me.txtVlDeducao_005.Alignment = SUControls.SUMaskAlignment.FarRight
        Me.txtVlDeducao_005.ConsiderNullAsZero = False
        Me.txtVlDeducao_005.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtVlDeducao_005.KeyPreview = True
        Me.txtVlDeducao_005.Location = New System.Drawing.Point(483, 35)
        Me.txtVlDeducao_005.MaxLength = 32767
        Me.txtVlDeducao_005.Name = "txtVlDeducao_005"
        Me.txtVlDeducao_005.Size = New System.Drawing.Size(129, 20)
        Me.txtVlDeducao_005.TabIndex = 142
        Me.txtVlDeducao_005.Tag = "N 11,2"
        '
        'txtVlDeducao_004
        '
        Me.txtVlDeducao_004.Alignment = SUControls.SUMaskAlignment.FarRight
        Me.txtVlDeducao_004.ConsiderNullAsZero = False
        Me.txtVlDeducao_004.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtVlDeducao_004.KeyPreview = True
        Me.txtVlDeducao_004.Location = New System.Drawing.Point(483, 17)
        Me.txtVlDeducao_004.MaxLength = 32767
        Me.txtVlDeducao_004.Name = "txtVlDeducao_004"
        Me.txtVlDeducao_004.Size = New System.Drawing.Size(129, 20)
        Me.txtVlDeducao_004.TabIndex = 140
        Me.txtVlDeducao_004.Tag = "N 11,2"
        '
        'txtVlDeducao_003
        '
        Me.txtVlDeducao_003.Alignment = SUControls.SUMaskAlignment.FarRight
        Me.txtVlDeducao_003.ConsiderNullAsZero = False
        Me.txtVlDeducao_003.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtVlDeducao_003.KeyPreview = True
        Me.txtVlDeducao_003.Location = New System.Drawing.Point(183, 53)
        Me.txtVlDeducao_003.MaxLength = 32767
        Me.txtVlDeducao_003.Name = "txtVlDeducao_003"
        Me.txtVlDeducao_003.Size = New System.Drawing.Size(129, 20)
        Me.txtVlDeducao_003.TabIndex = 143
        Me.txtVlDeducao_003.Tag = "N 11,2"
        '
        'txtVlDeducao_002
        '
        Me.txtVlDeducao_002.Alignment = SUControls.SUMaskAlignment.FarRight
        Me.txtVlDeducao_002.ConsiderNullAsZero = False
        Me.txtVlDeducao_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtVlDeducao_002.KeyPreview = True
        Me.txtVlDeducao_002.Location = New System.Drawing.Point(183, 35)
        Me.txtVlDeducao_002.MaxLength = 32767
        Me.txtVlDeducao_002.Name = "txtVlDeducao_002"
        Me.txtVlDeducao_002.Size = New System.Drawing.Size(129, 20)
        Me.txtVlDeducao_002.TabIndex = 141
        Me.txtVlDeducao_002.Tag = "N 11,2"
        '
        'txtVlDeducao_001
        '
        Me.txtVlDeducao_001.Alignment = SUControls.SUMaskAlignment.FarRight
        Me.txtVlDeducao_001.ConsiderNullAsZero = False
        Me.txtVlDeducao_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtVlDeducao_001.KeyPreview = True
        Me.txtVlDeducao_001.Location = New System.Drawing.Point(183, 17)
        Me.txtVlDeducao_001.MaxLength = 32767
        Me.txtVlDeducao_001.Name = "txtVlDeducao_001"
        Me.txtVlDeducao_001.Size = New System.Drawing.Size(129, 20)
        Me.txtVlDeducao_001.TabIndex = 139
        Me.txtVlDeducao_001.Tag = "N 11,2"
        '
        'Label11
        '
        Me.Label11.BackColor = System.Drawing.SystemColors.Control
        Me.Label11.BackStyle = VBLibrary.VB6BackStyleConstants.vb6None
        Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label11.Location = New System.Drawing.Point(326, 35)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(155, 13)
        Me.Label11.TabIndex = 149
        Me.Label11.Text = "Despesas de Exerc. Anteriores:"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblSinalDed_006
        '
        Me.lblSinalDed_006.BackColor = System.Drawing.SystemColors.Info
        Me.lblSinalDed_006.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSinalDed_006.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSinalDed_006.Location = New System.Drawing.Point(611, 53)
        Me.lblSinalDed_006.Name = "lblSinalDed_006"
        Me.lblSinalDed_006.Size = New System.Drawing.Size(13, 19)
        Me.lblSinalDed_006.TabIndex = 150
        Me.lblSinalDed_006.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblSinalDed_004
        '
        Me.lblSinalDed_004.BackColor = System.Drawing.SystemColors.Info
        Me.lblSinalDed_004.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSinalDed_004.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSinalDed_004.Location = New System.Drawing.Point(611, 17)
        Me.lblSinalDed_004.Name = "lblSinalDed_004"
        Me.lblSinalDed_004.Size = New System.Drawing.Size(13, 19)
        Me.lblSinalDed_004.TabIndex = 152
        Me.lblSinalDed_004.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblSinalDed_003
        '
        Me.lblSinalDed_003.BackColor = System.Drawing.SystemColors.Info
        Me.lblSinalDed_003.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSinalDed_003.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSinalDed_003.Location = New System.Drawing.Point(311, 53)
        Me.lblSinalDed_003.Name = "lblSinalDed_003"
        Me.lblSinalDed_003.Size = New System.Drawing.Size(13, 19)
        Me.lblSinalDed_003.TabIndex = 156
        Me.lblSinalDed_003.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblSinalDed_005
        '
        Me.lblSinalDed_005.BackColor = System.Drawing.SystemColors.Info
        Me.lblSinalDed_005.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSinalDed_005.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSinalDed_005.Location = New System.Drawing.Point(611, 35)
        Me.lblSinalDed_005.Name = "lblSinalDed_005"
        Me.lblSinalDed_005.Size = New System.Drawing.Size(13, 19)
        Me.lblSinalDed_005.TabIndex = 155
        Me.lblSinalDed_005.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblSinalDed_002
        '
        Me.lblSinalDed_002.BackColor = System.Drawing.SystemColors.Info
        Me.lblSinalDed_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSinalDed_002.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSinalDed_002.Location = New System.Drawing.Point(311, 35)
        Me.lblSinalDed_002.Name = "lblSinalDed_002"
        Me.lblSinalDed_002.Size = New System.Drawing.Size(13, 19)
        Me.lblSinalDed_002.TabIndex = 154
        Me.lblSinalDed_002.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblSinalDed_001
        '
        Me.lblSinalDed_001.BackColor = System.Drawing.SystemColors.Info
        Me.lblSinalDed_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSinalDed_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSinalDed_001.Location = New System.Drawing.Point(311, 17)
        Me.lblSinalDed_001.Name = "lblSinalDed_001"
        Me.lblSinalDed_001.Size = New System.Drawing.Size(13, 19)
        Me.lblSinalDed_001.TabIndex = 153
        Me.lblSinalDed_001.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblExtra
        '
        Me.lblExtra.BackColor = System.Drawing.SystemColors.Control
        Me.lblExtra.BackStyle = VBLibrary.VB6BackStyleConstants.vb6None
        Me.lblExtra.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblExtra.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblExtra.Location = New System.Drawing.Point(331, 53)
        Me.lblExtra.Name = "lblExtra"
        Me.lblExtra.Size = New System.Drawing.Size(149, 13)
        Me.lblExtra.TabIndex = 151
        Me.lblExtra.Text = "Convocação Extraordinária:"
        Me.lblExtra.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.lblExtra.Visible = False
        '
        'lbl12
        '
        Me.lbl12.BackColor = System.Drawing.SystemColors.Control
        Me.lbl12.BackStyle = VBLibrary.VB6BackStyleConstants.vb6None
        Me.lbl12.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl12.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl12.Location = New System.Drawing.Point(327, 17)
        Me.lbl12.Name = "lbl12"
        Me.lbl12.Size = New System.Drawing.Size(154, 13)
        Me.lbl12.TabIndex = 148
        Me.lbl12.Text = "Inativos(Custeio rec.especific.):"
        Me.lbl12.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label12
        '
        Me.Label12.BackColor = System.Drawing.SystemColors.Control
        Me.Label12.BackStyle = VBLibrary.VB6BackStyleConstants.vb6None
        Me.Label12.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label12.Location = New System.Drawing.Point(22, 53)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(159, 13)
        Me.Label12.TabIndex = 145
        Me.Label12.Text = "Decisão Judicial Comp. Anterior:"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.SystemColors.Control
        Me.Label8.BackStyle = VBLibrary.VB6BackStyleConstants.vb6None
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label8.Location = New System.Drawing.Point(23, 35)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(158, 13)
        Me.Label8.TabIndex = 146
        Me.Label8.Text = "Incentivos Demissão Voluntária:"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.SystemColors.Control
        Me.Label7.BackStyle = VBLibrary.VB6BackStyleConstants.vb6None
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label7.Location = New System.Drawing.Point(45, 17)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(136, 13)
        Me.Label7.TabIndex = 147
        Me.Label7.Text = "Indenização por Demissão:"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'frmRelLRF560DespesaPessoal2021
        '
        Me.AcceptButton = Me.sbbButtonBar
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(762, 350)
        Me.Controls.Add(Me.SuTab1)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.Text2)
        Me.Controls.Add(Me.cmbTabela)
        Me.Controls.Add(Me.mskcdEntidade)
        Me.Controls.Add(Me.cmbidPoder)
        Me.Controls.Add(Me.SpndtMes)
        Me.Controls.Add(Me.mskdtAno)
        Me.Controls.Add(Me.mskdtMes)
        Me.Controls.Add(Me.lblTabela)
        Me.Controls.Add(Me.Label1)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(387, 176)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmRelLRF560DespesaPessoal2021"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Gastos com Pessoal"
        CType(Me.mskcdEntidade, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SpndtMes, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdtAno, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdtMes, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SuTab1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SuTab1.ResumeLayout(False)
        Me.TabPage4.ResumeLayout(False)
        CType(Me.txtVlDespesaVencimentosVantagens, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtVlALiquidarDespesaPessoalNaoExecutadaOrcamentariamente, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtVlALiquidarOutrasDespesasPessoal, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtVlALiquidarPensoes, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtVlALiquidarAposentadoriasReserva, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtVlALiquidarObrigacoesPatronais, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtVlALiquidarVencimentosVantagens, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtVlDespesaDespesaPessoalNaoExecutadaOrcamentariamente, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtVlDespesaOutrasDespesasPessoal, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtVlDespesaPensoes, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtVlDespesaAposentadoriasReserva, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtVlDespesasObrigacoesPatronais, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtValorPASEP, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtValorLiquidarPASEP, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage6.ResumeLayout(False)
        CType(Me.mskcdNivel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage5.ResumeLayout(False)
        CType(Me.txtVlDeducao_006, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtVlDeducao_005, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtVlDeducao_004, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtVlDeducao_003, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtVlDeducao_002, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtVlDeducao_001, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
