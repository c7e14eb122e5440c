<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAtoLegal
    Inherits Torravo.GP.frmBase

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAtoLegal))
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.cmdVisualizarArquivo = New SUControls.SUFocusButton()
        Me.cmdM = New SUControls.SUCommandButton()
        Me.mskcdNaturezaDocto = New SUControls.SUMask()
        Me.cmdConsultaDocto = New SUControls.SUFocusButton()
        Me.cboTipoSelecao = New SUControls.SUComboBox()
        Me.fraEdital = New SUControls.SUFrame()
        Me.cmdConsultaDoctoEdital = New SUControls.SUFocusButton()
        Me.mskcdTipoDocumentoEdital = New SUControls.SUMask()
        Me.mskDtAnoDocumentoEdital = New SUControls.SUMask()
        Me.txtNrDoctoEdital = New SUControls.SUMask()
        Me.lbldsTipoDocumentoEdital = New SUControls.SULabel()
        Me.CMD = New SUControls.SUCommonDialog()
        Me.txtCaminhoArquivo = New SUControls.SUMask()
        Me.txtNrResolucao = New SUControls.SUMask()
        Me.txtNrProtocolo = New SUControls.SUMask()
        Me.mskDtAnoOficial = New SUControls.SUMask()
        Me.cmdMovimento = New SUControls.SUFocusButton()
        Me.txtcdLotacao = New SUControls.SUMask()
        Me.txtNrDocto = New SUControls.SUMask()
        Me.mskDtAnoDocumento = New SUControls.SUMask()
        Me.txtnrOficial = New SUControls.SUMask()
        Me.mskDtPublicacao = New SUControls.SUMask()
        Me.mskDtEmissao = New SUControls.SUMask()
        Me.mskcdTipoPublicacao = New SUControls.SUMask()
        Me.mskCdFundamentacao = New SUControls.SUMask()
        Me.cmdProximoDocto = New SUControls.SUFocusButton()
        Me.cmdDoctoAnterior = New SUControls.SUFocusButton()
        Me.cmdPrimeiroDocto = New SUControls.SUFocusButton()
        Me.cmdUltimoDocto = New SUControls.SUFocusButton()
        Me.mskcdTipoDocumentoLegal = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.txtDsDocumento = New SUControls.SUMask()
        Me.mskDtVigencia = New SUControls.SUMask()
        Me.cmdExcluiArquivoDigital = New SUControls.SUFocusButton()
        Me.cmdDownload = New SUControls.SUFocusButton()
        Me.lblTipoSelecao = New SUControls.SULabel()
        Me.lblnmLotacao = New SUControls.SULabel()
        CType(Me.mskcdNaturezaDocto, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraEdital.SuspendLayout()
        CType(Me.mskcdTipoDocumentoEdital, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtAnoDocumentoEdital, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNrDoctoEdital, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtCaminhoArquivo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNrResolucao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNrProtocolo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtAnoOficial, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtcdLotacao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNrDocto, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtAnoDocumento, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtnrOficial, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtPublicacao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtEmissao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdTipoPublicacao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCdFundamentacao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdTipoDocumentoLegal, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtDsDocumento, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtVigencia, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmdVisualizarArquivo
        '
        Me.cmdVisualizarArquivo.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdVisualizarArquivo.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdVisualizarArquivo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdVisualizarArquivo.Image = CType(resources.GetObject("cmdVisualizarArquivo.Image"), System.Drawing.Image)
        Me.cmdVisualizarArquivo.Location = New System.Drawing.Point(576, 373)
        Me.cmdVisualizarArquivo.Name = "cmdVisualizarArquivo"
        Me.cmdVisualizarArquivo.Picture = CType(resources.GetObject("cmdVisualizarArquivo.Picture"), System.Drawing.Image)
        Me.cmdVisualizarArquivo.Size = New System.Drawing.Size(19, 19)
        Me.cmdVisualizarArquivo.Style = CType(1, Short)
        Me.cmdVisualizarArquivo.TabIndex = 33
        Me.cmdVisualizarArquivo.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.cmdVisualizarArquivo, "Visualizar arquivo")
        Me.cmdVisualizarArquivo.UseVisualStyleBackColor = False
        Me.cmdVisualizarArquivo.Visible = False
        '
        'cmdM
        '
        Me.cmdM.BackColor = System.Drawing.SystemColors.Control
        Me.cmdM.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdM.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdM.Location = New System.Drawing.Point(308, 478)
        Me.cmdM.Name = "cmdM"
        Me.cmdM.Size = New System.Drawing.Size(43, 19)
        Me.cmdM.Style = CType(1, Short)
        Me.cmdM.TabIndex = 32
        Me.cmdM.TabStop = False
        Me.cmdM.Text = "M"
        Me.cmdM.UseVisualStyleBackColor = False
        Me.cmdM.Visible = False
        '
        'mskcdNaturezaDocto
        '
        Me.mskcdNaturezaDocto.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskcdNaturezaDocto.Caption = "Natureza do Documento:"
        Me.mskcdNaturezaDocto.ConsiderNullAsZero = False
        Me.mskcdNaturezaDocto.DataType = SUControls.SUMaskDataType.Int32
        Me.mskcdNaturezaDocto.DescriptionLength = 30
        Me.mskcdNaturezaDocto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdNaturezaDocto.HelpButton = True
        Me.mskcdNaturezaDocto.KeyPreview = True
        Me.mskcdNaturezaDocto.Location = New System.Drawing.Point(23, 218)
        Me.mskcdNaturezaDocto.Mask = "####"
        Me.mskcdNaturezaDocto.Name = "mskcdNaturezaDocto"
        Me.mskcdNaturezaDocto.Scrollbars = SUControls.SUMaskScrollbars.sbVertical
        Me.mskcdNaturezaDocto.Size = New System.Drawing.Size(527, 20)
        Me.mskcdNaturezaDocto.TabIndex = 6
        '
        'cmdConsultaDocto
        '
        Me.cmdConsultaDocto.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdConsultaDocto.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdConsultaDocto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdConsultaDocto.HelpContextID = 20610
        Me.cmdConsultaDocto.Image = CType(resources.GetObject("cmdConsultaDocto.Image"), System.Drawing.Image)
        Me.cmdConsultaDocto.Location = New System.Drawing.Point(285, 66)
        Me.cmdConsultaDocto.Name = "cmdConsultaDocto"
        Me.cmdConsultaDocto.Picture = CType(resources.GetObject("cmdConsultaDocto.Picture"), System.Drawing.Image)
        Me.cmdConsultaDocto.Size = New System.Drawing.Size(17, 19)
        Me.cmdConsultaDocto.Style = CType(1, Short)
        Me.cmdConsultaDocto.TabIndex = 30
        Me.cmdConsultaDocto.TabStop = False
        Me.cmdConsultaDocto.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdConsultaDocto.UseVisualStyleBackColor = False
        '
        'cboTipoSelecao
        '
        Me.cboTipoSelecao.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTipoSelecao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboTipoSelecao.Location = New System.Drawing.Point(411, 322)
        Me.cboTipoSelecao.Name = "cboTipoSelecao"
        Me.cboTipoSelecao.Size = New System.Drawing.Size(124, 21)
        Me.cboTipoSelecao.Style = CType(2, Short)
        Me.cboTipoSelecao.TabIndex = 13
        '
        'fraEdital
        '
        Me.fraEdital.BackColor = System.Drawing.SystemColors.Control
        Me.fraEdital.Controls.Add(Me.cmdConsultaDoctoEdital)
        Me.fraEdital.Controls.Add(Me.mskcdTipoDocumentoEdital)
        Me.fraEdital.Controls.Add(Me.mskDtAnoDocumentoEdital)
        Me.fraEdital.Controls.Add(Me.txtNrDoctoEdital)
        Me.fraEdital.Controls.Add(Me.lbldsTipoDocumentoEdital)
        Me.fraEdital.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraEdital.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraEdital.Location = New System.Drawing.Point(14, 401)
        Me.fraEdital.Name = "fraEdital"
        Me.fraEdital.Size = New System.Drawing.Size(637, 73)
        Me.fraEdital.TabIndex = 17
        Me.fraEdital.TabStop = False
        Me.fraEdital.Text = "Editais/Leis"
        '
        'cmdConsultaDoctoEdital
        '
        Me.cmdConsultaDoctoEdital.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdConsultaDoctoEdital.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdConsultaDoctoEdital.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdConsultaDoctoEdital.HelpContextID = 20610
        Me.cmdConsultaDoctoEdital.Image = CType(resources.GetObject("cmdConsultaDoctoEdital.Image"), System.Drawing.Image)
        Me.cmdConsultaDoctoEdital.Location = New System.Drawing.Point(278, 40)
        Me.cmdConsultaDoctoEdital.Name = "cmdConsultaDoctoEdital"
        Me.cmdConsultaDoctoEdital.Picture = CType(resources.GetObject("cmdConsultaDoctoEdital.Picture"), System.Drawing.Image)
        Me.cmdConsultaDoctoEdital.Size = New System.Drawing.Size(17, 19)
        Me.cmdConsultaDoctoEdital.Style = CType(1, Short)
        Me.cmdConsultaDoctoEdital.TabIndex = 31
        Me.cmdConsultaDoctoEdital.TabStop = False
        Me.cmdConsultaDoctoEdital.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdConsultaDoctoEdital.UseVisualStyleBackColor = False
        '
        'mskcdTipoDocumentoEdital
        '
        Me.mskcdTipoDocumentoEdital.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskcdTipoDocumentoEdital.Caption = "Tipo do Documento:"
        Me.mskcdTipoDocumentoEdital.ConsiderNullAsZero = False
        Me.mskcdTipoDocumentoEdital.DataType = SUControls.SUMaskDataType.Int32
        Me.mskcdTipoDocumentoEdital.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdTipoDocumentoEdital.HelpButton = True
        Me.mskcdTipoDocumentoEdital.KeyPreview = True
        Me.mskcdTipoDocumentoEdital.Location = New System.Drawing.Point(32, 16)
        Me.mskcdTipoDocumentoEdital.Mask = "###0"
        Me.mskcdTipoDocumentoEdital.Name = "mskcdTipoDocumentoEdital"
        Me.mskcdTipoDocumentoEdital.Scrollbars = SUControls.SUMaskScrollbars.sbVertical
        Me.mskcdTipoDocumentoEdital.Size = New System.Drawing.Size(168, 20)
        Me.mskcdTipoDocumentoEdital.TabIndex = 17
        '
        'mskDtAnoDocumentoEdital
        '
        Me.mskDtAnoDocumentoEdital.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskDtAnoDocumentoEdital.Caption = "Ano/Número:"
        Me.mskDtAnoDocumentoEdital.ConsiderNullAsZero = False
        Me.mskDtAnoDocumentoEdital.DataType = SUControls.SUMaskDataType.Int32
        Me.mskDtAnoDocumentoEdital.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtAnoDocumentoEdital.KeyPreview = True
        Me.mskDtAnoDocumentoEdital.Location = New System.Drawing.Point(68, 40)
        Me.mskDtAnoDocumentoEdital.Mask = "###0"
        Me.mskDtAnoDocumentoEdital.Name = "mskDtAnoDocumentoEdital"
        Me.mskDtAnoDocumentoEdital.Scrollbars = SUControls.SUMaskScrollbars.sbVertical
        Me.mskDtAnoDocumentoEdital.Size = New System.Drawing.Size(112, 20)
        Me.mskDtAnoDocumentoEdital.TabIndex = 18
        '
        'txtNrDoctoEdital
        '
        Me.txtNrDoctoEdital.ConsiderNullAsZero = False
        Me.txtNrDoctoEdital.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNrDoctoEdital.KeyPreview = True
        Me.txtNrDoctoEdital.Location = New System.Drawing.Point(180, 40)
        Me.txtNrDoctoEdital.MaxLength = 11
        Me.txtNrDoctoEdital.Name = "txtNrDoctoEdital"
        Me.txtNrDoctoEdital.Size = New System.Drawing.Size(97, 20)
        Me.txtNrDoctoEdital.TabIndex = 19
        '
        'lbldsTipoDocumentoEdital
        '
        Me.lbldsTipoDocumentoEdital.BackColor = System.Drawing.SystemColors.Control
        Me.lbldsTipoDocumentoEdital.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbldsTipoDocumentoEdital.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbldsTipoDocumentoEdital.Location = New System.Drawing.Point(204, 17)
        Me.lbldsTipoDocumentoEdital.Name = "lbldsTipoDocumentoEdital"
        Me.lbldsTipoDocumentoEdital.Size = New System.Drawing.Size(423, 18)
        Me.lbldsTipoDocumentoEdital.TabIndex = 21
        '
        'CMD
        '
        Me.CMD.ColorDialog = Nothing
        Me.CMD.FontDialog = Nothing
        Me.CMD.FontSize = 8.0!
        Me.CMD.Name = "CMD"
        Me.CMD.Name6 = "CMD"
        Me.CMD.OpenFileDialog = Nothing
        Me.CMD.ParentForm = Me
        Me.CMD.PrintDialog = Nothing
        Me.CMD.SaveFileDialog = Nothing
        '
        'txtCaminhoArquivo
        '
        Me.txtCaminhoArquivo.Caption = "Arquivo Digital:"
        Me.txtCaminhoArquivo.ConsiderNullAsZero = False
        Me.txtCaminhoArquivo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCaminhoArquivo.HelpButton = True
        Me.txtCaminhoArquivo.KeyPreview = True
        Me.txtCaminhoArquivo.Location = New System.Drawing.Point(74, 373)
        Me.txtCaminhoArquivo.MaxLength = 1024
        Me.txtCaminhoArquivo.Name = "txtCaminhoArquivo"
        Me.txtCaminhoArquivo.Size = New System.Drawing.Size(500, 20)
        Me.txtCaminhoArquivo.TabIndex = 16
        Me.txtCaminhoArquivo.Version = SUControls.SUMaskButton.[New]
        '
        'txtNrResolucao
        '
        Me.txtNrResolucao.Caption = "Núm. da Resolução do TCE:"
        Me.txtNrResolucao.ConsiderNullAsZero = False
        Me.txtNrResolucao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNrResolucao.KeyPreview = True
        Me.txtNrResolucao.Location = New System.Drawing.Point(267, 347)
        Me.txtNrResolucao.MaxLength = 10
        Me.txtNrResolucao.Name = "txtNrResolucao"
        Me.txtNrResolucao.Size = New System.Drawing.Size(214, 20)
        Me.txtNrResolucao.TabIndex = 15
        '
        'txtNrProtocolo
        '
        Me.txtNrProtocolo.Caption = "Núm. de Protocolo do TCE:"
        Me.txtNrProtocolo.ConsiderNullAsZero = False
        Me.txtNrProtocolo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNrProtocolo.KeyPreview = True
        Me.txtNrProtocolo.Location = New System.Drawing.Point(13, 346)
        Me.txtNrProtocolo.MaxLength = 10
        Me.txtNrProtocolo.Name = "txtNrProtocolo"
        Me.txtNrProtocolo.Size = New System.Drawing.Size(212, 20)
        Me.txtNrProtocolo.TabIndex = 14
        '
        'mskDtAnoOficial
        '
        Me.mskDtAnoOficial.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskDtAnoOficial.Caption = "Ano/Número do Diário Oficial:"
        Me.mskDtAnoOficial.ConsiderNullAsZero = False
        Me.mskDtAnoOficial.DataType = SUControls.SUMaskDataType.Int32
        Me.mskDtAnoOficial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtAnoOficial.KeyPreview = True
        Me.mskDtAnoOficial.Location = New System.Drawing.Point(255, 271)
        Me.mskDtAnoOficial.Mask = "###0"
        Me.mskDtAnoOficial.Name = "mskDtAnoOficial"
        Me.mskDtAnoOficial.Scrollbars = SUControls.SUMaskScrollbars.sbVertical
        Me.mskDtAnoOficial.Size = New System.Drawing.Size(193, 20)
        Me.mskDtAnoOficial.TabIndex = 9
        '
        'cmdMovimento
        '
        Me.cmdMovimento.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdMovimento.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdMovimento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdMovimento.Image = CType(resources.GetObject("cmdMovimento.Image"), System.Drawing.Image)
        Me.cmdMovimento.Location = New System.Drawing.Point(138, 478)
        Me.cmdMovimento.Name = "cmdMovimento"
        Me.cmdMovimento.Picture = CType(resources.GetObject("cmdMovimento.Picture"), System.Drawing.Image)
        Me.cmdMovimento.Size = New System.Drawing.Size(111, 19)
        Me.cmdMovimento.Style = CType(1, Short)
        Me.cmdMovimento.TabIndex = 20
        Me.cmdMovimento.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdMovimento.UseVisualStyleBackColor = False
        Me.cmdMovimento.Visible = False
        '
        'txtcdLotacao
        '
        Me.txtcdLotacao.Alignment = SUControls.SUMaskAlignment.Right
        Me.txtcdLotacao.Caption = "Lotação:"
        Me.txtcdLotacao.ConsiderNullAsZero = False
        Me.txtcdLotacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtcdLotacao.HelpButton = True
        Me.txtcdLotacao.KeyPreview = True
        Me.txtcdLotacao.Location = New System.Drawing.Point(330, 65)
        Me.txtcdLotacao.MaxLength = 4
        Me.txtcdLotacao.Name = "txtcdLotacao"
        Me.txtcdLotacao.Size = New System.Drawing.Size(138, 20)
        Me.txtcdLotacao.TabIndex = 3
        '
        'txtNrDocto
        '
        Me.txtNrDocto.ConsiderNullAsZero = False
        Me.txtNrDocto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNrDocto.KeyPreview = True
        Me.txtNrDocto.Location = New System.Drawing.Point(192, 66)
        Me.txtNrDocto.MaxLength = 11
        Me.txtNrDocto.Name = "txtNrDocto"
        Me.txtNrDocto.Size = New System.Drawing.Size(93, 20)
        Me.txtNrDocto.TabIndex = 2
        '
        'mskDtAnoDocumento
        '
        Me.mskDtAnoDocumento.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskDtAnoDocumento.Caption = "Ano/Número:"
        Me.mskDtAnoDocumento.ConsiderNullAsZero = False
        Me.mskDtAnoDocumento.DataType = SUControls.SUMaskDataType.Int32
        Me.mskDtAnoDocumento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtAnoDocumento.KeyPreview = True
        Me.mskDtAnoDocumento.Location = New System.Drawing.Point(78, 66)
        Me.mskDtAnoDocumento.Mask = "###0"
        Me.mskDtAnoDocumento.Name = "mskDtAnoDocumento"
        Me.mskDtAnoDocumento.Scrollbars = SUControls.SUMaskScrollbars.sbVertical
        Me.mskDtAnoDocumento.Size = New System.Drawing.Size(112, 20)
        Me.mskDtAnoDocumento.TabIndex = 1
        '
        'txtnrOficial
        '
        Me.txtnrOficial.ConsiderNullAsZero = False
        Me.txtnrOficial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtnrOficial.KeyPreview = True
        Me.txtnrOficial.Location = New System.Drawing.Point(448, 271)
        Me.txtnrOficial.MaxLength = 20
        Me.txtnrOficial.Name = "txtnrOficial"
        Me.txtnrOficial.Size = New System.Drawing.Size(129, 20)
        Me.txtnrOficial.TabIndex = 10
        '
        'mskDtPublicacao
        '
        Me.mskDtPublicacao.Caption = "Data de Publicação:"
        Me.mskDtPublicacao.ConsiderNullAsZero = False
        Me.mskDtPublicacao.DataType = SUControls.SUMaskDataType.[Date]
        Me.mskDtPublicacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtPublicacao.KeyPreview = True
        Me.mskDtPublicacao.Location = New System.Drawing.Point(43, 270)
        Me.mskDtPublicacao.Mask = "DD/MM/YYYY"
        Me.mskDtPublicacao.Name = "mskDtPublicacao"
        Me.mskDtPublicacao.Scrollbars = SUControls.SUMaskScrollbars.sbVertical
        Me.mskDtPublicacao.Size = New System.Drawing.Size(191, 20)
        Me.mskDtPublicacao.TabIndex = 8
        '
        'mskDtEmissao
        '
        Me.mskDtEmissao.Caption = "Data de Emissão:"
        Me.mskDtEmissao.ConsiderNullAsZero = False
        Me.mskDtEmissao.DataType = SUControls.SUMaskDataType.[Date]
        Me.mskDtEmissao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtEmissao.KeyPreview = True
        Me.mskDtEmissao.Location = New System.Drawing.Point(60, 322)
        Me.mskDtEmissao.Mask = "DD/MM/YYYY"
        Me.mskDtEmissao.Name = "mskDtEmissao"
        Me.mskDtEmissao.Scrollbars = SUControls.SUMaskScrollbars.sbVertical
        Me.mskDtEmissao.Size = New System.Drawing.Size(175, 20)
        Me.mskDtEmissao.TabIndex = 12
        '
        'mskcdTipoPublicacao
        '
        Me.mskcdTipoPublicacao.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskcdTipoPublicacao.Caption = "Tipo de Publicação:"
        Me.mskcdTipoPublicacao.ConsiderNullAsZero = False
        Me.mskcdTipoPublicacao.DataType = SUControls.SUMaskDataType.Int32
        Me.mskcdTipoPublicacao.DescriptionLength = 30
        Me.mskcdTipoPublicacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdTipoPublicacao.HelpButton = True
        Me.mskcdTipoPublicacao.KeyPreview = True
        Me.mskcdTipoPublicacao.Location = New System.Drawing.Point(47, 244)
        Me.mskcdTipoPublicacao.Mask = "###0"
        Me.mskcdTipoPublicacao.Name = "mskcdTipoPublicacao"
        Me.mskcdTipoPublicacao.Scrollbars = SUControls.SUMaskScrollbars.sbVertical
        Me.mskcdTipoPublicacao.Size = New System.Drawing.Size(503, 20)
        Me.mskcdTipoPublicacao.TabIndex = 7
        '
        'mskCdFundamentacao
        '
        Me.mskCdFundamentacao.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskCdFundamentacao.Caption = "Fundamentação Legal:"
        Me.mskCdFundamentacao.ConsiderNullAsZero = False
        Me.mskCdFundamentacao.DataType = SUControls.SUMaskDataType.Int32
        Me.mskCdFundamentacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdFundamentacao.HelpButton = True
        Me.mskCdFundamentacao.KeyPreview = True
        Me.mskCdFundamentacao.Location = New System.Drawing.Point(30, 117)
        Me.mskCdFundamentacao.Mask = "#####0"
        Me.mskCdFundamentacao.Name = "mskCdFundamentacao"
        Me.mskCdFundamentacao.Scrollbars = SUControls.SUMaskScrollbars.sbVertical
        Me.mskCdFundamentacao.Size = New System.Drawing.Size(187, 20)
        Me.mskCdFundamentacao.TabIndex = 4
        '
        'cmdProximoDocto
        '
        Me.cmdProximoDocto.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdProximoDocto.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdProximoDocto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdProximoDocto.Image = CType(resources.GetObject("cmdProximoDocto.Image"), System.Drawing.Image)
        Me.cmdProximoDocto.Location = New System.Drawing.Point(225, 92)
        Me.cmdProximoDocto.Name = "cmdProximoDocto"
        Me.cmdProximoDocto.Picture = CType(resources.GetObject("cmdProximoDocto.Picture"), System.Drawing.Image)
        Me.cmdProximoDocto.Size = New System.Drawing.Size(17, 19)
        Me.cmdProximoDocto.Style = CType(1, Short)
        Me.cmdProximoDocto.TabIndex = 26
        Me.cmdProximoDocto.TabStop = False
        Me.cmdProximoDocto.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdProximoDocto.UseVisualStyleBackColor = False
        Me.cmdProximoDocto.Visible = False
        '
        'cmdDoctoAnterior
        '
        Me.cmdDoctoAnterior.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdDoctoAnterior.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdDoctoAnterior.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDoctoAnterior.Image = CType(resources.GetObject("cmdDoctoAnterior.Image"), System.Drawing.Image)
        Me.cmdDoctoAnterior.Location = New System.Drawing.Point(208, 92)
        Me.cmdDoctoAnterior.Name = "cmdDoctoAnterior"
        Me.cmdDoctoAnterior.Picture = CType(resources.GetObject("cmdDoctoAnterior.Picture"), System.Drawing.Image)
        Me.cmdDoctoAnterior.Size = New System.Drawing.Size(17, 19)
        Me.cmdDoctoAnterior.Style = CType(1, Short)
        Me.cmdDoctoAnterior.TabIndex = 25
        Me.cmdDoctoAnterior.TabStop = False
        Me.cmdDoctoAnterior.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdDoctoAnterior.UseVisualStyleBackColor = False
        Me.cmdDoctoAnterior.Visible = False
        '
        'cmdPrimeiroDocto
        '
        Me.cmdPrimeiroDocto.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdPrimeiroDocto.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdPrimeiroDocto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPrimeiroDocto.Image = CType(resources.GetObject("cmdPrimeiroDocto.Image"), System.Drawing.Image)
        Me.cmdPrimeiroDocto.Location = New System.Drawing.Point(191, 92)
        Me.cmdPrimeiroDocto.Name = "cmdPrimeiroDocto"
        Me.cmdPrimeiroDocto.Picture = CType(resources.GetObject("cmdPrimeiroDocto.Picture"), System.Drawing.Image)
        Me.cmdPrimeiroDocto.Size = New System.Drawing.Size(17, 19)
        Me.cmdPrimeiroDocto.Style = CType(1, Short)
        Me.cmdPrimeiroDocto.TabIndex = 24
        Me.cmdPrimeiroDocto.TabStop = False
        Me.cmdPrimeiroDocto.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdPrimeiroDocto.UseVisualStyleBackColor = False
        Me.cmdPrimeiroDocto.Visible = False
        '
        'cmdUltimoDocto
        '
        Me.cmdUltimoDocto.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdUltimoDocto.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdUltimoDocto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdUltimoDocto.Image = CType(resources.GetObject("cmdUltimoDocto.Image"), System.Drawing.Image)
        Me.cmdUltimoDocto.Location = New System.Drawing.Point(241, 92)
        Me.cmdUltimoDocto.Name = "cmdUltimoDocto"
        Me.cmdUltimoDocto.Picture = CType(resources.GetObject("cmdUltimoDocto.Picture"), System.Drawing.Image)
        Me.cmdUltimoDocto.Size = New System.Drawing.Size(17, 19)
        Me.cmdUltimoDocto.Style = CType(1, Short)
        Me.cmdUltimoDocto.TabIndex = 27
        Me.cmdUltimoDocto.TabStop = False
        Me.cmdUltimoDocto.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdUltimoDocto.UseVisualStyleBackColor = False
        Me.cmdUltimoDocto.Visible = False
        '
        'mskcdTipoDocumentoLegal
        '
        Me.mskcdTipoDocumentoLegal.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskcdTipoDocumentoLegal.Caption = "Tipo do Documento:"
        Me.mskcdTipoDocumentoLegal.ConsiderNullAsZero = False
        Me.mskcdTipoDocumentoLegal.DataType = SUControls.SUMaskDataType.Int32
        Me.mskcdTipoDocumentoLegal.DescriptionLength = 40
        Me.mskcdTipoDocumentoLegal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdTipoDocumentoLegal.HelpButton = True
        Me.mskcdTipoDocumentoLegal.KeyPreview = True
        Me.mskcdTipoDocumentoLegal.Location = New System.Drawing.Point(42, 42)
        Me.mskcdTipoDocumentoLegal.Mask = "###0"
        Me.mskcdTipoDocumentoLegal.Name = "mskcdTipoDocumentoLegal"
        Me.mskcdTipoDocumentoLegal.Scrollbars = SUControls.SUMaskScrollbars.sbVertical
        Me.mskcdTipoDocumentoLegal.Size = New System.Drawing.Size(615, 20)
        Me.mskcdTipoDocumentoLegal.TabIndex = 0
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = CType(1, Short)
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SUButtonBarButton1.AccessKey = "G"
        SUButtonBarButton1.[Default] = True
        SUButtonBarButton1.Enabled = False
        SUButtonBarButton1.Text = "Grava"
        SUButtonBarButton2.AccessKey = "E"
        SUButtonBarButton2.CausesValidation = False
        SUButtonBarButton2.[Default] = True
        SUButtonBarButton2.Enabled = False
        SUButtonBarButton2.Text = "Exclui"
        SUButtonBarButton3.AccessKey = "I"
        SUButtonBarButton3.[Default] = True
        SUButtonBarButton3.Text = "Imprime"
        SUButtonBarButton4.AccessKey = "L"
        SUButtonBarButton4.CausesValidation = False
        SUButtonBarButton4.[Default] = True
        SUButtonBarButton4.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton3)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton4)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(663, 39)
        Me.sbbButtonBar.TabIndex = 23
        '
        'txtDsDocumento
        '
        Me.txtDsDocumento.ConsiderNullAsZero = False
        Me.txtDsDocumento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDsDocumento.KeyPreview = True
        Me.txtDsDocumento.Location = New System.Drawing.Point(232, 117)
        Me.txtDsDocumento.MaxLength = 1000
        Me.txtDsDocumento.MultiLine = True
        Me.txtDsDocumento.Name = "txtDsDocumento"
        Me.txtDsDocumento.Size = New System.Drawing.Size(371, 93)
        Me.txtDsDocumento.TabIndex = 5
        '
        'mskDtVigencia
        '
        Me.mskDtVigencia.Caption = "Data de Vigência:"
        Me.mskDtVigencia.ConsiderNullAsZero = False
        Me.mskDtVigencia.DataType = SUControls.SUMaskDataType.[Date]
        Me.mskDtVigencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtVigencia.KeyPreview = True
        Me.mskDtVigencia.Location = New System.Drawing.Point(56, 297)
        Me.mskDtVigencia.Mask = "DD/MM/YYYY"
        Me.mskDtVigencia.Name = "mskDtVigencia"
        Me.mskDtVigencia.Scrollbars = SUControls.SUMaskScrollbars.sbVertical
        Me.mskDtVigencia.Size = New System.Drawing.Size(179, 20)
        Me.mskDtVigencia.TabIndex = 11
        '
        'cmdExcluiArquivoDigital
        '
        Me.cmdExcluiArquivoDigital.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdExcluiArquivoDigital.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdExcluiArquivoDigital.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdExcluiArquivoDigital.Image = CType(resources.GetObject("cmdExcluiArquivoDigital.Image"), System.Drawing.Image)
        Me.cmdExcluiArquivoDigital.Location = New System.Drawing.Point(600, 372)
        Me.cmdExcluiArquivoDigital.Name = "cmdExcluiArquivoDigital"
        Me.cmdExcluiArquivoDigital.Picture = CType(resources.GetObject("cmdExcluiArquivoDigital.Picture"), System.Drawing.Image)
        Me.cmdExcluiArquivoDigital.Size = New System.Drawing.Size(17, 19)
        Me.cmdExcluiArquivoDigital.Style = CType(1, Short)
        Me.cmdExcluiArquivoDigital.TabIndex = 34
        Me.cmdExcluiArquivoDigital.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.cmdExcluiArquivoDigital, "Excluir arquivo")
        Me.cmdExcluiArquivoDigital.UseVisualStyleBackColor = False
        Me.cmdExcluiArquivoDigital.Visible = False
        '
        'cmdDownload
        '
        Me.cmdDownload.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdDownload.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdDownload.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDownload.Image = CType(resources.GetObject("cmdDownload.Image"), System.Drawing.Image)
        Me.cmdDownload.Location = New System.Drawing.Point(624, 372)
        Me.cmdDownload.Name = "cmdDownload"
        Me.cmdDownload.Picture = CType(resources.GetObject("cmdDownload.Picture"), System.Drawing.Image)
        Me.cmdDownload.Size = New System.Drawing.Size(17, 19)
        Me.cmdDownload.Style = CType(1, Short)
        Me.cmdDownload.TabIndex = 35
        Me.cmdDownload.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.cmdDownload, "Baixar o arquivo")
        Me.cmdDownload.UseVisualStyleBackColor = False
        Me.cmdDownload.Visible = False
        '
        'lblTipoSelecao
        '
        Me.lblTipoSelecao.BackColor = System.Drawing.SystemColors.Control
        Me.lblTipoSelecao.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.lblTipoSelecao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTipoSelecao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTipoSelecao.Location = New System.Drawing.Point(302, 323)
        Me.lblTipoSelecao.Name = "lblTipoSelecao"
        Me.lblTipoSelecao.Size = New System.Drawing.Size(108, 19)
        Me.lblTipoSelecao.TabIndex = 28
        Me.lblTipoSelecao.Text = "Tipo de Seleção:"
        Me.lblTipoSelecao.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblnmLotacao
        '
        Me.lblnmLotacao.BackColor = System.Drawing.SystemColors.Control
        Me.lblnmLotacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblnmLotacao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblnmLotacao.Location = New System.Drawing.Point(469, 67)
        Me.lblnmLotacao.Name = "lblnmLotacao"
        Me.lblnmLotacao.Size = New System.Drawing.Size(183, 41)
        Me.lblnmLotacao.TabIndex = 29
        '
        'frmAtoLegal
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.FixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(663, 520)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.cmdVisualizarArquivo)
        Me.Controls.Add(Me.cmdM)
        Me.Controls.Add(Me.mskcdNaturezaDocto)
        Me.Controls.Add(Me.cmdConsultaDocto)
        Me.Controls.Add(Me.cboTipoSelecao)
        Me.Controls.Add(Me.fraEdital)
        Me.Controls.Add(Me.txtCaminhoArquivo)
        Me.Controls.Add(Me.txtNrResolucao)
        Me.Controls.Add(Me.txtNrProtocolo)
        Me.Controls.Add(Me.mskDtAnoOficial)
        Me.Controls.Add(Me.cmdMovimento)
        Me.Controls.Add(Me.txtcdLotacao)
        Me.Controls.Add(Me.txtNrDocto)
        Me.Controls.Add(Me.mskDtAnoDocumento)
        Me.Controls.Add(Me.txtnrOficial)
        Me.Controls.Add(Me.mskDtPublicacao)
        Me.Controls.Add(Me.mskDtEmissao)
        Me.Controls.Add(Me.mskcdTipoPublicacao)
        Me.Controls.Add(Me.mskCdFundamentacao)
        Me.Controls.Add(Me.cmdProximoDocto)
        Me.Controls.Add(Me.cmdDoctoAnterior)
        Me.Controls.Add(Me.cmdPrimeiroDocto)
        Me.Controls.Add(Me.cmdUltimoDocto)
        Me.Controls.Add(Me.mskcdTipoDocumentoLegal)
        Me.Controls.Add(Me.txtDsDocumento)
        Me.Controls.Add(Me.mskDtVigencia)
        Me.Controls.Add(Me.cmdExcluiArquivoDigital)
        Me.Controls.Add(Me.cmdDownload)
        Me.Controls.Add(Me.lblTipoSelecao)
        Me.Controls.Add(Me.lblnmLotacao)
        Me.HelpContextID = 302000
        Me.HelpFile = Torravo.GP.frmBase.HelpFiles.Modulo_Opcionais_AtoLegal
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(330, 191)
        Me.MaxButton = False
        Me.Name = "frmAtoLegal"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Tag = "menuMovimentosV"
        Me.Text = "Documento Legal"
        CType(Me.mskcdNaturezaDocto, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraEdital.ResumeLayout(False)
        CType(Me.mskcdTipoDocumentoEdital, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtAnoDocumentoEdital, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNrDoctoEdital, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtCaminhoArquivo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNrResolucao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNrProtocolo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtAnoOficial, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtcdLotacao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNrDocto, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtAnoDocumento, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtnrOficial, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtPublicacao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtEmissao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdTipoPublicacao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCdFundamentacao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdTipoDocumentoLegal, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtDsDocumento, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtVigencia, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents cmdVisualizarArquivo As SUControls.SUFocusButton
    Public WithEvents cmdM As SUControls.SUCommandButton
    Public WithEvents mskcdNaturezaDocto As SUControls.SUMask
    Public WithEvents cmdConsultaDocto As SUControls.SUFocusButton
    Public WithEvents cboTipoSelecao As SUControls.SUComboBox
    Public WithEvents fraEdital As SUControls.SUFrame
    Public WithEvents cmdConsultaDoctoEdital As SUControls.SUFocusButton
    Public WithEvents mskcdTipoDocumentoEdital As SUControls.SUMask
    Public WithEvents mskDtAnoDocumentoEdital As SUControls.SUMask
    Public WithEvents txtNrDoctoEdital As SUControls.SUMask
    Public WithEvents lbldsTipoDocumentoEdital As SUControls.SULabel
    Public WithEvents CMD As SUControls.SUCommonDialog
    Public WithEvents txtCaminhoArquivo As SUControls.SUMask
    Public WithEvents txtNrResolucao As SUControls.SUMask
    Public WithEvents txtNrProtocolo As SUControls.SUMask
    Public WithEvents mskDtAnoOficial As SUControls.SUMask
    Public WithEvents cmdMovimento As SUControls.SUFocusButton
    Public WithEvents txtcdLotacao As SUControls.SUMask
    Public WithEvents txtNrDocto As SUControls.SUMask
    Public WithEvents mskDtAnoDocumento As SUControls.SUMask
    Public WithEvents txtnrOficial As SUControls.SUMask
    Public WithEvents mskDtPublicacao As SUControls.SUMask
    Public WithEvents mskDtEmissao As SUControls.SUMask
    Public WithEvents mskcdTipoPublicacao As SUControls.SUMask
    Public WithEvents mskCdFundamentacao As SUControls.SUMask
    Public WithEvents cmdProximoDocto As SUControls.SUFocusButton
    Public WithEvents cmdDoctoAnterior As SUControls.SUFocusButton
    Public WithEvents cmdPrimeiroDocto As SUControls.SUFocusButton
    Public WithEvents cmdUltimoDocto As SUControls.SUFocusButton
    Public WithEvents mskcdTipoDocumentoLegal As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents txtDsDocumento As SUControls.SUMask
    Public WithEvents mskDtVigencia As SUControls.SUMask
    Public WithEvents cmdExcluiArquivoDigital As SUControls.SUFocusButton
    Public WithEvents cmdDownload As SUControls.SUFocusButton
    Public WithEvents lblTipoSelecao As SUControls.SULabel
    Public WithEvents lblnmLotacao As SUControls.SULabel
End Class
