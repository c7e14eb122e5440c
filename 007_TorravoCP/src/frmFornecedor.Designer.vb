Partial Class frmFornecedor
    Inherits SUControls.SUForm

    'OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SuGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SuGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton5 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmFornecedor))
        Dim SuButtonBarButton6 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton7 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton8 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton9 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton10 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton11 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.fraAptoReceberRecursos = New SUControls.SUFrame()
        Me.optAptoReceberRecursos_000 = New SUControls.SUOptionButton()
        Me.optAptoReceberRecursos_001 = New SUControls.SUOptionButton()
        Me.cboIdTipoFornecimento = New SUControls.SUComboBox()
        Me.Frame3D3 = New SUControls.SUFrame()
        Me.mskcdCredorInicial = New SUControls.SUMask()
        Me.mskcdCredorFinal = New SUControls.SUMask()
        Me.Frame3D2 = New SUControls.SUFrame()
        Me.optOpcao_001 = New SUControls.SUOptionButton()
        Me.optOpcao_000 = New SUControls.SUOptionButton()
        Me.cmdOK = New SUControls.SUCommandButton()
        Me.cmdCancela = New SUControls.SUCommandButton()
        Me.mskcdCI = New SUControls.SUMask()
        Me.msknrPis = New SUControls.SUMask()
        Me.fraCBO = New SUControls.SUFrame()
        Me.mskcdCargoCBO = New SUControls.SUMask()
        Me.mskcdGrupoCBO = New SUControls.SUMask()
        Me.txtNrInscricaoMunicipal = New SUControls.SUMask()
        Me.Frame3D1 = New SUControls.SUFrame()
        Me.trgContaCorrente = New SUControls.SUGrid()
        Me.mskCdAtividade = New SUControls.SUMask()
        Me.txtnmContato = New SUControls.SUMask()
        Me.txtnrFax = New SUControls.SUMask()
        Me.txtnrTelefone = New SUControls.SUMask()
        Me.txtDsEnderecoInternet = New SUControls.SUMask()
        Me.mskcdLogradouro = New SUControls.SUMask()
        Me.txtnrInscricaoEstadual = New SUControls.SUMask()
        Me.txtNmFantasia = New SUControls.SUMask()
        Me.msknrDocumento = New SUControls.SUMask()
        Me.cbotpFornecedor = New SUControls.SUComboBox()
        Me.txtnmFornecedor = New SUControls.SUMask()
        Me.mskcdFornecedor = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.mskCdNaturezaCredito = New SUControls.SUMask()
        Me.panLogradouro = New SUControls.SUPictureBox()
        Me.txtnrLogradouro = New SUControls.SUMask()
        Me.msknrSegmento = New SUControls.SUMask()
        Me.lblUFLogradouro = New SUControls.SULabel()
        Me.lblnmCidadeLogradouro = New SUControls.SULabel()
        Me.Label1 = New SUControls.SULabel()
        Me.Label8 = New SUControls.SULabel()
        Me.Label11 = New SUControls.SULabel()
        Me.lblnmBairro = New SUControls.SULabel()
        Me.lblcdCep = New SUControls.SULabel()
        Me.Label3 = New SUControls.SULabel()
        Me.panLocalExtra = New SUControls.SUPictureBox()
        Me.msknrCepLocalExtra = New SUControls.SUMask()
        Me.txtnrLogradouroLocalExtra = New SUControls.SUMask()
        Me.txtnmLogradouroLocalExtra = New SUControls.SUMask()
        Me.txtnmBairroLocalExtra = New SUControls.SUMask()
        Me.txtsgUnidadeLocalExtra = New SUControls.SUMask()
        Me.txtnmCidadeLocalExtra = New SUControls.SUMask()
        Me.lblTiFornecimento = New SUControls.SULabel()
        Me.lblTipoCredor = New SUControls.SULabel()
        Me.cboTipoInstituicaoCredora = New SUControls.SUComboBox()
        Me.lblTipoInstituicaoCredora = New SUControls.SULabel()
        Me.fraImpressao = New SUControls.SUFrame()
        Me.fraAptoReceberRecursos.SuspendLayout()
        Me.Frame3D3.SuspendLayout()
        CType(Me.mskcdCredorInicial, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdCredorFinal, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame3D2.SuspendLayout()
        CType(Me.mskcdCI, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.msknrPis, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraCBO.SuspendLayout()
        CType(Me.mskcdCargoCBO, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdGrupoCBO, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNrInscricaoMunicipal, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame3D1.SuspendLayout()
        CType(Me.trgContaCorrente, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCdAtividade, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtnmContato, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtnrFax, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtnrTelefone, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtDsEnderecoInternet, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdLogradouro, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtnrInscricaoEstadual, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNmFantasia, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.msknrDocumento, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtnmFornecedor, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdFornecedor, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCdNaturezaCredito, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.panLogradouro, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panLogradouro.SuspendLayout()
        CType(Me.txtnrLogradouro, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.msknrSegmento, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.panLocalExtra, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panLocalExtra.SuspendLayout()
        CType(Me.msknrCepLocalExtra, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtnrLogradouroLocalExtra, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtnmLogradouroLocalExtra, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtnmBairroLocalExtra, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtsgUnidadeLocalExtra, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtnmCidadeLocalExtra, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraImpressao.SuspendLayout()
        Me.SuspendLayout()
        '
        'fraAptoReceberRecursos
        '
        Me.fraAptoReceberRecursos.BackColor = System.Drawing.SystemColors.Control
        Me.fraAptoReceberRecursos.Controls.Add(Me.optAptoReceberRecursos_000)
        Me.fraAptoReceberRecursos.Controls.Add(Me.optAptoReceberRecursos_001)
        Me.fraAptoReceberRecursos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraAptoReceberRecursos.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraAptoReceberRecursos.Location = New System.Drawing.Point(7, 350)
        Me.fraAptoReceberRecursos.Name = "fraAptoReceberRecursos"
        Me.fraAptoReceberRecursos.Size = New System.Drawing.Size(379, 41)
        Me.fraAptoReceberRecursos.TabIndex = 20
        Me.fraAptoReceberRecursos.TabStop = False
        Me.fraAptoReceberRecursos.Text = "Apto a receber recursos antecipados"
        '
        'optAptoReceberRecursos_000
        '
        Me.optAptoReceberRecursos_000.BackColor = System.Drawing.SystemColors.Control
        Me.optAptoReceberRecursos_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optAptoReceberRecursos_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optAptoReceberRecursos_000.Location = New System.Drawing.Point(8, 16)
        Me.optAptoReceberRecursos_000.Name = "optAptoReceberRecursos_000"
        Me.optAptoReceberRecursos_000.Size = New System.Drawing.Size(51, 18)
        Me.optAptoReceberRecursos_000.TabIndex = 29
        Me.optAptoReceberRecursos_000.TabStop = True
        Me.optAptoReceberRecursos_000.Text = "&Não"
        Me.optAptoReceberRecursos_000.UseVisualStyleBackColor = False
        '
        'optAptoReceberRecursos_001
        '
        Me.optAptoReceberRecursos_001.BackColor = System.Drawing.SystemColors.Control
        Me.optAptoReceberRecursos_001.Checked = True
        Me.optAptoReceberRecursos_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optAptoReceberRecursos_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optAptoReceberRecursos_001.Location = New System.Drawing.Point(108, 16)
        Me.optAptoReceberRecursos_001.Name = "optAptoReceberRecursos_001"
        Me.optAptoReceberRecursos_001.Size = New System.Drawing.Size(47, 15)
        Me.optAptoReceberRecursos_001.TabIndex = 30
        Me.optAptoReceberRecursos_001.TabStop = True
        Me.optAptoReceberRecursos_001.Text = "&Sim"
        Me.optAptoReceberRecursos_001.UseVisualStyleBackColor = False
        '
        'cboIdTipoFornecimento
        '
        Me.cboIdTipoFornecimento.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboIdTipoFornecimento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboIdTipoFornecimento.Location = New System.Drawing.Point(108, 323)
        Me.cboIdTipoFornecimento.Name = "cboIdTipoFornecimento"
        Me.cboIdTipoFornecimento.Size = New System.Drawing.Size(101, 21)
        Me.cboIdTipoFornecimento.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboIdTipoFornecimento.TabIndex = 18
        '
        'Frame3D3
        '
        Me.Frame3D3.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3D3.Controls.Add(Me.mskcdCredorInicial)
        Me.Frame3D3.Controls.Add(Me.mskcdCredorFinal)
        Me.Frame3D3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3D3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3D3.Location = New System.Drawing.Point(6, 14)
        Me.Frame3D3.Name = "Frame3D3"
        Me.Frame3D3.Size = New System.Drawing.Size(201, 47)
        Me.Frame3D3.TabIndex = 34
        Me.Frame3D3.TabStop = False
        Me.Frame3D3.Text = "Credor"
        '
        'mskcdCredorInicial
        '
        Me.mskcdCredorInicial.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskcdCredorInicial.Caption = "Inicial:"
        Me.mskcdCredorInicial.ConsiderNullAsZero = False
        Me.mskcdCredorInicial.ConsiderNumberAsString = True
        Me.mskcdCredorInicial.DataType = SUControls.SUMaskDataType.Int
        Me.mskcdCredorInicial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdCredorInicial.KeyPreview = True
        Me.mskcdCredorInicial.Location = New System.Drawing.Point(16, 20)
        Me.mskcdCredorInicial.Mask = "#####"
        Me.mskcdCredorInicial.Name = "mskcdCredorInicial"
        Me.mskcdCredorInicial.Scrollbars = SUControls.SUMaskScrollbars.Int
        Me.mskcdCredorInicial.Size = New System.Drawing.Size(89, 20)
        Me.mskcdCredorInicial.TabIndex = 34
        '
        'mskcdCredorFinal
        '
        Me.mskcdCredorFinal.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskcdCredorFinal.Caption = "Final:"
        Me.mskcdCredorFinal.ConsiderNullAsZero = False
        Me.mskcdCredorFinal.ConsiderNumberAsString = True
        Me.mskcdCredorFinal.DataType = SUControls.SUMaskDataType.Int
        Me.mskcdCredorFinal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdCredorFinal.KeyPreview = True
        Me.mskcdCredorFinal.Location = New System.Drawing.Point(108, 20)
        Me.mskcdCredorFinal.Mask = "#####"
        Me.mskcdCredorFinal.Name = "mskcdCredorFinal"
        Me.mskcdCredorFinal.Scrollbars = SUControls.SUMaskScrollbars.Int
        Me.mskcdCredorFinal.Size = New System.Drawing.Size(85, 20)
        Me.mskcdCredorFinal.TabIndex = 35
        '
        'Frame3D2
        '
        Me.Frame3D2.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3D2.Controls.Add(Me.optOpcao_001)
        Me.Frame3D2.Controls.Add(Me.optOpcao_000)
        Me.Frame3D2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3D2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3D2.Location = New System.Drawing.Point(6, 65)
        Me.Frame3D2.Name = "Frame3D2"
        Me.Frame3D2.Size = New System.Drawing.Size(201, 47)
        Me.Frame3D2.TabIndex = 36
        Me.Frame3D2.TabStop = False
        Me.Frame3D2.Text = "Ordenação"
        '
        'optOpcao_001
        '
        Me.optOpcao_001.BackColor = System.Drawing.SystemColors.Control
        Me.optOpcao_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optOpcao_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optOpcao_001.Location = New System.Drawing.Point(128, 20)
        Me.optOpcao_001.Name = "optOpcao_001"
        Me.optOpcao_001.Size = New System.Drawing.Size(63, 18)
        Me.optOpcao_001.TabIndex = 37
        Me.optOpcao_001.Text = "&Nome"
        Me.optOpcao_001.UseVisualStyleBackColor = False
        '
        'optOpcao_000
        '
        Me.optOpcao_000.BackColor = System.Drawing.SystemColors.Control
        Me.optOpcao_000.Checked = True
        Me.optOpcao_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optOpcao_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optOpcao_000.Location = New System.Drawing.Point(28, 20)
        Me.optOpcao_000.Name = "optOpcao_000"
        Me.optOpcao_000.Size = New System.Drawing.Size(67, 18)
        Me.optOpcao_000.TabIndex = 36
        Me.optOpcao_000.TabStop = True
        Me.optOpcao_000.Text = "Có&digo"
        Me.optOpcao_000.UseVisualStyleBackColor = False
        '
        'cmdOK
        '
        Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOK.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOK.Location = New System.Drawing.Point(6, 127)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(81, 23)
        Me.cmdOK.TabIndex = 38
        Me.cmdOK.Text = "&OK"
        Me.cmdOK.UseVisualStyleBackColor = False
        '
        'cmdCancela
        '
        Me.cmdCancela.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancela.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancela.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancela.Location = New System.Drawing.Point(126, 127)
        Me.cmdCancela.Name = "cmdCancela"
        Me.cmdCancela.Size = New System.Drawing.Size(81, 23)
        Me.cmdCancela.TabIndex = 39
        Me.cmdCancela.Text = "Ca&ncela"
        Me.cmdCancela.UseVisualStyleBackColor = False
        '
        'mskcdCI
        '
        Me.mskcdCI.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskcdCI.Caption = "Contribuição Individual para o INSS:"
        Me.mskcdCI.ConsiderNullAsZero = False
        Me.mskcdCI.ConsiderNumberAsString = True
        Me.mskcdCI.DataType = SUControls.SUMaskDataType.Int
        Me.mskcdCI.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdCI.KeyPreview = True
        Me.mskcdCI.Location = New System.Drawing.Point(238, 271)
        Me.mskcdCI.Mask = "###########"
        Me.mskcdCI.Name = "mskcdCI"
        Me.mskcdCI.Scrollbars = SUControls.SUMaskScrollbars.Int
        Me.mskcdCI.Size = New System.Drawing.Size(288, 20)
        Me.mskcdCI.TabIndex = 16
        '
        'msknrPis
        '
        Me.msknrPis.Alignment = SUControls.SUMaskAlignment.Right
        Me.msknrPis.Caption = "Pis/Pasep:"
        Me.msknrPis.ConsiderNullAsZero = False
        Me.msknrPis.ConsiderNumberAsString = True
        Me.msknrPis.DataType = SUControls.SUMaskDataType.Int
        Me.msknrPis.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.msknrPis.KeyPreview = True
        Me.msknrPis.Location = New System.Drawing.Point(48, 271)
        Me.msknrPis.Mask = "###########"
        Me.msknrPis.Name = "msknrPis"
        Me.msknrPis.Scrollbars = SUControls.SUMaskScrollbars.Int
        Me.msknrPis.Size = New System.Drawing.Size(153, 20)
        Me.msknrPis.TabIndex = 15
        '
        'fraCBO
        '
        Me.fraCBO.BackColor = System.Drawing.SystemColors.Control
        Me.fraCBO.Controls.Add(Me.mskcdCargoCBO)
        Me.fraCBO.Controls.Add(Me.mskcdGrupoCBO)
        Me.fraCBO.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraCBO.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraCBO.Location = New System.Drawing.Point(392, 350)
        Me.fraCBO.Name = "fraCBO"
        Me.fraCBO.Size = New System.Drawing.Size(387, 41)
        Me.fraCBO.TabIndex = 21
        Me.fraCBO.TabStop = False
        Me.fraCBO.Text = "C.B.O."
        '
        'mskcdCargoCBO
        '
        Me.mskcdCargoCBO.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskcdCargoCBO.Caption = "Cargo:"
        Me.mskcdCargoCBO.ConsiderNullAsZero = False
        Me.mskcdCargoCBO.ConsiderNumberAsString = True
        Me.mskcdCargoCBO.DataType = SUControls.SUMaskDataType.Int
        Me.mskcdCargoCBO.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdCargoCBO.KeyPreview = True
        Me.mskcdCargoCBO.Location = New System.Drawing.Point(92, 16)
        Me.mskcdCargoCBO.Mask = "##"
        Me.mskcdCargoCBO.Name = "mskcdCargoCBO"
        Me.mskcdCargoCBO.Scrollbars = SUControls.SUMaskScrollbars.Int
        Me.mskcdCargoCBO.Size = New System.Drawing.Size(61, 20)
        Me.mskcdCargoCBO.TabIndex = 27
        '
        'mskcdGrupoCBO
        '
        Me.mskcdGrupoCBO.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskcdGrupoCBO.Caption = "Grupo:"
        Me.mskcdGrupoCBO.ConsiderNullAsZero = False
        Me.mskcdGrupoCBO.ConsiderNumberAsString = True
        Me.mskcdGrupoCBO.DataType = SUControls.SUMaskDataType.Int
        Me.mskcdGrupoCBO.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdGrupoCBO.KeyPreview = True
        Me.mskcdGrupoCBO.Location = New System.Drawing.Point(8, 16)
        Me.mskcdGrupoCBO.Mask = "####"
        Me.mskcdGrupoCBO.Name = "mskcdGrupoCBO"
        Me.mskcdGrupoCBO.Scrollbars = SUControls.SUMaskScrollbars.Int
        Me.mskcdGrupoCBO.Size = New System.Drawing.Size(77, 20)
        Me.mskcdGrupoCBO.TabIndex = 26
        '
        'txtNrInscricaoMunicipal
        '
        Me.txtNrInscricaoMunicipal.Caption = "Inscr. Municipal:"
        Me.txtNrInscricaoMunicipal.ConsiderNullAsZero = False
        Me.txtNrInscricaoMunicipal.ConsiderNumberAsString = True
        Me.txtNrInscricaoMunicipal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNrInscricaoMunicipal.KeyPreview = True
        Me.txtNrInscricaoMunicipal.Location = New System.Drawing.Point(532, 67)
        Me.txtNrInscricaoMunicipal.MaxLength = 16
        Me.txtNrInscricaoMunicipal.Name = "txtNrInscricaoMunicipal"
        Me.txtNrInscricaoMunicipal.Size = New System.Drawing.Size(247, 20)
        Me.txtNrInscricaoMunicipal.TabIndex = 3
        '
        'Frame3D1
        '
        Me.Frame3D1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3D1.Controls.Add(Me.trgContaCorrente)
        Me.Frame3D1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3D1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3D1.Location = New System.Drawing.Point(7, 392)
        Me.Frame3D1.Name = "Frame3D1"
        Me.Frame3D1.Size = New System.Drawing.Size(772, 144)
        Me.Frame3D1.TabIndex = 22
        Me.Frame3D1.TabStop = False
        Me.Frame3D1.Text = "Conta Bancária"
        '
        'trgContaCorrente
        '
        Me.trgContaCorrente.AutoRedraw = True
        Me.trgContaCorrente.Editable = True
        Me.trgContaCorrente.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgContaCorrente.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgContaCorrente.KeyPreview = True
        SuGridColumn1.Alignment = SUControls.SUGridAlignment.Right
        SuGridColumn1.DataType = SUControls.SUGridColumnDataType.Int
        SuGridColumn1.Editable = True
        SuGridColumn1.Header = "Colunas"
        SuGridColumn1.HelpButton = True
        SuGridColumn1.LeaveIfEmpty = True
        SuGridColumn1.LeaveIfZero = True
        SuGridColumn1.Length = 0
        SuGridColumn1.Mask = "####"
        SuGridColumn1.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn1.VListStyle = 0
        SuGridColumn1.Width = 8
        SuGridColumn1.ZeroIsValid = False
        SuGridLayout1.Columns.Add(SuGridColumn1)
        Me.trgContaCorrente.Layouts.Add(SuGridLayout1)
        Me.trgContaCorrente.LineInsertType = SUControls.SUGridLineInsertType.Position
        Me.trgContaCorrente.Location = New System.Drawing.Point(8, 13)
        Me.trgContaCorrente.Name = "trgContaCorrente"
        Me.trgContaCorrente.RemoveEmptyRowOnExit = True
        Me.trgContaCorrente.Size = New System.Drawing.Size(758, 124)
        Me.trgContaCorrente.TabIndex = 33
        '
        'mskCdAtividade
        '
        Me.mskCdAtividade.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskCdAtividade.Caption = "Atividade:"
        Me.mskCdAtividade.ConsiderNullAsZero = False
        Me.mskCdAtividade.ConsiderNumberAsString = True
        Me.mskCdAtividade.DataType = SUControls.SUMaskDataType.Int
        Me.mskCdAtividade.DescriptionLength = CType(20, Short)
        Me.mskCdAtividade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdAtividade.HelpButton = True
        Me.mskCdAtividade.KeyPreview = True
        Me.mskCdAtividade.Location = New System.Drawing.Point(343, 248)
        Me.mskCdAtividade.Mask = "###"
        Me.mskCdAtividade.Name = "mskCdAtividade"
        Me.mskCdAtividade.Scrollbars = SUControls.SUMaskScrollbars.Int
        Me.mskCdAtividade.Size = New System.Drawing.Size(330, 20)
        Me.mskCdAtividade.TabIndex = 14
        '
        'txtnmContato
        '
        Me.txtnmContato.Caption = "Contato:"
        Me.txtnmContato.ConsiderNullAsZero = False
        Me.txtnmContato.ConsiderNumberAsString = True
        Me.txtnmContato.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtnmContato.KeyPreview = True
        Me.txtnmContato.Location = New System.Drawing.Point(60, 248)
        Me.txtnmContato.MaxLength = 20
        Me.txtnmContato.Name = "txtnmContato"
        Me.txtnmContato.Size = New System.Drawing.Size(217, 20)
        Me.txtnmContato.TabIndex = 13
        '
        'txtnrFax
        '
        Me.txtnrFax.Caption = "Telefone 2:"
        Me.txtnrFax.ConsiderNullAsZero = False
        Me.txtnrFax.ConsiderNumberAsString = True
        Me.txtnrFax.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtnrFax.KeyPreview = True
        Me.txtnrFax.Location = New System.Drawing.Point(336, 203)
        Me.txtnrFax.MaxLength = 16
        Me.txtnrFax.Name = "txtnrFax"
        Me.txtnrFax.Size = New System.Drawing.Size(190, 20)
        Me.txtnrFax.TabIndex = 11
        '
        'txtnrTelefone
        '
        Me.txtnrTelefone.Caption = "Telefone 1:"
        Me.txtnrTelefone.ConsiderNullAsZero = False
        Me.txtnrTelefone.ConsiderNumberAsString = True
        Me.txtnrTelefone.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtnrTelefone.KeyPreview = True
        Me.txtnrTelefone.Location = New System.Drawing.Point(44, 203)
        Me.txtnrTelefone.MaxLength = 16
        Me.txtnrTelefone.Name = "txtnrTelefone"
        Me.txtnrTelefone.Size = New System.Drawing.Size(233, 20)
        Me.txtnrTelefone.TabIndex = 10
        '
        'txtDsEnderecoInternet
        '
        Me.txtDsEnderecoInternet.Caption = "Correio Eletrônico:"
        Me.txtDsEnderecoInternet.ConsiderNullAsZero = False
        Me.txtDsEnderecoInternet.ConsiderNumberAsString = True
        Me.txtDsEnderecoInternet.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDsEnderecoInternet.KeyPreview = True
        Me.txtDsEnderecoInternet.Location = New System.Drawing.Point(12, 225)
        Me.txtDsEnderecoInternet.MaxLength = 50
        Me.txtDsEnderecoInternet.Name = "txtDsEnderecoInternet"
        Me.txtDsEnderecoInternet.Size = New System.Drawing.Size(514, 20)
        Me.txtDsEnderecoInternet.TabIndex = 12
        '
        'mskcdLogradouro
        '
        Me.mskcdLogradouro.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskcdLogradouro.Caption = "Logradouro:"
        Me.mskcdLogradouro.ConsiderNullAsZero = False
        Me.mskcdLogradouro.ConsiderNumberAsString = True
        Me.mskcdLogradouro.DataType = SUControls.SUMaskDataType.Int
        Me.mskcdLogradouro.DescriptionLength = CType(45, Short)
        Me.mskcdLogradouro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdLogradouro.HelpButton = True
        Me.mskcdLogradouro.KeyPreview = True
        Me.mskcdLogradouro.Location = New System.Drawing.Point(40, 113)
        Me.mskcdLogradouro.Mask = "######"
        Me.mskcdLogradouro.Name = "mskcdLogradouro"
        Me.mskcdLogradouro.Scrollbars = SUControls.SUMaskScrollbars.Int
        Me.mskcdLogradouro.Size = New System.Drawing.Size(640, 20)
        Me.mskcdLogradouro.TabIndex = 7
        '
        'txtnrInscricaoEstadual
        '
        Me.txtnrInscricaoEstadual.Caption = "Inscr. Estadual:"
        Me.txtnrInscricaoEstadual.ConsiderNullAsZero = False
        Me.txtnrInscricaoEstadual.ConsiderNumberAsString = True
        Me.txtnrInscricaoEstadual.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtnrInscricaoEstadual.KeyPreview = True
        Me.txtnrInscricaoEstadual.Location = New System.Drawing.Point(536, 89)
        Me.txtnrInscricaoEstadual.MaxLength = 25
        Me.txtnrInscricaoEstadual.Name = "txtnrInscricaoEstadual"
        Me.txtnrInscricaoEstadual.Size = New System.Drawing.Size(243, 20)
        Me.txtnrInscricaoEstadual.TabIndex = 6
        '
        'txtNmFantasia
        '
        Me.txtNmFantasia.Caption = "Nome de Fantasia:"
        Me.txtNmFantasia.ConsiderNullAsZero = False
        Me.txtNmFantasia.ConsiderNumberAsString = True
        Me.txtNmFantasia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNmFantasia.KeyPreview = True
        Me.txtNmFantasia.Location = New System.Drawing.Point(8, 67)
        Me.txtNmFantasia.MaxLength = 30
        Me.txtNmFantasia.Name = "txtNmFantasia"
        Me.txtNmFantasia.Size = New System.Drawing.Size(518, 20)
        Me.txtNmFantasia.TabIndex = 2
        '
        'msknrDocumento
        '
        Me.msknrDocumento.Caption = "Docto:"
        Me.msknrDocumento.ConsiderNullAsZero = False
        Me.msknrDocumento.ConsiderNumberAsString = True
        Me.msknrDocumento.DataType = SUControls.SUMaskDataType.Int
        Me.msknrDocumento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.msknrDocumento.KeyPreview = True
        Me.msknrDocumento.Location = New System.Drawing.Point(359, 89)
        Me.msknrDocumento.Mask = "0"
        Me.msknrDocumento.Name = "msknrDocumento"
        Me.msknrDocumento.Size = New System.Drawing.Size(167, 20)
        Me.msknrDocumento.TabIndex = 5
        Me.msknrDocumento.ThousandDelimiter = True
        '
        'cbotpFornecedor
        '
        Me.cbotpFornecedor.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbotpFornecedor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbotpFornecedor.Location = New System.Drawing.Point(108, 89)
        Me.cbotpFornecedor.Name = "cbotpFornecedor"
        Me.cbotpFornecedor.Size = New System.Drawing.Size(221, 21)
        Me.cbotpFornecedor.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cbotpFornecedor.TabIndex = 4
        '
        'txtnmFornecedor
        '
        Me.txtnmFornecedor.Caption = "Nome:"
        Me.txtnmFornecedor.ConsiderNullAsZero = False
        Me.txtnmFornecedor.ConsiderNumberAsString = True
        Me.txtnmFornecedor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtnmFornecedor.KeyPreview = True
        Me.txtnmFornecedor.Location = New System.Drawing.Point(178, 44)
        Me.txtnmFornecedor.MaxLength = 50
        Me.txtnmFornecedor.Name = "txtnmFornecedor"
        Me.txtnmFornecedor.Size = New System.Drawing.Size(601, 20)
        Me.txtnmFornecedor.TabIndex = 1
        Me.txtnmFornecedor.Text = " "
        '
        'mskcdFornecedor
        '
        Me.mskcdFornecedor.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskcdFornecedor.Caption = "Credor:"
        Me.mskcdFornecedor.ConsiderNullAsZero = False
        Me.mskcdFornecedor.ConsiderNumberAsString = True
        Me.mskcdFornecedor.DataType = SUControls.SUMaskDataType.Int
        Me.mskcdFornecedor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdFornecedor.HelpButton = True
        Me.mskcdFornecedor.KeyPreview = True
        Me.mskcdFornecedor.Location = New System.Drawing.Point(64, 44)
        Me.mskcdFornecedor.Mask = "#####"
        Me.mskcdFornecedor.Name = "mskcdFornecedor"
        Me.mskcdFornecedor.Scrollbars = SUControls.SUMaskScrollbars.Int
        Me.mskcdFornecedor.Size = New System.Drawing.Size(108, 20)
        Me.mskcdFornecedor.TabIndex = 0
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
        SuButtonBarButton3.AccessKey = "I"
        SuButtonBarButton3.CausesValidation = False
        SuButtonBarButton3.Default = True
        SuButtonBarButton3.SeparatorAfter = True
        SuButtonBarButton3.Text = "Imprime"
        SuButtonBarButton4.AccessKey = "L"
        SuButtonBarButton4.CausesValidation = False
        SuButtonBarButton4.Default = True
        SuButtonBarButton4.SeparatorAfter = True
        SuButtonBarButton4.Text = "Limpa"
        SuButtonBarButton5.AccessKey = "V"
        SuButtonBarButton5.CausesValidation = False
        SuButtonBarButton5.Picture = CType(resources.GetObject("SuButtonBarButton5.Picture"), System.Drawing.Image)
        SuButtonBarButton5.Text = "Atividade do Credor"
        SuButtonBarButton6.AccessKey = "B"
        SuButtonBarButton6.CausesValidation = False
        SuButtonBarButton6.Picture = CType(resources.GetObject("SuButtonBarButton6.Picture"), System.Drawing.Image)
        SuButtonBarButton6.Text = "Banco e Agência"
        SuButtonBarButton7.AccessKey = "D"
        SuButtonBarButton7.CausesValidation = False
        SuButtonBarButton7.Picture = CType(resources.GetObject("SuButtonBarButton7.Picture"), System.Drawing.Image)
        SuButtonBarButton7.Text = "Logradouro"
        SuButtonBarButton8.AccessKey = "T"
        SuButtonBarButton8.CausesValidation = False
        SuButtonBarButton8.Picture = CType(resources.GetObject("SuButtonBarButton8.Picture"), System.Drawing.Image)
        SuButtonBarButton8.Text = "Tipo de Conta Corrente"
        SuButtonBarButton9.AccessKey = "N"
        SuButtonBarButton9.CausesValidation = False
        SuButtonBarButton9.Picture = CType(resources.GetObject("SuButtonBarButton9.Picture"), System.Drawing.Image)
        SuButtonBarButton9.Text = "Tipo de Fornecimento/Natureza do Crédito"
        SuButtonBarButton10.AccessKey = "BL"
        SuButtonBarButton10.CausesValidation = False
        SuButtonBarButton10.Enabled = False
        SuButtonBarButton10.Picture = CType(resources.GetObject("SuButtonBarButton10.Picture"), System.Drawing.Image)
        SuButtonBarButton10.SeparatorAfter = True
        SuButtonBarButton10.Text = "Bloqueia Credor"
        SuButtonBarButton11.AccessKey = "DB"
        SuButtonBarButton11.CausesValidation = False
        SuButtonBarButton11.Enabled = False
        SuButtonBarButton11.Picture = CType(resources.GetObject("SuButtonBarButton11.Picture"), System.Drawing.Image)
        SuButtonBarButton11.SeparatorAfter = True
        SuButtonBarButton11.Text = "Desbloqueia Credor"
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton3)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton4)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton5)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton6)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton7)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton8)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton9)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton10)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton11)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(784, 39)
        Me.sbbButtonBar.TabIndex = 42
        '
        'mskCdNaturezaCredito
        '
        Me.mskCdNaturezaCredito.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskCdNaturezaCredito.Caption = "Tipo de Fornecimento/Natureza do Crédito:"
        Me.mskCdNaturezaCredito.ConsiderNullAsZero = False
        Me.mskCdNaturezaCredito.ConsiderNumberAsString = True
        Me.mskCdNaturezaCredito.DataType = SUControls.SUMaskDataType.Int
        Me.mskCdNaturezaCredito.DescriptionLength = CType(20, Short)
        Me.mskCdNaturezaCredito.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdNaturezaCredito.HelpButton = True
        Me.mskCdNaturezaCredito.KeyPreview = True
        Me.mskCdNaturezaCredito.Location = New System.Drawing.Point(273, 323)
        Me.mskCdNaturezaCredito.Mask = "####"
        Me.mskCdNaturezaCredito.Name = "mskCdNaturezaCredito"
        Me.mskCdNaturezaCredito.Size = New System.Drawing.Size(500, 20)
        Me.mskCdNaturezaCredito.TabIndex = 19
        '
        'panLogradouro
        '
        Me.panLogradouro.BackColor = System.Drawing.SystemColors.Control
        Me.panLogradouro.BorderStyle = VBLibrary.VB6BorderStyleConstants.None
        Me.panLogradouro.Controls.Add(Me.txtnrLogradouro)
        Me.panLogradouro.Controls.Add(Me.msknrSegmento)
        Me.panLogradouro.Controls.Add(Me.lblUFLogradouro)
        Me.panLogradouro.Controls.Add(Me.lblnmCidadeLogradouro)
        Me.panLogradouro.Controls.Add(Me.Label1)
        Me.panLogradouro.Controls.Add(Me.Label8)
        Me.panLogradouro.Controls.Add(Me.Label11)
        Me.panLogradouro.Controls.Add(Me.lblnmBairro)
        Me.panLogradouro.Controls.Add(Me.lblcdCep)
        Me.panLogradouro.Controls.Add(Me.Label3)
        Me.panLogradouro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.panLogradouro.ForeColor = System.Drawing.SystemColors.Control
        Me.panLogradouro.Location = New System.Drawing.Point(48, 135)
        Me.panLogradouro.Name = "panLogradouro"
        Me.panLogradouro.Size = New System.Drawing.Size(733, 67)
        Me.panLogradouro.TabIndex = 9
        '
        'txtnrLogradouro
        '
        Me.txtnrLogradouro.Alignment = SUControls.SUMaskAlignment.Right
        Me.txtnrLogradouro.Caption = "Número:"
        Me.txtnrLogradouro.ConsiderNullAsZero = False
        Me.txtnrLogradouro.ConsiderNumberAsString = True
        Me.txtnrLogradouro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtnrLogradouro.KeyPreview = True
        Me.txtnrLogradouro.Location = New System.Drawing.Point(524, 0)
        Me.txtnrLogradouro.MaxLength = 8
        Me.txtnrLogradouro.Name = "txtnrLogradouro"
        Me.txtnrLogradouro.Size = New System.Drawing.Size(113, 20)
        Me.txtnrLogradouro.TabIndex = 17
        '
        'msknrSegmento
        '
        Me.msknrSegmento.Alignment = SUControls.SUMaskAlignment.Right
        Me.msknrSegmento.Caption = "Segmento:"
        Me.msknrSegmento.ConsiderNullAsZero = False
        Me.msknrSegmento.ConsiderNumberAsString = True
        Me.msknrSegmento.DataType = SUControls.SUMaskDataType.Int
        Me.msknrSegmento.DescriptionLength = CType(25, Short)
        Me.msknrSegmento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.msknrSegmento.HelpButton = True
        Me.msknrSegmento.KeyPreview = True
        Me.msknrSegmento.Location = New System.Drawing.Point(34, 0)
        Me.msknrSegmento.Mask = "##"
        Me.msknrSegmento.Name = "msknrSegmento"
        Me.msknrSegmento.Scrollbars = SUControls.SUMaskScrollbars.Int
        Me.msknrSegmento.Size = New System.Drawing.Size(412, 20)
        Me.msknrSegmento.TabIndex = 16
        '
        'lblUFLogradouro
        '
        Me.lblUFLogradouro.BackColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.lblUFLogradouro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblUFLogradouro.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblUFLogradouro.Location = New System.Drawing.Point(436, 46)
        Me.lblUFLogradouro.Name = "lblUFLogradouro"
        Me.lblUFLogradouro.Size = New System.Drawing.Size(47, 13)
        Me.lblUFLogradouro.TabIndex = 56
        '
        'lblnmCidadeLogradouro
        '
        Me.lblnmCidadeLogradouro.BackColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.lblnmCidadeLogradouro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblnmCidadeLogradouro.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblnmCidadeLogradouro.Location = New System.Drawing.Point(94, 45)
        Me.lblnmCidadeLogradouro.Name = "lblnmCidadeLogradouro"
        Me.lblnmCidadeLogradouro.Size = New System.Drawing.Size(310, 13)
        Me.lblnmCidadeLogradouro.TabIndex = 54
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(35, 45)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(57, 14)
        Me.Label1.TabIndex = 53
        Me.Label1.Text = "Município:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.SystemColors.Control
        Me.Label8.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label8.Location = New System.Drawing.Point(41, 25)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(51, 14)
        Me.Label8.TabIndex = 45
        Me.Label8.Text = "Bairro:"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label11
        '
        Me.Label11.BackColor = System.Drawing.SystemColors.Control
        Me.Label11.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label11.Location = New System.Drawing.Point(536, 45)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(31, 14)
        Me.Label11.TabIndex = 47
        Me.Label11.Text = "CEP:"
        '
        'lblnmBairro
        '
        Me.lblnmBairro.BackColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.lblnmBairro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblnmBairro.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblnmBairro.Location = New System.Drawing.Point(94, 25)
        Me.lblnmBairro.Name = "lblnmBairro"
        Me.lblnmBairro.Size = New System.Drawing.Size(352, 13)
        Me.lblnmBairro.TabIndex = 48
        '
        'lblcdCep
        '
        Me.lblcdCep.BackColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.lblcdCep.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblcdCep.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblcdCep.Location = New System.Drawing.Point(569, 45)
        Me.lblcdCep.Name = "lblcdCep"
        Me.lblcdCep.Size = New System.Drawing.Size(80, 13)
        Me.lblcdCep.TabIndex = 49
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(411, 46)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(25, 14)
        Me.Label3.TabIndex = 55
        Me.Label3.Text = "UF:"
        '
        'panLocalExtra
        '
        Me.panLocalExtra.BackColor = System.Drawing.SystemColors.Control
        Me.panLocalExtra.BorderStyle = VBLibrary.VB6BorderStyleConstants.None
        Me.panLocalExtra.Controls.Add(Me.msknrCepLocalExtra)
        Me.panLocalExtra.Controls.Add(Me.txtnrLogradouroLocalExtra)
        Me.panLocalExtra.Controls.Add(Me.txtnmLogradouroLocalExtra)
        Me.panLocalExtra.Controls.Add(Me.txtnmBairroLocalExtra)
        Me.panLocalExtra.Controls.Add(Me.txtsgUnidadeLocalExtra)
        Me.panLocalExtra.Controls.Add(Me.txtnmCidadeLocalExtra)
        Me.panLocalExtra.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.panLocalExtra.ForeColor = System.Drawing.SystemColors.Control
        Me.panLocalExtra.Location = New System.Drawing.Point(48, 135)
        Me.panLocalExtra.Name = "panLocalExtra"
        Me.panLocalExtra.Size = New System.Drawing.Size(733, 67)
        Me.panLocalExtra.TabIndex = 8
        '
        'msknrCepLocalExtra
        '
        Me.msknrCepLocalExtra.Caption = "CEP:"
        Me.msknrCepLocalExtra.ConsiderNullAsZero = False
        Me.msknrCepLocalExtra.ConsiderNumberAsString = True
        Me.msknrCepLocalExtra.DataType = SUControls.SUMaskDataType.Int
        Me.msknrCepLocalExtra.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.msknrCepLocalExtra.KeyPreview = True
        Me.msknrCepLocalExtra.Location = New System.Drawing.Point(540, 44)
        Me.msknrCepLocalExtra.Mask = "00000-000"
        Me.msknrCepLocalExtra.Name = "msknrCepLocalExtra"
        Me.msknrCepLocalExtra.Scrollbars = SUControls.SUMaskScrollbars.Int
        Me.msknrCepLocalExtra.Size = New System.Drawing.Size(97, 20)
        Me.msknrCepLocalExtra.TabIndex = 15
        '
        'txtnrLogradouroLocalExtra
        '
        Me.txtnrLogradouroLocalExtra.Caption = "Número:"
        Me.txtnrLogradouroLocalExtra.ConsiderNullAsZero = False
        Me.txtnrLogradouroLocalExtra.ConsiderNumberAsString = True
        Me.txtnrLogradouroLocalExtra.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtnrLogradouroLocalExtra.KeyPreview = True
        Me.txtnrLogradouroLocalExtra.Location = New System.Drawing.Point(524, 0)
        Me.txtnrLogradouroLocalExtra.MaxLength = 8
        Me.txtnrLogradouroLocalExtra.Name = "txtnrLogradouroLocalExtra"
        Me.txtnrLogradouroLocalExtra.Size = New System.Drawing.Size(113, 20)
        Me.txtnrLogradouroLocalExtra.TabIndex = 11
        '
        'txtnmLogradouroLocalExtra
        '
        Me.txtnmLogradouroLocalExtra.Caption = "Descrição:"
        Me.txtnmLogradouroLocalExtra.ConsiderNullAsZero = False
        Me.txtnmLogradouroLocalExtra.ConsiderNumberAsString = True
        Me.txtnmLogradouroLocalExtra.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtnmLogradouroLocalExtra.KeyPreview = True
        Me.txtnmLogradouroLocalExtra.Location = New System.Drawing.Point(0, 0)
        Me.txtnmLogradouroLocalExtra.MaxLength = 40
        Me.txtnmLogradouroLocalExtra.Name = "txtnmLogradouroLocalExtra"
        Me.txtnmLogradouroLocalExtra.Size = New System.Drawing.Size(478, 20)
        Me.txtnmLogradouroLocalExtra.TabIndex = 10
        '
        'txtnmBairroLocalExtra
        '
        Me.txtnmBairroLocalExtra.Caption = "Bairro:"
        Me.txtnmBairroLocalExtra.ConsiderNullAsZero = False
        Me.txtnmBairroLocalExtra.ConsiderNumberAsString = True
        Me.txtnmBairroLocalExtra.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtnmBairroLocalExtra.KeyPreview = True
        Me.txtnmBairroLocalExtra.Location = New System.Drawing.Point(20, 23)
        Me.txtnmBairroLocalExtra.MaxLength = 30
        Me.txtnmBairroLocalExtra.Name = "txtnmBairroLocalExtra"
        Me.txtnmBairroLocalExtra.Size = New System.Drawing.Size(458, 20)
        Me.txtnmBairroLocalExtra.TabIndex = 12
        '
        'txtsgUnidadeLocalExtra
        '
        Me.txtsgUnidadeLocalExtra.Caption = "UF:"
        Me.txtsgUnidadeLocalExtra.ConsiderNullAsZero = False
        Me.txtsgUnidadeLocalExtra.ConsiderNumberAsString = True
        Me.txtsgUnidadeLocalExtra.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtsgUnidadeLocalExtra.HelpButton = True
        Me.txtsgUnidadeLocalExtra.KeyPreview = True
        Me.txtsgUnidadeLocalExtra.Location = New System.Drawing.Point(425, 45)
        Me.txtsgUnidadeLocalExtra.MaxLength = 2
        Me.txtsgUnidadeLocalExtra.Name = "txtsgUnidadeLocalExtra"
        Me.txtsgUnidadeLocalExtra.Size = New System.Drawing.Size(72, 20)
        Me.txtsgUnidadeLocalExtra.TabIndex = 14
        '
        'txtnmCidadeLocalExtra
        '
        Me.txtnmCidadeLocalExtra.Caption = "Município:"
        Me.txtnmCidadeLocalExtra.ConsiderNullAsZero = False
        Me.txtnmCidadeLocalExtra.ConsiderNumberAsString = True
        Me.txtnmCidadeLocalExtra.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtnmCidadeLocalExtra.HelpButton = True
        Me.txtnmCidadeLocalExtra.KeyPreview = True
        Me.txtnmCidadeLocalExtra.Location = New System.Drawing.Point(0, 45)
        Me.txtnmCidadeLocalExtra.MaxLength = 45
        Me.txtnmCidadeLocalExtra.Name = "txtnmCidadeLocalExtra"
        Me.txtnmCidadeLocalExtra.Size = New System.Drawing.Size(371, 20)
        Me.txtnmCidadeLocalExtra.TabIndex = 13
        '
        'lblTiFornecimento
        '
        Me.lblTiFornecimento.BackColor = System.Drawing.SystemColors.Control
        Me.lblTiFornecimento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTiFornecimento.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTiFornecimento.Location = New System.Drawing.Point(33, 326)
        Me.lblTiFornecimento.Name = "lblTiFornecimento"
        Me.lblTiFornecimento.Size = New System.Drawing.Size(74, 13)
        Me.lblTiFornecimento.TabIndex = 52
        Me.lblTiFornecimento.Text = "Tipo:"
        Me.lblTiFornecimento.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblTipoCredor
        '
        Me.lblTipoCredor.BackColor = System.Drawing.SystemColors.Control
        Me.lblTipoCredor.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.lblTipoCredor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTipoCredor.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTipoCredor.Location = New System.Drawing.Point(28, 93)
        Me.lblTipoCredor.Name = "lblTipoCredor"
        Me.lblTipoCredor.Size = New System.Drawing.Size(80, 13)
        Me.lblTipoCredor.TabIndex = 46
        Me.lblTipoCredor.Text = "Tipo de Credor:"
        Me.lblTipoCredor.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cboTipoInstituicaoCredora
        '
        Me.cboTipoInstituicaoCredora.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTipoInstituicaoCredora.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboTipoInstituicaoCredora.Location = New System.Drawing.Point(108, 296)
        Me.cboTipoInstituicaoCredora.Name = "cboTipoInstituicaoCredora"
        Me.cboTipoInstituicaoCredora.Size = New System.Drawing.Size(577, 21)
        Me.cboTipoInstituicaoCredora.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboTipoInstituicaoCredora.TabIndex = 17
        '
        'lblTipoInstituicaoCredora
        '
        Me.lblTipoInstituicaoCredora.BackColor = System.Drawing.SystemColors.Control
        Me.lblTipoInstituicaoCredora.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.lblTipoInstituicaoCredora.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTipoInstituicaoCredora.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTipoInstituicaoCredora.Location = New System.Drawing.Point(4, 301)
        Me.lblTipoInstituicaoCredora.Name = "lblTipoInstituicaoCredora"
        Me.lblTipoInstituicaoCredora.Size = New System.Drawing.Size(104, 13)
        Me.lblTipoInstituicaoCredora.TabIndex = 54
        Me.lblTipoInstituicaoCredora.Text = "Instituição Credora:"
        Me.lblTipoInstituicaoCredora.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'fraImpressao
        '
        Me.fraImpressao.BackColor = System.Drawing.SystemColors.Control
        Me.fraImpressao.Controls.Add(Me.Frame3D3)
        Me.fraImpressao.Controls.Add(Me.Frame3D2)
        Me.fraImpressao.Controls.Add(Me.cmdCancela)
        Me.fraImpressao.Controls.Add(Me.cmdOK)
        Me.fraImpressao.Location = New System.Drawing.Point(785, 44)
        Me.fraImpressao.Name = "fraImpressao"
        Me.fraImpressao.Size = New System.Drawing.Size(215, 164)
        Me.fraImpressao.TabIndex = 55
        Me.fraImpressao.TabStop = False
        Me.fraImpressao.Text = "Dados para Impressão"
        Me.fraImpressao.Visible = False
        '
        'frmFornecedor
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(784, 543)
        Me.Controls.Add(Me.fraImpressao)
        Me.Controls.Add(Me.cboTipoInstituicaoCredora)
        Me.Controls.Add(Me.lblTipoInstituicaoCredora)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.fraAptoReceberRecursos)
        Me.Controls.Add(Me.cboIdTipoFornecimento)
        Me.Controls.Add(Me.mskcdCI)
        Me.Controls.Add(Me.msknrPis)
        Me.Controls.Add(Me.fraCBO)
        Me.Controls.Add(Me.txtNrInscricaoMunicipal)
        Me.Controls.Add(Me.Frame3D1)
        Me.Controls.Add(Me.mskCdAtividade)
        Me.Controls.Add(Me.txtnmContato)
        Me.Controls.Add(Me.txtnrFax)
        Me.Controls.Add(Me.txtnrTelefone)
        Me.Controls.Add(Me.txtDsEnderecoInternet)
        Me.Controls.Add(Me.txtnrInscricaoEstadual)
        Me.Controls.Add(Me.txtNmFantasia)
        Me.Controls.Add(Me.msknrDocumento)
        Me.Controls.Add(Me.cbotpFornecedor)
        Me.Controls.Add(Me.txtnmFornecedor)
        Me.Controls.Add(Me.mskcdFornecedor)
        Me.Controls.Add(Me.mskCdNaturezaCredito)
        Me.Controls.Add(Me.lblTiFornecimento)
        Me.Controls.Add(Me.lblTipoCredor)
        Me.Controls.Add(Me.mskcdLogradouro)
        Me.Controls.Add(Me.panLocalExtra)
        Me.Controls.Add(Me.panLogradouro)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(273, 143)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmFornecedor"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Cadastro de Credor"
        Me.fraAptoReceberRecursos.ResumeLayout(false)
        Me.Frame3D3.ResumeLayout(false)
        CType(Me.mskcdCredorInicial,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.mskcdCredorFinal,System.ComponentModel.ISupportInitialize).EndInit
        Me.Frame3D2.ResumeLayout(false)
        CType(Me.mskcdCI,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.msknrPis,System.ComponentModel.ISupportInitialize).EndInit
        Me.fraCBO.ResumeLayout(false)
        CType(Me.mskcdCargoCBO,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.mskcdGrupoCBO,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.txtNrInscricaoMunicipal,System.ComponentModel.ISupportInitialize).EndInit
        Me.Frame3D1.ResumeLayout(false)
        CType(Me.trgContaCorrente,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.mskCdAtividade,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.txtnmContato,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.txtnrFax,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.txtnrTelefone,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.txtDsEnderecoInternet,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.mskcdLogradouro,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.txtnrInscricaoEstadual,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.txtNmFantasia,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.msknrDocumento,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.txtnmFornecedor,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.mskcdFornecedor,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.sbbButtonBar,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.mskCdNaturezaCredito,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.panLogradouro,System.ComponentModel.ISupportInitialize).EndInit
        Me.panLogradouro.ResumeLayout(false)
        CType(Me.txtnrLogradouro,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.msknrSegmento,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.panLocalExtra,System.ComponentModel.ISupportInitialize).EndInit
        Me.panLocalExtra.ResumeLayout(false)
        CType(Me.msknrCepLocalExtra,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.txtnrLogradouroLocalExtra,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.txtnmLogradouroLocalExtra,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.txtnmBairroLocalExtra,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.txtsgUnidadeLocalExtra,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.txtnmCidadeLocalExtra,System.ComponentModel.ISupportInitialize).EndInit
        Me.fraImpressao.ResumeLayout(false)
        Me.ResumeLayout(false)

End Sub
End Class
