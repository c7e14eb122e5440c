Partial Class frmRelLRF560DespesaPessoal
    Inherits SUControls.SUForm

    'OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
    'Ele pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmRelLRF560DespesaPessoal))
        Dim ButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim ButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim ButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim ButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.Text2 = New SUControls.SUTextBox()
        Me.fraContas = New SUControls.SUFrame()
        Me.cmdConsultaConta = New SUControls.SUFocusButton()
        Me.mskcdNivel = New SUControls.SUMask()
        Me.cmbConta = New SUControls.SUComboBox()
        Me.lbldsCatEconomica = New SUControls.SULabel()
        Me.lblCategoria = New SUControls.SULabel()
        Me.cmbTabela = New SUControls.SUComboBox()
        Me.mskcdEntidade = New SUControls.SUMask()
        Me.cmbidPoder = New SUControls.SUComboBox()
        Me.SpndtMes = New VBLibrary.VB6UpDown()
        Me.mskdtAno = New SUControls.SUMask()
        Me.mskdtMes = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.fraDeducao = New SUControls.SUFrame()
        Me.txtVlDeducao_006 = New SUControls.SUMask()
        Me.txtVlDeducao_005 = New SUControls.SUMask()
        Me.txtVlDeducao_004 = New SUControls.SUMask()
        Me.txtVlDeducao_003 = New SUControls.SUMask()
        Me.txtVlDeducao_002 = New SUControls.SUMask()
        Me.txtVlDeducao_001 = New SUControls.SUMask()
        Me.Label11 = New SUControls.SULabel()
        Me.lblSinalDed_006 = New SUControls.SULabel()
        Me.lblSinalDed_004 = New SUControls.SULabel()
        Me.lblSinalDed_003 = New SUControls.SULabel()
        Me.lblSinalDed_005 = New SUControls.SULabel()
        Me.lblSinalDed_002 = New SUControls.SULabel()
        Me.lblSinalDed_001 = New SUControls.SULabel()
        Me.lblExtra = New SUControls.SULabel()
        Me.lbl12 = New SUControls.SULabel()
        Me.Label12 = New SUControls.SULabel()
        Me.Label8 = New SUControls.SULabel()
        Me.Label7 = New SUControls.SULabel()
        Me.fraContribuicao = New SUControls.SUFrame()
        Me.txtVlContribuicao_006 = New SUControls.SUMask()
        Me.txtVlContribuicao_005 = New SUControls.SUMask()
        Me.txtVlContribuicao_004 = New SUControls.SUMask()
        Me.txtVlContribuicao_003 = New SUControls.SUMask()
        Me.txtVlContribuicao_002 = New SUControls.SUMask()
        Me.txtVlContribuicao_001 = New SUControls.SUMask()
        Me.Label20 = New SUControls.SULabel()
        Me.Label19 = New SUControls.SULabel()
        Me.Label18 = New SUControls.SULabel()
        Me.Label17 = New SUControls.SULabel()
        Me.Label14 = New SUControls.SULabel()
        Me.lblSinalcon_001 = New SUControls.SULabel()
        Me.lblSinalcon_002 = New SUControls.SULabel()
        Me.lblSinalcon_005 = New SUControls.SULabel()
        Me.lblSinalcon_003 = New SUControls.SULabel()
        Me.lblSinalcon_004 = New SUControls.SULabel()
        Me.lblSinalcon_006 = New SUControls.SULabel()
        Me.Label13 = New SUControls.SULabel()
        Me.FraPrevidenciaria = New SUControls.SUFrame()
        Me.txtVlPrevidenciaria_001 = New SUControls.SUMask()
        Me.txtVlPrevidenciaria_002 = New SUControls.SUMask()
        Me.txtVlPrevidenciaria_004 = New SUControls.SUMask()
        Me.txtVlPrevidenciaria_003 = New SUControls.SUMask()
        Me.Label10 = New SUControls.SULabel()
        Me.Label4 = New SUControls.SULabel()
        Me.Label9 = New SUControls.SULabel()
        Me.Label6 = New SUControls.SULabel()
        Me.Label5 = New SUControls.SULabel()
        Me.Label3 = New SUControls.SULabel()
        Me.lblSinalPrev_001 = New SUControls.SULabel()
        Me.lblSinalPrev_002 = New SUControls.SULabel()
        Me.lblSinalPrev_003 = New SUControls.SULabel()
        Me.lblSinalPrev_004 = New SUControls.SULabel()
        Me.fraDespesa = New SUControls.SUFrame()
        Me.txtvlFixacao = New SUControls.SUMask()
        Me.txtvlDespesa_011 = New SUControls.SUMask()
        Me.txtvlDespesa_010 = New SUControls.SUMask()
        Me.txtvlDespesa_009 = New SUControls.SUMask()
        Me.txtvlDespesa_008 = New SUControls.SUMask()
        Me.txtvlDespesa_007 = New SUControls.SUMask()
        Me.txtvlDespesa_006 = New SUControls.SUMask()
        Me.txtvlDespesa_005 = New SUControls.SUMask()
        Me.txtvlDespesa_004 = New SUControls.SUMask()
        Me.txtvlDespesa_003 = New SUControls.SUMask()
        Me.txtvlDespesa_002 = New SUControls.SUMask()
        Me.txtvlDespesa_001 = New SUControls.SUMask()
        Me.txtvlALiquidar_011 = New SUControls.SUMask()
        Me.txtvlALiquidar_010 = New SUControls.SUMask()
        Me.txtvlALiquidar_009 = New SUControls.SUMask()
        Me.txtvlALiquidar_008 = New SUControls.SUMask()
        Me.txtvlALiquidar_007 = New SUControls.SUMask()
        Me.txtvlALiquidar_006 = New SUControls.SUMask()
        Me.txtvlALiquidar_005 = New SUControls.SUMask()
        Me.txtvlALiquidar_004 = New SUControls.SUMask()
        Me.txtvlALiquidar_003 = New SUControls.SUMask()
        Me.txtvlALiquidar_002 = New SUControls.SUMask()
        Me.txtvlALiquidar_001 = New SUControls.SUMask()
        Me.txtvlALiquidarAnt = New SUControls.SUMask()
        Me.txtvlLiquidadoAnt = New SUControls.SUMask()
        Me.txtValorPASEP = New SUControls.SUMask()
        Me.txtValorLiquidarPASEP = New SUControls.SUMask()
        Me.lblSinalPASEP = New SUControls.SULabel()
        Me.lblPASEP = New SUControls.SULabel()
        Me.lblDespesaAnterior = New SUControls.SULabel()
        Me.lblALiquidar = New SUControls.SULabel()
        Me.lbl11 = New SUControls.SULabel()
        Me.lblSinal_011 = New SUControls.SULabel()
        Me.lblSinalFixacao = New SUControls.SULabel()
        Me.lblFixacao = New SUControls.SULabel()
        Me.lbl9 = New SUControls.SULabel()
        Me.lblSinal_010 = New SUControls.SULabel()
        Me.lblSinal_009 = New SUControls.SULabel()
        Me.lblSinal_008 = New SUControls.SULabel()
        Me.lblSinal_007 = New SUControls.SULabel()
        Me.lblSinal_006 = New SUControls.SULabel()
        Me.lblSinal_005 = New SUControls.SULabel()
        Me.lblSinal_004 = New SUControls.SULabel()
        Me.lblSinal_003 = New SUControls.SULabel()
        Me.lblSinal_002 = New SUControls.SULabel()
        Me.lblSinal_001 = New SUControls.SULabel()
        Me.lbl10 = New SUControls.SULabel()
        Me.Label15 = New SUControls.SULabel()
        Me.lbl8 = New SUControls.SULabel()
        Me.lbl7 = New SUControls.SULabel()
        Me.lbl6 = New SUControls.SULabel()
        Me.lbl5 = New SUControls.SULabel()
        Me.lbl4 = New SUControls.SULabel()
        Me.lbl3 = New SUControls.SULabel()
        Me.lbl2 = New SUControls.SULabel()
        Me.lbl1 = New SUControls.SULabel()
        Me.lblTabela = New SUControls.SULabel()
        Me.lbldsEntidade = New SUControls.SULabel()
        Me.Label2 = New SUControls.SULabel()
        Me.Label1 = New SUControls.SULabel()
        Me.lbldsMesExtenso = New SUControls.SULabel()
        Me.Label16 = New SUControls.SULabel()
        Me.lblMes = New SUControls.SULabel()
        Me.fraContas.SuspendLayout()
        CType(Me.mskcdNivel, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdEntidade, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SpndtMes, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdtAno, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdtMes, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraDeducao.SuspendLayout()
        CType(Me.txtVlDeducao_006, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtVlDeducao_005, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtVlDeducao_004, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtVlDeducao_003, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtVlDeducao_002, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtVlDeducao_001, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraContribuicao.SuspendLayout()
        CType(Me.txtVlContribuicao_006, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtVlContribuicao_005, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtVlContribuicao_004, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtVlContribuicao_003, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtVlContribuicao_002, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtVlContribuicao_001, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.FraPrevidenciaria.SuspendLayout()
        CType(Me.txtVlPrevidenciaria_001, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtVlPrevidenciaria_002, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtVlPrevidenciaria_004, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtVlPrevidenciaria_003, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraDespesa.SuspendLayout()
        CType(Me.txtvlFixacao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtvlDespesa_011, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtvlDespesa_010, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtvlDespesa_009, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtvlDespesa_008, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtvlDespesa_007, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtvlDespesa_006, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtvlDespesa_005, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtvlDespesa_004, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtvlDespesa_003, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtvlDespesa_002, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtvlDespesa_001, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtvlALiquidar_011, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtvlALiquidar_010, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtvlALiquidar_009, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtvlALiquidar_008, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtvlALiquidar_007, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtvlALiquidar_006, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtvlALiquidar_005, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtvlALiquidar_004, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtvlALiquidar_003, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtvlALiquidar_002, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtvlALiquidar_001, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtvlALiquidarAnt, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtvlLiquidadoAnt, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtValorPASEP, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtValorLiquidarPASEP, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Text2
        '
        Me.Text2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Text2.Location = New System.Drawing.Point(679, 45)
        Me.Text2.Name = "Text2"
        Me.Text2.Size = New System.Drawing.Size(65, 20)
        Me.Text2.TabIndex = 34
        Me.Text2.Text = "Text2"
        '
        'fraContas
        '
        Me.fraContas.BackColor = System.Drawing.SystemColors.Control
        Me.fraContas.Controls.Add(Me.cmdConsultaConta)
        Me.fraContas.Controls.Add(Me.mskcdNivel)
        Me.fraContas.Controls.Add(Me.cmbConta)
        Me.fraContas.Controls.Add(Me.lbldsCatEconomica)
        Me.fraContas.Controls.Add(Me.lblCategoria)
        Me.fraContas.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraContas.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraContas.Location = New System.Drawing.Point(15, 495)
        Me.fraContas.Name = "fraContas"
        Me.fraContas.Size = New System.Drawing.Size(641, 76)
        Me.fraContas.TabIndex = 31
        Me.fraContas.TabStop = False
        Me.fraContas.Text = "Despesas"
        '
        'cmdConsultaConta
        '
        Me.cmdConsultaConta.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdConsultaConta.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdConsultaConta.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdConsultaConta.Image = CType(resources.GetObject("cmdConsultaConta.Image"), System.Drawing.Image)
        Me.cmdConsultaConta.Location = New System.Drawing.Point(576, 19)
        Me.cmdConsultaConta.Name = "cmdConsultaConta"
        Me.cmdConsultaConta.Picture = CType(resources.GetObject("cmdConsultaConta.Picture"), System.Drawing.Image)
        Me.cmdConsultaConta.Size = New System.Drawing.Size(17, 21)
        Me.cmdConsultaConta.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdConsultaConta.TabIndex = 32
        Me.cmdConsultaConta.TabStop = False
        Me.cmdConsultaConta.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdConsultaConta.UseVisualStyleBackColor = False
        '
        'mskcdNivel
        '
        Me.mskcdNivel.ConsiderNullAsZero = False
        Me.mskcdNivel.DataType = SUControls.SUMaskDataType.Number
        Me.mskcdNivel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdNivel.HelpButton = True
        Me.mskcdNivel.KeyPreview = True
        Me.mskcdNivel.Location = New System.Drawing.Point(126, 47)
        Me.mskcdNivel.Mask = "############"
        Me.mskcdNivel.Name = "mskcdNivel"
        Me.mskcdNivel.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskcdNivel.Size = New System.Drawing.Size(111, 20)
        Me.mskcdNivel.TabIndex = 33
        '
        'cmbConta
        '
        Me.cmbConta.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbConta.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbConta.Location = New System.Drawing.Point(10, 19)
        Me.cmbConta.Name = "cmbConta"
        Me.cmbConta.Size = New System.Drawing.Size(564, 21)
        Me.cmbConta.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cmbConta.TabIndex = 31
        '
        'lbldsCatEconomica
        '
        Me.lbldsCatEconomica.BackColor = System.Drawing.SystemColors.Info
        Me.lbldsCatEconomica.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbldsCatEconomica.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbldsCatEconomica.Location = New System.Drawing.Point(242, 50)
        Me.lbldsCatEconomica.Name = "lbldsCatEconomica"
        Me.lbldsCatEconomica.Size = New System.Drawing.Size(354, 13)
        Me.lbldsCatEconomica.TabIndex = 80
        '
        'lblCategoria
        '
        Me.lblCategoria.BackColor = System.Drawing.SystemColors.Control
        Me.lblCategoria.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lblCategoria.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCategoria.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCategoria.Location = New System.Drawing.Point(10, 51)
        Me.lblCategoria.Name = "lblCategoria"
        Me.lblCategoria.Size = New System.Drawing.Size(114, 13)
        Me.lblCategoria.TabIndex = 81
        Me.lblCategoria.Text = "Natureza da Despesa:"
        Me.lblCategoria.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cmbTabela
        '
        Me.cmbTabela.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbTabela.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbTabela.Location = New System.Drawing.Point(44, 67)
        Me.cmbTabela.Name = "cmbTabela"
        Me.cmbTabela.Size = New System.Drawing.Size(233, 21)
        Me.cmbTabela.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cmbTabela.TabIndex = 3
        '
        'mskcdEntidade
        '
        Me.mskcdEntidade.Alignment = SUControls.SUMaskAlignment.Center
        Me.mskcdEntidade.ConsiderNullAsZero = False
        Me.mskcdEntidade.DataType = SUControls.SUMaskDataType.Number
        Me.mskcdEntidade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdEntidade.HelpButton = True
        Me.mskcdEntidade.KeyPreview = True
        Me.mskcdEntidade.Location = New System.Drawing.Point(288, 43)
        Me.mskcdEntidade.Mask = "##"
        Me.mskcdEntidade.Name = "mskcdEntidade"
        Me.mskcdEntidade.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskcdEntidade.Size = New System.Drawing.Size(40, 20)
        Me.mskcdEntidade.TabIndex = 1
        '
        'cmbidPoder
        '
        Me.cmbidPoder.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbidPoder.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbidPoder.Location = New System.Drawing.Point(44, 43)
        Me.cmbidPoder.Name = "cmbidPoder"
        Me.cmbidPoder.Size = New System.Drawing.Size(173, 21)
        Me.cmbidPoder.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cmbidPoder.TabIndex = 0
        '
        'SpndtMes
        '
        Me.SpndtMes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SpndtMes.Location = New System.Drawing.Point(442, 67)
        Me.SpndtMes.Name = "SpndtMes"
        Me.SpndtMes.Size = New System.Drawing.Size(13, 19)
        Me.SpndtMes.TabIndex = 2
        Me.SpndtMes.TabStop = False
        '
        'mskdtAno
        '
        Me.mskdtAno.Alignment = SUControls.SUMaskAlignment.Center
        Me.mskdtAno.ConsiderNullAsZero = False
        Me.mskdtAno.DataType = SUControls.SUMaskDataType.Number
        Me.mskdtAno.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtAno.KeyPreview = True
        Me.mskdtAno.Location = New System.Drawing.Point(324, 67)
        Me.mskdtAno.Mask = "####"
        Me.mskdtAno.Name = "mskdtAno"
        Me.mskdtAno.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskdtAno.Size = New System.Drawing.Size(37, 20)
        Me.mskdtAno.TabIndex = 4
        '
        'mskdtMes
        '
        Me.mskdtMes.Alignment = SUControls.SUMaskAlignment.Center
        Me.mskdtMes.ConsiderNullAsZero = False
        Me.mskdtMes.DataType = SUControls.SUMaskDataType.Number
        Me.mskdtMes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtMes.KeyPreview = True
        Me.mskdtMes.Location = New System.Drawing.Point(420, 67)
        Me.mskdtMes.Mask = "##"
        Me.mskdtMes.Name = "mskdtMes"
        Me.mskdtMes.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskdtMes.Size = New System.Drawing.Size(21, 20)
        Me.mskdtMes.TabIndex = 5
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        ButtonBarButton1.AccessKey = "G"
        ButtonBarButton1.Default = True
        ButtonBarButton1.Enabled = False
        ButtonBarButton1.Text = "Grava"
        ButtonBarButton2.AccessKey = "E"
        ButtonBarButton2.Default = True
        ButtonBarButton2.Enabled = False
        ButtonBarButton2.Text = "Exclui"
        ButtonBarButton3.AccessKey = "I"
        ButtonBarButton3.Default = True
        ButtonBarButton3.Text = "Imprime"
        ButtonBarButton4.AccessKey = "L"
        ButtonBarButton4.CausesValidation = False
        ButtonBarButton4.Default = True
        ButtonBarButton4.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(ButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(ButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(ButtonBarButton3)
        Me.sbbButtonBar.Buttons.Add(ButtonBarButton4)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(657, 39)
        Me.sbbButtonBar.TabIndex = 35
        '
        'fraDeducao
        '
        Me.fraDeducao.BackColor = System.Drawing.SystemColors.Control
        Me.fraDeducao.Controls.Add(Me.txtVlDeducao_006)
        Me.fraDeducao.Controls.Add(Me.txtVlDeducao_005)
        Me.fraDeducao.Controls.Add(Me.txtVlDeducao_004)
        Me.fraDeducao.Controls.Add(Me.txtVlDeducao_003)
        Me.fraDeducao.Controls.Add(Me.txtVlDeducao_002)
        Me.fraDeducao.Controls.Add(Me.txtVlDeducao_001)
        Me.fraDeducao.Controls.Add(Me.Label11)
        Me.fraDeducao.Controls.Add(Me.lblSinalDed_006)
        Me.fraDeducao.Controls.Add(Me.lblSinalDed_004)
        Me.fraDeducao.Controls.Add(Me.lblSinalDed_003)
        Me.fraDeducao.Controls.Add(Me.lblSinalDed_005)
        Me.fraDeducao.Controls.Add(Me.lblSinalDed_002)
        Me.fraDeducao.Controls.Add(Me.lblSinalDed_001)
        Me.fraDeducao.Controls.Add(Me.lblExtra)
        Me.fraDeducao.Controls.Add(Me.lbl12)
        Me.fraDeducao.Controls.Add(Me.Label12)
        Me.fraDeducao.Controls.Add(Me.Label8)
        Me.fraDeducao.Controls.Add(Me.Label7)
        Me.fraDeducao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraDeducao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraDeducao.Location = New System.Drawing.Point(14, 411)
        Me.fraDeducao.Name = "fraDeducao"
        Me.fraDeducao.Size = New System.Drawing.Size(641, 81)
        Me.fraDeducao.TabIndex = 36
        Me.fraDeducao.TabStop = False
        Me.fraDeducao.Text = "Deduções"
        '
        'txtVlDeducao_006
        '
        Me.txtVlDeducao_006.Alignment = SUControls.SUMaskAlignment.Center
        Me.txtVlDeducao_006.ConsiderNullAsZero = False
        Me.txtVlDeducao_006.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtVlDeducao_006.KeyPreview = True
        Me.txtVlDeducao_006.Location = New System.Drawing.Point(460, 52)
        Me.txtVlDeducao_006.MaxLength = 32767
        Me.txtVlDeducao_006.Name = "txtVlDeducao_006"
        Me.txtVlDeducao_006.Size = New System.Drawing.Size(129, 20)
        Me.txtVlDeducao_006.TabIndex = 41
        Me.txtVlDeducao_006.Tag = "N 11,2"
        Me.txtVlDeducao_006.Visible = False
        '
        'txtVlDeducao_005
        '
        Me.txtVlDeducao_005.Alignment = SUControls.SUMaskAlignment.Center
        Me.txtVlDeducao_005.ConsiderNullAsZero = False
        Me.txtVlDeducao_005.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtVlDeducao_005.KeyPreview = True
        Me.txtVlDeducao_005.Location = New System.Drawing.Point(460, 34)
        Me.txtVlDeducao_005.MaxLength = 32767
        Me.txtVlDeducao_005.Name = "txtVlDeducao_005"
        Me.txtVlDeducao_005.Size = New System.Drawing.Size(129, 20)
        Me.txtVlDeducao_005.TabIndex = 40
        Me.txtVlDeducao_005.Tag = "N 11,2"
        '
        'txtVlDeducao_004
        '
        Me.txtVlDeducao_004.Alignment = SUControls.SUMaskAlignment.Center
        Me.txtVlDeducao_004.ConsiderNullAsZero = False
        Me.txtVlDeducao_004.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtVlDeducao_004.KeyPreview = True
        Me.txtVlDeducao_004.Location = New System.Drawing.Point(460, 16)
        Me.txtVlDeducao_004.MaxLength = 32767
        Me.txtVlDeducao_004.Name = "txtVlDeducao_004"
        Me.txtVlDeducao_004.Size = New System.Drawing.Size(129, 20)
        Me.txtVlDeducao_004.TabIndex = 39
        Me.txtVlDeducao_004.Tag = "N 11,2"
        '
        'txtVlDeducao_003
        '
        Me.txtVlDeducao_003.Alignment = SUControls.SUMaskAlignment.Center
        Me.txtVlDeducao_003.ConsiderNullAsZero = False
        Me.txtVlDeducao_003.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtVlDeducao_003.KeyPreview = True
        Me.txtVlDeducao_003.Location = New System.Drawing.Point(160, 52)
        Me.txtVlDeducao_003.MaxLength = 32767
        Me.txtVlDeducao_003.Name = "txtVlDeducao_003"
        Me.txtVlDeducao_003.Size = New System.Drawing.Size(129, 20)
        Me.txtVlDeducao_003.TabIndex = 38
        Me.txtVlDeducao_003.Tag = "N 11,2"
        '
        'txtVlDeducao_002
        '
        Me.txtVlDeducao_002.Alignment = SUControls.SUMaskAlignment.Center
        Me.txtVlDeducao_002.ConsiderNullAsZero = False
        Me.txtVlDeducao_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtVlDeducao_002.KeyPreview = True
        Me.txtVlDeducao_002.Location = New System.Drawing.Point(160, 34)
        Me.txtVlDeducao_002.MaxLength = 32767
        Me.txtVlDeducao_002.Name = "txtVlDeducao_002"
        Me.txtVlDeducao_002.Size = New System.Drawing.Size(129, 20)
        Me.txtVlDeducao_002.TabIndex = 37
        Me.txtVlDeducao_002.Tag = "N 11,2"
        '
        'txtVlDeducao_001
        '
        Me.txtVlDeducao_001.Alignment = SUControls.SUMaskAlignment.Center
        Me.txtVlDeducao_001.ConsiderNullAsZero = False
        Me.txtVlDeducao_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtVlDeducao_001.KeyPreview = True
        Me.txtVlDeducao_001.Location = New System.Drawing.Point(160, 16)
        Me.txtVlDeducao_001.MaxLength = 32767
        Me.txtVlDeducao_001.Name = "txtVlDeducao_001"
        Me.txtVlDeducao_001.Size = New System.Drawing.Size(129, 20)
        Me.txtVlDeducao_001.TabIndex = 36
        Me.txtVlDeducao_001.Tag = "N 11,2"
        '
        'Label11
        '
        Me.Label11.BackColor = System.Drawing.SystemColors.Control
        Me.Label11.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label11.Location = New System.Drawing.Point(303, 34)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(155, 13)
        Me.Label11.TabIndex = 84
        Me.Label11.Text = "Despesas de Exerc. Anteriores:"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblSinalDed_006
        '
        Me.lblSinalDed_006.BackColor = System.Drawing.SystemColors.Info
        Me.lblSinalDed_006.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSinalDed_006.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSinalDed_006.Location = New System.Drawing.Point(588, 52)
        Me.lblSinalDed_006.Name = "lblSinalDed_006"
        Me.lblSinalDed_006.Size = New System.Drawing.Size(13, 19)
        Me.lblSinalDed_006.TabIndex = 86
        Me.lblSinalDed_006.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblSinalDed_004
        '
        Me.lblSinalDed_004.BackColor = System.Drawing.SystemColors.Info
        Me.lblSinalDed_004.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSinalDed_004.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSinalDed_004.Location = New System.Drawing.Point(588, 16)
        Me.lblSinalDed_004.Name = "lblSinalDed_004"
        Me.lblSinalDed_004.Size = New System.Drawing.Size(13, 19)
        Me.lblSinalDed_004.TabIndex = 88
        Me.lblSinalDed_004.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblSinalDed_003
        '
        Me.lblSinalDed_003.BackColor = System.Drawing.SystemColors.Info
        Me.lblSinalDed_003.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSinalDed_003.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSinalDed_003.Location = New System.Drawing.Point(288, 52)
        Me.lblSinalDed_003.Name = "lblSinalDed_003"
        Me.lblSinalDed_003.Size = New System.Drawing.Size(13, 19)
        Me.lblSinalDed_003.TabIndex = 102
        Me.lblSinalDed_003.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblSinalDed_005
        '
        Me.lblSinalDed_005.BackColor = System.Drawing.SystemColors.Info
        Me.lblSinalDed_005.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSinalDed_005.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSinalDed_005.Location = New System.Drawing.Point(588, 34)
        Me.lblSinalDed_005.Name = "lblSinalDed_005"
        Me.lblSinalDed_005.Size = New System.Drawing.Size(13, 19)
        Me.lblSinalDed_005.TabIndex = 101
        Me.lblSinalDed_005.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblSinalDed_002
        '
        Me.lblSinalDed_002.BackColor = System.Drawing.SystemColors.Info
        Me.lblSinalDed_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSinalDed_002.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSinalDed_002.Location = New System.Drawing.Point(288, 34)
        Me.lblSinalDed_002.Name = "lblSinalDed_002"
        Me.lblSinalDed_002.Size = New System.Drawing.Size(13, 19)
        Me.lblSinalDed_002.TabIndex = 100
        Me.lblSinalDed_002.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblSinalDed_001
        '
        Me.lblSinalDed_001.BackColor = System.Drawing.SystemColors.Info
        Me.lblSinalDed_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSinalDed_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSinalDed_001.Location = New System.Drawing.Point(288, 16)
        Me.lblSinalDed_001.Name = "lblSinalDed_001"
        Me.lblSinalDed_001.Size = New System.Drawing.Size(13, 19)
        Me.lblSinalDed_001.TabIndex = 99
        Me.lblSinalDed_001.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblExtra
        '
        Me.lblExtra.BackColor = System.Drawing.SystemColors.Control
        Me.lblExtra.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lblExtra.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblExtra.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblExtra.Location = New System.Drawing.Point(308, 52)
        Me.lblExtra.Name = "lblExtra"
        Me.lblExtra.Size = New System.Drawing.Size(149, 13)
        Me.lblExtra.TabIndex = 87
        Me.lblExtra.Text = "Convocação Extraordinária:"
        Me.lblExtra.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.lblExtra.Visible = False
        '
        'lbl12
        '
        Me.lbl12.BackColor = System.Drawing.SystemColors.Control
        Me.lbl12.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lbl12.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl12.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl12.Location = New System.Drawing.Point(304, 16)
        Me.lbl12.Name = "lbl12"
        Me.lbl12.Size = New System.Drawing.Size(154, 13)
        Me.lbl12.TabIndex = 77
        Me.lbl12.Text = "Inativos(Custeio rec.especific.):"
        Me.lbl12.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label12
        '
        Me.Label12.BackColor = System.Drawing.SystemColors.Control
        Me.Label12.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label12.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label12.Location = New System.Drawing.Point(-1, 52)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(159, 13)
        Me.Label12.TabIndex = 60
        Me.Label12.Text = "Decisão Judicial Comp. Anterior:"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.SystemColors.Control
        Me.Label8.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label8.Location = New System.Drawing.Point(0, 34)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(158, 13)
        Me.Label8.TabIndex = 61
        Me.Label8.Text = "Incentivos Demissão Voluntária:"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.SystemColors.Control
        Me.Label7.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label7.Location = New System.Drawing.Point(22, 16)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(136, 13)
        Me.Label7.TabIndex = 62
        Me.Label7.Text = "Indenização por Demissão:"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'fraContribuicao
        '
        Me.fraContribuicao.BackColor = System.Drawing.SystemColors.Control
        Me.fraContribuicao.Controls.Add(Me.txtVlContribuicao_006)
        Me.fraContribuicao.Controls.Add(Me.txtVlContribuicao_005)
        Me.fraContribuicao.Controls.Add(Me.txtVlContribuicao_004)
        Me.fraContribuicao.Controls.Add(Me.txtVlContribuicao_003)
        Me.fraContribuicao.Controls.Add(Me.txtVlContribuicao_002)
        Me.fraContribuicao.Controls.Add(Me.txtVlContribuicao_001)
        Me.fraContribuicao.Controls.Add(Me.Label20)
        Me.fraContribuicao.Controls.Add(Me.Label19)
        Me.fraContribuicao.Controls.Add(Me.Label18)
        Me.fraContribuicao.Controls.Add(Me.Label17)
        Me.fraContribuicao.Controls.Add(Me.Label14)
        Me.fraContribuicao.Controls.Add(Me.lblSinalcon_001)
        Me.fraContribuicao.Controls.Add(Me.lblSinalcon_002)
        Me.fraContribuicao.Controls.Add(Me.lblSinalcon_005)
        Me.fraContribuicao.Controls.Add(Me.lblSinalcon_003)
        Me.fraContribuicao.Controls.Add(Me.lblSinalcon_004)
        Me.fraContribuicao.Controls.Add(Me.lblSinalcon_006)
        Me.fraContribuicao.Controls.Add(Me.Label13)
        Me.fraContribuicao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraContribuicao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraContribuicao.Location = New System.Drawing.Point(16, 717)
        Me.fraContribuicao.Name = "fraContribuicao"
        Me.fraContribuicao.Size = New System.Drawing.Size(641, 81)
        Me.fraContribuicao.TabIndex = 48
        Me.fraContribuicao.TabStop = False
        Me.fraContribuicao.Text = "Contribuição Patronal"
        '
        'txtVlContribuicao_006
        '
        Me.txtVlContribuicao_006.Alignment = SUControls.SUMaskAlignment.Center
        Me.txtVlContribuicao_006.ConsiderNullAsZero = False
        Me.txtVlContribuicao_006.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtVlContribuicao_006.KeyPreview = True
        Me.txtVlContribuicao_006.Location = New System.Drawing.Point(460, 52)
        Me.txtVlContribuicao_006.MaxLength = 32767
        Me.txtVlContribuicao_006.Name = "txtVlContribuicao_006"
        Me.txtVlContribuicao_006.Size = New System.Drawing.Size(129, 20)
        Me.txtVlContribuicao_006.TabIndex = 53
        Me.txtVlContribuicao_006.Tag = "N 11,2"
        '
        'txtVlContribuicao_005
        '
        Me.txtVlContribuicao_005.Alignment = SUControls.SUMaskAlignment.Center
        Me.txtVlContribuicao_005.ConsiderNullAsZero = False
        Me.txtVlContribuicao_005.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtVlContribuicao_005.KeyPreview = True
        Me.txtVlContribuicao_005.Location = New System.Drawing.Point(460, 34)
        Me.txtVlContribuicao_005.MaxLength = 32767
        Me.txtVlContribuicao_005.Name = "txtVlContribuicao_005"
        Me.txtVlContribuicao_005.Size = New System.Drawing.Size(129, 20)
        Me.txtVlContribuicao_005.TabIndex = 52
        Me.txtVlContribuicao_005.Tag = "N 11,2"
        '
        'txtVlContribuicao_004
        '
        Me.txtVlContribuicao_004.Alignment = SUControls.SUMaskAlignment.Center
        Me.txtVlContribuicao_004.ConsiderNullAsZero = False
        Me.txtVlContribuicao_004.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtVlContribuicao_004.KeyPreview = True
        Me.txtVlContribuicao_004.Location = New System.Drawing.Point(460, 16)
        Me.txtVlContribuicao_004.MaxLength = 32767
        Me.txtVlContribuicao_004.Name = "txtVlContribuicao_004"
        Me.txtVlContribuicao_004.Size = New System.Drawing.Size(129, 20)
        Me.txtVlContribuicao_004.TabIndex = 51
        Me.txtVlContribuicao_004.Tag = "N 11,2"
        '
        'txtVlContribuicao_003
        '
        Me.txtVlContribuicao_003.Alignment = SUControls.SUMaskAlignment.Center
        Me.txtVlContribuicao_003.ConsiderNullAsZero = False
        Me.txtVlContribuicao_003.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtVlContribuicao_003.KeyPreview = True
        Me.txtVlContribuicao_003.Location = New System.Drawing.Point(160, 52)
        Me.txtVlContribuicao_003.MaxLength = 32767
        Me.txtVlContribuicao_003.Name = "txtVlContribuicao_003"
        Me.txtVlContribuicao_003.Size = New System.Drawing.Size(129, 20)
        Me.txtVlContribuicao_003.TabIndex = 50
        Me.txtVlContribuicao_003.Tag = "N 11,2"
        '
        'txtVlContribuicao_002
        '
        Me.txtVlContribuicao_002.Alignment = SUControls.SUMaskAlignment.Center
        Me.txtVlContribuicao_002.ConsiderNullAsZero = False
        Me.txtVlContribuicao_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtVlContribuicao_002.KeyPreview = True
        Me.txtVlContribuicao_002.Location = New System.Drawing.Point(160, 34)
        Me.txtVlContribuicao_002.MaxLength = 32767
        Me.txtVlContribuicao_002.Name = "txtVlContribuicao_002"
        Me.txtVlContribuicao_002.Size = New System.Drawing.Size(129, 20)
        Me.txtVlContribuicao_002.TabIndex = 49
        Me.txtVlContribuicao_002.Tag = "N 11,2"
        '
        'txtVlContribuicao_001
        '
        Me.txtVlContribuicao_001.Alignment = SUControls.SUMaskAlignment.Center
        Me.txtVlContribuicao_001.ConsiderNullAsZero = False
        Me.txtVlContribuicao_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtVlContribuicao_001.KeyPreview = True
        Me.txtVlContribuicao_001.Location = New System.Drawing.Point(160, 16)
        Me.txtVlContribuicao_001.MaxLength = 32767
        Me.txtVlContribuicao_001.Name = "txtVlContribuicao_001"
        Me.txtVlContribuicao_001.Size = New System.Drawing.Size(129, 20)
        Me.txtVlContribuicao_001.TabIndex = 48
        Me.txtVlContribuicao_001.Tag = "N 11,2"
        '
        'Label20
        '
        Me.Label20.BackColor = System.Drawing.SystemColors.Control
        Me.Label20.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label20.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label20.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label20.Location = New System.Drawing.Point(24, 16)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(133, 13)
        Me.Label20.TabIndex = 124
        Me.Label20.Text = "Educação 60%:"
        Me.Label20.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label19
        '
        Me.Label19.BackColor = System.Drawing.SystemColors.Control
        Me.Label19.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label19.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label19.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label19.Location = New System.Drawing.Point(4, 36)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(153, 13)
        Me.Label19.TabIndex = 123
        Me.Label19.Text = "Educação 40%:"
        Me.Label19.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label18
        '
        Me.Label18.BackColor = System.Drawing.SystemColors.Control
        Me.Label18.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label18.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label18.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label18.Location = New System.Drawing.Point(4, 52)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(153, 13)
        Me.Label18.TabIndex = 122
        Me.Label18.Text = "Saúde:"
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label17
        '
        Me.Label17.BackColor = System.Drawing.SystemColors.Control
        Me.Label17.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label17.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label17.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label17.Location = New System.Drawing.Point(308, 16)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(149, 13)
        Me.Label17.TabIndex = 121
        Me.Label17.Text = "Fundef 60%:"
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label14
        '
        Me.Label14.BackColor = System.Drawing.SystemColors.Control
        Me.Label14.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label14.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label14.Location = New System.Drawing.Point(308, 52)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(149, 13)
        Me.Label14.TabIndex = 120
        Me.Label14.Text = "Demais Recursos:"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblSinalcon_001
        '
        Me.lblSinalcon_001.BackColor = System.Drawing.SystemColors.Info
        Me.lblSinalcon_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSinalcon_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSinalcon_001.Location = New System.Drawing.Point(288, 16)
        Me.lblSinalcon_001.Name = "lblSinalcon_001"
        Me.lblSinalcon_001.Size = New System.Drawing.Size(13, 19)
        Me.lblSinalcon_001.TabIndex = 119
        Me.lblSinalcon_001.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblSinalcon_002
        '
        Me.lblSinalcon_002.BackColor = System.Drawing.SystemColors.Info
        Me.lblSinalcon_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSinalcon_002.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSinalcon_002.Location = New System.Drawing.Point(288, 34)
        Me.lblSinalcon_002.Name = "lblSinalcon_002"
        Me.lblSinalcon_002.Size = New System.Drawing.Size(13, 19)
        Me.lblSinalcon_002.TabIndex = 118
        Me.lblSinalcon_002.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblSinalcon_005
        '
        Me.lblSinalcon_005.BackColor = System.Drawing.SystemColors.Info
        Me.lblSinalcon_005.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSinalcon_005.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSinalcon_005.Location = New System.Drawing.Point(588, 34)
        Me.lblSinalcon_005.Name = "lblSinalcon_005"
        Me.lblSinalcon_005.Size = New System.Drawing.Size(13, 19)
        Me.lblSinalcon_005.TabIndex = 117
        Me.lblSinalcon_005.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblSinalcon_003
        '
        Me.lblSinalcon_003.BackColor = System.Drawing.SystemColors.Info
        Me.lblSinalcon_003.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSinalcon_003.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSinalcon_003.Location = New System.Drawing.Point(288, 52)
        Me.lblSinalcon_003.Name = "lblSinalcon_003"
        Me.lblSinalcon_003.Size = New System.Drawing.Size(13, 19)
        Me.lblSinalcon_003.TabIndex = 116
        Me.lblSinalcon_003.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblSinalcon_004
        '
        Me.lblSinalcon_004.BackColor = System.Drawing.SystemColors.Info
        Me.lblSinalcon_004.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSinalcon_004.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSinalcon_004.Location = New System.Drawing.Point(588, 16)
        Me.lblSinalcon_004.Name = "lblSinalcon_004"
        Me.lblSinalcon_004.Size = New System.Drawing.Size(13, 19)
        Me.lblSinalcon_004.TabIndex = 115
        Me.lblSinalcon_004.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblSinalcon_006
        '
        Me.lblSinalcon_006.BackColor = System.Drawing.SystemColors.Info
        Me.lblSinalcon_006.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSinalcon_006.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSinalcon_006.Location = New System.Drawing.Point(588, 52)
        Me.lblSinalcon_006.Name = "lblSinalcon_006"
        Me.lblSinalcon_006.Size = New System.Drawing.Size(13, 19)
        Me.lblSinalcon_006.TabIndex = 114
        Me.lblSinalcon_006.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label13
        '
        Me.Label13.BackColor = System.Drawing.SystemColors.Control
        Me.Label13.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label13.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label13.Location = New System.Drawing.Point(308, 34)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(149, 13)
        Me.Label13.TabIndex = 113
        Me.Label13.Text = "Fundef 40%:"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'FraPrevidenciaria
        '
        Me.FraPrevidenciaria.BackColor = System.Drawing.SystemColors.Control
        Me.FraPrevidenciaria.Controls.Add(Me.txtVlPrevidenciaria_001)
        Me.FraPrevidenciaria.Controls.Add(Me.txtVlPrevidenciaria_002)
        Me.FraPrevidenciaria.Controls.Add(Me.txtVlPrevidenciaria_004)
        Me.FraPrevidenciaria.Controls.Add(Me.txtVlPrevidenciaria_003)
        Me.FraPrevidenciaria.Controls.Add(Me.Label10)
        Me.FraPrevidenciaria.Controls.Add(Me.Label4)
        Me.FraPrevidenciaria.Controls.Add(Me.Label9)
        Me.FraPrevidenciaria.Controls.Add(Me.Label6)
        Me.FraPrevidenciaria.Controls.Add(Me.Label5)
        Me.FraPrevidenciaria.Controls.Add(Me.Label3)
        Me.FraPrevidenciaria.Controls.Add(Me.lblSinalPrev_001)
        Me.FraPrevidenciaria.Controls.Add(Me.lblSinalPrev_002)
        Me.FraPrevidenciaria.Controls.Add(Me.lblSinalPrev_003)
        Me.FraPrevidenciaria.Controls.Add(Me.lblSinalPrev_004)
        Me.FraPrevidenciaria.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FraPrevidenciaria.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FraPrevidenciaria.Location = New System.Drawing.Point(17, 576)
        Me.FraPrevidenciaria.Name = "FraPrevidenciaria"
        Me.FraPrevidenciaria.Size = New System.Drawing.Size(641, 137)
        Me.FraPrevidenciaria.TabIndex = 42
        Me.FraPrevidenciaria.TabStop = False
        Me.FraPrevidenciaria.Text = "Previdenciárias"
        '
        'txtVlPrevidenciaria_001
        '
        Me.txtVlPrevidenciaria_001.Alignment = SUControls.SUMaskAlignment.Center
        Me.txtVlPrevidenciaria_001.ConsiderNullAsZero = False
        Me.txtVlPrevidenciaria_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtVlPrevidenciaria_001.KeyPreview = True
        Me.txtVlPrevidenciaria_001.Location = New System.Drawing.Point(204, 28)
        Me.txtVlPrevidenciaria_001.MaxLength = 32767
        Me.txtVlPrevidenciaria_001.Name = "txtVlPrevidenciaria_001"
        Me.txtVlPrevidenciaria_001.Size = New System.Drawing.Size(129, 20)
        Me.txtVlPrevidenciaria_001.TabIndex = 42
        Me.txtVlPrevidenciaria_001.Tag = "N 11,2"
        '
        'txtVlPrevidenciaria_002
        '
        Me.txtVlPrevidenciaria_002.Alignment = SUControls.SUMaskAlignment.Center
        Me.txtVlPrevidenciaria_002.ConsiderNullAsZero = False
        Me.txtVlPrevidenciaria_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtVlPrevidenciaria_002.KeyPreview = True
        Me.txtVlPrevidenciaria_002.Location = New System.Drawing.Point(204, 46)
        Me.txtVlPrevidenciaria_002.MaxLength = 32767
        Me.txtVlPrevidenciaria_002.Name = "txtVlPrevidenciaria_002"
        Me.txtVlPrevidenciaria_002.Size = New System.Drawing.Size(129, 20)
        Me.txtVlPrevidenciaria_002.TabIndex = 43
        Me.txtVlPrevidenciaria_002.Tag = "N 11,2"
        '
        'txtVlPrevidenciaria_004
        '
        Me.txtVlPrevidenciaria_004.Alignment = SUControls.SUMaskAlignment.Center
        Me.txtVlPrevidenciaria_004.ConsiderNullAsZero = False
        Me.txtVlPrevidenciaria_004.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtVlPrevidenciaria_004.KeyPreview = True
        Me.txtVlPrevidenciaria_004.Location = New System.Drawing.Point(204, 104)
        Me.txtVlPrevidenciaria_004.MaxLength = 32767
        Me.txtVlPrevidenciaria_004.Name = "txtVlPrevidenciaria_004"
        Me.txtVlPrevidenciaria_004.Size = New System.Drawing.Size(129, 20)
        Me.txtVlPrevidenciaria_004.TabIndex = 45
        Me.txtVlPrevidenciaria_004.Tag = "N 11,2"
        '
        'txtVlPrevidenciaria_003
        '
        Me.txtVlPrevidenciaria_003.Alignment = SUControls.SUMaskAlignment.Center
        Me.txtVlPrevidenciaria_003.ConsiderNullAsZero = False
        Me.txtVlPrevidenciaria_003.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtVlPrevidenciaria_003.KeyPreview = True
        Me.txtVlPrevidenciaria_003.Location = New System.Drawing.Point(204, 64)
        Me.txtVlPrevidenciaria_003.MaxLength = 32767
        Me.txtVlPrevidenciaria_003.Name = "txtVlPrevidenciaria_003"
        Me.txtVlPrevidenciaria_003.Size = New System.Drawing.Size(129, 20)
        Me.txtVlPrevidenciaria_003.TabIndex = 44
        Me.txtVlPrevidenciaria_003.Tag = "N 11,2"
        '
        'Label10
        '
        Me.Label10.BackColor = System.Drawing.SystemColors.Control
        Me.Label10.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label10.Location = New System.Drawing.Point(200, 88)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(133, 13)
        Me.Label10.TabIndex = 107
        Me.Label10.Text = "Deduções"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.SystemColors.Control
        Me.Label4.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(200, 12)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(133, 13)
        Me.Label4.TabIndex = 54
        Me.Label4.Text = "Despesas"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label9
        '
        Me.Label9.BackColor = System.Drawing.SystemColors.Control
        Me.Label9.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label9.Location = New System.Drawing.Point(68, 28)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(133, 13)
        Me.Label9.TabIndex = 82
        Me.Label9.Text = "Pessoal Inativo:"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.SystemColors.Control
        Me.Label6.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label6.Location = New System.Drawing.Point(48, 46)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(153, 13)
        Me.Label6.TabIndex = 83
        Me.Label6.Text = "Pensionistas:"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.SystemColors.Control
        Me.Label5.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label5.Location = New System.Drawing.Point(40, 102)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(161, 13)
        Me.Label5.TabIndex = 55
        Me.Label5.Text = "Contribuições dos Segurados:"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(8, 64)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(193, 13)
        Me.Label3.TabIndex = 56
        Me.Label3.Text = "Outros Benefícios e Desp. com Inativos:"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblSinalPrev_001
        '
        Me.lblSinalPrev_001.BackColor = System.Drawing.SystemColors.Info
        Me.lblSinalPrev_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSinalPrev_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSinalPrev_001.Location = New System.Drawing.Point(332, 28)
        Me.lblSinalPrev_001.Name = "lblSinalPrev_001"
        Me.lblSinalPrev_001.Size = New System.Drawing.Size(13, 19)
        Me.lblSinalPrev_001.TabIndex = 57
        Me.lblSinalPrev_001.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblSinalPrev_002
        '
        Me.lblSinalPrev_002.BackColor = System.Drawing.SystemColors.Info
        Me.lblSinalPrev_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSinalPrev_002.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSinalPrev_002.Location = New System.Drawing.Point(332, 46)
        Me.lblSinalPrev_002.Name = "lblSinalPrev_002"
        Me.lblSinalPrev_002.Size = New System.Drawing.Size(13, 19)
        Me.lblSinalPrev_002.TabIndex = 59
        Me.lblSinalPrev_002.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblSinalPrev_003
        '
        Me.lblSinalPrev_003.BackColor = System.Drawing.SystemColors.Info
        Me.lblSinalPrev_003.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSinalPrev_003.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSinalPrev_003.Location = New System.Drawing.Point(332, 64)
        Me.lblSinalPrev_003.Name = "lblSinalPrev_003"
        Me.lblSinalPrev_003.Size = New System.Drawing.Size(13, 19)
        Me.lblSinalPrev_003.TabIndex = 109
        Me.lblSinalPrev_003.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblSinalPrev_004
        '
        Me.lblSinalPrev_004.BackColor = System.Drawing.SystemColors.Info
        Me.lblSinalPrev_004.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSinalPrev_004.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSinalPrev_004.Location = New System.Drawing.Point(332, 104)
        Me.lblSinalPrev_004.Name = "lblSinalPrev_004"
        Me.lblSinalPrev_004.Size = New System.Drawing.Size(13, 19)
        Me.lblSinalPrev_004.TabIndex = 108
        Me.lblSinalPrev_004.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'fraDespesa
        '
        Me.fraDespesa.BackColor = System.Drawing.SystemColors.Control
        Me.fraDespesa.Controls.Add(Me.txtvlFixacao)
        Me.fraDespesa.Controls.Add(Me.txtvlDespesa_011)
        Me.fraDespesa.Controls.Add(Me.txtvlDespesa_010)
        Me.fraDespesa.Controls.Add(Me.txtvlDespesa_009)
        Me.fraDespesa.Controls.Add(Me.txtvlDespesa_008)
        Me.fraDespesa.Controls.Add(Me.txtvlDespesa_007)
        Me.fraDespesa.Controls.Add(Me.txtvlDespesa_006)
        Me.fraDespesa.Controls.Add(Me.txtvlDespesa_005)
        Me.fraDespesa.Controls.Add(Me.txtvlDespesa_004)
        Me.fraDespesa.Controls.Add(Me.txtvlDespesa_003)
        Me.fraDespesa.Controls.Add(Me.txtvlDespesa_002)
        Me.fraDespesa.Controls.Add(Me.txtvlDespesa_001)
        Me.fraDespesa.Controls.Add(Me.txtvlALiquidar_011)
        Me.fraDespesa.Controls.Add(Me.txtvlALiquidar_010)
        Me.fraDespesa.Controls.Add(Me.txtvlALiquidar_009)
        Me.fraDespesa.Controls.Add(Me.txtvlALiquidar_008)
        Me.fraDespesa.Controls.Add(Me.txtvlALiquidar_007)
        Me.fraDespesa.Controls.Add(Me.txtvlALiquidar_006)
        Me.fraDespesa.Controls.Add(Me.txtvlALiquidar_005)
        Me.fraDespesa.Controls.Add(Me.txtvlALiquidar_004)
        Me.fraDespesa.Controls.Add(Me.txtvlALiquidar_003)
        Me.fraDespesa.Controls.Add(Me.txtvlALiquidar_002)
        Me.fraDespesa.Controls.Add(Me.txtvlALiquidar_001)
        Me.fraDespesa.Controls.Add(Me.txtvlALiquidarAnt)
        Me.fraDespesa.Controls.Add(Me.txtvlLiquidadoAnt)
        Me.fraDespesa.Controls.Add(Me.txtValorPASEP)
        Me.fraDespesa.Controls.Add(Me.txtValorLiquidarPASEP)
        Me.fraDespesa.Controls.Add(Me.lblSinalPASEP)
        Me.fraDespesa.Controls.Add(Me.lblPASEP)
        Me.fraDespesa.Controls.Add(Me.lblDespesaAnterior)
        Me.fraDespesa.Controls.Add(Me.lblALiquidar)
        Me.fraDespesa.Controls.Add(Me.lbl11)
        Me.fraDespesa.Controls.Add(Me.lblSinal_011)
        Me.fraDespesa.Controls.Add(Me.lblSinalFixacao)
        Me.fraDespesa.Controls.Add(Me.lblFixacao)
        Me.fraDespesa.Controls.Add(Me.lbl9)
        Me.fraDespesa.Controls.Add(Me.lblSinal_010)
        Me.fraDespesa.Controls.Add(Me.lblSinal_009)
        Me.fraDespesa.Controls.Add(Me.lblSinal_008)
        Me.fraDespesa.Controls.Add(Me.lblSinal_007)
        Me.fraDespesa.Controls.Add(Me.lblSinal_006)
        Me.fraDespesa.Controls.Add(Me.lblSinal_005)
        Me.fraDespesa.Controls.Add(Me.lblSinal_004)
        Me.fraDespesa.Controls.Add(Me.lblSinal_003)
        Me.fraDespesa.Controls.Add(Me.lblSinal_002)
        Me.fraDespesa.Controls.Add(Me.lblSinal_001)
        Me.fraDespesa.Controls.Add(Me.lbl10)
        Me.fraDespesa.Controls.Add(Me.Label15)
        Me.fraDespesa.Controls.Add(Me.lbl8)
        Me.fraDespesa.Controls.Add(Me.lbl7)
        Me.fraDespesa.Controls.Add(Me.lbl6)
        Me.fraDespesa.Controls.Add(Me.lbl5)
        Me.fraDespesa.Controls.Add(Me.lbl4)
        Me.fraDespesa.Controls.Add(Me.lbl3)
        Me.fraDespesa.Controls.Add(Me.lbl2)
        Me.fraDespesa.Controls.Add(Me.lbl1)
        Me.fraDespesa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraDespesa.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraDespesa.Location = New System.Drawing.Point(7, 100)
        Me.fraDespesa.Name = "fraDespesa"
        Me.fraDespesa.Size = New System.Drawing.Size(641, 298)
        Me.fraDespesa.TabIndex = 6
        Me.fraDespesa.TabStop = False
        Me.fraDespesa.Text = "Despesas"
        '
        'txtvlFixacao
        '
        Me.txtvlFixacao.Alignment = SUControls.SUMaskAlignment.Center
        Me.txtvlFixacao.ConsiderNullAsZero = False
        Me.txtvlFixacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtvlFixacao.KeyPreview = True
        Me.txtvlFixacao.Location = New System.Drawing.Point(360, 222)
        Me.txtvlFixacao.MaxLength = 32767
        Me.txtvlFixacao.Name = "txtvlFixacao"
        Me.txtvlFixacao.Size = New System.Drawing.Size(125, 20)
        Me.txtvlFixacao.TabIndex = 28
        Me.txtvlFixacao.Tag = "N 11,2"
        Me.txtvlFixacao.Visible = False
        '
        'txtvlDespesa_011
        '
        Me.txtvlDespesa_011.Alignment = SUControls.SUMaskAlignment.Center
        Me.txtvlDespesa_011.ConsiderNullAsZero = False
        Me.txtvlDespesa_011.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtvlDespesa_011.KeyPreview = True
        Me.txtvlDespesa_011.Location = New System.Drawing.Point(360, 204)
        Me.txtvlDespesa_011.MaxLength = 32767
        Me.txtvlDespesa_011.Name = "txtvlDespesa_011"
        Me.txtvlDespesa_011.Size = New System.Drawing.Size(125, 20)
        Me.txtvlDespesa_011.TabIndex = 26
        Me.txtvlDespesa_011.Tag = "N 11,2"
        '
        'txtvlDespesa_010
        '
        Me.txtvlDespesa_010.Alignment = SUControls.SUMaskAlignment.Center
        Me.txtvlDespesa_010.ConsiderNullAsZero = False
        Me.txtvlDespesa_010.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtvlDespesa_010.KeyPreview = True
        Me.txtvlDespesa_010.Location = New System.Drawing.Point(360, 186)
        Me.txtvlDespesa_010.MaxLength = 32767
        Me.txtvlDespesa_010.Name = "txtvlDespesa_010"
        Me.txtvlDespesa_010.Size = New System.Drawing.Size(125, 20)
        Me.txtvlDespesa_010.TabIndex = 24
        Me.txtvlDespesa_010.Tag = "N 11,2"
        Me.txtvlDespesa_010.Visible = False
        '
        'txtvlDespesa_009
        '
        Me.txtvlDespesa_009.Alignment = SUControls.SUMaskAlignment.Center
        Me.txtvlDespesa_009.ConsiderNullAsZero = False
        Me.txtvlDespesa_009.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtvlDespesa_009.KeyPreview = True
        Me.txtvlDespesa_009.Location = New System.Drawing.Point(360, 168)
        Me.txtvlDespesa_009.MaxLength = 32767
        Me.txtvlDespesa_009.Name = "txtvlDespesa_009"
        Me.txtvlDespesa_009.Size = New System.Drawing.Size(125, 20)
        Me.txtvlDespesa_009.TabIndex = 22
        Me.txtvlDespesa_009.Tag = "N 11,2"
        '
        'txtvlDespesa_008
        '
        Me.txtvlDespesa_008.Alignment = SUControls.SUMaskAlignment.Center
        Me.txtvlDespesa_008.ConsiderNullAsZero = False
        Me.txtvlDespesa_008.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtvlDespesa_008.KeyPreview = True
        Me.txtvlDespesa_008.Location = New System.Drawing.Point(360, 150)
        Me.txtvlDespesa_008.MaxLength = 32767
        Me.txtvlDespesa_008.Name = "txtvlDespesa_008"
        Me.txtvlDespesa_008.Size = New System.Drawing.Size(125, 20)
        Me.txtvlDespesa_008.TabIndex = 20
        Me.txtvlDespesa_008.Tag = "N 11,2"
        '
        'txtvlDespesa_007
        '
        Me.txtvlDespesa_007.Alignment = SUControls.SUMaskAlignment.Center
        Me.txtvlDespesa_007.ConsiderNullAsZero = False
        Me.txtvlDespesa_007.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtvlDespesa_007.KeyPreview = True
        Me.txtvlDespesa_007.Location = New System.Drawing.Point(360, 132)
        Me.txtvlDespesa_007.MaxLength = 32767
        Me.txtvlDespesa_007.Name = "txtvlDespesa_007"
        Me.txtvlDespesa_007.Size = New System.Drawing.Size(125, 20)
        Me.txtvlDespesa_007.TabIndex = 18
        Me.txtvlDespesa_007.Tag = "N 11,2"
        '
        'txtvlDespesa_006
        '
        Me.txtvlDespesa_006.Alignment = SUControls.SUMaskAlignment.Center
        Me.txtvlDespesa_006.ConsiderNullAsZero = False
        Me.txtvlDespesa_006.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtvlDespesa_006.KeyPreview = True
        Me.txtvlDespesa_006.Location = New System.Drawing.Point(360, 114)
        Me.txtvlDespesa_006.MaxLength = 32767
        Me.txtvlDespesa_006.Name = "txtvlDespesa_006"
        Me.txtvlDespesa_006.Size = New System.Drawing.Size(125, 20)
        Me.txtvlDespesa_006.TabIndex = 16
        Me.txtvlDespesa_006.Tag = "N 11,2"
        '
        'txtvlDespesa_005
        '
        Me.txtvlDespesa_005.Alignment = SUControls.SUMaskAlignment.Center
        Me.txtvlDespesa_005.ConsiderNullAsZero = False
        Me.txtvlDespesa_005.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtvlDespesa_005.KeyPreview = True
        Me.txtvlDespesa_005.Location = New System.Drawing.Point(360, 96)
        Me.txtvlDespesa_005.MaxLength = 32767
        Me.txtvlDespesa_005.Name = "txtvlDespesa_005"
        Me.txtvlDespesa_005.Size = New System.Drawing.Size(125, 20)
        Me.txtvlDespesa_005.TabIndex = 14
        Me.txtvlDespesa_005.Tag = "N 11,2"
        '
        'txtvlDespesa_004
        '
        Me.txtvlDespesa_004.Alignment = SUControls.SUMaskAlignment.Center
        Me.txtvlDespesa_004.ConsiderNullAsZero = False
        Me.txtvlDespesa_004.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtvlDespesa_004.KeyPreview = True
        Me.txtvlDespesa_004.Location = New System.Drawing.Point(360, 78)
        Me.txtvlDespesa_004.MaxLength = 32767
        Me.txtvlDespesa_004.Name = "txtvlDespesa_004"
        Me.txtvlDespesa_004.Size = New System.Drawing.Size(125, 20)
        Me.txtvlDespesa_004.TabIndex = 12
        Me.txtvlDespesa_004.Tag = "N 11,2"
        '
        'txtvlDespesa_003
        '
        Me.txtvlDespesa_003.Alignment = SUControls.SUMaskAlignment.Center
        Me.txtvlDespesa_003.ConsiderNullAsZero = False
        Me.txtvlDespesa_003.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtvlDespesa_003.KeyPreview = True
        Me.txtvlDespesa_003.Location = New System.Drawing.Point(360, 60)
        Me.txtvlDespesa_003.MaxLength = 32767
        Me.txtvlDespesa_003.Name = "txtvlDespesa_003"
        Me.txtvlDespesa_003.Size = New System.Drawing.Size(125, 20)
        Me.txtvlDespesa_003.TabIndex = 10
        Me.txtvlDespesa_003.Tag = "N 11,2"
        '
        'txtvlDespesa_002
        '
        Me.txtvlDespesa_002.Alignment = SUControls.SUMaskAlignment.Center
        Me.txtvlDespesa_002.ConsiderNullAsZero = False
        Me.txtvlDespesa_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtvlDespesa_002.KeyPreview = True
        Me.txtvlDespesa_002.Location = New System.Drawing.Point(360, 42)
        Me.txtvlDespesa_002.MaxLength = 32767
        Me.txtvlDespesa_002.Name = "txtvlDespesa_002"
        Me.txtvlDespesa_002.Size = New System.Drawing.Size(125, 20)
        Me.txtvlDespesa_002.TabIndex = 8
        Me.txtvlDespesa_002.Tag = "N 11,2"
        '
        'txtvlDespesa_001
        '
        Me.txtvlDespesa_001.Alignment = SUControls.SUMaskAlignment.Center
        Me.txtvlDespesa_001.ConsiderNullAsZero = False
        Me.txtvlDespesa_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtvlDespesa_001.KeyPreview = True
        Me.txtvlDespesa_001.Location = New System.Drawing.Point(360, 24)
        Me.txtvlDespesa_001.MaxLength = 32767
        Me.txtvlDespesa_001.Name = "txtvlDespesa_001"
        Me.txtvlDespesa_001.Size = New System.Drawing.Size(125, 20)
        Me.txtvlDespesa_001.TabIndex = 6
        Me.txtvlDespesa_001.Tag = "N 11,2"
        '
        'txtvlALiquidar_011
        '
        Me.txtvlALiquidar_011.Alignment = SUControls.SUMaskAlignment.Center
        Me.txtvlALiquidar_011.ConsiderNullAsZero = False
        Me.txtvlALiquidar_011.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtvlALiquidar_011.KeyPreview = True
        Me.txtvlALiquidar_011.Location = New System.Drawing.Point(508, 204)
        Me.txtvlALiquidar_011.MaxLength = 32767
        Me.txtvlALiquidar_011.Name = "txtvlALiquidar_011"
        Me.txtvlALiquidar_011.Size = New System.Drawing.Size(125, 20)
        Me.txtvlALiquidar_011.TabIndex = 27
        Me.txtvlALiquidar_011.Tag = "N 11,2"
        Me.txtvlALiquidar_011.Visible = False
        '
        'txtvlALiquidar_010
        '
        Me.txtvlALiquidar_010.Alignment = SUControls.SUMaskAlignment.Center
        Me.txtvlALiquidar_010.ConsiderNullAsZero = False
        Me.txtvlALiquidar_010.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtvlALiquidar_010.KeyPreview = True
        Me.txtvlALiquidar_010.Location = New System.Drawing.Point(508, 186)
        Me.txtvlALiquidar_010.MaxLength = 32767
        Me.txtvlALiquidar_010.Name = "txtvlALiquidar_010"
        Me.txtvlALiquidar_010.Size = New System.Drawing.Size(125, 20)
        Me.txtvlALiquidar_010.TabIndex = 25
        Me.txtvlALiquidar_010.Tag = "N 11,2"
        Me.txtvlALiquidar_010.Visible = False
        '
        'txtvlALiquidar_009
        '
        Me.txtvlALiquidar_009.Alignment = SUControls.SUMaskAlignment.Center
        Me.txtvlALiquidar_009.ConsiderNullAsZero = False
        Me.txtvlALiquidar_009.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtvlALiquidar_009.KeyPreview = True
        Me.txtvlALiquidar_009.Location = New System.Drawing.Point(508, 168)
        Me.txtvlALiquidar_009.MaxLength = 32767
        Me.txtvlALiquidar_009.Name = "txtvlALiquidar_009"
        Me.txtvlALiquidar_009.Size = New System.Drawing.Size(125, 20)
        Me.txtvlALiquidar_009.TabIndex = 23
        Me.txtvlALiquidar_009.Tag = "N 11,2"
        Me.txtvlALiquidar_009.Visible = False
        '
        'txtvlALiquidar_008
        '
        Me.txtvlALiquidar_008.Alignment = SUControls.SUMaskAlignment.Center
        Me.txtvlALiquidar_008.ConsiderNullAsZero = False
        Me.txtvlALiquidar_008.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtvlALiquidar_008.KeyPreview = True
        Me.txtvlALiquidar_008.Location = New System.Drawing.Point(508, 150)
        Me.txtvlALiquidar_008.MaxLength = 32767
        Me.txtvlALiquidar_008.Name = "txtvlALiquidar_008"
        Me.txtvlALiquidar_008.Size = New System.Drawing.Size(125, 20)
        Me.txtvlALiquidar_008.TabIndex = 21
        Me.txtvlALiquidar_008.Tag = "N 11,2"
        Me.txtvlALiquidar_008.Visible = False
        '
        'txtvlALiquidar_007
        '
        Me.txtvlALiquidar_007.Alignment = SUControls.SUMaskAlignment.Center
        Me.txtvlALiquidar_007.ConsiderNullAsZero = False
        Me.txtvlALiquidar_007.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtvlALiquidar_007.KeyPreview = True
        Me.txtvlALiquidar_007.Location = New System.Drawing.Point(508, 132)
        Me.txtvlALiquidar_007.MaxLength = 32767
        Me.txtvlALiquidar_007.Name = "txtvlALiquidar_007"
        Me.txtvlALiquidar_007.Size = New System.Drawing.Size(125, 20)
        Me.txtvlALiquidar_007.TabIndex = 19
        Me.txtvlALiquidar_007.Tag = "N 11,2"
        Me.txtvlALiquidar_007.Visible = False
        '
        'txtvlALiquidar_006
        '
        Me.txtvlALiquidar_006.Alignment = SUControls.SUMaskAlignment.Center
        Me.txtvlALiquidar_006.ConsiderNullAsZero = False
        Me.txtvlALiquidar_006.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtvlALiquidar_006.KeyPreview = True
        Me.txtvlALiquidar_006.Location = New System.Drawing.Point(508, 114)
        Me.txtvlALiquidar_006.MaxLength = 32767
        Me.txtvlALiquidar_006.Name = "txtvlALiquidar_006"
        Me.txtvlALiquidar_006.Size = New System.Drawing.Size(125, 20)
        Me.txtvlALiquidar_006.TabIndex = 17
        Me.txtvlALiquidar_006.Tag = "N 11,2"
        Me.txtvlALiquidar_006.Visible = False
        '
        'txtvlALiquidar_005
        '
        Me.txtvlALiquidar_005.Alignment = SUControls.SUMaskAlignment.Center
        Me.txtvlALiquidar_005.ConsiderNullAsZero = False
        Me.txtvlALiquidar_005.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtvlALiquidar_005.KeyPreview = True
        Me.txtvlALiquidar_005.Location = New System.Drawing.Point(508, 96)
        Me.txtvlALiquidar_005.MaxLength = 32767
        Me.txtvlALiquidar_005.Name = "txtvlALiquidar_005"
        Me.txtvlALiquidar_005.Size = New System.Drawing.Size(125, 20)
        Me.txtvlALiquidar_005.TabIndex = 15
        Me.txtvlALiquidar_005.Tag = "N 11,2"
        Me.txtvlALiquidar_005.Visible = False
        '
        'txtvlALiquidar_004
        '
        Me.txtvlALiquidar_004.Alignment = SUControls.SUMaskAlignment.Center
        Me.txtvlALiquidar_004.ConsiderNullAsZero = False
        Me.txtvlALiquidar_004.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtvlALiquidar_004.KeyPreview = True
        Me.txtvlALiquidar_004.Location = New System.Drawing.Point(508, 78)
        Me.txtvlALiquidar_004.MaxLength = 32767
        Me.txtvlALiquidar_004.Name = "txtvlALiquidar_004"
        Me.txtvlALiquidar_004.Size = New System.Drawing.Size(125, 20)
        Me.txtvlALiquidar_004.TabIndex = 13
        Me.txtvlALiquidar_004.Tag = "N 11,2"
        Me.txtvlALiquidar_004.Visible = False
        '
        'txtvlALiquidar_003
        '
        Me.txtvlALiquidar_003.Alignment = SUControls.SUMaskAlignment.Center
        Me.txtvlALiquidar_003.ConsiderNullAsZero = False
        Me.txtvlALiquidar_003.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtvlALiquidar_003.KeyPreview = True
        Me.txtvlALiquidar_003.Location = New System.Drawing.Point(508, 60)
        Me.txtvlALiquidar_003.MaxLength = 32767
        Me.txtvlALiquidar_003.Name = "txtvlALiquidar_003"
        Me.txtvlALiquidar_003.Size = New System.Drawing.Size(125, 20)
        Me.txtvlALiquidar_003.TabIndex = 11
        Me.txtvlALiquidar_003.Tag = "N 11,2"
        Me.txtvlALiquidar_003.Visible = False
        '
        'txtvlALiquidar_002
        '
        Me.txtvlALiquidar_002.Alignment = SUControls.SUMaskAlignment.Center
        Me.txtvlALiquidar_002.ConsiderNullAsZero = False
        Me.txtvlALiquidar_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtvlALiquidar_002.KeyPreview = True
        Me.txtvlALiquidar_002.Location = New System.Drawing.Point(508, 42)
        Me.txtvlALiquidar_002.MaxLength = 32767
        Me.txtvlALiquidar_002.Name = "txtvlALiquidar_002"
        Me.txtvlALiquidar_002.Size = New System.Drawing.Size(125, 20)
        Me.txtvlALiquidar_002.TabIndex = 9
        Me.txtvlALiquidar_002.Tag = "N 11,2"
        Me.txtvlALiquidar_002.Visible = False
        '
        'txtvlALiquidar_001
        '
        Me.txtvlALiquidar_001.Alignment = SUControls.SUMaskAlignment.Center
        Me.txtvlALiquidar_001.ConsiderNullAsZero = False
        Me.txtvlALiquidar_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtvlALiquidar_001.KeyPreview = True
        Me.txtvlALiquidar_001.Location = New System.Drawing.Point(508, 24)
        Me.txtvlALiquidar_001.MaxLength = 32767
        Me.txtvlALiquidar_001.Name = "txtvlALiquidar_001"
        Me.txtvlALiquidar_001.Size = New System.Drawing.Size(125, 20)
        Me.txtvlALiquidar_001.TabIndex = 7
        Me.txtvlALiquidar_001.Tag = "N 11,2"
        Me.txtvlALiquidar_001.Visible = False
        '
        'txtvlALiquidarAnt
        '
        Me.txtvlALiquidarAnt.Alignment = SUControls.SUMaskAlignment.Center
        Me.txtvlALiquidarAnt.ConsiderNullAsZero = False
        Me.txtvlALiquidarAnt.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtvlALiquidarAnt.KeyPreview = True
        Me.txtvlALiquidarAnt.Location = New System.Drawing.Point(508, 240)
        Me.txtvlALiquidarAnt.MaxLength = 32767
        Me.txtvlALiquidarAnt.Name = "txtvlALiquidarAnt"
        Me.txtvlALiquidarAnt.Size = New System.Drawing.Size(125, 20)
        Me.txtvlALiquidarAnt.TabIndex = 30
        Me.txtvlALiquidarAnt.Tag = "N 11,2"
        Me.txtvlALiquidarAnt.Visible = False
        '
        'txtvlLiquidadoAnt
        '
        Me.txtvlLiquidadoAnt.Alignment = SUControls.SUMaskAlignment.Center
        Me.txtvlLiquidadoAnt.ConsiderNullAsZero = False
        Me.txtvlLiquidadoAnt.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtvlLiquidadoAnt.KeyPreview = True
        Me.txtvlLiquidadoAnt.Location = New System.Drawing.Point(360, 240)
        Me.txtvlLiquidadoAnt.MaxLength = 32767
        Me.txtvlLiquidadoAnt.Name = "txtvlLiquidadoAnt"
        Me.txtvlLiquidadoAnt.Size = New System.Drawing.Size(125, 20)
        Me.txtvlLiquidadoAnt.TabIndex = 29
        Me.txtvlLiquidadoAnt.Tag = "N 11,2"
        Me.txtvlLiquidadoAnt.Visible = False
        '
        'txtValorPASEP
        '
        Me.txtValorPASEP.Alignment = SUControls.SUMaskAlignment.Center
        Me.txtValorPASEP.ConsiderNullAsZero = False
        Me.txtValorPASEP.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtValorPASEP.KeyPreview = True
        Me.txtValorPASEP.Location = New System.Drawing.Point(360, 258)
        Me.txtValorPASEP.MaxLength = 32767
        Me.txtValorPASEP.Name = "txtValorPASEP"
        Me.txtValorPASEP.Size = New System.Drawing.Size(125, 20)
        Me.txtValorPASEP.TabIndex = 127
        Me.txtValorPASEP.Tag = "N 11,2"
        Me.txtValorPASEP.Visible = False
        '
        'txtValorLiquidarPASEP
        '
        Me.txtValorLiquidarPASEP.Alignment = SUControls.SUMaskAlignment.Center
        Me.txtValorLiquidarPASEP.ConsiderNullAsZero = False
        Me.txtValorLiquidarPASEP.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtValorLiquidarPASEP.KeyPreview = True
        Me.txtValorLiquidarPASEP.Location = New System.Drawing.Point(508, 258)
        Me.txtValorLiquidarPASEP.MaxLength = 32767
        Me.txtValorLiquidarPASEP.Name = "txtValorLiquidarPASEP"
        Me.txtValorLiquidarPASEP.Size = New System.Drawing.Size(125, 20)
        Me.txtValorLiquidarPASEP.TabIndex = 128
        Me.txtValorLiquidarPASEP.Tag = "N 11,2"
        Me.txtValorLiquidarPASEP.Visible = False
        '
        'lblSinalPASEP
        '
        Me.lblSinalPASEP.BackColor = System.Drawing.SystemColors.Info
        Me.lblSinalPASEP.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSinalPASEP.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSinalPASEP.Location = New System.Drawing.Point(485, 258)
        Me.lblSinalPASEP.Name = "lblSinalPASEP"
        Me.lblSinalPASEP.Size = New System.Drawing.Size(12, 19)
        Me.lblSinalPASEP.TabIndex = 130
        Me.lblSinalPASEP.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblPASEP
        '
        Me.lblPASEP.BackColor = System.Drawing.SystemColors.Control
        Me.lblPASEP.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lblPASEP.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPASEP.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPASEP.Location = New System.Drawing.Point(7, 261)
        Me.lblPASEP.Name = "lblPASEP"
        Me.lblPASEP.Size = New System.Drawing.Size(348, 13)
        Me.lblPASEP.TabIndex = 129
        Me.lblPASEP.Text = "PASEP:"
        Me.lblPASEP.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.lblPASEP.Visible = False
        '
        'lblDespesaAnterior
        '
        Me.lblDespesaAnterior.BackColor = System.Drawing.SystemColors.Control
        Me.lblDespesaAnterior.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDespesaAnterior.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDespesaAnterior.Location = New System.Drawing.Point(7, 243)
        Me.lblDespesaAnterior.Name = "lblDespesaAnterior"
        Me.lblDespesaAnterior.Size = New System.Drawing.Size(348, 13)
        Me.lblDespesaAnterior.TabIndex = 126
        Me.lblDespesaAnterior.Text = "Despesas de Exercícios Anteriores:"
        Me.lblDespesaAnterior.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.lblDespesaAnterior.Visible = False
        '
        'lblALiquidar
        '
        Me.lblALiquidar.BackColor = System.Drawing.SystemColors.Control
        Me.lblALiquidar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblALiquidar.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblALiquidar.Location = New System.Drawing.Point(508, 10)
        Me.lblALiquidar.Name = "lblALiquidar"
        Me.lblALiquidar.Size = New System.Drawing.Size(122, 13)
        Me.lblALiquidar.TabIndex = 125
        Me.lblALiquidar.Text = "Valor a Liquidar"
        Me.lblALiquidar.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.lblALiquidar.Visible = False
        '
        'lbl11
        '
        Me.lbl11.BackColor = System.Drawing.SystemColors.Control
        Me.lbl11.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lbl11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl11.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl11.Location = New System.Drawing.Point(7, 204)
        Me.lbl11.Name = "lbl11"
        Me.lbl11.Size = New System.Drawing.Size(348, 13)
        Me.lbl11.TabIndex = 111
        Me.lbl11.Text = "Subsídio do Vice:"
        Me.lbl11.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblSinal_011
        '
        Me.lblSinal_011.BackColor = System.Drawing.SystemColors.Info
        Me.lblSinal_011.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSinal_011.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSinal_011.Location = New System.Drawing.Point(485, 204)
        Me.lblSinal_011.Name = "lblSinal_011"
        Me.lblSinal_011.Size = New System.Drawing.Size(12, 19)
        Me.lblSinal_011.TabIndex = 110
        Me.lblSinal_011.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblSinalFixacao
        '
        Me.lblSinalFixacao.BackColor = System.Drawing.SystemColors.Info
        Me.lblSinalFixacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSinalFixacao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSinalFixacao.Location = New System.Drawing.Point(485, 224)
        Me.lblSinalFixacao.Name = "lblSinalFixacao"
        Me.lblSinalFixacao.Size = New System.Drawing.Size(12, 19)
        Me.lblSinalFixacao.TabIndex = 46
        Me.lblSinalFixacao.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.lblSinalFixacao.Visible = False
        '
        'lblFixacao
        '
        Me.lblFixacao.BackColor = System.Drawing.SystemColors.Control
        Me.lblFixacao.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lblFixacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFixacao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblFixacao.Location = New System.Drawing.Point(7, 224)
        Me.lblFixacao.Name = "lblFixacao"
        Me.lblFixacao.Size = New System.Drawing.Size(348, 13)
        Me.lblFixacao.TabIndex = 47
        Me.lblFixacao.Text = "Revisão Geral Anual:"
        Me.lblFixacao.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.lblFixacao.Visible = False
        '
        'lbl9
        '
        Me.lbl9.BackColor = System.Drawing.SystemColors.Control
        Me.lbl9.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lbl9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl9.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl9.Location = New System.Drawing.Point(7, 168)
        Me.lbl9.Name = "lbl9"
        Me.lbl9.Size = New System.Drawing.Size(348, 13)
        Me.lbl9.TabIndex = 105
        Me.lbl9.Text = "Subsídio dos Vereadores:"
        Me.lbl9.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblSinal_010
        '
        Me.lblSinal_010.BackColor = System.Drawing.SystemColors.Info
        Me.lblSinal_010.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSinal_010.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSinal_010.Location = New System.Drawing.Point(485, 186)
        Me.lblSinal_010.Name = "lblSinal_010"
        Me.lblSinal_010.Size = New System.Drawing.Size(12, 19)
        Me.lblSinal_010.TabIndex = 98
        Me.lblSinal_010.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblSinal_009
        '
        Me.lblSinal_009.BackColor = System.Drawing.SystemColors.Info
        Me.lblSinal_009.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSinal_009.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSinal_009.Location = New System.Drawing.Point(485, 168)
        Me.lblSinal_009.Name = "lblSinal_009"
        Me.lblSinal_009.Size = New System.Drawing.Size(12, 19)
        Me.lblSinal_009.TabIndex = 97
        Me.lblSinal_009.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblSinal_008
        '
        Me.lblSinal_008.BackColor = System.Drawing.SystemColors.Info
        Me.lblSinal_008.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSinal_008.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSinal_008.Location = New System.Drawing.Point(485, 150)
        Me.lblSinal_008.Name = "lblSinal_008"
        Me.lblSinal_008.Size = New System.Drawing.Size(12, 19)
        Me.lblSinal_008.TabIndex = 96
        Me.lblSinal_008.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblSinal_007
        '
        Me.lblSinal_007.BackColor = System.Drawing.SystemColors.Info
        Me.lblSinal_007.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSinal_007.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSinal_007.Location = New System.Drawing.Point(485, 132)
        Me.lblSinal_007.Name = "lblSinal_007"
        Me.lblSinal_007.Size = New System.Drawing.Size(12, 19)
        Me.lblSinal_007.TabIndex = 95
        Me.lblSinal_007.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblSinal_006
        '
        Me.lblSinal_006.BackColor = System.Drawing.SystemColors.Info
        Me.lblSinal_006.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSinal_006.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSinal_006.Location = New System.Drawing.Point(485, 114)
        Me.lblSinal_006.Name = "lblSinal_006"
        Me.lblSinal_006.Size = New System.Drawing.Size(12, 19)
        Me.lblSinal_006.TabIndex = 94
        Me.lblSinal_006.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblSinal_005
        '
        Me.lblSinal_005.BackColor = System.Drawing.SystemColors.Info
        Me.lblSinal_005.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSinal_005.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSinal_005.Location = New System.Drawing.Point(485, 96)
        Me.lblSinal_005.Name = "lblSinal_005"
        Me.lblSinal_005.Size = New System.Drawing.Size(12, 19)
        Me.lblSinal_005.TabIndex = 93
        Me.lblSinal_005.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblSinal_004
        '
        Me.lblSinal_004.BackColor = System.Drawing.SystemColors.Info
        Me.lblSinal_004.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSinal_004.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSinal_004.Location = New System.Drawing.Point(485, 78)
        Me.lblSinal_004.Name = "lblSinal_004"
        Me.lblSinal_004.Size = New System.Drawing.Size(12, 19)
        Me.lblSinal_004.TabIndex = 92
        Me.lblSinal_004.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblSinal_003
        '
        Me.lblSinal_003.BackColor = System.Drawing.SystemColors.Info
        Me.lblSinal_003.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSinal_003.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSinal_003.Location = New System.Drawing.Point(485, 60)
        Me.lblSinal_003.Name = "lblSinal_003"
        Me.lblSinal_003.Size = New System.Drawing.Size(12, 19)
        Me.lblSinal_003.TabIndex = 91
        Me.lblSinal_003.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblSinal_002
        '
        Me.lblSinal_002.BackColor = System.Drawing.SystemColors.Info
        Me.lblSinal_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSinal_002.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSinal_002.Location = New System.Drawing.Point(485, 42)
        Me.lblSinal_002.Name = "lblSinal_002"
        Me.lblSinal_002.Size = New System.Drawing.Size(12, 19)
        Me.lblSinal_002.TabIndex = 90
        Me.lblSinal_002.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblSinal_001
        '
        Me.lblSinal_001.BackColor = System.Drawing.SystemColors.Info
        Me.lblSinal_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSinal_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSinal_001.Location = New System.Drawing.Point(485, 24)
        Me.lblSinal_001.Name = "lblSinal_001"
        Me.lblSinal_001.Size = New System.Drawing.Size(12, 19)
        Me.lblSinal_001.TabIndex = 89
        Me.lblSinal_001.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lbl10
        '
        Me.lbl10.BackColor = System.Drawing.SystemColors.Control
        Me.lbl10.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lbl10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl10.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl10.Location = New System.Drawing.Point(7, 186)
        Me.lbl10.Name = "lbl10"
        Me.lbl10.Size = New System.Drawing.Size(348, 13)
        Me.lbl10.TabIndex = 85
        Me.lbl10.Text = "Subsídio por Sessão Extraordinária:"
        Me.lbl10.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.lbl10.Visible = False
        '
        'Label15
        '
        Me.Label15.BackColor = System.Drawing.SystemColors.Control
        Me.Label15.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label15.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label15.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label15.Location = New System.Drawing.Point(360, 8)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(123, 13)
        Me.Label15.TabIndex = 78
        Me.Label15.Text = "Valor"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lbl8
        '
        Me.lbl8.BackColor = System.Drawing.SystemColors.Control
        Me.lbl8.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lbl8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl8.Location = New System.Drawing.Point(7, 152)
        Me.lbl8.Name = "lbl8"
        Me.lbl8.Size = New System.Drawing.Size(348, 13)
        Me.lbl8.TabIndex = 76
        Me.lbl8.Text = "Outras Despesas com Pessoal:"
        Me.lbl8.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lbl7
        '
        Me.lbl7.BackColor = System.Drawing.SystemColors.Control
        Me.lbl7.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lbl7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl7.Location = New System.Drawing.Point(7, 134)
        Me.lbl7.Name = "lbl7"
        Me.lbl7.Size = New System.Drawing.Size(348, 13)
        Me.lbl7.TabIndex = 75
        Me.lbl7.Text = "Sentenças Judiciais:"
        Me.lbl7.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lbl6
        '
        Me.lbl6.BackColor = System.Drawing.SystemColors.Control
        Me.lbl6.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lbl6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl6.Location = New System.Drawing.Point(7, 116)
        Me.lbl6.Name = "lbl6"
        Me.lbl6.Size = New System.Drawing.Size(348, 13)
        Me.lbl6.TabIndex = 73
        Me.lbl6.Text = "Salário Família:"
        Me.lbl6.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lbl5
        '
        Me.lbl5.BackColor = System.Drawing.SystemColors.Control
        Me.lbl5.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lbl5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl5.Location = New System.Drawing.Point(7, 96)
        Me.lbl5.Name = "lbl5"
        Me.lbl5.Size = New System.Drawing.Size(348, 13)
        Me.lbl5.TabIndex = 72
        Me.lbl5.Text = "Pensionistas:"
        Me.lbl5.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lbl4
        '
        Me.lbl4.BackColor = System.Drawing.SystemColors.Control
        Me.lbl4.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lbl4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl4.Location = New System.Drawing.Point(7, 78)
        Me.lbl4.Name = "lbl4"
        Me.lbl4.Size = New System.Drawing.Size(348, 13)
        Me.lbl4.TabIndex = 64
        Me.lbl4.Text = "Inativos:"
        Me.lbl4.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lbl3
        '
        Me.lbl3.BackColor = System.Drawing.SystemColors.Control
        Me.lbl3.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lbl3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl3.Location = New System.Drawing.Point(7, 60)
        Me.lbl3.Name = "lbl3"
        Me.lbl3.Size = New System.Drawing.Size(348, 13)
        Me.lbl3.TabIndex = 65
        Me.lbl3.Text = "Encargos Sociais:"
        Me.lbl3.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lbl2
        '
        Me.lbl2.BackColor = System.Drawing.SystemColors.Control
        Me.lbl2.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lbl2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl2.Location = New System.Drawing.Point(7, 43)
        Me.lbl2.Name = "lbl2"
        Me.lbl2.Size = New System.Drawing.Size(348, 13)
        Me.lbl2.TabIndex = 66
        Me.lbl2.Text = "Mão de Obra Terceirizada:"
        Me.lbl2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lbl1
        '
        Me.lbl1.BackColor = System.Drawing.SystemColors.Control
        Me.lbl1.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lbl1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl1.Location = New System.Drawing.Point(7, 25)
        Me.lbl1.Name = "lbl1"
        Me.lbl1.Size = New System.Drawing.Size(348, 13)
        Me.lbl1.TabIndex = 67
        Me.lbl1.Text = "Pessoal Ativo:"
        Me.lbl1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblTabela
        '
        Me.lblTabela.BackColor = System.Drawing.SystemColors.Control
        Me.lblTabela.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lblTabela.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTabela.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTabela.Location = New System.Drawing.Point(0, 71)
        Me.lblTabela.Name = "lblTabela"
        Me.lblTabela.Size = New System.Drawing.Size(43, 13)
        Me.lblTabela.TabIndex = 74
        Me.lblTabela.Text = "Tabela:"
        Me.lblTabela.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lbldsEntidade
        '
        Me.lbldsEntidade.BackColor = System.Drawing.SystemColors.Control
        Me.lbldsEntidade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbldsEntidade.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbldsEntidade.Location = New System.Drawing.Point(328, 47)
        Me.lbldsEntidade.Name = "lbldsEntidade"
        Me.lbldsEntidade.Size = New System.Drawing.Size(289, 13)
        Me.lbldsEntidade.TabIndex = 104
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(232, 47)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(53, 13)
        Me.Label2.TabIndex = 103
        Me.Label2.Text = "Entidade:"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(4, 47)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(39, 13)
        Me.Label1.TabIndex = 71
        Me.Label1.Text = "Poder:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lbldsMesExtenso
        '
        Me.lbldsMesExtenso.BackColor = System.Drawing.SystemColors.Control
        Me.lbldsMesExtenso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbldsMesExtenso.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbldsMesExtenso.Location = New System.Drawing.Point(460, 71)
        Me.lbldsMesExtenso.Name = "lbldsMesExtenso"
        Me.lbldsMesExtenso.Size = New System.Drawing.Size(113, 13)
        Me.lbldsMesExtenso.TabIndex = 68
        '
        'Label16
        '
        Me.Label16.BackColor = System.Drawing.SystemColors.Control
        Me.Label16.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label16.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label16.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label16.Location = New System.Drawing.Point(296, 71)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(29, 13)
        Me.Label16.TabIndex = 69
        Me.Label16.Text = "Ano:"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblMes
        '
        Me.lblMes.BackColor = System.Drawing.SystemColors.Control
        Me.lblMes.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lblMes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMes.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblMes.Location = New System.Drawing.Point(388, 71)
        Me.lblMes.Name = "lblMes"
        Me.lblMes.Size = New System.Drawing.Size(31, 13)
        Me.lblMes.TabIndex = 70
        Me.lblMes.Text = "Mês:"
        Me.lblMes.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'frmRelLRF560DespesaPessoal
        '
        Me.AcceptButton = Me.sbbButtonBar
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(657, 405)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.Text2)
        Me.Controls.Add(Me.fraContas)
        Me.Controls.Add(Me.cmbTabela)
        Me.Controls.Add(Me.mskcdEntidade)
        Me.Controls.Add(Me.cmbidPoder)
        Me.Controls.Add(Me.SpndtMes)
        Me.Controls.Add(Me.mskdtAno)
        Me.Controls.Add(Me.mskdtMes)
        Me.Controls.Add(Me.fraDeducao)
        Me.Controls.Add(Me.fraContribuicao)
        Me.Controls.Add(Me.FraPrevidenciaria)
        Me.Controls.Add(Me.fraDespesa)
        Me.Controls.Add(Me.lblTabela)
        Me.Controls.Add(Me.lbldsEntidade)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lbldsMesExtenso)
        Me.Controls.Add(Me.Label16)
        Me.Controls.Add(Me.lblMes)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(387, 176)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmRelLRF560DespesaPessoal"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Gastos com Pessoal"
        Me.fraContas.ResumeLayout(False)
        CType(Me.mskcdNivel, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdEntidade, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SpndtMes, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdtAno, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdtMes, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraDeducao.ResumeLayout(False)
        CType(Me.txtVlDeducao_006, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtVlDeducao_005, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtVlDeducao_004, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtVlDeducao_003, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtVlDeducao_002, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtVlDeducao_001, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraContribuicao.ResumeLayout(False)
        CType(Me.txtVlContribuicao_006, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtVlContribuicao_005, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtVlContribuicao_004, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtVlContribuicao_003, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtVlContribuicao_002, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtVlContribuicao_001, System.ComponentModel.ISupportInitialize).EndInit()
        Me.FraPrevidenciaria.ResumeLayout(False)
        CType(Me.txtVlPrevidenciaria_001, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtVlPrevidenciaria_002, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtVlPrevidenciaria_004, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtVlPrevidenciaria_003, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraDespesa.ResumeLayout(False)
        CType(Me.txtvlFixacao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtvlDespesa_011, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtvlDespesa_010, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtvlDespesa_009, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtvlDespesa_008, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtvlDespesa_007, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtvlDespesa_006, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtvlDespesa_005, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtvlDespesa_004, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtvlDespesa_003, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtvlDespesa_002, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtvlDespesa_001, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtvlALiquidar_011, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtvlALiquidar_010, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtvlALiquidar_009, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtvlALiquidar_008, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtvlALiquidar_007, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtvlALiquidar_006, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtvlALiquidar_005, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtvlALiquidar_004, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtvlALiquidar_003, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtvlALiquidar_002, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtvlALiquidar_001, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtvlALiquidarAnt, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtvlLiquidadoAnt, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtValorPASEP, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtValorLiquidarPASEP, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
