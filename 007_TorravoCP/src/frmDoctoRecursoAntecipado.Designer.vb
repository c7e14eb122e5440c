Partial Class frmDoctoRecursoAntecipado
    Inherits SUControls.SUForm

    'OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.mskcdUG = New SUControls.SUMask()
        Me.mskDtMovimento = New SUControls.SUMask()
        Me.fraEmpenho = New SUControls.SUFrame()
        Me.cmbIdEmpenho = New SUControls.SUComboBox()
        Me.txtNrEmpenho = New SUControls.SUMask()
        Me.mskdtAnoRestos = New SUControls.SUMask()
        Me.SpndtAnoRestos = New VBLibrary.VB6UpDown()
        Me.mskNrSubempenho = New SUControls.SUMask()
        Me.txtnrMovtoPrestacao = New SUControls.SUMask()
        Me.Label12 = New SUControls.SULabel()
        Me.fraDocumento = New SUControls.SUFrame()
        Me.mskValidaCPF = New SUControls.SUMask()
        Me.txtdsDespesa = New SUControls.SUMask()
        Me.cmbTpDocumento = New SUControls.SUComboBox()
        Me.txtNrDocumento = New SUControls.SUMask()
        Me.mskdtEmissao = New SUControls.SUMask()
        Me.txtValor = New SUControls.SUMask()
        Me.mskCdFornecedor = New SUControls.SUMask()
        Me.mskDtVencimento = New SUControls.SUMask()
        Me.txtNrSerie = New SUControls.SUMask()
        Me.txtnrAIDF = New SUControls.SUMask()
        Me.txtnrEletronica = New SUControls.SUMask()
        Me.Label1 = New SUControls.SULabel()
        Me.lblFonteRecurso = New SUControls.SULabel()
        Me.Label11 = New SUControls.SULabel()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.lbldsUnidadeGestora = New SUControls.SULabel()
        CType(Me.mskcdUG, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtMovimento, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraEmpenho.SuspendLayout()
        CType(Me.txtNrEmpenho, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdtAnoRestos, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SpndtAnoRestos, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskNrSubempenho, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtnrMovtoPrestacao, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraDocumento.SuspendLayout()
        CType(Me.mskValidaCPF, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtdsDespesa, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNrDocumento, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdtEmissao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtValor, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCdFornecedor, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtVencimento, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNrSerie, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtnrAIDF, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtnrEletronica, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'mskcdUG
        '
        Me.mskcdUG.Caption = "Unidade Gestora:"
        Me.mskcdUG.ConsiderNullAsZero = False
        Me.mskcdUG.DataType = SUControls.SUMaskDataType.Text
        Me.mskcdUG.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdUG.HelpButton = True
        Me.mskcdUG.KeyPreview = True
        Me.mskcdUG.Location = New System.Drawing.Point(6, 40)
        Me.mskcdUG.Mask = "0000"
        Me.mskcdUG.Name = "mskcdUG"
        Me.mskcdUG.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskcdUG.Size = New System.Drawing.Size(148, 20)
        Me.mskcdUG.TabIndex = 1
        '
        'mskDtMovimento
        '
        Me.mskDtMovimento.Caption = "Data Movimento:"
        Me.mskDtMovimento.ConsiderNullAsZero = False
        Me.mskDtMovimento.ConsiderNumberAsString = True
        Me.mskDtMovimento.DataType = SUControls.SUMaskDataType.Date
        Me.mskDtMovimento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtMovimento.HelpButton = True
        Me.mskDtMovimento.KeyPreview = True
        Me.mskDtMovimento.Location = New System.Drawing.Point(520, 40)
        Me.mskDtMovimento.Mask = "DD/MM/YYYY"
        Me.mskDtMovimento.Name = "mskDtMovimento"
        Me.mskDtMovimento.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskDtMovimento.Size = New System.Drawing.Size(192, 20)
        Me.mskDtMovimento.TabIndex = 8
        Me.mskDtMovimento.Version = SUControls.SUMaskButton.Mask2003
        Me.mskDtMovimento.Visible = False
        '
        'fraEmpenho
        '
        Me.fraEmpenho.BackColor = System.Drawing.SystemColors.Control
        Me.fraEmpenho.Controls.Add(Me.cmbIdEmpenho)
        Me.fraEmpenho.Controls.Add(Me.txtNrEmpenho)
        Me.fraEmpenho.Controls.Add(Me.mskdtAnoRestos)
        Me.fraEmpenho.Controls.Add(Me.SpndtAnoRestos)
        Me.fraEmpenho.Controls.Add(Me.mskNrSubempenho)
        Me.fraEmpenho.Controls.Add(Me.txtnrMovtoPrestacao)
        Me.fraEmpenho.Controls.Add(Me.Label12)
        Me.fraEmpenho.Enabled = False
        Me.fraEmpenho.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraEmpenho.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraEmpenho.Location = New System.Drawing.Point(4, 67)
        Me.fraEmpenho.Name = "fraEmpenho"
        Me.fraEmpenho.Size = New System.Drawing.Size(762, 49)
        Me.fraEmpenho.TabIndex = 2
        Me.fraEmpenho.TabStop = False
        Me.fraEmpenho.Text = "Empenho"
        '
        'cmbIdEmpenho
        '
        Me.cmbIdEmpenho.BackColor = System.Drawing.Color.White
        Me.cmbIdEmpenho.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbIdEmpenho.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbIdEmpenho.Location = New System.Drawing.Point(34, 20)
        Me.cmbIdEmpenho.Name = "cmbIdEmpenho"
        Me.cmbIdEmpenho.Size = New System.Drawing.Size(141, 21)
        Me.cmbIdEmpenho.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cmbIdEmpenho.TabIndex = 2
        '
        'txtNrEmpenho
        '
        Me.txtNrEmpenho.Alignment = SUControls.SUMaskAlignment.Right
        Me.txtNrEmpenho.Caption = "Número:"
        Me.txtNrEmpenho.ConsiderNullAsZero = False
        Me.txtNrEmpenho.ConsiderNumberAsString = True
        Me.txtNrEmpenho.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNrEmpenho.HelpButton = True
        Me.txtNrEmpenho.KeyPreview = True
        Me.txtNrEmpenho.Location = New System.Drawing.Point(179, 21)
        Me.txtNrEmpenho.MaxLength = 6
        Me.txtNrEmpenho.Name = "txtNrEmpenho"
        Me.txtNrEmpenho.Size = New System.Drawing.Size(120, 20)
        Me.txtNrEmpenho.TabIndex = 3
        '
        'mskdtAnoRestos
        '
        Me.mskdtAnoRestos.Caption = "Ano:"
        Me.mskdtAnoRestos.ConsiderNullAsZero = False
        Me.mskdtAnoRestos.ConsiderNumberAsString = True
        Me.mskdtAnoRestos.DataType = SUControls.SUMaskDataType.Text
        Me.mskdtAnoRestos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtAnoRestos.KeyPreview = True
        Me.mskdtAnoRestos.Location = New System.Drawing.Point(440, 22)
        Me.mskdtAnoRestos.Mask = "####"
        Me.mskdtAnoRestos.Name = "mskdtAnoRestos"
        Me.mskdtAnoRestos.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskdtAnoRestos.Size = New System.Drawing.Size(69, 20)
        Me.mskdtAnoRestos.TabIndex = 5
        '
        'SpndtAnoRestos
        '
        Me.SpndtAnoRestos.Enabled = False
        Me.SpndtAnoRestos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SpndtAnoRestos.Location = New System.Drawing.Point(508, 21)
        Me.SpndtAnoRestos.Name = "SpndtAnoRestos"
        Me.SpndtAnoRestos.Size = New System.Drawing.Size(13, 19)
        Me.SpndtAnoRestos.TabIndex = 6
        Me.SpndtAnoRestos.TabStop = False
        '
        'mskNrSubempenho
        '
        Me.mskNrSubempenho.Caption = "Subempenho:"
        Me.mskNrSubempenho.ConsiderNullAsZero = False
        Me.mskNrSubempenho.ConsiderNumberAsString = True
        Me.mskNrSubempenho.DataType = SUControls.SUMaskDataType.Text
        Me.mskNrSubempenho.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskNrSubempenho.HelpButton = True
        Me.mskNrSubempenho.KeyPreview = True
        Me.mskNrSubempenho.Location = New System.Drawing.Point(303, 21)
        Me.mskNrSubempenho.Mask = "####"
        Me.mskNrSubempenho.Name = "mskNrSubempenho"
        Me.mskNrSubempenho.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskNrSubempenho.Size = New System.Drawing.Size(132, 20)
        Me.mskNrSubempenho.TabIndex = 4
        '
        'txtnrMovtoPrestacao
        '
        Me.txtnrMovtoPrestacao.Caption = "Prestação de Contas:"
        Me.txtnrMovtoPrestacao.ConsiderNullAsZero = False
        Me.txtnrMovtoPrestacao.ConsiderNumberAsString = True
        Me.txtnrMovtoPrestacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtnrMovtoPrestacao.HelpButton = True
        Me.txtnrMovtoPrestacao.KeyPreview = True
        Me.txtnrMovtoPrestacao.Location = New System.Drawing.Point(535, 22)
        Me.txtnrMovtoPrestacao.MaxLength = 12
        Me.txtnrMovtoPrestacao.Name = "txtnrMovtoPrestacao"
        Me.txtnrMovtoPrestacao.Size = New System.Drawing.Size(213, 20)
        Me.txtnrMovtoPrestacao.TabIndex = 7
        '
        'Label12
        '
        Me.Label12.BackColor = System.Drawing.SystemColors.Control
        Me.Label12.BackStyle = VBLibrary.VB6BackStyleConstants.vb6Transparent
        Me.Label12.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label12.Location = New System.Drawing.Point(2, 23)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(31, 13)
        Me.Label12.TabIndex = 20
        Me.Label12.Text = "Tipo:"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'fraDocumento
        '
        Me.fraDocumento.BackColor = System.Drawing.SystemColors.Control
        Me.fraDocumento.Controls.Add(Me.mskValidaCPF)
        Me.fraDocumento.Controls.Add(Me.txtdsDespesa)
        Me.fraDocumento.Controls.Add(Me.cmbTpDocumento)
        Me.fraDocumento.Controls.Add(Me.txtNrDocumento)
        Me.fraDocumento.Controls.Add(Me.mskdtEmissao)
        Me.fraDocumento.Controls.Add(Me.txtValor)
        Me.fraDocumento.Controls.Add(Me.mskCdFornecedor)
        Me.fraDocumento.Controls.Add(Me.mskDtVencimento)
        Me.fraDocumento.Controls.Add(Me.txtNrSerie)
        Me.fraDocumento.Controls.Add(Me.txtnrAIDF)
        Me.fraDocumento.Controls.Add(Me.txtnrEletronica)
        Me.fraDocumento.Controls.Add(Me.Label1)
        Me.fraDocumento.Controls.Add(Me.lblFonteRecurso)
        Me.fraDocumento.Controls.Add(Me.Label11)
        Me.fraDocumento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraDocumento.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraDocumento.Location = New System.Drawing.Point(4, 121)
        Me.fraDocumento.Name = "fraDocumento"
        Me.fraDocumento.Size = New System.Drawing.Size(763, 198)
        Me.fraDocumento.TabIndex = 10
        Me.fraDocumento.TabStop = False
        Me.fraDocumento.Text = "Documento"
        '
        'mskValidaCPF
        '
        Me.mskValidaCPF.ConsiderNullAsZero = False
        Me.mskValidaCPF.Enabled = False
        Me.mskValidaCPF.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskValidaCPF.KeyPreview = True
        Me.mskValidaCPF.Location = New System.Drawing.Point(445, 57)
        Me.mskValidaCPF.MaxLength = 32767
        Me.mskValidaCPF.Name = "mskValidaCPF"
        Me.mskValidaCPF.Size = New System.Drawing.Size(55, 20)
        Me.mskValidaCPF.TabIndex = 26
        Me.mskValidaCPF.TabStop = False
        Me.mskValidaCPF.Visible = False
        '
        'txtdsDespesa
        '
        Me.txtdsDespesa.ConsiderNullAsZero = False
        Me.txtdsDespesa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtdsDespesa.KeyPreview = True
        Me.txtdsDespesa.Location = New System.Drawing.Point(125, 122)
        Me.txtdsDespesa.MaxLength = 2048
        Me.txtdsDespesa.MultiLine = True
        Me.txtdsDespesa.Name = "txtdsDespesa"
        Me.txtdsDespesa.Size = New System.Drawing.Size(630, 65)
        Me.txtdsDespesa.TabIndex = 19
        '
        'cmbTpDocumento
        '
        Me.cmbTpDocumento.BackColor = System.Drawing.Color.White
        Me.cmbTpDocumento.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbTpDocumento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbTpDocumento.Location = New System.Drawing.Point(125, 20)
        Me.cmbTpDocumento.Name = "cmbTpDocumento"
        Me.cmbTpDocumento.Size = New System.Drawing.Size(181, 21)
        Me.cmbTpDocumento.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cmbTpDocumento.TabIndex = 10
        '
        'txtNrDocumento
        '
        Me.txtNrDocumento.Caption = "Número:"
        Me.txtNrDocumento.ConsiderNullAsZero = False
        Me.txtNrDocumento.ConsiderNumberAsString = True
        Me.txtNrDocumento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNrDocumento.HelpButton = True
        Me.txtNrDocumento.KeyPreview = True
        Me.txtNrDocumento.Location = New System.Drawing.Point(314, 21)
        Me.txtNrDocumento.MaxLength = 12
        Me.txtNrDocumento.Name = "txtNrDocumento"
        Me.txtNrDocumento.Size = New System.Drawing.Size(192, 20)
        Me.txtNrDocumento.TabIndex = 11
        '
        'mskdtEmissao
        '
        Me.mskdtEmissao.Caption = "Data de Emissão:"
        Me.mskdtEmissao.ConsiderNullAsZero = False
        Me.mskdtEmissao.ConsiderNumberAsString = True
        Me.mskdtEmissao.DataType = SUControls.SUMaskDataType.Date
        Me.mskdtEmissao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtEmissao.HelpButton = True
        Me.mskdtEmissao.KeyPreview = True
        Me.mskdtEmissao.Location = New System.Drawing.Point(33, 72)
        Me.mskdtEmissao.Mask = "DD/MM/YYYY"
        Me.mskdtEmissao.Name = "mskdtEmissao"
        Me.mskdtEmissao.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskdtEmissao.Size = New System.Drawing.Size(192, 20)
        Me.mskdtEmissao.TabIndex = 13
        Me.mskdtEmissao.Version = SUControls.SUMaskButton.Mask2003
        '
        'txtValor
        '
        Me.txtValor.Alignment = SUControls.SUMaskAlignment.Right
        Me.txtValor.Caption = "Valor:"
        Me.txtValor.ConsiderNullAsZero = False
        Me.txtValor.ConsiderNumberAsString = True
        Me.txtValor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtValor.KeyPreview = True
        Me.txtValor.Location = New System.Drawing.Point(575, 97)
        Me.txtValor.MaxLength = 32767
        Me.txtValor.Name = "txtValor"
        Me.txtValor.Size = New System.Drawing.Size(180, 20)
        Me.txtValor.TabIndex = 18
        Me.txtValor.Tag = "N 13,2"
        '
        'mskCdFornecedor
        '
        Me.mskCdFornecedor.Caption = "Credor:"
        Me.mskCdFornecedor.ConsiderNullAsZero = False
        Me.mskCdFornecedor.ConsiderNumberAsString = True
        Me.mskCdFornecedor.DescriptionLength = 33
        Me.mskCdFornecedor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdFornecedor.HelpButton = True
        Me.mskCdFornecedor.KeyPreview = True
        Me.mskCdFornecedor.Location = New System.Drawing.Point(81, 47)
        Me.mskCdFornecedor.MaxLength = 32767
        Me.mskCdFornecedor.Name = "mskCdFornecedor"
        Me.mskCdFornecedor.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskCdFornecedor.Size = New System.Drawing.Size(479, 20)
        Me.mskCdFornecedor.TabIndex = 12
        '
        'mskDtVencimento
        '
        Me.mskDtVencimento.Caption = "Data de Vencimento:"
        Me.mskDtVencimento.ConsiderNullAsZero = False
        Me.mskDtVencimento.ConsiderNumberAsString = True
        Me.mskDtVencimento.DataType = SUControls.SUMaskDataType.Date
        Me.mskDtVencimento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtVencimento.HelpButton = True
        Me.mskDtVencimento.KeyPreview = True
        Me.mskDtVencimento.Location = New System.Drawing.Point(527, 9)
        Me.mskDtVencimento.Mask = "DD/MM/YYYY"
        Me.mskDtVencimento.Name = "mskDtVencimento"
        Me.mskDtVencimento.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskDtVencimento.Size = New System.Drawing.Size(208, 20)
        Me.mskDtVencimento.TabIndex = 14
        Me.mskDtVencimento.Version = SUControls.SUMaskButton.Mask2003
        Me.mskDtVencimento.Visible = False
        '
        'txtNrSerie
        '
        Me.txtNrSerie.Caption = "Número de Série:"
        Me.txtNrSerie.ConsiderNullAsZero = False
        Me.txtNrSerie.ConsiderNumberAsString = True
        Me.txtNrSerie.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNrSerie.KeyPreview = True
        Me.txtNrSerie.Location = New System.Drawing.Point(519, 35)
        Me.txtNrSerie.MaxLength = 12
        Me.txtNrSerie.Name = "txtNrSerie"
        Me.txtNrSerie.Size = New System.Drawing.Size(229, 20)
        Me.txtNrSerie.TabIndex = 15
        Me.txtNrSerie.Visible = False
        '
        'txtnrAIDF
        '
        Me.txtnrAIDF.Caption = "Número da AIDF:"
        Me.txtnrAIDF.ConsiderNullAsZero = False
        Me.txtnrAIDF.ConsiderNumberAsString = True
        Me.txtnrAIDF.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtnrAIDF.KeyPreview = True
        Me.txtnrAIDF.Location = New System.Drawing.Point(519, 69)
        Me.txtnrAIDF.MaxLength = 15
        Me.txtnrAIDF.Name = "txtnrAIDF"
        Me.txtnrAIDF.Size = New System.Drawing.Size(229, 20)
        Me.txtnrAIDF.TabIndex = 16
        Me.txtnrAIDF.Visible = False
        '
        'txtnrEletronica
        '
        Me.txtnrEletronica.Caption = "Chave de acesso NF-e:"
        Me.txtnrEletronica.ConsiderNullAsZero = False
        Me.txtnrEletronica.ConsiderNumberAsString = True
        Me.txtnrEletronica.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtnrEletronica.KeyPreview = True
        Me.txtnrEletronica.Location = New System.Drawing.Point(5, 97)
        Me.txtnrEletronica.MaxLength = 50
        Me.txtnrEletronica.Name = "txtnrEletronica"
        Me.txtnrEletronica.Size = New System.Drawing.Size(509, 20)
        Me.txtnrEletronica.TabIndex = 17
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.BackStyle = VBLibrary.VB6BackStyleConstants.vb6Transparent
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(5, 123)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(119, 13)
        Me.Label1.TabIndex = 25
        Me.Label1.Text = "Descrição da Despesa:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblFonteRecurso
        '
        Me.lblFonteRecurso.BackColor = System.Drawing.SystemColors.Control
        Me.lblFonteRecurso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFonteRecurso.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblFonteRecurso.Location = New System.Drawing.Point(164, 52)
        Me.lblFonteRecurso.Name = "lblFonteRecurso"
        Me.lblFonteRecurso.Size = New System.Drawing.Size(169, 13)
        Me.lblFonteRecurso.TabIndex = 22
        '
        'Label11
        '
        Me.Label11.BackColor = System.Drawing.SystemColors.Control
        Me.Label11.BackStyle = VBLibrary.VB6BackStyleConstants.vb6Transparent
        Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label11.Location = New System.Drawing.Point(89, 23)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(29, 13)
        Me.Label11.TabIndex = 24
        Me.Label11.Text = "Tipo:"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.TopRight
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
        SuButtonBarButton2.Default = True
        SuButtonBarButton2.Enabled = False
        SuButtonBarButton2.Text = "Exclui"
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
        Me.sbbButtonBar.Size = New System.Drawing.Size(772, 39)
        Me.sbbButtonBar.TabIndex = 0
        '
        'lbldsUnidadeGestora
        '
        Me.lbldsUnidadeGestora.BackColor = System.Drawing.SystemColors.Control
        Me.lbldsUnidadeGestora.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbldsUnidadeGestora.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbldsUnidadeGestora.Location = New System.Drawing.Point(158, 45)
        Me.lbldsUnidadeGestora.Name = "lbldsUnidadeGestora"
        Me.lbldsUnidadeGestora.Size = New System.Drawing.Size(253, 13)
        Me.lbldsUnidadeGestora.TabIndex = 23
        '
        'frmDoctoRecursoAntecipado
        '
        Me.AcceptButton = Me.sbbButtonBar
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.FixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(772, 323)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.mskcdUG)
        Me.Controls.Add(Me.mskDtMovimento)
        Me.Controls.Add(Me.fraEmpenho)
        Me.Controls.Add(Me.fraDocumento)
        Me.Controls.Add(Me.lbldsUnidadeGestora)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(218, 86)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.MinButton = False
        Me.MinimizeBox = False
        Me.Name = "frmDoctoRecursoAntecipado"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Documento Comprobatório de Recurso Antecipado"
        CType(Me.mskcdUG, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtMovimento, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraEmpenho.ResumeLayout(False)
        CType(Me.txtNrEmpenho, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdtAnoRestos, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SpndtAnoRestos, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskNrSubempenho, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtnrMovtoPrestacao, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraDocumento.ResumeLayout(False)
        CType(Me.mskValidaCPF, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtdsDespesa, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNrDocumento, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdtEmissao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtValor, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCdFornecedor, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtVencimento, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNrSerie, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtnrAIDF, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtnrEletronica, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
