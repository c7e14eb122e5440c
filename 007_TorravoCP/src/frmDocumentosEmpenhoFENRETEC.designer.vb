Partial Class frmDocumentosEmpenhoFENRETEC
    Inherits SUControls.SUForm

    'NOTA: O procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDocumentosEmpenhoFENRETEC))
        Dim SuButtonBarButton5 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SuButtonBarButton6 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SuButtonBarButton7 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SuButtonBarButton8 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Me.mskcdUG = New SUControls.SUMask
        Me.cmdP = New SUControls.SUCommandButton
        Me.cmdD = New SUControls.SUCommandButton
        Me.cmdO = New SUControls.SUCommandButton
        Me.mskSubEmpenho = New SUControls.SUMask
        Me.mskEmpenho = New SUControls.SUMask
        Me.mskMes = New SUControls.SUMask
        Me.cmdB = New SUControls.SUCommandButton
        Me.cmdR = New SUControls.SUCommandButton
        Me.cmdN = New SUControls.SUCommandButton
        Me.picTabs = New SUControls.SUTab
        Me.picTabs_TabPage0 = New System.Windows.Forms.TabPage
        Me.picNotaFiscal = New SUControls.SUPictureBox
        Me.mskTipoCredorNota = New SUControls.SUMask
        Me.snpTipoCredorNota = New VBLibrary.VB6UpDown
        Me.txtSubserieNota = New SUControls.SUMask
        Me.txtSerieNota = New SUControls.SUMask
        Me.txtvlComprometidoNota = New SUControls.SUMask
        Me.txtValorNota = New SUControls.SUMask
        Me.txtnrNota = New SUControls.SUMask
        Me.mskCgcNota = New SUControls.SUMask
        Me.txtRazaoNota = New SUControls.SUMask
        Me.cmdConsultaDataNota_003 = New SUControls.SUFocusButton
        Me.cmdConsultaDataNota_002 = New SUControls.SUFocusButton
        Me.cmdConsultaDataNota_001 = New SUControls.SUFocusButton
        Me.cmdConsultaDataNota_004 = New SUControls.SUFocusButton
        Me.cmdConsultaDataNota_000 = New SUControls.SUFocusButton
        Me.txtDescricaoNota = New SUControls.SUMask
        Me.mskCredorNota = New SUControls.SUMask
        Me.mskDataNota = New SUControls.SUMask
        Me.mskCdItemNota = New SUControls.SUMask
        Me.mskDtLiquidacaoNota = New SUControls.SUMask
        Me.mskDtExigibilidadeNota = New SUControls.SUMask
        Me.mskDtJustificativaNota = New SUControls.SUMask
        Me.mskDtComprovacaoNota = New SUControls.SUMask
        Me.lblUnidadeNota = New SUControls.SULabel
        Me.Label23 = New SUControls.SULabel
        Me.lblTipoCredorNota = New SUControls.SULabel
        Me.picTabs_TabPage1 = New System.Windows.Forms.TabPage
        Me.picRecibo = New SUControls.SUPictureBox
        Me.cmbTipoRecibo = New SUControls.SUComboBox
        Me.txtRecibo = New SUControls.SUMask
        Me.txtvlComprometidoRecibo = New SUControls.SUMask
        Me.txtValorRecibo = New SUControls.SUMask
        Me.mskTipoFornecedor = New SUControls.SUMask
        Me.spnTipoFornecedor = New VBLibrary.VB6UpDown
        Me.cmdConsultaDataRecibo_002 = New SUControls.SUFocusButton
        Me.cmdConsultaDataRecibo_003 = New SUControls.SUFocusButton
        Me.cmdConsultaDataRecibo_004 = New SUControls.SUFocusButton
        Me.cmdConsultaDataRecibo_001 = New SUControls.SUFocusButton
        Me.cmdConsultaDataRecibo_000 = New SUControls.SUFocusButton
        Me.txtRazaoRecibo = New SUControls.SUMask
        Me.mskCgcRecibo = New SUControls.SUMask
        Me.txtDestinatarioRecibo = New SUControls.SUMask
        Me.mskDtComprovacaoRecibo = New SUControls.SUMask
        Me.mskDtJustificativaRecibo = New SUControls.SUMask
        Me.mskDtExigibilidadeRecibo = New SUControls.SUMask
        Me.mskDtLiquidacaoRecibo = New SUControls.SUMask
        Me.mskCdItemRecibo = New SUControls.SUMask
        Me.mskDataRecibo = New SUControls.SUMask
        Me.mskCredorRecibo = New SUControls.SUMask
        Me.txtDescricaoRecibo = New SUControls.SUMask
        Me.Label26 = New SUControls.SULabel
        Me.lblUnidadeRecibo = New SUControls.SULabel
        Me.lblTipoFornecedor = New SUControls.SULabel
        Me.Label34 = New SUControls.SULabel
        Me.picTabs_TabPage2 = New System.Windows.Forms.TabPage
        Me.picBilhete = New SUControls.SUPictureBox
        Me.txtHrChegadaBilhete = New SUControls.SUMask
        Me.txtHrSaidaBilhete = New SUControls.SUMask
        Me.txtMatriculaBilhete = New SUControls.SUMask
        Me.txtBilhete = New SUControls.SUMask
        Me.txtvlComprometidoBilhete = New SUControls.SUMask
        Me.txtValorBilhete = New SUControls.SUMask
        Me.cmdConsultaDataBilhete_003 = New SUControls.SUFocusButton
        Me.cmdConsultaDataBilhete_002 = New SUControls.SUFocusButton
        Me.cmdConsultaDataBilhete_001 = New SUControls.SUFocusButton
        Me.cmdConsultaDataBilhete_000 = New SUControls.SUFocusButton
        Me.mskCgcBilhete = New SUControls.SUMask
        Me.txtRazaoBilhete = New SUControls.SUMask
        Me.txtViajanteBilhete = New SUControls.SUMask
        Me.txtDestinoBilhete = New SUControls.SUMask
        Me.mskDtComprovacaoBilhete = New SUControls.SUMask
        Me.mskDtChegadaBilhete = New SUControls.SUMask
        Me.mskDtSaidaBilhete = New SUControls.SUMask
        Me.mskCdItemBilhete = New SUControls.SUMask
        Me.mskDtEmissaoBilhete = New SUControls.SUMask
        Me.mskCredorBilhete = New SUControls.SUMask
        Me.txtDescricaoBilhete = New SUControls.SUMask
        Me.Label43 = New SUControls.SULabel
        Me.lblUnidadeBilhete = New SUControls.SULabel
        Me.picTabs_TabPage3 = New System.Windows.Forms.TabPage
        Me.picFolha = New SUControls.SUPictureBox
        Me.mskdtComprovacaoFolha = New SUControls.SUMask
        Me.cmdConsultaDataFolha_002 = New SUControls.SUFocusButton
        Me.txtvlComprometidoFolha = New SUControls.SUMask
        Me.txtValorFolha = New SUControls.SUMask
        Me.mskAnoFolha = New SUControls.SUMask
        Me.mskMesFolha = New SUControls.SUMask
        Me.txtDescricaoFolha = New SUControls.SUMask
        Me.mskCdItemFolha = New SUControls.SUMask
        Me.lblUnidadeFolha = New SUControls.SULabel
        Me.Label74 = New SUControls.SULabel
        Me.lblMesFolha = New SUControls.SULabel
        Me.picTabs_TabPage4 = New System.Windows.Forms.TabPage
        Me.picDiaria = New SUControls.SUPictureBox
        Me.txtHrChegadaDiaria = New SUControls.SUMask
        Me.txtHrSaidaDiaria = New SUControls.SUMask
        Me.txtMatriculaDiaria = New SUControls.SUMask
        Me.txtValorDiaria = New SUControls.SUMask
        Me.txtRazaoDiaria = New SUControls.SUMask
        Me.cmdConsultaDataDiaria_002 = New SUControls.SUFocusButton
        Me.cmdConsultaDataDiaria_001 = New SUControls.SUFocusButton
        Me.cmdConsultaDataDiaria_000 = New SUControls.SUFocusButton
        Me.txtDestinoDiaria = New SUControls.SUMask
        Me.mskQuantidadeDiaria = New SUControls.SUMask
        Me.txtDescricaoDiaria = New SUControls.SUMask
        Me.mskCredorDiaria = New SUControls.SUMask
        Me.mskCdItemDiaria = New SUControls.SUMask
        Me.mskDtChegadaDiaria = New SUControls.SUMask
        Me.mskDtSaidaDiaria = New SUControls.SUMask
        Me.mskDtComprovacaoDiaria = New SUControls.SUMask
        Me.lblUnidadeDiaria = New SUControls.SULabel
        Me.Label91 = New SUControls.SULabel
        Me.picTabs_TabPage5 = New System.Windows.Forms.TabPage
        Me.picDocumentos = New SUControls.SUPictureBox
        Me.snpTipoCredorDoc = New VBLibrary.VB6UpDown
        Me.mskTipoCredorDoc = New SUControls.SUMask
        Me.txtDocumento = New SUControls.SUMask
        Me.txtvlComprometidoDoc = New SUControls.SUMask
        Me.txtValorDoc = New SUControls.SUMask
        Me.cmdConsultaDataDoc_004 = New SUControls.SUFocusButton
        Me.cmdConsultaDataDoc_003 = New SUControls.SUFocusButton
        Me.cmdConsultaDataDoc_002 = New SUControls.SUFocusButton
        Me.cmdConsultaDataDoc_001 = New SUControls.SUFocusButton
        Me.cmdConsultaDataDoc_000 = New SUControls.SUFocusButton
        Me.mskCgcDoc = New SUControls.SUMask
        Me.txtRazaoDoc = New SUControls.SUMask
        Me.txtNomeDoc = New SUControls.SUMask
        Me.txtDescricaoDoc = New SUControls.SUMask
        Me.mskCredorDoc = New SUControls.SUMask
        Me.mskDataDoc = New SUControls.SUMask
        Me.mskCdItemDoc = New SUControls.SUMask
        Me.mskDtLiquidacaoDoc = New SUControls.SUMask
        Me.mskDtExigibilidadeDoc = New SUControls.SUMask
        Me.mskDtJustificativaDoc = New SUControls.SUMask
        Me.mskDtComprovacaoDoc = New SUControls.SUMask
        Me.lblTipoCredorDoc = New SUControls.SULabel
        Me.sbbButtonBar = New SUControls.SUButtonBar
        Me.ConfPrn = New SUControls.SUCommonDialog
        Me.lbldsUnidadeGestora = New SUControls.SULabel
        Me.lblCategoria = New SUControls.SULabel
        Me.lblAno = New SUControls.SULabel
        Me.Label19 = New SUControls.SULabel
        Me.Label2 = New SUControls.SULabel
        Me.SuTabAssist1 = New SUControls.SUTabAssist
        Me.SuTabAssist2 = New SUControls.SUTabAssist
        Me.SuTabAssist5 = New SUControls.SUTabAssist
        Me.SuTabAssist7 = New SUControls.SUTabAssist
        Me.SuTabAssist9 = New SUControls.SUTabAssist
        CType(Me.mskcdUG, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskSubEmpenho, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskEmpenho, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskMes, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picTabs, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picTabs.SuspendLayout()
        Me.picTabs_TabPage0.SuspendLayout()
        CType(Me.picNotaFiscal, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picNotaFiscal.SuspendLayout()
        CType(Me.mskTipoCredorNota, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.snpTipoCredorNota, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSubserieNota, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSerieNota, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtvlComprometidoNota, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtValorNota, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtnrNota, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCgcNota, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtRazaoNota, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtDescricaoNota, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCredorNota, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDataNota, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCdItemNota, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtLiquidacaoNota, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtExigibilidadeNota, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtJustificativaNota, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtComprovacaoNota, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picTabs_TabPage1.SuspendLayout()
        CType(Me.picRecibo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picRecibo.SuspendLayout()
        CType(Me.txtRecibo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtvlComprometidoRecibo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtValorRecibo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskTipoFornecedor, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spnTipoFornecedor, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtRazaoRecibo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCgcRecibo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtDestinatarioRecibo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtComprovacaoRecibo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtJustificativaRecibo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtExigibilidadeRecibo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtLiquidacaoRecibo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCdItemRecibo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDataRecibo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCredorRecibo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtDescricaoRecibo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picTabs_TabPage2.SuspendLayout()
        CType(Me.picBilhete, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picBilhete.SuspendLayout()
        CType(Me.txtHrChegadaBilhete, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHrSaidaBilhete, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtMatriculaBilhete, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtBilhete, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtvlComprometidoBilhete, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtValorBilhete, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCgcBilhete, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtRazaoBilhete, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtViajanteBilhete, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtDestinoBilhete, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtComprovacaoBilhete, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtChegadaBilhete, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtSaidaBilhete, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCdItemBilhete, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtEmissaoBilhete, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCredorBilhete, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtDescricaoBilhete, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picTabs_TabPage3.SuspendLayout()
        CType(Me.picFolha, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picFolha.SuspendLayout()
        CType(Me.mskdtComprovacaoFolha, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtvlComprometidoFolha, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtValorFolha, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskAnoFolha, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskMesFolha, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtDescricaoFolha, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCdItemFolha, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picTabs_TabPage4.SuspendLayout()
        CType(Me.picDiaria, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picDiaria.SuspendLayout()
        CType(Me.txtHrChegadaDiaria, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHrSaidaDiaria, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtMatriculaDiaria, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtValorDiaria, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtRazaoDiaria, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtDestinoDiaria, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskQuantidadeDiaria, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtDescricaoDiaria, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCredorDiaria, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCdItemDiaria, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtChegadaDiaria, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtSaidaDiaria, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtComprovacaoDiaria, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picTabs_TabPage5.SuspendLayout()
        CType(Me.picDocumentos, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picDocumentos.SuspendLayout()
        CType(Me.snpTipoCredorDoc, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskTipoCredorDoc, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtDocumento, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtvlComprometidoDoc, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtValorDoc, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCgcDoc, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtRazaoDoc, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNomeDoc, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtDescricaoDoc, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCredorDoc, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDataDoc, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCdItemDoc, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtLiquidacaoDoc, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtExigibilidadeDoc, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtJustificativaDoc, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtComprovacaoDoc, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'mskcdUG
        '
        Me.mskcdUG.Caption = "Unidade Gestora:"
        Me.mskcdUG.ConsiderNullAsZero = False
        Me.mskcdUG.DataType = SUControls.SUMaskDataType.Number
        Me.mskcdUG.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdUG.HelpButton = True
        Me.mskcdUG.KeyPreview = True
        Me.mskcdUG.Location = New System.Drawing.Point(4, 39)
        Me.mskcdUG.Mask = "0000"
        Me.mskcdUG.Name = "mskcdUG"
        Me.mskcdUG.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskcdUG.Size = New System.Drawing.Size(148, 20)
        Me.mskcdUG.TabIndex = 0
        '
        'cmdP
        '
        Me.cmdP.BackColor = System.Drawing.SystemColors.Control
        Me.cmdP.Enabled = False
        Me.cmdP.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdP.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdP.Location = New System.Drawing.Point(76, 399)
        Me.cmdP.Name = "cmdP"
        Me.cmdP.Size = New System.Drawing.Size(22, 24)
        Me.cmdP.TabIndex = 98
        Me.cmdP.TabStop = False
        Me.cmdP.Text = "&H"
        Me.cmdP.UseVisualStyleBackColor = False
        '
        'cmdD
        '
        Me.cmdD.BackColor = System.Drawing.SystemColors.Control
        Me.cmdD.Enabled = False
        Me.cmdD.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdD.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdD.Location = New System.Drawing.Point(100, 399)
        Me.cmdD.Name = "cmdD"
        Me.cmdD.Size = New System.Drawing.Size(22, 24)
        Me.cmdD.TabIndex = 97
        Me.cmdD.TabStop = False
        Me.cmdD.Text = "&D"
        Me.cmdD.UseVisualStyleBackColor = False
        '
        'cmdO
        '
        Me.cmdO.BackColor = System.Drawing.SystemColors.Control
        Me.cmdO.Enabled = False
        Me.cmdO.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdO.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdO.Location = New System.Drawing.Point(124, 399)
        Me.cmdO.Name = "cmdO"
        Me.cmdO.Size = New System.Drawing.Size(22, 24)
        Me.cmdO.TabIndex = 96
        Me.cmdO.TabStop = False
        Me.cmdO.Text = "&O"
        Me.cmdO.UseVisualStyleBackColor = False
        '
        'mskSubEmpenho
        '
        Me.mskSubEmpenho.Caption = "Subempenho:"
        Me.mskSubEmpenho.ConsiderNullAsZero = False
        Me.mskSubEmpenho.ConsiderNumberAsString = True
        Me.mskSubEmpenho.DataType = SUControls.SUMaskDataType.Number
        Me.mskSubEmpenho.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskSubEmpenho.HelpButton = True
        Me.mskSubEmpenho.KeyPreview = True
        Me.mskSubEmpenho.Location = New System.Drawing.Point(264, 63)
        Me.mskSubEmpenho.Mask = "####"
        Me.mskSubEmpenho.Name = "mskSubEmpenho"
        Me.mskSubEmpenho.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskSubEmpenho.Size = New System.Drawing.Size(132, 20)
        Me.mskSubEmpenho.TabIndex = 3
        '
        'mskEmpenho
        '
        Me.mskEmpenho.Caption = "Empenho:"
        Me.mskEmpenho.ConsiderNullAsZero = False
        Me.mskEmpenho.ConsiderNumberAsString = True
        Me.mskEmpenho.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskEmpenho.HelpButton = True
        Me.mskEmpenho.KeyPreview = True
        Me.mskEmpenho.Location = New System.Drawing.Point(132, 63)
        Me.mskEmpenho.MaxLength = 6
        Me.mskEmpenho.Name = "mskEmpenho"
        Me.mskEmpenho.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskEmpenho.Size = New System.Drawing.Size(128, 20)
        Me.mskEmpenho.TabIndex = 2
        '
        'mskMes
        '
        Me.mskMes.Caption = "Mês:"
        Me.mskMes.ConsiderNullAsZero = False
        Me.mskMes.ConsiderNumberAsString = True
        Me.mskMes.DataType = SUControls.SUMaskDataType.Number
        Me.mskMes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskMes.KeyPreview = True
        Me.mskMes.Location = New System.Drawing.Point(4, 63)
        Me.mskMes.Mask = "##"
        Me.mskMes.Name = "mskMes"
        Me.mskMes.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskMes.Size = New System.Drawing.Size(53, 20)
        Me.mskMes.TabIndex = 1
        '
        'cmdB
        '
        Me.cmdB.BackColor = System.Drawing.SystemColors.Control
        Me.cmdB.Enabled = False
        Me.cmdB.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdB.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdB.Location = New System.Drawing.Point(52, 399)
        Me.cmdB.Name = "cmdB"
        Me.cmdB.Size = New System.Drawing.Size(22, 24)
        Me.cmdB.TabIndex = 90
        Me.cmdB.TabStop = False
        Me.cmdB.Text = "&B"
        Me.cmdB.UseVisualStyleBackColor = False
        '
        'cmdR
        '
        Me.cmdR.BackColor = System.Drawing.SystemColors.Control
        Me.cmdR.Enabled = False
        Me.cmdR.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdR.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdR.Location = New System.Drawing.Point(28, 399)
        Me.cmdR.Name = "cmdR"
        Me.cmdR.Size = New System.Drawing.Size(22, 24)
        Me.cmdR.TabIndex = 91
        Me.cmdR.TabStop = False
        Me.cmdR.Text = "&R"
        Me.cmdR.UseVisualStyleBackColor = False
        '
        'cmdN
        '
        Me.cmdN.BackColor = System.Drawing.SystemColors.Control
        Me.cmdN.Enabled = False
        Me.cmdN.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdN.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdN.Location = New System.Drawing.Point(4, 399)
        Me.cmdN.Name = "cmdN"
        Me.cmdN.Size = New System.Drawing.Size(22, 24)
        Me.cmdN.TabIndex = 92
        Me.cmdN.TabStop = False
        Me.cmdN.Text = "&N"
        Me.cmdN.UseVisualStyleBackColor = False
        '
        'picTabs
        '
        Me.picTabs.Controls.Add(Me.picTabs_TabPage0)
        Me.picTabs.Controls.Add(Me.picTabs_TabPage1)
        Me.picTabs.Controls.Add(Me.picTabs_TabPage2)
        Me.picTabs.Controls.Add(Me.picTabs_TabPage3)
        Me.picTabs.Controls.Add(Me.picTabs_TabPage4)
        Me.picTabs.Controls.Add(Me.picTabs_TabPage5)
        Me.picTabs.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picTabs.ItemSize = New System.Drawing.Size(62, 20)
        Me.picTabs.Location = New System.Drawing.Point(4, 83)
        Me.picTabs.Multiline = True
        Me.picTabs.Name = "picTabs"
        Me.picTabs.SelectedIndex = 0
        Me.picTabs.ShowToolTips = True
        Me.picTabs.Size = New System.Drawing.Size(621, 297)
        Me.picTabs.SizeMode = System.Windows.Forms.TabSizeMode.FillToRight
        Me.picTabs.Tab = 5
        Me.picTabs.TabCaptionAlignment = System.Drawing.StringAlignment.Center
        Me.picTabs.TabIndex = 4
        Me.picTabs.TabMaxWidth = 0!
        Me.picTabs.TabStop = False
        '
        'picTabs_TabPage0
        '
        Me.picTabs_TabPage0.BackColor = System.Drawing.SystemColors.Control
        Me.picTabs_TabPage0.Controls.Add(Me.picNotaFiscal)
        Me.picTabs_TabPage0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picTabs_TabPage0.Location = New System.Drawing.Point(4, 24)
        Me.picTabs_TabPage0.Name = "picTabs_TabPage0"
        Me.picTabs_TabPage0.Size = New System.Drawing.Size(613, 269)
        Me.picTabs_TabPage0.TabIndex = 0
        Me.picTabs_TabPage0.Text = "Nota Fiscal"
        '
        'picNotaFiscal
        '
        Me.picNotaFiscal.BackColor = System.Drawing.SystemColors.Control
        Me.picNotaFiscal.BorderStyle = VBLibrary.VB6BorderStyleConstants.Public_vb6FixedSingle
        Me.picNotaFiscal.Controls.Add(Me.SuTabAssist1)
        Me.picNotaFiscal.Controls.Add(Me.mskTipoCredorNota)
        Me.picNotaFiscal.Controls.Add(Me.snpTipoCredorNota)
        Me.picNotaFiscal.Controls.Add(Me.txtSubserieNota)
        Me.picNotaFiscal.Controls.Add(Me.txtSerieNota)
        Me.picNotaFiscal.Controls.Add(Me.txtvlComprometidoNota)
        Me.picNotaFiscal.Controls.Add(Me.txtValorNota)
        Me.picNotaFiscal.Controls.Add(Me.txtnrNota)
        Me.picNotaFiscal.Controls.Add(Me.mskCgcNota)
        Me.picNotaFiscal.Controls.Add(Me.txtRazaoNota)
        Me.picNotaFiscal.Controls.Add(Me.cmdConsultaDataNota_003)
        Me.picNotaFiscal.Controls.Add(Me.cmdConsultaDataNota_002)
        Me.picNotaFiscal.Controls.Add(Me.cmdConsultaDataNota_001)
        Me.picNotaFiscal.Controls.Add(Me.cmdConsultaDataNota_004)
        Me.picNotaFiscal.Controls.Add(Me.cmdConsultaDataNota_000)
        Me.picNotaFiscal.Controls.Add(Me.txtDescricaoNota)
        Me.picNotaFiscal.Controls.Add(Me.mskCredorNota)
        Me.picNotaFiscal.Controls.Add(Me.mskDataNota)
        Me.picNotaFiscal.Controls.Add(Me.mskCdItemNota)
        Me.picNotaFiscal.Controls.Add(Me.mskDtLiquidacaoNota)
        Me.picNotaFiscal.Controls.Add(Me.mskDtExigibilidadeNota)
        Me.picNotaFiscal.Controls.Add(Me.mskDtJustificativaNota)
        Me.picNotaFiscal.Controls.Add(Me.mskDtComprovacaoNota)
        Me.picNotaFiscal.Controls.Add(Me.lblUnidadeNota)
        Me.picNotaFiscal.Controls.Add(Me.Label23)
        Me.picNotaFiscal.Controls.Add(Me.lblTipoCredorNota)
        Me.picNotaFiscal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picNotaFiscal.ForeColor = System.Drawing.SystemColors.Control
        Me.picNotaFiscal.Location = New System.Drawing.Point(4, 4)
        Me.picNotaFiscal.Name = "picNotaFiscal"
        Me.picNotaFiscal.Size = New System.Drawing.Size(597, 258)
        Me.picNotaFiscal.TabIndex = 5
        Me.picNotaFiscal.TabStop = False
        '
        'mskTipoCredorNota
        '
        Me.mskTipoCredorNota.Caption = "Tipo de Credor:"
        Me.mskTipoCredorNota.ConsiderNullAsZero = False
        Me.mskTipoCredorNota.ConsiderNumberAsString = True
        Me.mskTipoCredorNota.DataType = SUControls.SUMaskDataType.Number
        Me.mskTipoCredorNota.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskTipoCredorNota.KeyPreview = True
        Me.mskTipoCredorNota.Location = New System.Drawing.Point(24, 52)
        Me.mskTipoCredorNota.Mask = "#"
        Me.mskTipoCredorNota.Name = "mskTipoCredorNota"
        Me.mskTipoCredorNota.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskTipoCredorNota.Size = New System.Drawing.Size(97, 20)
        Me.mskTipoCredorNota.TabIndex = 10
        '
        'snpTipoCredorNota
        '
        Me.snpTipoCredorNota.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.snpTipoCredorNota.Location = New System.Drawing.Point(119, 52)
        Me.snpTipoCredorNota.Name = "snpTipoCredorNota"
        Me.snpTipoCredorNota.Size = New System.Drawing.Size(13, 19)
        Me.snpTipoCredorNota.TabIndex = 102
        Me.snpTipoCredorNota.TabStop = False
        '
        'txtSubserieNota
        '
        Me.txtSubserieNota.Caption = "Nº da Subsérie:"
        Me.txtSubserieNota.ConsiderNullAsZero = False
        Me.txtSubserieNota.ConsiderNumberAsString = True
        Me.txtSubserieNota.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSubserieNota.KeyPreview = True
        Me.txtSubserieNota.Location = New System.Drawing.Point(468, 4)
        Me.txtSubserieNota.MaxLength = 3
        Me.txtSubserieNota.Name = "txtSubserieNota"
        Me.txtSubserieNota.Size = New System.Drawing.Size(117, 20)
        Me.txtSubserieNota.TabIndex = 7
        '
        'txtSerieNota
        '
        Me.txtSerieNota.Caption = "Nº da Série:"
        Me.txtSerieNota.ConsiderNullAsZero = False
        Me.txtSerieNota.ConsiderNumberAsString = True
        Me.txtSerieNota.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSerieNota.KeyPreview = True
        Me.txtSerieNota.Location = New System.Drawing.Point(272, 4)
        Me.txtSerieNota.MaxLength = 3
        Me.txtSerieNota.Name = "txtSerieNota"
        Me.txtSerieNota.Size = New System.Drawing.Size(105, 20)
        Me.txtSerieNota.TabIndex = 6
        '
        'txtvlComprometidoNota
        '
        Me.txtvlComprometidoNota.Alignment = SUControls.SUMaskAlignment.Right
        Me.txtvlComprometidoNota.Caption = "Valor Comprometido:"
        Me.txtvlComprometidoNota.ConsiderNullAsZero = False
        Me.txtvlComprometidoNota.ConsiderNumberAsString = True
        Me.txtvlComprometidoNota.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtvlComprometidoNota.KeyPreview = True
        Me.txtvlComprometidoNota.Location = New System.Drawing.Point(0, 124)
        Me.txtvlComprometidoNota.MaxLength = 20
        Me.txtvlComprometidoNota.Name = "txtvlComprometidoNota"
        Me.txtvlComprometidoNota.Size = New System.Drawing.Size(249, 20)
        Me.txtvlComprometidoNota.TabIndex = 14
        Me.txtvlComprometidoNota.Tag = "N 13,2"
        '
        'txtValorNota
        '
        Me.txtValorNota.Alignment = SUControls.SUMaskAlignment.Right
        Me.txtValorNota.Caption = "Valor da Nota:"
        Me.txtValorNota.ConsiderNullAsZero = False
        Me.txtValorNota.ConsiderNumberAsString = True
        Me.txtValorNota.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtValorNota.KeyPreview = True
        Me.txtValorNota.Location = New System.Drawing.Point(32, 100)
        Me.txtValorNota.MaxLength = 20
        Me.txtValorNota.Name = "txtValorNota"
        Me.txtValorNota.Size = New System.Drawing.Size(217, 20)
        Me.txtValorNota.TabIndex = 13
        Me.txtValorNota.Tag = "N 13,2"
        '
        'txtnrNota
        '
        Me.txtnrNota.Caption = "Nº da Nota Fiscal:"
        Me.txtnrNota.ConsiderNullAsZero = False
        Me.txtnrNota.ConsiderNumberAsString = True
        Me.txtnrNota.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtnrNota.HelpButton = True
        Me.txtnrNota.KeyPreview = True
        Me.txtnrNota.Location = New System.Drawing.Point(12, 4)
        Me.txtnrNota.MaxLength = 10
        Me.txtnrNota.Name = "txtnrNota"
        Me.txtnrNota.Size = New System.Drawing.Size(220, 20)
        Me.txtnrNota.TabIndex = 5
        '
        'mskCgcNota
        '
        Me.mskCgcNota.Caption = "CNPJ/CPF:"
        Me.mskCgcNota.ConsiderNullAsZero = False
        Me.mskCgcNota.ConsiderNumberAsString = True
        Me.mskCgcNota.DataType = SUControls.SUMaskDataType.Number
        Me.mskCgcNota.Enabled = False
        Me.mskCgcNota.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCgcNota.KeyPreview = True
        Me.mskCgcNota.Location = New System.Drawing.Point(364, 52)
        Me.mskCgcNota.Mask = "0"
        Me.mskCgcNota.Name = "mskCgcNota"
        Me.mskCgcNota.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskCgcNota.Size = New System.Drawing.Size(185, 20)
        Me.mskCgcNota.TabIndex = 11
        Me.mskCgcNota.ThousandDelimiter = True
        '
        'txtRazaoNota
        '
        Me.txtRazaoNota.Caption = "Razão Social:"
        Me.txtRazaoNota.ConsiderNullAsZero = False
        Me.txtRazaoNota.ConsiderNumberAsString = True
        Me.txtRazaoNota.Enabled = False
        Me.txtRazaoNota.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtRazaoNota.KeyPreview = True
        Me.txtRazaoNota.Location = New System.Drawing.Point(176, 28)
        Me.txtRazaoNota.MaxLength = 50
        Me.txtRazaoNota.Name = "txtRazaoNota"
        Me.txtRazaoNota.Size = New System.Drawing.Size(405, 20)
        Me.txtRazaoNota.TabIndex = 9
        '
        'cmdConsultaDataNota_003
        '
        Me.cmdConsultaDataNota_003.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdConsultaDataNota_003.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdConsultaDataNota_003.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdConsultaDataNota_003.Image = CType(resources.GetObject("cmdConsultaDataNota_003.Image"), System.Drawing.Image)
        Me.cmdConsultaDataNota_003.Location = New System.Drawing.Point(564, 124)
        Me.cmdConsultaDataNota_003.Name = "cmdConsultaDataNota_003"
        Me.cmdConsultaDataNota_003.Picture = CType(resources.GetObject("cmdConsultaDataNota_003.Picture"), System.Drawing.Image)
        Me.cmdConsultaDataNota_003.Size = New System.Drawing.Size(17, 19)
        Me.cmdConsultaDataNota_003.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdConsultaDataNota_003.TabIndex = 103
        Me.cmdConsultaDataNota_003.TabStop = False
        Me.cmdConsultaDataNota_003.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdConsultaDataNota_003.UseVisualStyleBackColor = False
        '
        'cmdConsultaDataNota_002
        '
        Me.cmdConsultaDataNota_002.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdConsultaDataNota_002.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdConsultaDataNota_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdConsultaDataNota_002.Image = CType(resources.GetObject("cmdConsultaDataNota_002.Image"), System.Drawing.Image)
        Me.cmdConsultaDataNota_002.Location = New System.Drawing.Point(564, 100)
        Me.cmdConsultaDataNota_002.Name = "cmdConsultaDataNota_002"
        Me.cmdConsultaDataNota_002.Picture = CType(resources.GetObject("cmdConsultaDataNota_002.Picture"), System.Drawing.Image)
        Me.cmdConsultaDataNota_002.Size = New System.Drawing.Size(17, 19)
        Me.cmdConsultaDataNota_002.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdConsultaDataNota_002.TabIndex = 104
        Me.cmdConsultaDataNota_002.TabStop = False
        Me.cmdConsultaDataNota_002.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdConsultaDataNota_002.UseVisualStyleBackColor = False
        '
        'cmdConsultaDataNota_001
        '
        Me.cmdConsultaDataNota_001.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdConsultaDataNota_001.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdConsultaDataNota_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdConsultaDataNota_001.Image = CType(resources.GetObject("cmdConsultaDataNota_001.Image"), System.Drawing.Image)
        Me.cmdConsultaDataNota_001.Location = New System.Drawing.Point(564, 76)
        Me.cmdConsultaDataNota_001.Name = "cmdConsultaDataNota_001"
        Me.cmdConsultaDataNota_001.Picture = CType(resources.GetObject("cmdConsultaDataNota_001.Picture"), System.Drawing.Image)
        Me.cmdConsultaDataNota_001.Size = New System.Drawing.Size(17, 19)
        Me.cmdConsultaDataNota_001.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdConsultaDataNota_001.TabIndex = 105
        Me.cmdConsultaDataNota_001.TabStop = False
        Me.cmdConsultaDataNota_001.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdConsultaDataNota_001.UseVisualStyleBackColor = False
        '
        'cmdConsultaDataNota_004
        '
        Me.cmdConsultaDataNota_004.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdConsultaDataNota_004.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdConsultaDataNota_004.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdConsultaDataNota_004.Image = CType(resources.GetObject("cmdConsultaDataNota_004.Image"), System.Drawing.Image)
        Me.cmdConsultaDataNota_004.Location = New System.Drawing.Point(192, 220)
        Me.cmdConsultaDataNota_004.Name = "cmdConsultaDataNota_004"
        Me.cmdConsultaDataNota_004.Picture = CType(resources.GetObject("cmdConsultaDataNota_004.Picture"), System.Drawing.Image)
        Me.cmdConsultaDataNota_004.Size = New System.Drawing.Size(17, 19)
        Me.cmdConsultaDataNota_004.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdConsultaDataNota_004.TabIndex = 106
        Me.cmdConsultaDataNota_004.TabStop = False
        Me.cmdConsultaDataNota_004.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdConsultaDataNota_004.UseVisualStyleBackColor = False
        '
        'cmdConsultaDataNota_000
        '
        Me.cmdConsultaDataNota_000.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdConsultaDataNota_000.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdConsultaDataNota_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdConsultaDataNota_000.Image = CType(resources.GetObject("cmdConsultaDataNota_000.Image"), System.Drawing.Image)
        Me.cmdConsultaDataNota_000.Location = New System.Drawing.Point(192, 76)
        Me.cmdConsultaDataNota_000.Name = "cmdConsultaDataNota_000"
        Me.cmdConsultaDataNota_000.Picture = CType(resources.GetObject("cmdConsultaDataNota_000.Picture"), System.Drawing.Image)
        Me.cmdConsultaDataNota_000.Size = New System.Drawing.Size(17, 19)
        Me.cmdConsultaDataNota_000.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdConsultaDataNota_000.TabIndex = 107
        Me.cmdConsultaDataNota_000.TabStop = False
        Me.cmdConsultaDataNota_000.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdConsultaDataNota_000.UseVisualStyleBackColor = False
        '
        'txtDescricaoNota
        '
        Me.txtDescricaoNota.Caption = "Descrição:"
        Me.txtDescricaoNota.ConsiderNullAsZero = False
        Me.txtDescricaoNota.ConsiderNumberAsString = True
        Me.txtDescricaoNota.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDescricaoNota.KeyPreview = True
        Me.txtDescricaoNota.Location = New System.Drawing.Point(48, 172)
        Me.txtDescricaoNota.MaxLength = 120
        Me.txtDescricaoNota.MultiLine = True
        Me.txtDescricaoNota.Name = "txtDescricaoNota"
        Me.txtDescricaoNota.Size = New System.Drawing.Size(533, 41)
        Me.txtDescricaoNota.TabIndex = 16
        '
        'mskCredorNota
        '
        Me.mskCredorNota.Caption = "Código do Credor:"
        Me.mskCredorNota.ConsiderNullAsZero = False
        Me.mskCredorNota.ConsiderNumberAsString = True
        Me.mskCredorNota.DataType = SUControls.SUMaskDataType.Number
        Me.mskCredorNota.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCredorNota.HelpButton = True
        Me.mskCredorNota.KeyPreview = True
        Me.mskCredorNota.Location = New System.Drawing.Point(12, 28)
        Me.mskCredorNota.Mask = "#####"
        Me.mskCredorNota.Name = "mskCredorNota"
        Me.mskCredorNota.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskCredorNota.Size = New System.Drawing.Size(164, 20)
        Me.mskCredorNota.TabIndex = 8
        '
        'mskDataNota
        '
        Me.mskDataNota.Caption = "Data da Nota Fiscal:"
        Me.mskDataNota.ConsiderNullAsZero = False
        Me.mskDataNota.ConsiderNumberAsString = True
        Me.mskDataNota.DataType = SUControls.SUMaskDataType.Date
        Me.mskDataNota.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDataNota.KeyPreview = True
        Me.mskDataNota.Location = New System.Drawing.Point(0, 76)
        Me.mskDataNota.Mask = "DD/MM/YYYY"
        Me.mskDataNota.Name = "mskDataNota"
        Me.mskDataNota.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskDataNota.Size = New System.Drawing.Size(190, 20)
        Me.mskDataNota.TabIndex = 12
        '
        'mskCdItemNota
        '
        Me.mskCdItemNota.Caption = "Item Padrão:"
        Me.mskCdItemNota.ConsiderNullAsZero = False
        Me.mskCdItemNota.ConsiderNumberAsString = True
        Me.mskCdItemNota.DataType = SUControls.SUMaskDataType.Number
        Me.mskCdItemNota.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdItemNota.HelpButton = True
        Me.mskCdItemNota.KeyPreview = True
        Me.mskCdItemNota.Location = New System.Drawing.Point(40, 148)
        Me.mskCdItemNota.Mask = "####"
        Me.mskCdItemNota.Name = "mskCdItemNota"
        Me.mskCdItemNota.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskCdItemNota.Size = New System.Drawing.Size(124, 20)
        Me.mskCdItemNota.TabIndex = 15
        '
        'mskDtLiquidacaoNota
        '
        Me.mskDtLiquidacaoNota.Caption = "Data da Liquidação:"
        Me.mskDtLiquidacaoNota.ConsiderNullAsZero = False
        Me.mskDtLiquidacaoNota.ConsiderNumberAsString = True
        Me.mskDtLiquidacaoNota.DataType = SUControls.SUMaskDataType.Date
        Me.mskDtLiquidacaoNota.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtLiquidacaoNota.KeyPreview = True
        Me.mskDtLiquidacaoNota.Location = New System.Drawing.Point(376, 76)
        Me.mskDtLiquidacaoNota.Mask = "DD/MM/YYYY"
        Me.mskDtLiquidacaoNota.Name = "mskDtLiquidacaoNota"
        Me.mskDtLiquidacaoNota.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskDtLiquidacaoNota.Size = New System.Drawing.Size(186, 20)
        Me.mskDtLiquidacaoNota.TabIndex = 18
        '
        'mskDtExigibilidadeNota
        '
        Me.mskDtExigibilidadeNota.Caption = "Data da Exigibilidade:"
        Me.mskDtExigibilidadeNota.ConsiderNullAsZero = False
        Me.mskDtExigibilidadeNota.ConsiderNumberAsString = True
        Me.mskDtExigibilidadeNota.DataType = SUControls.SUMaskDataType.Date
        Me.mskDtExigibilidadeNota.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtExigibilidadeNota.KeyPreview = True
        Me.mskDtExigibilidadeNota.Location = New System.Drawing.Point(367, 100)
        Me.mskDtExigibilidadeNota.Mask = "DD/MM/YYYY"
        Me.mskDtExigibilidadeNota.Name = "mskDtExigibilidadeNota"
        Me.mskDtExigibilidadeNota.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskDtExigibilidadeNota.Size = New System.Drawing.Size(194, 20)
        Me.mskDtExigibilidadeNota.TabIndex = 19
        '
        'mskDtJustificativaNota
        '
        Me.mskDtJustificativaNota.Caption = "Data da Publicação:"
        Me.mskDtJustificativaNota.ConsiderNullAsZero = False
        Me.mskDtJustificativaNota.ConsiderNumberAsString = True
        Me.mskDtJustificativaNota.DataType = SUControls.SUMaskDataType.Date
        Me.mskDtJustificativaNota.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtJustificativaNota.KeyPreview = True
        Me.mskDtJustificativaNota.Location = New System.Drawing.Point(371, 124)
        Me.mskDtJustificativaNota.Mask = "DD/MM/YYYY"
        Me.mskDtJustificativaNota.Name = "mskDtJustificativaNota"
        Me.mskDtJustificativaNota.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskDtJustificativaNota.Size = New System.Drawing.Size(190, 20)
        Me.mskDtJustificativaNota.TabIndex = 20
        '
        'mskDtComprovacaoNota
        '
        Me.mskDtComprovacaoNota.Caption = "Data Comprovação:"
        Me.mskDtComprovacaoNota.ConsiderNullAsZero = False
        Me.mskDtComprovacaoNota.ConsiderNumberAsString = True
        Me.mskDtComprovacaoNota.DataType = SUControls.SUMaskDataType.Date
        Me.mskDtComprovacaoNota.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtComprovacaoNota.KeyPreview = True
        Me.mskDtComprovacaoNota.Location = New System.Drawing.Point(4, 220)
        Me.mskDtComprovacaoNota.Mask = "DD/MM/YYYY"
        Me.mskDtComprovacaoNota.Name = "mskDtComprovacaoNota"
        Me.mskDtComprovacaoNota.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskDtComprovacaoNota.Size = New System.Drawing.Size(186, 20)
        Me.mskDtComprovacaoNota.TabIndex = 17
        '
        'lblUnidadeNota
        '
        Me.lblUnidadeNota.BackColor = System.Drawing.SystemColors.Control
        Me.lblUnidadeNota.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblUnidadeNota.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblUnidadeNota.Location = New System.Drawing.Point(300, 76)
        Me.lblUnidadeNota.Name = "lblUnidadeNota"
        Me.lblUnidadeNota.Size = New System.Drawing.Size(69, 13)
        Me.lblUnidadeNota.TabIndex = 110
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.BackColor = System.Drawing.SystemColors.Control
        Me.Label23.BackStyle = VBLibrary.VB6BackStyleConstants.Public_vb6transparent
        Me.Label23.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label23.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label23.Location = New System.Drawing.Point(212, 76)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(93, 13)
        Me.Label23.TabIndex = 109
        Me.Label23.Text = "Un. Orçamentária:"
        '
        'lblTipoCredorNota
        '
        Me.lblTipoCredorNota.BackColor = System.Drawing.SystemColors.Control
        Me.lblTipoCredorNota.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTipoCredorNota.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTipoCredorNota.Location = New System.Drawing.Point(148, 52)
        Me.lblTipoCredorNota.Name = "lblTipoCredorNota"
        Me.lblTipoCredorNota.Size = New System.Drawing.Size(165, 13)
        Me.lblTipoCredorNota.TabIndex = 108
        '
        'picTabs_TabPage1
        '
        Me.picTabs_TabPage1.BackColor = System.Drawing.SystemColors.Control
        Me.picTabs_TabPage1.Controls.Add(Me.picRecibo)
        Me.picTabs_TabPage1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picTabs_TabPage1.Location = New System.Drawing.Point(4, 24)
        Me.picTabs_TabPage1.Name = "picTabs_TabPage1"
        Me.picTabs_TabPage1.Size = New System.Drawing.Size(613, 269)
        Me.picTabs_TabPage1.TabIndex = 1
        Me.picTabs_TabPage1.Text = "Recibo"
        '
        'picRecibo
        '
        Me.picRecibo.BackColor = System.Drawing.SystemColors.Control
        Me.picRecibo.BorderStyle = VBLibrary.VB6BorderStyleConstants.Public_vb6FixedSingle
        Me.picRecibo.Controls.Add(Me.SuTabAssist2)
        Me.picRecibo.Controls.Add(Me.cmbTipoRecibo)
        Me.picRecibo.Controls.Add(Me.txtRecibo)
        Me.picRecibo.Controls.Add(Me.txtvlComprometidoRecibo)
        Me.picRecibo.Controls.Add(Me.txtValorRecibo)
        Me.picRecibo.Controls.Add(Me.mskTipoFornecedor)
        Me.picRecibo.Controls.Add(Me.spnTipoFornecedor)
        Me.picRecibo.Controls.Add(Me.cmdConsultaDataRecibo_002)
        Me.picRecibo.Controls.Add(Me.cmdConsultaDataRecibo_003)
        Me.picRecibo.Controls.Add(Me.cmdConsultaDataRecibo_004)
        Me.picRecibo.Controls.Add(Me.cmdConsultaDataRecibo_001)
        Me.picRecibo.Controls.Add(Me.cmdConsultaDataRecibo_000)
        Me.picRecibo.Controls.Add(Me.txtRazaoRecibo)
        Me.picRecibo.Controls.Add(Me.mskCgcRecibo)
        Me.picRecibo.Controls.Add(Me.txtDestinatarioRecibo)
        Me.picRecibo.Controls.Add(Me.mskDtComprovacaoRecibo)
        Me.picRecibo.Controls.Add(Me.mskDtJustificativaRecibo)
        Me.picRecibo.Controls.Add(Me.mskDtExigibilidadeRecibo)
        Me.picRecibo.Controls.Add(Me.mskDtLiquidacaoRecibo)
        Me.picRecibo.Controls.Add(Me.mskCdItemRecibo)
        Me.picRecibo.Controls.Add(Me.mskDataRecibo)
        Me.picRecibo.Controls.Add(Me.mskCredorRecibo)
        Me.picRecibo.Controls.Add(Me.txtDescricaoRecibo)
        Me.picRecibo.Controls.Add(Me.Label26)
        Me.picRecibo.Controls.Add(Me.lblUnidadeRecibo)
        Me.picRecibo.Controls.Add(Me.lblTipoFornecedor)
        Me.picRecibo.Controls.Add(Me.Label34)
        Me.picRecibo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picRecibo.ForeColor = System.Drawing.SystemColors.Control
        Me.picRecibo.Location = New System.Drawing.Point(4, 4)
        Me.picRecibo.Name = "picRecibo"
        Me.picRecibo.Size = New System.Drawing.Size(602, 253)
        Me.picRecibo.TabIndex = 21
        Me.picRecibo.TabStop = False
        '
        'cmbTipoRecibo
        '
        Me.cmbTipoRecibo.BackColor = System.Drawing.Color.White
        Me.cmbTipoRecibo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbTipoRecibo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbTipoRecibo.Location = New System.Drawing.Point(212, 224)
        Me.cmbTipoRecibo.Name = "cmbTipoRecibo"
        Me.cmbTipoRecibo.Size = New System.Drawing.Size(386, 21)
        Me.cmbTipoRecibo.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropDownList
        Me.cmbTipoRecibo.TabIndex = 30
        '
        'txtRecibo
        '
        Me.txtRecibo.Caption = "Nº do Recibo:"
        Me.txtRecibo.ConsiderNullAsZero = False
        Me.txtRecibo.ConsiderNumberAsString = True
        Me.txtRecibo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtRecibo.HelpButton = True
        Me.txtRecibo.KeyPreview = True
        Me.txtRecibo.Location = New System.Drawing.Point(32, 4)
        Me.txtRecibo.MaxLength = 10
        Me.txtRecibo.Name = "txtRecibo"
        Me.txtRecibo.Size = New System.Drawing.Size(200, 20)
        Me.txtRecibo.TabIndex = 21
        '
        'txtvlComprometidoRecibo
        '
        Me.txtvlComprometidoRecibo.Alignment = SUControls.SUMaskAlignment.Right
        Me.txtvlComprometidoRecibo.Caption = "Valor Comprometido:"
        Me.txtvlComprometidoRecibo.ConsiderNullAsZero = False
        Me.txtvlComprometidoRecibo.ConsiderNumberAsString = True
        Me.txtvlComprometidoRecibo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtvlComprometidoRecibo.KeyPreview = True
        Me.txtvlComprometidoRecibo.Location = New System.Drawing.Point(0, 144)
        Me.txtvlComprometidoRecibo.MaxLength = 20
        Me.txtvlComprometidoRecibo.Name = "txtvlComprometidoRecibo"
        Me.txtvlComprometidoRecibo.Size = New System.Drawing.Size(249, 20)
        Me.txtvlComprometidoRecibo.TabIndex = 29
        Me.txtvlComprometidoRecibo.Tag = "N 13,2"
        '
        'txtValorRecibo
        '
        Me.txtValorRecibo.Alignment = SUControls.SUMaskAlignment.Right
        Me.txtValorRecibo.Caption = "Valor do Recibo:"
        Me.txtValorRecibo.ConsiderNullAsZero = False
        Me.txtValorRecibo.ConsiderNumberAsString = True
        Me.txtValorRecibo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtValorRecibo.KeyPreview = True
        Me.txtValorRecibo.Location = New System.Drawing.Point(20, 120)
        Me.txtValorRecibo.MaxLength = 20
        Me.txtValorRecibo.Name = "txtValorRecibo"
        Me.txtValorRecibo.Size = New System.Drawing.Size(229, 20)
        Me.txtValorRecibo.TabIndex = 28
        Me.txtValorRecibo.Tag = "N 13,2"
        '
        'mskTipoFornecedor
        '
        Me.mskTipoFornecedor.Caption = "Tipo de Credor:"
        Me.mskTipoFornecedor.ConsiderNullAsZero = False
        Me.mskTipoFornecedor.ConsiderNumberAsString = True
        Me.mskTipoFornecedor.DataType = SUControls.SUMaskDataType.Number
        Me.mskTipoFornecedor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskTipoFornecedor.KeyPreview = True
        Me.mskTipoFornecedor.Location = New System.Drawing.Point(24, 52)
        Me.mskTipoFornecedor.Mask = "#"
        Me.mskTipoFornecedor.Name = "mskTipoFornecedor"
        Me.mskTipoFornecedor.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskTipoFornecedor.Size = New System.Drawing.Size(97, 20)
        Me.mskTipoFornecedor.TabIndex = 24
        '
        'spnTipoFornecedor
        '
        Me.spnTipoFornecedor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.spnTipoFornecedor.Location = New System.Drawing.Point(120, 52)
        Me.spnTipoFornecedor.Name = "spnTipoFornecedor"
        Me.spnTipoFornecedor.Size = New System.Drawing.Size(13, 19)
        Me.spnTipoFornecedor.TabIndex = 112
        Me.spnTipoFornecedor.TabStop = False
        '
        'cmdConsultaDataRecibo_002
        '
        Me.cmdConsultaDataRecibo_002.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdConsultaDataRecibo_002.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdConsultaDataRecibo_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdConsultaDataRecibo_002.Image = CType(resources.GetObject("cmdConsultaDataRecibo_002.Image"), System.Drawing.Image)
        Me.cmdConsultaDataRecibo_002.Location = New System.Drawing.Point(564, 120)
        Me.cmdConsultaDataRecibo_002.Name = "cmdConsultaDataRecibo_002"
        Me.cmdConsultaDataRecibo_002.Picture = CType(resources.GetObject("cmdConsultaDataRecibo_002.Picture"), System.Drawing.Image)
        Me.cmdConsultaDataRecibo_002.Size = New System.Drawing.Size(17, 19)
        Me.cmdConsultaDataRecibo_002.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdConsultaDataRecibo_002.TabIndex = 113
        Me.cmdConsultaDataRecibo_002.TabStop = False
        Me.cmdConsultaDataRecibo_002.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdConsultaDataRecibo_002.UseVisualStyleBackColor = False
        '
        'cmdConsultaDataRecibo_003
        '
        Me.cmdConsultaDataRecibo_003.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdConsultaDataRecibo_003.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdConsultaDataRecibo_003.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdConsultaDataRecibo_003.Image = CType(resources.GetObject("cmdConsultaDataRecibo_003.Image"), System.Drawing.Image)
        Me.cmdConsultaDataRecibo_003.Location = New System.Drawing.Point(564, 144)
        Me.cmdConsultaDataRecibo_003.Name = "cmdConsultaDataRecibo_003"
        Me.cmdConsultaDataRecibo_003.Picture = CType(resources.GetObject("cmdConsultaDataRecibo_003.Picture"), System.Drawing.Image)
        Me.cmdConsultaDataRecibo_003.Size = New System.Drawing.Size(17, 19)
        Me.cmdConsultaDataRecibo_003.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdConsultaDataRecibo_003.TabIndex = 114
        Me.cmdConsultaDataRecibo_003.TabStop = False
        Me.cmdConsultaDataRecibo_003.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdConsultaDataRecibo_003.UseVisualStyleBackColor = False
        '
        'cmdConsultaDataRecibo_004
        '
        Me.cmdConsultaDataRecibo_004.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdConsultaDataRecibo_004.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdConsultaDataRecibo_004.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdConsultaDataRecibo_004.Image = CType(resources.GetObject("cmdConsultaDataRecibo_004.Image"), System.Drawing.Image)
        Me.cmdConsultaDataRecibo_004.Location = New System.Drawing.Point(564, 168)
        Me.cmdConsultaDataRecibo_004.Name = "cmdConsultaDataRecibo_004"
        Me.cmdConsultaDataRecibo_004.Picture = CType(resources.GetObject("cmdConsultaDataRecibo_004.Picture"), System.Drawing.Image)
        Me.cmdConsultaDataRecibo_004.Size = New System.Drawing.Size(17, 19)
        Me.cmdConsultaDataRecibo_004.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdConsultaDataRecibo_004.TabIndex = 115
        Me.cmdConsultaDataRecibo_004.TabStop = False
        Me.cmdConsultaDataRecibo_004.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdConsultaDataRecibo_004.UseVisualStyleBackColor = False
        '
        'cmdConsultaDataRecibo_001
        '
        Me.cmdConsultaDataRecibo_001.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdConsultaDataRecibo_001.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdConsultaDataRecibo_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdConsultaDataRecibo_001.Image = CType(resources.GetObject("cmdConsultaDataRecibo_001.Image"), System.Drawing.Image)
        Me.cmdConsultaDataRecibo_001.Location = New System.Drawing.Point(192, 224)
        Me.cmdConsultaDataRecibo_001.Name = "cmdConsultaDataRecibo_001"
        Me.cmdConsultaDataRecibo_001.Picture = CType(resources.GetObject("cmdConsultaDataRecibo_001.Picture"), System.Drawing.Image)
        Me.cmdConsultaDataRecibo_001.Size = New System.Drawing.Size(17, 19)
        Me.cmdConsultaDataRecibo_001.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdConsultaDataRecibo_001.TabIndex = 116
        Me.cmdConsultaDataRecibo_001.TabStop = False
        Me.cmdConsultaDataRecibo_001.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdConsultaDataRecibo_001.UseVisualStyleBackColor = False
        '
        'cmdConsultaDataRecibo_000
        '
        Me.cmdConsultaDataRecibo_000.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdConsultaDataRecibo_000.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdConsultaDataRecibo_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdConsultaDataRecibo_000.Image = CType(resources.GetObject("cmdConsultaDataRecibo_000.Image"), System.Drawing.Image)
        Me.cmdConsultaDataRecibo_000.Location = New System.Drawing.Point(196, 96)
        Me.cmdConsultaDataRecibo_000.Name = "cmdConsultaDataRecibo_000"
        Me.cmdConsultaDataRecibo_000.Picture = CType(resources.GetObject("cmdConsultaDataRecibo_000.Picture"), System.Drawing.Image)
        Me.cmdConsultaDataRecibo_000.Size = New System.Drawing.Size(17, 19)
        Me.cmdConsultaDataRecibo_000.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdConsultaDataRecibo_000.TabIndex = 117
        Me.cmdConsultaDataRecibo_000.TabStop = False
        Me.cmdConsultaDataRecibo_000.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdConsultaDataRecibo_000.UseVisualStyleBackColor = False
        '
        'txtRazaoRecibo
        '
        Me.txtRazaoRecibo.Caption = "Emitente:"
        Me.txtRazaoRecibo.ConsiderNullAsZero = False
        Me.txtRazaoRecibo.ConsiderNumberAsString = True
        Me.txtRazaoRecibo.Enabled = False
        Me.txtRazaoRecibo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtRazaoRecibo.KeyPreview = True
        Me.txtRazaoRecibo.Location = New System.Drawing.Point(200, 28)
        Me.txtRazaoRecibo.MaxLength = 30
        Me.txtRazaoRecibo.Name = "txtRazaoRecibo"
        Me.txtRazaoRecibo.Size = New System.Drawing.Size(381, 20)
        Me.txtRazaoRecibo.TabIndex = 23
        '
        'mskCgcRecibo
        '
        Me.mskCgcRecibo.Caption = "CNPJ/CPF:"
        Me.mskCgcRecibo.ConsiderNullAsZero = False
        Me.mskCgcRecibo.ConsiderNumberAsString = True
        Me.mskCgcRecibo.DataType = SUControls.SUMaskDataType.Number
        Me.mskCgcRecibo.Enabled = False
        Me.mskCgcRecibo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCgcRecibo.KeyPreview = True
        Me.mskCgcRecibo.Location = New System.Drawing.Point(396, 52)
        Me.mskCgcRecibo.Mask = "0"
        Me.mskCgcRecibo.Name = "mskCgcRecibo"
        Me.mskCgcRecibo.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskCgcRecibo.Size = New System.Drawing.Size(185, 20)
        Me.mskCgcRecibo.TabIndex = 25
        '
        'txtDestinatarioRecibo
        '
        Me.txtDestinatarioRecibo.Caption = "Destinatário:"
        Me.txtDestinatarioRecibo.ConsiderNullAsZero = False
        Me.txtDestinatarioRecibo.ConsiderNumberAsString = True
        Me.txtDestinatarioRecibo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDestinatarioRecibo.KeyPreview = True
        Me.txtDestinatarioRecibo.Location = New System.Drawing.Point(222, 96)
        Me.txtDestinatarioRecibo.MaxLength = 30
        Me.txtDestinatarioRecibo.Name = "txtDestinatarioRecibo"
        Me.txtDestinatarioRecibo.Size = New System.Drawing.Size(359, 20)
        Me.txtDestinatarioRecibo.TabIndex = 27
        '
        'mskDtComprovacaoRecibo
        '
        Me.mskDtComprovacaoRecibo.Caption = "Data Comprovação:"
        Me.mskDtComprovacaoRecibo.ConsiderNullAsZero = False
        Me.mskDtComprovacaoRecibo.ConsiderNumberAsString = True
        Me.mskDtComprovacaoRecibo.DataType = SUControls.SUMaskDataType.Date
        Me.mskDtComprovacaoRecibo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtComprovacaoRecibo.KeyPreview = True
        Me.mskDtComprovacaoRecibo.Location = New System.Drawing.Point(4, 224)
        Me.mskDtComprovacaoRecibo.Mask = "DD/MM/YYYY"
        Me.mskDtComprovacaoRecibo.Name = "mskDtComprovacaoRecibo"
        Me.mskDtComprovacaoRecibo.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskDtComprovacaoRecibo.Size = New System.Drawing.Size(186, 20)
        Me.mskDtComprovacaoRecibo.TabIndex = 33
        '
        'mskDtJustificativaRecibo
        '
        Me.mskDtJustificativaRecibo.Caption = "Data da Publicação:"
        Me.mskDtJustificativaRecibo.ConsiderNullAsZero = False
        Me.mskDtJustificativaRecibo.ConsiderNumberAsString = True
        Me.mskDtJustificativaRecibo.DataType = SUControls.SUMaskDataType.Date
        Me.mskDtJustificativaRecibo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtJustificativaRecibo.KeyPreview = True
        Me.mskDtJustificativaRecibo.Location = New System.Drawing.Point(372, 168)
        Me.mskDtJustificativaRecibo.Mask = "DD/MM/YYYY"
        Me.mskDtJustificativaRecibo.Name = "mskDtJustificativaRecibo"
        Me.mskDtJustificativaRecibo.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskDtJustificativaRecibo.Size = New System.Drawing.Size(190, 20)
        Me.mskDtJustificativaRecibo.TabIndex = 88
        '
        'mskDtExigibilidadeRecibo
        '
        Me.mskDtExigibilidadeRecibo.Caption = "Data da Exigibilidade:"
        Me.mskDtExigibilidadeRecibo.ConsiderNullAsZero = False
        Me.mskDtExigibilidadeRecibo.ConsiderNumberAsString = True
        Me.mskDtExigibilidadeRecibo.DataType = SUControls.SUMaskDataType.Date
        Me.mskDtExigibilidadeRecibo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtExigibilidadeRecibo.KeyPreview = True
        Me.mskDtExigibilidadeRecibo.Location = New System.Drawing.Point(367, 144)
        Me.mskDtExigibilidadeRecibo.Mask = "DD/MM/YYYY"
        Me.mskDtExigibilidadeRecibo.Name = "mskDtExigibilidadeRecibo"
        Me.mskDtExigibilidadeRecibo.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskDtExigibilidadeRecibo.Size = New System.Drawing.Size(194, 20)
        Me.mskDtExigibilidadeRecibo.TabIndex = 87
        '
        'mskDtLiquidacaoRecibo
        '
        Me.mskDtLiquidacaoRecibo.Caption = "Data da Liquidação:"
        Me.mskDtLiquidacaoRecibo.ConsiderNullAsZero = False
        Me.mskDtLiquidacaoRecibo.ConsiderNumberAsString = True
        Me.mskDtLiquidacaoRecibo.DataType = SUControls.SUMaskDataType.Date
        Me.mskDtLiquidacaoRecibo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtLiquidacaoRecibo.KeyPreview = True
        Me.mskDtLiquidacaoRecibo.Location = New System.Drawing.Point(375, 120)
        Me.mskDtLiquidacaoRecibo.Mask = "DD/MM/YYYY"
        Me.mskDtLiquidacaoRecibo.Name = "mskDtLiquidacaoRecibo"
        Me.mskDtLiquidacaoRecibo.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskDtLiquidacaoRecibo.Size = New System.Drawing.Size(186, 20)
        Me.mskDtLiquidacaoRecibo.TabIndex = 86
        '
        'mskCdItemRecibo
        '
        Me.mskCdItemRecibo.Caption = "Item Padrão:"
        Me.mskCdItemRecibo.ConsiderNullAsZero = False
        Me.mskCdItemRecibo.ConsiderNumberAsString = True
        Me.mskCdItemRecibo.DataType = SUControls.SUMaskDataType.Number
        Me.mskCdItemRecibo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdItemRecibo.HelpButton = True
        Me.mskCdItemRecibo.KeyPreview = True
        Me.mskCdItemRecibo.Location = New System.Drawing.Point(40, 168)
        Me.mskCdItemRecibo.Mask = "####"
        Me.mskCdItemRecibo.Name = "mskCdItemRecibo"
        Me.mskCdItemRecibo.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskCdItemRecibo.Size = New System.Drawing.Size(124, 20)
        Me.mskCdItemRecibo.TabIndex = 31
        '
        'mskDataRecibo
        '
        Me.mskDataRecibo.Caption = "Data do Recibo:"
        Me.mskDataRecibo.ConsiderNullAsZero = False
        Me.mskDataRecibo.ConsiderNumberAsString = True
        Me.mskDataRecibo.DataType = SUControls.SUMaskDataType.Date
        Me.mskDataRecibo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDataRecibo.KeyPreview = True
        Me.mskDataRecibo.Location = New System.Drawing.Point(20, 96)
        Me.mskDataRecibo.Mask = "DD/MM/YYYY"
        Me.mskDataRecibo.Name = "mskDataRecibo"
        Me.mskDataRecibo.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskDataRecibo.Size = New System.Drawing.Size(170, 20)
        Me.mskDataRecibo.TabIndex = 26
        '
        'mskCredorRecibo
        '
        Me.mskCredorRecibo.Caption = "Código do Credor:"
        Me.mskCredorRecibo.ConsiderNullAsZero = False
        Me.mskCredorRecibo.ConsiderNumberAsString = True
        Me.mskCredorRecibo.DataType = SUControls.SUMaskDataType.Number
        Me.mskCredorRecibo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCredorRecibo.HelpButton = True
        Me.mskCredorRecibo.KeyPreview = True
        Me.mskCredorRecibo.Location = New System.Drawing.Point(12, 28)
        Me.mskCredorRecibo.Mask = "#####"
        Me.mskCredorRecibo.Name = "mskCredorRecibo"
        Me.mskCredorRecibo.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskCredorRecibo.Size = New System.Drawing.Size(164, 20)
        Me.mskCredorRecibo.TabIndex = 22
        '
        'txtDescricaoRecibo
        '
        Me.txtDescricaoRecibo.Caption = "Descrição:"
        Me.txtDescricaoRecibo.ConsiderNullAsZero = False
        Me.txtDescricaoRecibo.ConsiderNumberAsString = True
        Me.txtDescricaoRecibo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDescricaoRecibo.KeyPreview = True
        Me.txtDescricaoRecibo.Location = New System.Drawing.Point(48, 190)
        Me.txtDescricaoRecibo.MaxLength = 120
        Me.txtDescricaoRecibo.MultiLine = True
        Me.txtDescricaoRecibo.Name = "txtDescricaoRecibo"
        Me.txtDescricaoRecibo.Size = New System.Drawing.Size(533, 31)
        Me.txtDescricaoRecibo.TabIndex = 32
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.BackColor = System.Drawing.SystemColors.Control
        Me.Label26.BackStyle = VBLibrary.VB6BackStyleConstants.Public_vb6transparent
        Me.Label26.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label26.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label26.Location = New System.Drawing.Point(8, 76)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(99, 13)
        Me.Label26.TabIndex = 121
        Me.Label26.Text = "Und. Orçamentária:"
        Me.Label26.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblUnidadeRecibo
        '
        Me.lblUnidadeRecibo.BackColor = System.Drawing.SystemColors.Control
        Me.lblUnidadeRecibo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblUnidadeRecibo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblUnidadeRecibo.Location = New System.Drawing.Point(108, 76)
        Me.lblUnidadeRecibo.Name = "lblUnidadeRecibo"
        Me.lblUnidadeRecibo.Size = New System.Drawing.Size(473, 13)
        Me.lblUnidadeRecibo.TabIndex = 120
        '
        'lblTipoFornecedor
        '
        Me.lblTipoFornecedor.BackColor = System.Drawing.SystemColors.Control
        Me.lblTipoFornecedor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTipoFornecedor.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTipoFornecedor.Location = New System.Drawing.Point(140, 52)
        Me.lblTipoFornecedor.Name = "lblTipoFornecedor"
        Me.lblTipoFornecedor.Size = New System.Drawing.Size(165, 13)
        Me.lblTipoFornecedor.TabIndex = 119
        '
        'Label34
        '
        Me.Label34.AutoSize = True
        Me.Label34.BackColor = System.Drawing.SystemColors.Control
        Me.Label34.BackStyle = VBLibrary.VB6BackStyleConstants.Public_vb6transparent
        Me.Label34.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label34.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label34.Location = New System.Drawing.Point(24, 148)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(83, 13)
        Me.Label34.TabIndex = 118
        Me.Label34.Text = "Tipo de Recibo:"
        Me.Label34.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'picTabs_TabPage2
        '
        Me.picTabs_TabPage2.BackColor = System.Drawing.SystemColors.Control
        Me.picTabs_TabPage2.Controls.Add(Me.picBilhete)
        Me.picTabs_TabPage2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picTabs_TabPage2.Location = New System.Drawing.Point(4, 24)
        Me.picTabs_TabPage2.Name = "picTabs_TabPage2"
        Me.picTabs_TabPage2.Size = New System.Drawing.Size(613, 269)
        Me.picTabs_TabPage2.TabIndex = 2
        Me.picTabs_TabPage2.Text = "Bilhete"
        '
        'picBilhete
        '
        Me.picBilhete.BackColor = System.Drawing.SystemColors.Control
        Me.picBilhete.BorderStyle = VBLibrary.VB6BorderStyleConstants.Public_vb6FixedSingle
        Me.picBilhete.Controls.Add(Me.SuTabAssist5)
        Me.picBilhete.Controls.Add(Me.txtHrChegadaBilhete)
        Me.picBilhete.Controls.Add(Me.txtHrSaidaBilhete)
        Me.picBilhete.Controls.Add(Me.txtMatriculaBilhete)
        Me.picBilhete.Controls.Add(Me.txtBilhete)
        Me.picBilhete.Controls.Add(Me.txtvlComprometidoBilhete)
        Me.picBilhete.Controls.Add(Me.txtValorBilhete)
        Me.picBilhete.Controls.Add(Me.cmdConsultaDataBilhete_003)
        Me.picBilhete.Controls.Add(Me.cmdConsultaDataBilhete_002)
        Me.picBilhete.Controls.Add(Me.cmdConsultaDataBilhete_001)
        Me.picBilhete.Controls.Add(Me.cmdConsultaDataBilhete_000)
        Me.picBilhete.Controls.Add(Me.mskCgcBilhete)
        Me.picBilhete.Controls.Add(Me.txtRazaoBilhete)
        Me.picBilhete.Controls.Add(Me.txtViajanteBilhete)
        Me.picBilhete.Controls.Add(Me.txtDestinoBilhete)
        Me.picBilhete.Controls.Add(Me.mskDtComprovacaoBilhete)
        Me.picBilhete.Controls.Add(Me.mskDtChegadaBilhete)
        Me.picBilhete.Controls.Add(Me.mskDtSaidaBilhete)
        Me.picBilhete.Controls.Add(Me.mskCdItemBilhete)
        Me.picBilhete.Controls.Add(Me.mskDtEmissaoBilhete)
        Me.picBilhete.Controls.Add(Me.mskCredorBilhete)
        Me.picBilhete.Controls.Add(Me.txtDescricaoBilhete)
        Me.picBilhete.Controls.Add(Me.Label43)
        Me.picBilhete.Controls.Add(Me.lblUnidadeBilhete)
        Me.picBilhete.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picBilhete.ForeColor = System.Drawing.SystemColors.Control
        Me.picBilhete.Location = New System.Drawing.Point(4, 4)
        Me.picBilhete.Name = "picBilhete"
        Me.picBilhete.Size = New System.Drawing.Size(597, 265)
        Me.picBilhete.TabIndex = 34
        Me.picBilhete.TabStop = False
        '
        'txtHrChegadaBilhete
        '
        Me.txtHrChegadaBilhete.Alignment = SUControls.SUMaskAlignment.Right
        Me.txtHrChegadaBilhete.ConsiderNullAsZero = False
        Me.txtHrChegadaBilhete.ConsiderNumberAsString = True
        Me.txtHrChegadaBilhete.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtHrChegadaBilhete.KeyPreview = True
        Me.txtHrChegadaBilhete.Location = New System.Drawing.Point(548, 100)
        Me.txtHrChegadaBilhete.MaxLength = 5
        Me.txtHrChegadaBilhete.Name = "txtHrChegadaBilhete"
        Me.txtHrChegadaBilhete.Size = New System.Drawing.Size(37, 20)
        Me.txtHrChegadaBilhete.TabIndex = 43
        '
        'txtHrSaidaBilhete
        '
        Me.txtHrSaidaBilhete.Alignment = SUControls.SUMaskAlignment.Right
        Me.txtHrSaidaBilhete.ConsiderNullAsZero = False
        Me.txtHrSaidaBilhete.ConsiderNumberAsString = True
        Me.txtHrSaidaBilhete.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtHrSaidaBilhete.KeyPreview = True
        Me.txtHrSaidaBilhete.Location = New System.Drawing.Point(224, 100)
        Me.txtHrSaidaBilhete.MaxLength = 5
        Me.txtHrSaidaBilhete.Name = "txtHrSaidaBilhete"
        Me.txtHrSaidaBilhete.Size = New System.Drawing.Size(41, 20)
        Me.txtHrSaidaBilhete.TabIndex = 41
        '
        'txtMatriculaBilhete
        '
        Me.txtMatriculaBilhete.Caption = "Número da Matrícula:"
        Me.txtMatriculaBilhete.ConsiderNullAsZero = False
        Me.txtMatriculaBilhete.ConsiderNumberAsString = True
        Me.txtMatriculaBilhete.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMatriculaBilhete.KeyPreview = True
        Me.txtMatriculaBilhete.Location = New System.Drawing.Point(0, 124)
        Me.txtMatriculaBilhete.MaxLength = 10
        Me.txtMatriculaBilhete.Name = "txtMatriculaBilhete"
        Me.txtMatriculaBilhete.Size = New System.Drawing.Size(209, 20)
        Me.txtMatriculaBilhete.TabIndex = 44
        '
        'txtBilhete
        '
        Me.txtBilhete.Caption = "Nº do Bilhete:"
        Me.txtBilhete.ConsiderNullAsZero = False
        Me.txtBilhete.ConsiderNumberAsString = True
        Me.txtBilhete.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtBilhete.HelpButton = True
        Me.txtBilhete.KeyPreview = True
        Me.txtBilhete.Location = New System.Drawing.Point(36, 4)
        Me.txtBilhete.MaxLength = 15
        Me.txtBilhete.Name = "txtBilhete"
        Me.txtBilhete.Size = New System.Drawing.Size(212, 20)
        Me.txtBilhete.TabIndex = 34
        '
        'txtvlComprometidoBilhete
        '
        Me.txtvlComprometidoBilhete.Alignment = SUControls.SUMaskAlignment.Right
        Me.txtvlComprometidoBilhete.Caption = "Valor Comprometido:"
        Me.txtvlComprometidoBilhete.ConsiderNullAsZero = False
        Me.txtvlComprometidoBilhete.ConsiderNumberAsString = True
        Me.txtvlComprometidoBilhete.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtvlComprometidoBilhete.KeyPreview = True
        Me.txtvlComprometidoBilhete.Location = New System.Drawing.Point(336, 148)
        Me.txtvlComprometidoBilhete.MaxLength = 20
        Me.txtvlComprometidoBilhete.Name = "txtvlComprometidoBilhete"
        Me.txtvlComprometidoBilhete.Size = New System.Drawing.Size(249, 20)
        Me.txtvlComprometidoBilhete.TabIndex = 47
        Me.txtvlComprometidoBilhete.Tag = "N 13,2"
        '
        'txtValorBilhete
        '
        Me.txtValorBilhete.Alignment = SUControls.SUMaskAlignment.Right
        Me.txtValorBilhete.Caption = "Valor do Bilhete:"
        Me.txtValorBilhete.ConsiderNullAsZero = False
        Me.txtValorBilhete.ConsiderNumberAsString = True
        Me.txtValorBilhete.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtValorBilhete.KeyPreview = True
        Me.txtValorBilhete.Location = New System.Drawing.Point(24, 148)
        Me.txtValorBilhete.MaxLength = 20
        Me.txtValorBilhete.Name = "txtValorBilhete"
        Me.txtValorBilhete.Size = New System.Drawing.Size(229, 20)
        Me.txtValorBilhete.TabIndex = 46
        Me.txtValorBilhete.Tag = "N 13,2"
        '
        'cmdConsultaDataBilhete_003
        '
        Me.cmdConsultaDataBilhete_003.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdConsultaDataBilhete_003.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdConsultaDataBilhete_003.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdConsultaDataBilhete_003.Image = CType(resources.GetObject("cmdConsultaDataBilhete_003.Image"), System.Drawing.Image)
        Me.cmdConsultaDataBilhete_003.Location = New System.Drawing.Point(196, 232)
        Me.cmdConsultaDataBilhete_003.Name = "cmdConsultaDataBilhete_003"
        Me.cmdConsultaDataBilhete_003.Picture = CType(resources.GetObject("cmdConsultaDataBilhete_003.Picture"), System.Drawing.Image)
        Me.cmdConsultaDataBilhete_003.Size = New System.Drawing.Size(17, 19)
        Me.cmdConsultaDataBilhete_003.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdConsultaDataBilhete_003.TabIndex = 123
        Me.cmdConsultaDataBilhete_003.TabStop = False
        Me.cmdConsultaDataBilhete_003.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdConsultaDataBilhete_003.UseVisualStyleBackColor = False
        '
        'cmdConsultaDataBilhete_002
        '
        Me.cmdConsultaDataBilhete_002.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdConsultaDataBilhete_002.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdConsultaDataBilhete_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdConsultaDataBilhete_002.Image = CType(resources.GetObject("cmdConsultaDataBilhete_002.Image"), System.Drawing.Image)
        Me.cmdConsultaDataBilhete_002.Location = New System.Drawing.Point(524, 100)
        Me.cmdConsultaDataBilhete_002.Name = "cmdConsultaDataBilhete_002"
        Me.cmdConsultaDataBilhete_002.Picture = CType(resources.GetObject("cmdConsultaDataBilhete_002.Picture"), System.Drawing.Image)
        Me.cmdConsultaDataBilhete_002.Size = New System.Drawing.Size(17, 19)
        Me.cmdConsultaDataBilhete_002.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdConsultaDataBilhete_002.TabIndex = 124
        Me.cmdConsultaDataBilhete_002.TabStop = False
        Me.cmdConsultaDataBilhete_002.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdConsultaDataBilhete_002.UseVisualStyleBackColor = False
        '
        'cmdConsultaDataBilhete_001
        '
        Me.cmdConsultaDataBilhete_001.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdConsultaDataBilhete_001.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdConsultaDataBilhete_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdConsultaDataBilhete_001.Image = CType(resources.GetObject("cmdConsultaDataBilhete_001.Image"), System.Drawing.Image)
        Me.cmdConsultaDataBilhete_001.Location = New System.Drawing.Point(200, 100)
        Me.cmdConsultaDataBilhete_001.Name = "cmdConsultaDataBilhete_001"
        Me.cmdConsultaDataBilhete_001.Picture = CType(resources.GetObject("cmdConsultaDataBilhete_001.Picture"), System.Drawing.Image)
        Me.cmdConsultaDataBilhete_001.Size = New System.Drawing.Size(17, 19)
        Me.cmdConsultaDataBilhete_001.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdConsultaDataBilhete_001.TabIndex = 125
        Me.cmdConsultaDataBilhete_001.TabStop = False
        Me.cmdConsultaDataBilhete_001.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdConsultaDataBilhete_001.UseVisualStyleBackColor = False
        '
        'cmdConsultaDataBilhete_000
        '
        Me.cmdConsultaDataBilhete_000.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdConsultaDataBilhete_000.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdConsultaDataBilhete_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdConsultaDataBilhete_000.Image = CType(resources.GetObject("cmdConsultaDataBilhete_000.Image"), System.Drawing.Image)
        Me.cmdConsultaDataBilhete_000.Location = New System.Drawing.Point(568, 76)
        Me.cmdConsultaDataBilhete_000.Name = "cmdConsultaDataBilhete_000"
        Me.cmdConsultaDataBilhete_000.Picture = CType(resources.GetObject("cmdConsultaDataBilhete_000.Picture"), System.Drawing.Image)
        Me.cmdConsultaDataBilhete_000.Size = New System.Drawing.Size(17, 19)
        Me.cmdConsultaDataBilhete_000.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdConsultaDataBilhete_000.TabIndex = 126
        Me.cmdConsultaDataBilhete_000.TabStop = False
        Me.cmdConsultaDataBilhete_000.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdConsultaDataBilhete_000.UseVisualStyleBackColor = False
        '
        'mskCgcBilhete
        '
        Me.mskCgcBilhete.Caption = "C.N.P.J:"
        Me.mskCgcBilhete.ConsiderNullAsZero = False
        Me.mskCgcBilhete.ConsiderNumberAsString = True
        Me.mskCgcBilhete.DataType = SUControls.SUMaskDataType.Number
        Me.mskCgcBilhete.Enabled = False
        Me.mskCgcBilhete.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCgcBilhete.KeyPreview = True
        Me.mskCgcBilhete.Location = New System.Drawing.Point(416, 52)
        Me.mskCgcBilhete.Mask = "0"
        Me.mskCgcBilhete.Name = "mskCgcBilhete"
        Me.mskCgcBilhete.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskCgcBilhete.Size = New System.Drawing.Size(169, 20)
        Me.mskCgcBilhete.TabIndex = 37
        '
        'txtRazaoBilhete
        '
        Me.txtRazaoBilhete.Caption = "Razão Social:"
        Me.txtRazaoBilhete.ConsiderNullAsZero = False
        Me.txtRazaoBilhete.ConsiderNumberAsString = True
        Me.txtRazaoBilhete.Enabled = False
        Me.txtRazaoBilhete.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtRazaoBilhete.KeyPreview = True
        Me.txtRazaoBilhete.Location = New System.Drawing.Point(36, 28)
        Me.txtRazaoBilhete.MaxLength = 50
        Me.txtRazaoBilhete.Name = "txtRazaoBilhete"
        Me.txtRazaoBilhete.Size = New System.Drawing.Size(521, 20)
        Me.txtRazaoBilhete.TabIndex = 36
        '
        'txtViajanteBilhete
        '
        Me.txtViajanteBilhete.Caption = "Nome do Viajante:"
        Me.txtViajanteBilhete.ConsiderNullAsZero = False
        Me.txtViajanteBilhete.ConsiderNumberAsString = True
        Me.txtViajanteBilhete.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtViajanteBilhete.KeyPreview = True
        Me.txtViajanteBilhete.Location = New System.Drawing.Point(216, 124)
        Me.txtViajanteBilhete.MaxLength = 30
        Me.txtViajanteBilhete.Name = "txtViajanteBilhete"
        Me.txtViajanteBilhete.Size = New System.Drawing.Size(369, 20)
        Me.txtViajanteBilhete.TabIndex = 45
        '
        'txtDestinoBilhete
        '
        Me.txtDestinoBilhete.Caption = "Descrição Destino:"
        Me.txtDestinoBilhete.ConsiderNullAsZero = False
        Me.txtDestinoBilhete.ConsiderNumberAsString = True
        Me.txtDestinoBilhete.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDestinoBilhete.KeyPreview = True
        Me.txtDestinoBilhete.Location = New System.Drawing.Point(12, 76)
        Me.txtDestinoBilhete.MaxLength = 25
        Me.txtDestinoBilhete.Name = "txtDestinoBilhete"
        Me.txtDestinoBilhete.Size = New System.Drawing.Size(357, 20)
        Me.txtDestinoBilhete.TabIndex = 38
        '
        'mskDtComprovacaoBilhete
        '
        Me.mskDtComprovacaoBilhete.Caption = "Data Comprovação:"
        Me.mskDtComprovacaoBilhete.ConsiderNullAsZero = False
        Me.mskDtComprovacaoBilhete.ConsiderNumberAsString = True
        Me.mskDtComprovacaoBilhete.DataType = SUControls.SUMaskDataType.Date
        Me.mskDtComprovacaoBilhete.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtComprovacaoBilhete.KeyPreview = True
        Me.mskDtComprovacaoBilhete.Location = New System.Drawing.Point(8, 232)
        Me.mskDtComprovacaoBilhete.Mask = "DD/MM/YYYY"
        Me.mskDtComprovacaoBilhete.Name = "mskDtComprovacaoBilhete"
        Me.mskDtComprovacaoBilhete.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskDtComprovacaoBilhete.Size = New System.Drawing.Size(186, 20)
        Me.mskDtComprovacaoBilhete.TabIndex = 50
        '
        'mskDtChegadaBilhete
        '
        Me.mskDtChegadaBilhete.Caption = "Data e Hora Chegada:"
        Me.mskDtChegadaBilhete.ConsiderNullAsZero = False
        Me.mskDtChegadaBilhete.ConsiderNumberAsString = True
        Me.mskDtChegadaBilhete.DataType = SUControls.SUMaskDataType.Date
        Me.mskDtChegadaBilhete.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtChegadaBilhete.KeyPreview = True
        Me.mskDtChegadaBilhete.Location = New System.Drawing.Point(323, 100)
        Me.mskDtChegadaBilhete.Mask = "DD/MM/YYYY"
        Me.mskDtChegadaBilhete.Name = "mskDtChegadaBilhete"
        Me.mskDtChegadaBilhete.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskDtChegadaBilhete.Size = New System.Drawing.Size(198, 20)
        Me.mskDtChegadaBilhete.TabIndex = 42
        '
        'mskDtSaidaBilhete
        '
        Me.mskDtSaidaBilhete.Caption = "Data e Hora Saída:"
        Me.mskDtSaidaBilhete.ConsiderNullAsZero = False
        Me.mskDtSaidaBilhete.ConsiderNumberAsString = True
        Me.mskDtSaidaBilhete.DataType = SUControls.SUMaskDataType.Date
        Me.mskDtSaidaBilhete.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtSaidaBilhete.KeyPreview = True
        Me.mskDtSaidaBilhete.Location = New System.Drawing.Point(8, 100)
        Me.mskDtSaidaBilhete.Mask = "DD/MM/YYYY"
        Me.mskDtSaidaBilhete.Name = "mskDtSaidaBilhete"
        Me.mskDtSaidaBilhete.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskDtSaidaBilhete.Size = New System.Drawing.Size(186, 20)
        Me.mskDtSaidaBilhete.TabIndex = 40
        '
        'mskCdItemBilhete
        '
        Me.mskCdItemBilhete.Caption = "Item Padrão:"
        Me.mskCdItemBilhete.ConsiderNullAsZero = False
        Me.mskCdItemBilhete.ConsiderNumberAsString = True
        Me.mskCdItemBilhete.DataType = SUControls.SUMaskDataType.Number
        Me.mskCdItemBilhete.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdItemBilhete.HelpButton = True
        Me.mskCdItemBilhete.KeyPreview = True
        Me.mskCdItemBilhete.Location = New System.Drawing.Point(44, 172)
        Me.mskCdItemBilhete.Mask = "####"
        Me.mskCdItemBilhete.Name = "mskCdItemBilhete"
        Me.mskCdItemBilhete.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskCdItemBilhete.Size = New System.Drawing.Size(124, 20)
        Me.mskCdItemBilhete.TabIndex = 48
        '
        'mskDtEmissaoBilhete
        '
        Me.mskDtEmissaoBilhete.Caption = "Data da Emissão:"
        Me.mskDtEmissaoBilhete.ConsiderNullAsZero = False
        Me.mskDtEmissaoBilhete.ConsiderNumberAsString = True
        Me.mskDtEmissaoBilhete.DataType = SUControls.SUMaskDataType.Date
        Me.mskDtEmissaoBilhete.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtEmissaoBilhete.KeyPreview = True
        Me.mskDtEmissaoBilhete.Location = New System.Drawing.Point(392, 76)
        Me.mskDtEmissaoBilhete.Mask = "DD/MM/YYYY"
        Me.mskDtEmissaoBilhete.Name = "mskDtEmissaoBilhete"
        Me.mskDtEmissaoBilhete.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskDtEmissaoBilhete.Size = New System.Drawing.Size(174, 20)
        Me.mskDtEmissaoBilhete.TabIndex = 39
        '
        'mskCredorBilhete
        '
        Me.mskCredorBilhete.Caption = "Código do Credor:"
        Me.mskCredorBilhete.ConsiderNullAsZero = False
        Me.mskCredorBilhete.ConsiderNumberAsString = True
        Me.mskCredorBilhete.DataType = SUControls.SUMaskDataType.Number
        Me.mskCredorBilhete.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCredorBilhete.HelpButton = True
        Me.mskCredorBilhete.KeyPreview = True
        Me.mskCredorBilhete.Location = New System.Drawing.Point(280, 4)
        Me.mskCredorBilhete.Mask = "#####"
        Me.mskCredorBilhete.Name = "mskCredorBilhete"
        Me.mskCredorBilhete.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskCredorBilhete.Size = New System.Drawing.Size(164, 20)
        Me.mskCredorBilhete.TabIndex = 35
        '
        'txtDescricaoBilhete
        '
        Me.txtDescricaoBilhete.Caption = "Descrição:"
        Me.txtDescricaoBilhete.ConsiderNullAsZero = False
        Me.txtDescricaoBilhete.ConsiderNumberAsString = True
        Me.txtDescricaoBilhete.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDescricaoBilhete.KeyPreview = True
        Me.txtDescricaoBilhete.Location = New System.Drawing.Point(52, 196)
        Me.txtDescricaoBilhete.MaxLength = 120
        Me.txtDescricaoBilhete.MultiLine = True
        Me.txtDescricaoBilhete.Name = "txtDescricaoBilhete"
        Me.txtDescricaoBilhete.Size = New System.Drawing.Size(533, 33)
        Me.txtDescricaoBilhete.TabIndex = 49
        '
        'Label43
        '
        Me.Label43.AutoSize = True
        Me.Label43.BackColor = System.Drawing.SystemColors.Control
        Me.Label43.BackStyle = VBLibrary.VB6BackStyleConstants.Public_vb6transparent
        Me.Label43.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label43.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label43.Location = New System.Drawing.Point(20, 55)
        Me.Label43.Name = "Label43"
        Me.Label43.Size = New System.Drawing.Size(93, 13)
        Me.Label43.TabIndex = 128
        Me.Label43.Text = "Un. Orçamentária:"
        Me.Label43.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblUnidadeBilhete
        '
        Me.lblUnidadeBilhete.BackColor = System.Drawing.SystemColors.Control
        Me.lblUnidadeBilhete.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblUnidadeBilhete.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblUnidadeBilhete.Location = New System.Drawing.Point(112, 56)
        Me.lblUnidadeBilhete.Name = "lblUnidadeBilhete"
        Me.lblUnidadeBilhete.Size = New System.Drawing.Size(301, 13)
        Me.lblUnidadeBilhete.TabIndex = 127
        '
        'picTabs_TabPage3
        '
        Me.picTabs_TabPage3.BackColor = System.Drawing.SystemColors.Control
        Me.picTabs_TabPage3.Controls.Add(Me.picFolha)
        Me.picTabs_TabPage3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picTabs_TabPage3.Location = New System.Drawing.Point(4, 24)
        Me.picTabs_TabPage3.Name = "picTabs_TabPage3"
        Me.picTabs_TabPage3.Size = New System.Drawing.Size(613, 269)
        Me.picTabs_TabPage3.TabIndex = 3
        Me.picTabs_TabPage3.Text = "Folha de Pagto."
        '
        'picFolha
        '
        Me.picFolha.BackColor = System.Drawing.SystemColors.Control
        Me.picFolha.BorderStyle = VBLibrary.VB6BorderStyleConstants.Public_vb6FixedSingle
        Me.picFolha.Controls.Add(Me.SuTabAssist7)
        Me.picFolha.Controls.Add(Me.mskdtComprovacaoFolha)
        Me.picFolha.Controls.Add(Me.cmdConsultaDataFolha_002)
        Me.picFolha.Controls.Add(Me.txtvlComprometidoFolha)
        Me.picFolha.Controls.Add(Me.txtValorFolha)
        Me.picFolha.Controls.Add(Me.mskAnoFolha)
        Me.picFolha.Controls.Add(Me.mskMesFolha)
        Me.picFolha.Controls.Add(Me.txtDescricaoFolha)
        Me.picFolha.Controls.Add(Me.mskCdItemFolha)
        Me.picFolha.Controls.Add(Me.lblUnidadeFolha)
        Me.picFolha.Controls.Add(Me.Label74)
        Me.picFolha.Controls.Add(Me.lblMesFolha)
        Me.picFolha.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picFolha.ForeColor = System.Drawing.SystemColors.Control
        Me.picFolha.Location = New System.Drawing.Point(4, 4)
        Me.picFolha.Name = "picFolha"
        Me.picFolha.Size = New System.Drawing.Size(597, 253)
        Me.picFolha.TabIndex = 51
        Me.picFolha.TabStop = False
        '
        'mskdtComprovacaoFolha
        '
        Me.mskdtComprovacaoFolha.Caption = "Data Comprovação:"
        Me.mskdtComprovacaoFolha.ConsiderNullAsZero = False
        Me.mskdtComprovacaoFolha.ConsiderNumberAsString = True
        Me.mskdtComprovacaoFolha.DataType = SUControls.SUMaskDataType.Date
        Me.mskdtComprovacaoFolha.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtComprovacaoFolha.KeyPreview = True
        Me.mskdtComprovacaoFolha.Location = New System.Drawing.Point(4, 204)
        Me.mskdtComprovacaoFolha.Mask = "DD/MM/YYYY"
        Me.mskdtComprovacaoFolha.Name = "mskdtComprovacaoFolha"
        Me.mskdtComprovacaoFolha.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskdtComprovacaoFolha.Size = New System.Drawing.Size(186, 20)
        Me.mskdtComprovacaoFolha.TabIndex = 57
        '
        'cmdConsultaDataFolha_002
        '
        Me.cmdConsultaDataFolha_002.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdConsultaDataFolha_002.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdConsultaDataFolha_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdConsultaDataFolha_002.Image = CType(resources.GetObject("cmdConsultaDataFolha_002.Image"), System.Drawing.Image)
        Me.cmdConsultaDataFolha_002.Location = New System.Drawing.Point(192, 204)
        Me.cmdConsultaDataFolha_002.Name = "cmdConsultaDataFolha_002"
        Me.cmdConsultaDataFolha_002.Picture = CType(resources.GetObject("cmdConsultaDataFolha_002.Picture"), System.Drawing.Image)
        Me.cmdConsultaDataFolha_002.Size = New System.Drawing.Size(17, 19)
        Me.cmdConsultaDataFolha_002.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdConsultaDataFolha_002.TabIndex = 130
        Me.cmdConsultaDataFolha_002.TabStop = False
        Me.cmdConsultaDataFolha_002.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdConsultaDataFolha_002.UseVisualStyleBackColor = False
        '
        'txtvlComprometidoFolha
        '
        Me.txtvlComprometidoFolha.Alignment = SUControls.SUMaskAlignment.Right
        Me.txtvlComprometidoFolha.Caption = "Valor Comprometido:"
        Me.txtvlComprometidoFolha.ConsiderNullAsZero = False
        Me.txtvlComprometidoFolha.ConsiderNumberAsString = True
        Me.txtvlComprometidoFolha.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtvlComprometidoFolha.KeyPreview = True
        Me.txtvlComprometidoFolha.Location = New System.Drawing.Point(0, 100)
        Me.txtvlComprometidoFolha.MaxLength = 20
        Me.txtvlComprometidoFolha.Name = "txtvlComprometidoFolha"
        Me.txtvlComprometidoFolha.Size = New System.Drawing.Size(249, 20)
        Me.txtvlComprometidoFolha.TabIndex = 54
        Me.txtvlComprometidoFolha.Tag = "N 13,2"
        '
        'txtValorFolha
        '
        Me.txtValorFolha.Alignment = SUControls.SUMaskAlignment.Right
        Me.txtValorFolha.Caption = "Valor da Folha:"
        Me.txtValorFolha.ConsiderNullAsZero = False
        Me.txtValorFolha.ConsiderNumberAsString = True
        Me.txtValorFolha.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtValorFolha.KeyPreview = True
        Me.txtValorFolha.Location = New System.Drawing.Point(28, 76)
        Me.txtValorFolha.MaxLength = 20
        Me.txtValorFolha.Name = "txtValorFolha"
        Me.txtValorFolha.Size = New System.Drawing.Size(221, 20)
        Me.txtValorFolha.TabIndex = 53
        Me.txtValorFolha.Tag = "N 13,2"
        '
        'mskAnoFolha
        '
        Me.mskAnoFolha.Caption = "Ano da Folha:"
        Me.mskAnoFolha.ConsiderNullAsZero = False
        Me.mskAnoFolha.ConsiderNumberAsString = True
        Me.mskAnoFolha.DataType = SUControls.SUMaskDataType.Number
        Me.mskAnoFolha.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskAnoFolha.KeyPreview = True
        Me.mskAnoFolha.Location = New System.Drawing.Point(32, 28)
        Me.mskAnoFolha.Mask = "####"
        Me.mskAnoFolha.Name = "mskAnoFolha"
        Me.mskAnoFolha.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskAnoFolha.Size = New System.Drawing.Size(113, 20)
        Me.mskAnoFolha.TabIndex = 51
        '
        'mskMesFolha
        '
        Me.mskMesFolha.Caption = "Mês da Folha:"
        Me.mskMesFolha.ConsiderNullAsZero = False
        Me.mskMesFolha.ConsiderNumberAsString = True
        Me.mskMesFolha.DataType = SUControls.SUMaskDataType.Number
        Me.mskMesFolha.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskMesFolha.KeyPreview = True
        Me.mskMesFolha.Location = New System.Drawing.Point(32, 52)
        Me.mskMesFolha.Mask = "##"
        Me.mskMesFolha.Name = "mskMesFolha"
        Me.mskMesFolha.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskMesFolha.Size = New System.Drawing.Size(98, 20)
        Me.mskMesFolha.TabIndex = 52
        '
        'txtDescricaoFolha
        '
        Me.txtDescricaoFolha.Caption = "Descrição:"
        Me.txtDescricaoFolha.ConsiderNullAsZero = False
        Me.txtDescricaoFolha.ConsiderNumberAsString = True
        Me.txtDescricaoFolha.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDescricaoFolha.KeyPreview = True
        Me.txtDescricaoFolha.Location = New System.Drawing.Point(48, 148)
        Me.txtDescricaoFolha.MaxLength = 120
        Me.txtDescricaoFolha.MultiLine = True
        Me.txtDescricaoFolha.Name = "txtDescricaoFolha"
        Me.txtDescricaoFolha.Size = New System.Drawing.Size(533, 49)
        Me.txtDescricaoFolha.TabIndex = 56
        '
        'mskCdItemFolha
        '
        Me.mskCdItemFolha.Caption = "Item Padrão:"
        Me.mskCdItemFolha.ConsiderNullAsZero = False
        Me.mskCdItemFolha.ConsiderNumberAsString = True
        Me.mskCdItemFolha.DataType = SUControls.SUMaskDataType.Number
        Me.mskCdItemFolha.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdItemFolha.HelpButton = True
        Me.mskCdItemFolha.KeyPreview = True
        Me.mskCdItemFolha.Location = New System.Drawing.Point(40, 124)
        Me.mskCdItemFolha.Mask = "####"
        Me.mskCdItemFolha.Name = "mskCdItemFolha"
        Me.mskCdItemFolha.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskCdItemFolha.Size = New System.Drawing.Size(124, 20)
        Me.mskCdItemFolha.TabIndex = 55
        '
        'lblUnidadeFolha
        '
        Me.lblUnidadeFolha.BackColor = System.Drawing.SystemColors.Control
        Me.lblUnidadeFolha.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblUnidadeFolha.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblUnidadeFolha.Location = New System.Drawing.Point(108, 8)
        Me.lblUnidadeFolha.Name = "lblUnidadeFolha"
        Me.lblUnidadeFolha.Size = New System.Drawing.Size(473, 13)
        Me.lblUnidadeFolha.TabIndex = 133
        '
        'Label74
        '
        Me.Label74.AutoSize = True
        Me.Label74.BackColor = System.Drawing.SystemColors.Control
        Me.Label74.BackStyle = VBLibrary.VB6BackStyleConstants.Public_vb6transparent
        Me.Label74.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label74.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label74.Location = New System.Drawing.Point(18, 8)
        Me.Label74.Name = "Label74"
        Me.Label74.Size = New System.Drawing.Size(93, 13)
        Me.Label74.TabIndex = 132
        Me.Label74.Text = "Un. Orçamentária:"
        Me.Label74.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblMesFolha
        '
        Me.lblMesFolha.BackColor = System.Drawing.SystemColors.Control
        Me.lblMesFolha.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMesFolha.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblMesFolha.Location = New System.Drawing.Point(136, 52)
        Me.lblMesFolha.Name = "lblMesFolha"
        Me.lblMesFolha.Size = New System.Drawing.Size(133, 13)
        Me.lblMesFolha.TabIndex = 131
        '
        'picTabs_TabPage4
        '
        Me.picTabs_TabPage4.BackColor = System.Drawing.SystemColors.Control
        Me.picTabs_TabPage4.Controls.Add(Me.picDiaria)
        Me.picTabs_TabPage4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picTabs_TabPage4.Location = New System.Drawing.Point(4, 24)
        Me.picTabs_TabPage4.Name = "picTabs_TabPage4"
        Me.picTabs_TabPage4.Size = New System.Drawing.Size(613, 269)
        Me.picTabs_TabPage4.TabIndex = 4
        Me.picTabs_TabPage4.Text = "Diária"
        '
        'picDiaria
        '
        Me.picDiaria.AutoRedraw = True
        Me.picDiaria.BackColor = System.Drawing.SystemColors.Control
        Me.picDiaria.BorderStyle = VBLibrary.VB6BorderStyleConstants.Public_vb6FixedSingle
        Me.picDiaria.Controls.Add(Me.SuTabAssist9)
        Me.picDiaria.Controls.Add(Me.txtHrChegadaDiaria)
        Me.picDiaria.Controls.Add(Me.txtHrSaidaDiaria)
        Me.picDiaria.Controls.Add(Me.txtMatriculaDiaria)
        Me.picDiaria.Controls.Add(Me.txtValorDiaria)
        Me.picDiaria.Controls.Add(Me.txtRazaoDiaria)
        Me.picDiaria.Controls.Add(Me.cmdConsultaDataDiaria_002)
        Me.picDiaria.Controls.Add(Me.cmdConsultaDataDiaria_001)
        Me.picDiaria.Controls.Add(Me.cmdConsultaDataDiaria_000)
        Me.picDiaria.Controls.Add(Me.txtDestinoDiaria)
        Me.picDiaria.Controls.Add(Me.mskQuantidadeDiaria)
        Me.picDiaria.Controls.Add(Me.txtDescricaoDiaria)
        Me.picDiaria.Controls.Add(Me.mskCredorDiaria)
        Me.picDiaria.Controls.Add(Me.mskCdItemDiaria)
        Me.picDiaria.Controls.Add(Me.mskDtChegadaDiaria)
        Me.picDiaria.Controls.Add(Me.mskDtSaidaDiaria)
        Me.picDiaria.Controls.Add(Me.mskDtComprovacaoDiaria)
        Me.picDiaria.Controls.Add(Me.lblUnidadeDiaria)
        Me.picDiaria.Controls.Add(Me.Label91)
        Me.picDiaria.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picDiaria.ForeColor = System.Drawing.SystemColors.Control
        Me.picDiaria.Location = New System.Drawing.Point(4, 4)
        Me.picDiaria.Name = "picDiaria"
        Me.picDiaria.Size = New System.Drawing.Size(597, 253)
        Me.picDiaria.TabIndex = 58
        Me.picDiaria.TabStop = False
        '
        'txtHrChegadaDiaria
        '
        Me.txtHrChegadaDiaria.Alignment = SUControls.SUMaskAlignment.Right
        Me.txtHrChegadaDiaria.ConsiderNullAsZero = False
        Me.txtHrChegadaDiaria.ConsiderNumberAsString = True
        Me.txtHrChegadaDiaria.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtHrChegadaDiaria.KeyPreview = True
        Me.txtHrChegadaDiaria.Location = New System.Drawing.Point(540, 96)
        Me.txtHrChegadaDiaria.MaxLength = 5
        Me.txtHrChegadaDiaria.Name = "txtHrChegadaDiaria"
        Me.txtHrChegadaDiaria.Size = New System.Drawing.Size(41, 20)
        Me.txtHrChegadaDiaria.TabIndex = 65
        '
        'txtHrSaidaDiaria
        '
        Me.txtHrSaidaDiaria.Alignment = SUControls.SUMaskAlignment.Right
        Me.txtHrSaidaDiaria.ConsiderNullAsZero = False
        Me.txtHrSaidaDiaria.ConsiderNumberAsString = True
        Me.txtHrSaidaDiaria.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtHrSaidaDiaria.KeyPreview = True
        Me.txtHrSaidaDiaria.Location = New System.Drawing.Point(216, 96)
        Me.txtHrSaidaDiaria.MaxLength = 5
        Me.txtHrSaidaDiaria.Name = "txtHrSaidaDiaria"
        Me.txtHrSaidaDiaria.Size = New System.Drawing.Size(37, 20)
        Me.txtHrSaidaDiaria.TabIndex = 63
        '
        'txtMatriculaDiaria
        '
        Me.txtMatriculaDiaria.Caption = "Nº da Matrícula:"
        Me.txtMatriculaDiaria.ConsiderNullAsZero = False
        Me.txtMatriculaDiaria.ConsiderNumberAsString = True
        Me.txtMatriculaDiaria.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMatriculaDiaria.HelpButton = True
        Me.txtMatriculaDiaria.KeyPreview = True
        Me.txtMatriculaDiaria.Location = New System.Drawing.Point(20, 4)
        Me.txtMatriculaDiaria.MaxLength = 10
        Me.txtMatriculaDiaria.Name = "txtMatriculaDiaria"
        Me.txtMatriculaDiaria.Size = New System.Drawing.Size(192, 20)
        Me.txtMatriculaDiaria.TabIndex = 58
        '
        'txtValorDiaria
        '
        Me.txtValorDiaria.Alignment = SUControls.SUMaskAlignment.Right
        Me.txtValorDiaria.Caption = "Valor das Diárias:"
        Me.txtValorDiaria.ConsiderNullAsZero = False
        Me.txtValorDiaria.ConsiderNumberAsString = True
        Me.txtValorDiaria.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtValorDiaria.KeyPreview = True
        Me.txtValorDiaria.Location = New System.Drawing.Point(16, 120)
        Me.txtValorDiaria.MaxLength = 20
        Me.txtValorDiaria.Name = "txtValorDiaria"
        Me.txtValorDiaria.Size = New System.Drawing.Size(233, 20)
        Me.txtValorDiaria.TabIndex = 66
        Me.txtValorDiaria.Tag = "N 13,2"
        '
        'txtRazaoDiaria
        '
        Me.txtRazaoDiaria.Caption = "Nome:"
        Me.txtRazaoDiaria.ConsiderNullAsZero = False
        Me.txtRazaoDiaria.ConsiderNumberAsString = True
        Me.txtRazaoDiaria.Enabled = False
        Me.txtRazaoDiaria.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtRazaoDiaria.KeyPreview = True
        Me.txtRazaoDiaria.Location = New System.Drawing.Point(212, 28)
        Me.txtRazaoDiaria.MaxLength = 30
        Me.txtRazaoDiaria.Name = "txtRazaoDiaria"
        Me.txtRazaoDiaria.Size = New System.Drawing.Size(369, 20)
        Me.txtRazaoDiaria.TabIndex = 60
        '
        'cmdConsultaDataDiaria_002
        '
        Me.cmdConsultaDataDiaria_002.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdConsultaDataDiaria_002.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdConsultaDataDiaria_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdConsultaDataDiaria_002.Image = CType(resources.GetObject("cmdConsultaDataDiaria_002.Image"), System.Drawing.Image)
        Me.cmdConsultaDataDiaria_002.Location = New System.Drawing.Point(192, 220)
        Me.cmdConsultaDataDiaria_002.Name = "cmdConsultaDataDiaria_002"
        Me.cmdConsultaDataDiaria_002.Picture = CType(resources.GetObject("cmdConsultaDataDiaria_002.Picture"), System.Drawing.Image)
        Me.cmdConsultaDataDiaria_002.Size = New System.Drawing.Size(17, 19)
        Me.cmdConsultaDataDiaria_002.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdConsultaDataDiaria_002.TabIndex = 135
        Me.cmdConsultaDataDiaria_002.TabStop = False
        Me.cmdConsultaDataDiaria_002.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdConsultaDataDiaria_002.UseVisualStyleBackColor = False
        '
        'cmdConsultaDataDiaria_001
        '
        Me.cmdConsultaDataDiaria_001.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdConsultaDataDiaria_001.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdConsultaDataDiaria_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdConsultaDataDiaria_001.Image = CType(resources.GetObject("cmdConsultaDataDiaria_001.Image"), System.Drawing.Image)
        Me.cmdConsultaDataDiaria_001.Location = New System.Drawing.Point(520, 96)
        Me.cmdConsultaDataDiaria_001.Name = "cmdConsultaDataDiaria_001"
        Me.cmdConsultaDataDiaria_001.Picture = CType(resources.GetObject("cmdConsultaDataDiaria_001.Picture"), System.Drawing.Image)
        Me.cmdConsultaDataDiaria_001.Size = New System.Drawing.Size(17, 19)
        Me.cmdConsultaDataDiaria_001.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdConsultaDataDiaria_001.TabIndex = 136
        Me.cmdConsultaDataDiaria_001.TabStop = False
        Me.cmdConsultaDataDiaria_001.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdConsultaDataDiaria_001.UseVisualStyleBackColor = False
        '
        'cmdConsultaDataDiaria_000
        '
        Me.cmdConsultaDataDiaria_000.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdConsultaDataDiaria_000.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdConsultaDataDiaria_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdConsultaDataDiaria_000.Location = New System.Drawing.Point(192, 96)
        Me.cmdConsultaDataDiaria_000.Name = "cmdConsultaDataDiaria_000"
        Me.cmdConsultaDataDiaria_000.Size = New System.Drawing.Size(17, 19)
        Me.cmdConsultaDataDiaria_000.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdConsultaDataDiaria_000.TabIndex = 137
        Me.cmdConsultaDataDiaria_000.TabStop = False
        Me.cmdConsultaDataDiaria_000.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdConsultaDataDiaria_000.UseVisualStyleBackColor = False
        '
        'txtDestinoDiaria
        '
        Me.txtDestinoDiaria.Caption = "Destino:"
        Me.txtDestinoDiaria.ConsiderNullAsZero = False
        Me.txtDestinoDiaria.ConsiderNumberAsString = True
        Me.txtDestinoDiaria.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDestinoDiaria.KeyPreview = True
        Me.txtDestinoDiaria.Location = New System.Drawing.Point(60, 72)
        Me.txtDestinoDiaria.MaxLength = 25
        Me.txtDestinoDiaria.Name = "txtDestinoDiaria"
        Me.txtDestinoDiaria.Size = New System.Drawing.Size(521, 20)
        Me.txtDestinoDiaria.TabIndex = 61
        '
        'mskQuantidadeDiaria
        '
        Me.mskQuantidadeDiaria.Caption = "Quantidade de Diárias:"
        Me.mskQuantidadeDiaria.ConsiderNullAsZero = False
        Me.mskQuantidadeDiaria.ConsiderNumberAsString = True
        Me.mskQuantidadeDiaria.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskQuantidadeDiaria.KeyPreview = True
        Me.mskQuantidadeDiaria.Location = New System.Drawing.Point(424, 120)
        Me.mskQuantidadeDiaria.MaxLength = 5
        Me.mskQuantidadeDiaria.Name = "mskQuantidadeDiaria"
        Me.mskQuantidadeDiaria.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskQuantidadeDiaria.Size = New System.Drawing.Size(157, 20)
        Me.mskQuantidadeDiaria.TabIndex = 67
        Me.mskQuantidadeDiaria.Tag = "N 2,2"
        '
        'txtDescricaoDiaria
        '
        Me.txtDescricaoDiaria.Caption = "Descrição:"
        Me.txtDescricaoDiaria.ConsiderNullAsZero = False
        Me.txtDescricaoDiaria.ConsiderNumberAsString = True
        Me.txtDescricaoDiaria.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDescricaoDiaria.KeyPreview = True
        Me.txtDescricaoDiaria.Location = New System.Drawing.Point(48, 168)
        Me.txtDescricaoDiaria.MaxLength = 120
        Me.txtDescricaoDiaria.MultiLine = True
        Me.txtDescricaoDiaria.Name = "txtDescricaoDiaria"
        Me.txtDescricaoDiaria.Size = New System.Drawing.Size(533, 45)
        Me.txtDescricaoDiaria.TabIndex = 69
        '
        'mskCredorDiaria
        '
        Me.mskCredorDiaria.Caption = "Código do Credor:"
        Me.mskCredorDiaria.ConsiderNullAsZero = False
        Me.mskCredorDiaria.ConsiderNumberAsString = True
        Me.mskCredorDiaria.DataType = SUControls.SUMaskDataType.Number
        Me.mskCredorDiaria.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCredorDiaria.HelpButton = True
        Me.mskCredorDiaria.KeyPreview = True
        Me.mskCredorDiaria.Location = New System.Drawing.Point(12, 28)
        Me.mskCredorDiaria.Mask = "#####"
        Me.mskCredorDiaria.Name = "mskCredorDiaria"
        Me.mskCredorDiaria.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskCredorDiaria.Size = New System.Drawing.Size(164, 20)
        Me.mskCredorDiaria.TabIndex = 59
        '
        'mskCdItemDiaria
        '
        Me.mskCdItemDiaria.Caption = "Item Padrão:"
        Me.mskCdItemDiaria.ConsiderNullAsZero = False
        Me.mskCdItemDiaria.ConsiderNumberAsString = True
        Me.mskCdItemDiaria.DataType = SUControls.SUMaskDataType.Number
        Me.mskCdItemDiaria.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdItemDiaria.HelpButton = True
        Me.mskCdItemDiaria.KeyPreview = True
        Me.mskCdItemDiaria.Location = New System.Drawing.Point(40, 144)
        Me.mskCdItemDiaria.Mask = "####"
        Me.mskCdItemDiaria.Name = "mskCdItemDiaria"
        Me.mskCdItemDiaria.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskCdItemDiaria.Size = New System.Drawing.Size(124, 20)
        Me.mskCdItemDiaria.TabIndex = 68
        '
        'mskDtChegadaDiaria
        '
        Me.mskDtChegadaDiaria.Caption = "Data e Hora Chegada:"
        Me.mskDtChegadaDiaria.ConsiderNullAsZero = False
        Me.mskDtChegadaDiaria.ConsiderNumberAsString = True
        Me.mskDtChegadaDiaria.DataType = SUControls.SUMaskDataType.Date
        Me.mskDtChegadaDiaria.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtChegadaDiaria.KeyPreview = True
        Me.mskDtChegadaDiaria.Location = New System.Drawing.Point(320, 96)
        Me.mskDtChegadaDiaria.Mask = "DD/MM/YYYY"
        Me.mskDtChegadaDiaria.Name = "mskDtChegadaDiaria"
        Me.mskDtChegadaDiaria.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskDtChegadaDiaria.Size = New System.Drawing.Size(198, 20)
        Me.mskDtChegadaDiaria.TabIndex = 64
        '
        'mskDtSaidaDiaria
        '
        Me.mskDtSaidaDiaria.Caption = "Data e Hora Saída:"
        Me.mskDtSaidaDiaria.ConsiderNullAsZero = False
        Me.mskDtSaidaDiaria.ConsiderNumberAsString = True
        Me.mskDtSaidaDiaria.DataType = SUControls.SUMaskDataType.Date
        Me.mskDtSaidaDiaria.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtSaidaDiaria.KeyPreview = True
        Me.mskDtSaidaDiaria.Location = New System.Drawing.Point(4, 96)
        Me.mskDtSaidaDiaria.Mask = "DD/MM/YYYY"
        Me.mskDtSaidaDiaria.Name = "mskDtSaidaDiaria"
        Me.mskDtSaidaDiaria.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskDtSaidaDiaria.Size = New System.Drawing.Size(186, 20)
        Me.mskDtSaidaDiaria.TabIndex = 62
        '
        'mskDtComprovacaoDiaria
        '
        Me.mskDtComprovacaoDiaria.Caption = "Data Comprovação:"
        Me.mskDtComprovacaoDiaria.ConsiderNullAsZero = False
        Me.mskDtComprovacaoDiaria.ConsiderNumberAsString = True
        Me.mskDtComprovacaoDiaria.DataType = SUControls.SUMaskDataType.Date
        Me.mskDtComprovacaoDiaria.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtComprovacaoDiaria.KeyPreview = True
        Me.mskDtComprovacaoDiaria.Location = New System.Drawing.Point(4, 220)
        Me.mskDtComprovacaoDiaria.Mask = "DD/MM/YYYY"
        Me.mskDtComprovacaoDiaria.Name = "mskDtComprovacaoDiaria"
        Me.mskDtComprovacaoDiaria.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskDtComprovacaoDiaria.Size = New System.Drawing.Size(186, 20)
        Me.mskDtComprovacaoDiaria.TabIndex = 70
        '
        'lblUnidadeDiaria
        '
        Me.lblUnidadeDiaria.BackColor = System.Drawing.SystemColors.Control
        Me.lblUnidadeDiaria.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblUnidadeDiaria.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblUnidadeDiaria.Location = New System.Drawing.Point(108, 52)
        Me.lblUnidadeDiaria.Name = "lblUnidadeDiaria"
        Me.lblUnidadeDiaria.Size = New System.Drawing.Size(473, 13)
        Me.lblUnidadeDiaria.TabIndex = 139
        '
        'Label91
        '
        Me.Label91.AutoSize = True
        Me.Label91.BackColor = System.Drawing.SystemColors.Control
        Me.Label91.BackStyle = VBLibrary.VB6BackStyleConstants.Public_vb6transparent
        Me.Label91.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label91.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label91.Location = New System.Drawing.Point(12, 52)
        Me.Label91.Name = "Label91"
        Me.Label91.Size = New System.Drawing.Size(93, 13)
        Me.Label91.TabIndex = 138
        Me.Label91.Text = "Un. Orçamentária:"
        Me.Label91.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'picTabs_TabPage5
        '
        Me.picTabs_TabPage5.BackColor = System.Drawing.SystemColors.Control
        Me.picTabs_TabPage5.Controls.Add(Me.picDocumentos)
        Me.picTabs_TabPage5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picTabs_TabPage5.Location = New System.Drawing.Point(4, 24)
        Me.picTabs_TabPage5.Name = "picTabs_TabPage5"
        Me.picTabs_TabPage5.Size = New System.Drawing.Size(613, 269)
        Me.picTabs_TabPage5.TabIndex = 5
        Me.picTabs_TabPage5.Text = "Docto.Diversos"
        '
        'picDocumentos
        '
        Me.picDocumentos.AutoRedraw = True
        Me.picDocumentos.BackColor = System.Drawing.SystemColors.Control
        Me.picDocumentos.BorderStyle = VBLibrary.VB6BorderStyleConstants.Public_vb6FixedSingle
        Me.picDocumentos.Controls.Add(Me.snpTipoCredorDoc)
        Me.picDocumentos.Controls.Add(Me.mskTipoCredorDoc)
        Me.picDocumentos.Controls.Add(Me.txtDocumento)
        Me.picDocumentos.Controls.Add(Me.txtvlComprometidoDoc)
        Me.picDocumentos.Controls.Add(Me.txtValorDoc)
        Me.picDocumentos.Controls.Add(Me.cmdConsultaDataDoc_004)
        Me.picDocumentos.Controls.Add(Me.cmdConsultaDataDoc_003)
        Me.picDocumentos.Controls.Add(Me.cmdConsultaDataDoc_002)
        Me.picDocumentos.Controls.Add(Me.cmdConsultaDataDoc_001)
        Me.picDocumentos.Controls.Add(Me.cmdConsultaDataDoc_000)
        Me.picDocumentos.Controls.Add(Me.mskCgcDoc)
        Me.picDocumentos.Controls.Add(Me.txtRazaoDoc)
        Me.picDocumentos.Controls.Add(Me.txtNomeDoc)
        Me.picDocumentos.Controls.Add(Me.txtDescricaoDoc)
        Me.picDocumentos.Controls.Add(Me.mskCredorDoc)
        Me.picDocumentos.Controls.Add(Me.mskDataDoc)
        Me.picDocumentos.Controls.Add(Me.mskCdItemDoc)
        Me.picDocumentos.Controls.Add(Me.mskDtLiquidacaoDoc)
        Me.picDocumentos.Controls.Add(Me.mskDtExigibilidadeDoc)
        Me.picDocumentos.Controls.Add(Me.mskDtJustificativaDoc)
        Me.picDocumentos.Controls.Add(Me.mskDtComprovacaoDoc)
        Me.picDocumentos.Controls.Add(Me.lblTipoCredorDoc)
        Me.picDocumentos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picDocumentos.ForeColor = System.Drawing.SystemColors.Control
        Me.picDocumentos.Location = New System.Drawing.Point(4, 4)
        Me.picDocumentos.Name = "picDocumentos"
        Me.picDocumentos.Size = New System.Drawing.Size(597, 253)
        Me.picDocumentos.TabIndex = 71
        Me.picDocumentos.TabStop = False
        '
        'snpTipoCredorDoc
        '
        Me.snpTipoCredorDoc.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.snpTipoCredorDoc.Location = New System.Drawing.Point(124, 52)
        Me.snpTipoCredorDoc.Name = "snpTipoCredorDoc"
        Me.snpTipoCredorDoc.Size = New System.Drawing.Size(13, 19)
        Me.snpTipoCredorDoc.TabIndex = 141
        Me.snpTipoCredorDoc.TabStop = False
        '
        'mskTipoCredorDoc
        '
        Me.mskTipoCredorDoc.Caption = "Tipo de Credor:"
        Me.mskTipoCredorDoc.ConsiderNullAsZero = False
        Me.mskTipoCredorDoc.ConsiderNumberAsString = True
        Me.mskTipoCredorDoc.DataType = SUControls.SUMaskDataType.Number
        Me.mskTipoCredorDoc.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskTipoCredorDoc.KeyPreview = True
        Me.mskTipoCredorDoc.Location = New System.Drawing.Point(28, 52)
        Me.mskTipoCredorDoc.Mask = "#"
        Me.mskTipoCredorDoc.Name = "mskTipoCredorDoc"
        Me.mskTipoCredorDoc.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskTipoCredorDoc.Size = New System.Drawing.Size(97, 20)
        Me.mskTipoCredorDoc.TabIndex = 74
        '
        'txtDocumento
        '
        Me.txtDocumento.Caption = "Nº do Documento:"
        Me.txtDocumento.ConsiderNullAsZero = False
        Me.txtDocumento.ConsiderNumberAsString = True
        Me.txtDocumento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDocumento.HelpButton = True
        Me.txtDocumento.KeyPreview = True
        Me.txtDocumento.Location = New System.Drawing.Point(16, 4)
        Me.txtDocumento.MaxLength = 10
        Me.txtDocumento.Name = "txtDocumento"
        Me.txtDocumento.Size = New System.Drawing.Size(220, 20)
        Me.txtDocumento.TabIndex = 71
        '
        'txtvlComprometidoDoc
        '
        Me.txtvlComprometidoDoc.Alignment = SUControls.SUMaskAlignment.Right
        Me.txtvlComprometidoDoc.Caption = "Valor Comprometido:"
        Me.txtvlComprometidoDoc.ConsiderNullAsZero = False
        Me.txtvlComprometidoDoc.ConsiderNumberAsString = True
        Me.txtvlComprometidoDoc.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtvlComprometidoDoc.KeyPreview = True
        Me.txtvlComprometidoDoc.Location = New System.Drawing.Point(4, 124)
        Me.txtvlComprometidoDoc.MaxLength = 20
        Me.txtvlComprometidoDoc.Name = "txtvlComprometidoDoc"
        Me.txtvlComprometidoDoc.Size = New System.Drawing.Size(249, 20)
        Me.txtvlComprometidoDoc.TabIndex = 78
        Me.txtvlComprometidoDoc.Tag = "N 13,2"
        '
        'txtValorDoc
        '
        Me.txtValorDoc.Alignment = SUControls.SUMaskAlignment.Right
        Me.txtValorDoc.Caption = "Valor do Documento:"
        Me.txtValorDoc.ConsiderNullAsZero = False
        Me.txtValorDoc.ConsiderNumberAsString = True
        Me.txtValorDoc.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtValorDoc.KeyPreview = True
        Me.txtValorDoc.Location = New System.Drawing.Point(4, 100)
        Me.txtValorDoc.MaxLength = 20
        Me.txtValorDoc.Name = "txtValorDoc"
        Me.txtValorDoc.Size = New System.Drawing.Size(249, 20)
        Me.txtValorDoc.TabIndex = 77
        Me.txtValorDoc.Tag = "N 13,2"
        '
        'cmdConsultaDataDoc_004
        '
        Me.cmdConsultaDataDoc_004.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdConsultaDataDoc_004.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdConsultaDataDoc_004.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdConsultaDataDoc_004.Image = CType(resources.GetObject("cmdConsultaDataDoc_004.Image"), System.Drawing.Image)
        Me.cmdConsultaDataDoc_004.Location = New System.Drawing.Point(572, 124)
        Me.cmdConsultaDataDoc_004.Name = "cmdConsultaDataDoc_004"
        Me.cmdConsultaDataDoc_004.Picture = CType(resources.GetObject("cmdConsultaDataDoc_004.Picture"), System.Drawing.Image)
        Me.cmdConsultaDataDoc_004.Size = New System.Drawing.Size(17, 19)
        Me.cmdConsultaDataDoc_004.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdConsultaDataDoc_004.TabIndex = 142
        Me.cmdConsultaDataDoc_004.TabStop = False
        Me.cmdConsultaDataDoc_004.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdConsultaDataDoc_004.UseVisualStyleBackColor = False
        '
        'cmdConsultaDataDoc_003
        '
        Me.cmdConsultaDataDoc_003.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdConsultaDataDoc_003.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdConsultaDataDoc_003.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdConsultaDataDoc_003.Image = CType(resources.GetObject("cmdConsultaDataDoc_003.Image"), System.Drawing.Image)
        Me.cmdConsultaDataDoc_003.Location = New System.Drawing.Point(572, 100)
        Me.cmdConsultaDataDoc_003.Name = "cmdConsultaDataDoc_003"
        Me.cmdConsultaDataDoc_003.Picture = CType(resources.GetObject("cmdConsultaDataDoc_003.Picture"), System.Drawing.Image)
        Me.cmdConsultaDataDoc_003.Size = New System.Drawing.Size(17, 19)
        Me.cmdConsultaDataDoc_003.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdConsultaDataDoc_003.TabIndex = 143
        Me.cmdConsultaDataDoc_003.TabStop = False
        Me.cmdConsultaDataDoc_003.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdConsultaDataDoc_003.UseVisualStyleBackColor = False
        '
        'cmdConsultaDataDoc_002
        '
        Me.cmdConsultaDataDoc_002.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdConsultaDataDoc_002.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdConsultaDataDoc_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdConsultaDataDoc_002.Image = CType(resources.GetObject("cmdConsultaDataDoc_002.Image"), System.Drawing.Image)
        Me.cmdConsultaDataDoc_002.Location = New System.Drawing.Point(572, 76)
        Me.cmdConsultaDataDoc_002.Name = "cmdConsultaDataDoc_002"
        Me.cmdConsultaDataDoc_002.Picture = CType(resources.GetObject("cmdConsultaDataDoc_002.Picture"), System.Drawing.Image)
        Me.cmdConsultaDataDoc_002.Size = New System.Drawing.Size(17, 19)
        Me.cmdConsultaDataDoc_002.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdConsultaDataDoc_002.TabIndex = 144
        Me.cmdConsultaDataDoc_002.TabStop = False
        Me.cmdConsultaDataDoc_002.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdConsultaDataDoc_002.UseVisualStyleBackColor = False
        '
        'cmdConsultaDataDoc_001
        '
        Me.cmdConsultaDataDoc_001.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdConsultaDataDoc_001.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdConsultaDataDoc_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdConsultaDataDoc_001.Image = CType(resources.GetObject("cmdConsultaDataDoc_001.Image"), System.Drawing.Image)
        Me.cmdConsultaDataDoc_001.Location = New System.Drawing.Point(196, 228)
        Me.cmdConsultaDataDoc_001.Name = "cmdConsultaDataDoc_001"
        Me.cmdConsultaDataDoc_001.Picture = CType(resources.GetObject("cmdConsultaDataDoc_001.Picture"), System.Drawing.Image)
        Me.cmdConsultaDataDoc_001.Size = New System.Drawing.Size(17, 19)
        Me.cmdConsultaDataDoc_001.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdConsultaDataDoc_001.TabIndex = 145
        Me.cmdConsultaDataDoc_001.TabStop = False
        Me.cmdConsultaDataDoc_001.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdConsultaDataDoc_001.UseVisualStyleBackColor = False
        '
        'cmdConsultaDataDoc_000
        '
        Me.cmdConsultaDataDoc_000.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdConsultaDataDoc_000.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdConsultaDataDoc_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdConsultaDataDoc_000.Image = CType(resources.GetObject("cmdConsultaDataDoc_000.Image"), System.Drawing.Image)
        Me.cmdConsultaDataDoc_000.Location = New System.Drawing.Point(196, 76)
        Me.cmdConsultaDataDoc_000.Name = "cmdConsultaDataDoc_000"
        Me.cmdConsultaDataDoc_000.Picture = CType(resources.GetObject("cmdConsultaDataDoc_000.Picture"), System.Drawing.Image)
        Me.cmdConsultaDataDoc_000.Size = New System.Drawing.Size(17, 19)
        Me.cmdConsultaDataDoc_000.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdConsultaDataDoc_000.TabIndex = 146
        Me.cmdConsultaDataDoc_000.TabStop = False
        Me.cmdConsultaDataDoc_000.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdConsultaDataDoc_000.UseVisualStyleBackColor = False
        '
        'mskCgcDoc
        '
        Me.mskCgcDoc.Caption = "CNPJ/CPF:"
        Me.mskCgcDoc.ConsiderNullAsZero = False
        Me.mskCgcDoc.ConsiderNumberAsString = True
        Me.mskCgcDoc.DataType = SUControls.SUMaskDataType.Number
        Me.mskCgcDoc.Enabled = False
        Me.mskCgcDoc.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCgcDoc.KeyPreview = True
        Me.mskCgcDoc.Location = New System.Drawing.Point(400, 52)
        Me.mskCgcDoc.Mask = "0"
        Me.mskCgcDoc.Name = "mskCgcDoc"
        Me.mskCgcDoc.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskCgcDoc.Size = New System.Drawing.Size(185, 20)
        Me.mskCgcDoc.TabIndex = 75
        '
        'txtRazaoDoc
        '
        Me.txtRazaoDoc.Caption = "Emitente:"
        Me.txtRazaoDoc.ConsiderNullAsZero = False
        Me.txtRazaoDoc.ConsiderNumberAsString = True
        Me.txtRazaoDoc.Enabled = False
        Me.txtRazaoDoc.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtRazaoDoc.KeyPreview = True
        Me.txtRazaoDoc.Location = New System.Drawing.Point(204, 28)
        Me.txtRazaoDoc.MaxLength = 30
        Me.txtRazaoDoc.Name = "txtRazaoDoc"
        Me.txtRazaoDoc.Size = New System.Drawing.Size(381, 20)
        Me.txtRazaoDoc.TabIndex = 73
        '
        'txtNomeDoc
        '
        Me.txtNomeDoc.Caption = "Nome do Documento:"
        Me.txtNomeDoc.ConsiderNullAsZero = False
        Me.txtNomeDoc.ConsiderNumberAsString = True
        Me.txtNomeDoc.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNomeDoc.KeyPreview = True
        Me.txtNomeDoc.Location = New System.Drawing.Point(0, 148)
        Me.txtNomeDoc.MaxLength = 20
        Me.txtNomeDoc.Name = "txtNomeDoc"
        Me.txtNomeDoc.Size = New System.Drawing.Size(585, 20)
        Me.txtNomeDoc.TabIndex = 79
        '
        'txtDescricaoDoc
        '
        Me.txtDescricaoDoc.Caption = "Descrição:"
        Me.txtDescricaoDoc.ConsiderNullAsZero = False
        Me.txtDescricaoDoc.ConsiderNumberAsString = True
        Me.txtDescricaoDoc.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDescricaoDoc.KeyPreview = True
        Me.txtDescricaoDoc.Location = New System.Drawing.Point(52, 192)
        Me.txtDescricaoDoc.MaxLength = 120
        Me.txtDescricaoDoc.MultiLine = True
        Me.txtDescricaoDoc.Name = "txtDescricaoDoc"
        Me.txtDescricaoDoc.Size = New System.Drawing.Size(533, 33)
        Me.txtDescricaoDoc.TabIndex = 81
        '
        'mskCredorDoc
        '
        Me.mskCredorDoc.Caption = "Código do Credor:"
        Me.mskCredorDoc.ConsiderNullAsZero = False
        Me.mskCredorDoc.ConsiderNumberAsString = True
        Me.mskCredorDoc.DataType = SUControls.SUMaskDataType.Number
        Me.mskCredorDoc.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCredorDoc.HelpButton = True
        Me.mskCredorDoc.KeyPreview = True
        Me.mskCredorDoc.Location = New System.Drawing.Point(16, 28)
        Me.mskCredorDoc.Mask = "#####"
        Me.mskCredorDoc.Name = "mskCredorDoc"
        Me.mskCredorDoc.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskCredorDoc.Size = New System.Drawing.Size(164, 20)
        Me.mskCredorDoc.TabIndex = 72
        '
        'mskDataDoc
        '
        Me.mskDataDoc.Caption = "Data do Documento:"
        Me.mskDataDoc.ConsiderNullAsZero = False
        Me.mskDataDoc.ConsiderNumberAsString = True
        Me.mskDataDoc.DataType = SUControls.SUMaskDataType.Date
        Me.mskDataDoc.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDataDoc.KeyPreview = True
        Me.mskDataDoc.Location = New System.Drawing.Point(4, 76)
        Me.mskDataDoc.Mask = "DD/MM/YYYY"
        Me.mskDataDoc.Name = "mskDataDoc"
        Me.mskDataDoc.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskDataDoc.Size = New System.Drawing.Size(190, 20)
        Me.mskDataDoc.TabIndex = 76
        '
        'mskCdItemDoc
        '
        Me.mskCdItemDoc.Caption = "Item Padrão:"
        Me.mskCdItemDoc.ConsiderNullAsZero = False
        Me.mskCdItemDoc.ConsiderNumberAsString = True
        Me.mskCdItemDoc.DataType = SUControls.SUMaskDataType.Number
        Me.mskCdItemDoc.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdItemDoc.HelpButton = True
        Me.mskCdItemDoc.KeyPreview = True
        Me.mskCdItemDoc.Location = New System.Drawing.Point(44, 170)
        Me.mskCdItemDoc.Mask = "####"
        Me.mskCdItemDoc.Name = "mskCdItemDoc"
        Me.mskCdItemDoc.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskCdItemDoc.Size = New System.Drawing.Size(124, 20)
        Me.mskCdItemDoc.TabIndex = 80
        '
        'mskDtLiquidacaoDoc
        '
        Me.mskDtLiquidacaoDoc.Caption = "Data da Liquidação:"
        Me.mskDtLiquidacaoDoc.ConsiderNullAsZero = False
        Me.mskDtLiquidacaoDoc.ConsiderNumberAsString = True
        Me.mskDtLiquidacaoDoc.DataType = SUControls.SUMaskDataType.Date
        Me.mskDtLiquidacaoDoc.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtLiquidacaoDoc.KeyPreview = True
        Me.mskDtLiquidacaoDoc.Location = New System.Drawing.Point(383, 76)
        Me.mskDtLiquidacaoDoc.Mask = "DD/MM/YYYY"
        Me.mskDtLiquidacaoDoc.Name = "mskDtLiquidacaoDoc"
        Me.mskDtLiquidacaoDoc.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskDtLiquidacaoDoc.Size = New System.Drawing.Size(186, 20)
        Me.mskDtLiquidacaoDoc.TabIndex = 83
        '
        'mskDtExigibilidadeDoc
        '
        Me.mskDtExigibilidadeDoc.Caption = "Data da Exigibilidade:"
        Me.mskDtExigibilidadeDoc.ConsiderNullAsZero = False
        Me.mskDtExigibilidadeDoc.ConsiderNumberAsString = True
        Me.mskDtExigibilidadeDoc.DataType = SUControls.SUMaskDataType.Date
        Me.mskDtExigibilidadeDoc.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtExigibilidadeDoc.KeyPreview = True
        Me.mskDtExigibilidadeDoc.Location = New System.Drawing.Point(375, 100)
        Me.mskDtExigibilidadeDoc.Mask = "DD/MM/YYYY"
        Me.mskDtExigibilidadeDoc.Name = "mskDtExigibilidadeDoc"
        Me.mskDtExigibilidadeDoc.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskDtExigibilidadeDoc.Size = New System.Drawing.Size(194, 20)
        Me.mskDtExigibilidadeDoc.TabIndex = 84
        '
        'mskDtJustificativaDoc
        '
        Me.mskDtJustificativaDoc.Caption = "Data da Publicação:"
        Me.mskDtJustificativaDoc.ConsiderNullAsZero = False
        Me.mskDtJustificativaDoc.ConsiderNumberAsString = True
        Me.mskDtJustificativaDoc.DataType = SUControls.SUMaskDataType.Date
        Me.mskDtJustificativaDoc.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtJustificativaDoc.KeyPreview = True
        Me.mskDtJustificativaDoc.Location = New System.Drawing.Point(380, 124)
        Me.mskDtJustificativaDoc.Mask = "DD/MM/YYYY"
        Me.mskDtJustificativaDoc.Name = "mskDtJustificativaDoc"
        Me.mskDtJustificativaDoc.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskDtJustificativaDoc.Size = New System.Drawing.Size(190, 20)
        Me.mskDtJustificativaDoc.TabIndex = 85
        '
        'mskDtComprovacaoDoc
        '
        Me.mskDtComprovacaoDoc.Caption = "Data Comprovação:"
        Me.mskDtComprovacaoDoc.ConsiderNullAsZero = False
        Me.mskDtComprovacaoDoc.ConsiderNumberAsString = True
        Me.mskDtComprovacaoDoc.DataType = SUControls.SUMaskDataType.Date
        Me.mskDtComprovacaoDoc.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtComprovacaoDoc.KeyPreview = True
        Me.mskDtComprovacaoDoc.Location = New System.Drawing.Point(8, 228)
        Me.mskDtComprovacaoDoc.Mask = "DD/MM/YYYY"
        Me.mskDtComprovacaoDoc.Name = "mskDtComprovacaoDoc"
        Me.mskDtComprovacaoDoc.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskDtComprovacaoDoc.Size = New System.Drawing.Size(186, 20)
        Me.mskDtComprovacaoDoc.TabIndex = 82
        '
        'lblTipoCredorDoc
        '
        Me.lblTipoCredorDoc.BackColor = System.Drawing.SystemColors.Control
        Me.lblTipoCredorDoc.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTipoCredorDoc.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTipoCredorDoc.Location = New System.Drawing.Point(148, 52)
        Me.lblTipoCredorDoc.Name = "lblTipoCredorDoc"
        Me.lblTipoCredorDoc.Size = New System.Drawing.Size(165, 13)
        Me.lblTipoCredorDoc.TabIndex = 147
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton5.AccessKey = "G"
        SuButtonBarButton5.Default = True
        SuButtonBarButton5.Enabled = False
        SuButtonBarButton5.Text = "Grava"
        SuButtonBarButton6.AccessKey = "E"
        SuButtonBarButton6.Default = True
        SuButtonBarButton6.Enabled = False
        SuButtonBarButton6.Text = "Exclui"
        SuButtonBarButton7.AccessKey = "C"
        SuButtonBarButton7.CausesValidation = False
        SuButtonBarButton7.Default = True
        SuButtonBarButton7.Text = "Consulta"
        SuButtonBarButton8.AccessKey = "L"
        SuButtonBarButton8.CausesValidation = False
        SuButtonBarButton8.Default = True
        SuButtonBarButton8.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton5)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton6)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton7)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton8)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(628, 39)
        Me.sbbButtonBar.TabIndex = 99
        '
        'ConfPrn
        '
        Me.ConfPrn.ColorDialog = Nothing
        Me.ConfPrn.FontDialog = Nothing
        Me.ConfPrn.FontSize = 8.0!
        Me.ConfPrn.Name = "ConfPrn"
        Me.ConfPrn.Name6 = "ConfPrn"
        Me.ConfPrn.OpenFileDialog = Nothing
        Me.ConfPrn.ParentForm = Me
        Me.ConfPrn.PrintDialog = Nothing
        Me.ConfPrn.SaveFileDialog = Nothing
        '
        'lbldsUnidadeGestora
        '
        Me.lbldsUnidadeGestora.BackColor = System.Drawing.SystemColors.Control
        Me.lbldsUnidadeGestora.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbldsUnidadeGestora.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbldsUnidadeGestora.Location = New System.Drawing.Point(156, 40)
        Me.lbldsUnidadeGestora.Name = "lbldsUnidadeGestora"
        Me.lbldsUnidadeGestora.Size = New System.Drawing.Size(397, 13)
        Me.lbldsUnidadeGestora.TabIndex = 100
        '
        'lblCategoria
        '
        Me.lblCategoria.BackColor = System.Drawing.SystemColors.Control
        Me.lblCategoria.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCategoria.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCategoria.Location = New System.Drawing.Point(460, 67)
        Me.lblCategoria.Name = "lblCategoria"
        Me.lblCategoria.Size = New System.Drawing.Size(145, 13)
        Me.lblCategoria.TabIndex = 93
        '
        'lblAno
        '
        Me.lblAno.BackColor = System.Drawing.SystemColors.Control
        Me.lblAno.BorderStyle = VBLibrary.VB6BorderStyleConstants.Public_vb6FixedSingle
        Me.lblAno.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAno.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblAno.Location = New System.Drawing.Point(88, 63)
        Me.lblAno.Name = "lblAno"
        Me.lblAno.Size = New System.Drawing.Size(37, 19)
        Me.lblAno.TabIndex = 94
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.BackColor = System.Drawing.SystemColors.Control
        Me.Label19.BackStyle = VBLibrary.VB6BackStyleConstants.Public_vb6transparent
        Me.Label19.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label19.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label19.Location = New System.Drawing.Point(64, 66)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(29, 13)
        Me.Label19.TabIndex = 95
        Me.Label19.Text = "Ano:"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.BackStyle = VBLibrary.VB6BackStyleConstants.Public_vb6transparent
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(407, 66)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(55, 13)
        Me.Label2.TabIndex = 89
        Me.Label2.Text = "Categoria:"
        '
        'SuTabAssist1
        '
        Me.SuTabAssist1.AutoSelectNextControl = True
        Me.SuTabAssist1.BackColor = System.Drawing.SystemColors.ControlDark
        Me.SuTabAssist1.Location = New System.Drawing.Point(449, 226)
        Me.SuTabAssist1.Name = "SuTabAssist1"
        Me.SuTabAssist1.Size = New System.Drawing.Size(57, 13)
        Me.SuTabAssist1.TabIndex = 30
        Me.SuTabAssist1.TabObject = "picTabs"
        Me.SuTabAssist1.TabPage = CType(0, Short)
        '
        'SuTabAssist2
        '
        Me.SuTabAssist2.AutoSelectNextControl = True
        Me.SuTabAssist2.BackColor = System.Drawing.SystemColors.ControlDark
        Me.SuTabAssist2.Location = New System.Drawing.Point(316, 144)
        Me.SuTabAssist2.Name = "SuTabAssist2"
        Me.SuTabAssist2.Size = New System.Drawing.Size(57, 13)
        Me.SuTabAssist2.TabIndex = 50
        Me.SuTabAssist2.TabObject = "picTabs"
        Me.SuTabAssist2.TabPage = CType(1, Short)
        '
        'SuTabAssist5
        '
        Me.SuTabAssist5.AutoSelectNextControl = True
        Me.SuTabAssist5.BackColor = System.Drawing.SystemColors.ControlDark
        Me.SuTabAssist5.Location = New System.Drawing.Point(336, 239)
        Me.SuTabAssist5.Name = "SuTabAssist5"
        Me.SuTabAssist5.Size = New System.Drawing.Size(57, 13)
        Me.SuTabAssist5.TabIndex = 70
        Me.SuTabAssist5.TabObject = "picTabs"
        Me.SuTabAssist5.TabPage = CType(2, Short)
        '
        'SuTabAssist7
        '
        Me.SuTabAssist7.AutoSelectNextControl = True
        Me.SuTabAssist7.BackColor = System.Drawing.SystemColors.ControlDark
        Me.SuTabAssist7.Location = New System.Drawing.Point(358, 221)
        Me.SuTabAssist7.Name = "SuTabAssist7"
        Me.SuTabAssist7.Size = New System.Drawing.Size(57, 13)
        Me.SuTabAssist7.TabIndex = 80
        Me.SuTabAssist7.TabObject = "picTabs"
        Me.SuTabAssist7.TabPage = CType(3, Short)
        '
        'SuTabAssist9
        '
        Me.SuTabAssist9.AutoSelectNextControl = True
        Me.SuTabAssist9.BackColor = System.Drawing.SystemColors.ControlDark
        Me.SuTabAssist9.Location = New System.Drawing.Point(358, 233)
        Me.SuTabAssist9.Name = "SuTabAssist9"
        Me.SuTabAssist9.Size = New System.Drawing.Size(57, 13)
        Me.SuTabAssist9.TabIndex = 100
        Me.SuTabAssist9.TabObject = "picTabs"
        Me.SuTabAssist9.TabPage = CType(4, Short)
        '
        'frmDocumentosEmpenhoFENRETEC
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(628, 381)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.mskcdUG)
        Me.Controls.Add(Me.cmdP)
        Me.Controls.Add(Me.cmdD)
        Me.Controls.Add(Me.cmdO)
        Me.Controls.Add(Me.mskSubEmpenho)
        Me.Controls.Add(Me.mskEmpenho)
        Me.Controls.Add(Me.mskMes)
        Me.Controls.Add(Me.cmdB)
        Me.Controls.Add(Me.cmdR)
        Me.Controls.Add(Me.cmdN)
        Me.Controls.Add(Me.picTabs)
        Me.Controls.Add(Me.lbldsUnidadeGestora)
        Me.Controls.Add(Me.lblCategoria)
        Me.Controls.Add(Me.lblAno)
        Me.Controls.Add(Me.Label19)
        Me.Controls.Add(Me.Label2)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(16, 103)
        Me.MaxButton = False
        Me.MinButton = False
        Me.MinimizeBox = False
        Me.Name = "frmDocumentosEmpenhoFENRETEC"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Documentos de Empenhos Pagos"
        CType(Me.mskcdUG, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskSubEmpenho, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskEmpenho, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskMes, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picTabs, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picTabs.ResumeLayout(False)
        Me.picTabs_TabPage0.ResumeLayout(False)
        CType(Me.picNotaFiscal, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picNotaFiscal.ResumeLayout(False)
        Me.picNotaFiscal.PerformLayout()
        CType(Me.mskTipoCredorNota, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.snpTipoCredorNota, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSubserieNota, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSerieNota, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtvlComprometidoNota, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtValorNota, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtnrNota, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCgcNota, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtRazaoNota, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtDescricaoNota, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCredorNota, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDataNota, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCdItemNota, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtLiquidacaoNota, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtExigibilidadeNota, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtJustificativaNota, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtComprovacaoNota, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picTabs_TabPage1.ResumeLayout(False)
        CType(Me.picRecibo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picRecibo.ResumeLayout(False)
        Me.picRecibo.PerformLayout()
        CType(Me.txtRecibo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtvlComprometidoRecibo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtValorRecibo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskTipoFornecedor, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.spnTipoFornecedor, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtRazaoRecibo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCgcRecibo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtDestinatarioRecibo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtComprovacaoRecibo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtJustificativaRecibo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtExigibilidadeRecibo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtLiquidacaoRecibo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCdItemRecibo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDataRecibo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCredorRecibo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtDescricaoRecibo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picTabs_TabPage2.ResumeLayout(False)
        CType(Me.picBilhete, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picBilhete.ResumeLayout(False)
        Me.picBilhete.PerformLayout()
        CType(Me.txtHrChegadaBilhete, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHrSaidaBilhete, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtMatriculaBilhete, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtBilhete, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtvlComprometidoBilhete, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtValorBilhete, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCgcBilhete, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtRazaoBilhete, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtViajanteBilhete, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtDestinoBilhete, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtComprovacaoBilhete, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtChegadaBilhete, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtSaidaBilhete, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCdItemBilhete, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtEmissaoBilhete, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCredorBilhete, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtDescricaoBilhete, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picTabs_TabPage3.ResumeLayout(False)
        CType(Me.picFolha, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picFolha.ResumeLayout(False)
        Me.picFolha.PerformLayout()
        CType(Me.mskdtComprovacaoFolha, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtvlComprometidoFolha, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtValorFolha, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskAnoFolha, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskMesFolha, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtDescricaoFolha, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCdItemFolha, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picTabs_TabPage4.ResumeLayout(False)
        CType(Me.picDiaria, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picDiaria.ResumeLayout(False)
        Me.picDiaria.PerformLayout()
        CType(Me.txtHrChegadaDiaria, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHrSaidaDiaria, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtMatriculaDiaria, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtValorDiaria, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtRazaoDiaria, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtDestinoDiaria, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskQuantidadeDiaria, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtDescricaoDiaria, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCredorDiaria, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCdItemDiaria, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtChegadaDiaria, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtSaidaDiaria, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtComprovacaoDiaria, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picTabs_TabPage5.ResumeLayout(False)
        CType(Me.picDocumentos, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picDocumentos.ResumeLayout(False)
        CType(Me.snpTipoCredorDoc, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskTipoCredorDoc, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtDocumento, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtvlComprometidoDoc, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtValorDoc, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCgcDoc, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtRazaoDoc, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNomeDoc, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtDescricaoDoc, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCredorDoc, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDataDoc, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCdItemDoc, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtLiquidacaoDoc, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtExigibilidadeDoc, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtJustificativaDoc, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtComprovacaoDoc, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
