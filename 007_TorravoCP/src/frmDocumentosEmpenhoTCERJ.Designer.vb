Partial Class frmDocumentosEmpenhoTCERJ
    Inherits SUControls.SUForm

#Region "Windows Form Designer generated code "
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim sbButtons1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim sbButtons1_2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim sbButtons1_3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim sbButtons1_4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.mskcdUG = New SUControls.SUMask
        Me.mskSubEmpenho = New SUControls.SUMask
        Me.mskEmpenho = New SUControls.SUMask
        Me.mskMes = New SUControls.SUMask
        Me.sbbButtonBar = New SUControls.SUButtonBar
        Me.ConfPrn = New SUControls.SUCommonDialog
        Me.picTabs = New SUControls.SUTab
        Me.picTabs_TabPage0 = New System.Windows.Forms.TabPage
        Me.picNotaFiscal = New SUControls.SUPictureBox
        Me.lbDocNotaFiscalInvalido = New System.Windows.Forms.Label
        Me.mskTipoCredorNota = New SUControls.SUMask
        Me.snpTipoCredorNota = New VBLibrary.VB6UpDown
        Me.txtSubserieNota = New SUControls.SUMask
        Me.txtSerieNota = New SUControls.SUMask
        Me.txtvlComprometidoNota = New SUControls.SUMask
        Me.txtValorNota = New SUControls.SUMask
        Me.txtnrNota = New SUControls.SUMask
        Me.mskCgcNota = New SUControls.SUMask
        Me.txtRazaoNota = New SUControls.SUMask
        Me.txtDescricaoNota = New SUControls.SUMask
        Me.mskCredorNota = New SUControls.SUMask
        Me.mskDataNota = New SUControls.SUMask
        Me.mskCdItemNota = New SUControls.SUMask
        Me.mskDtComprovacaoNota = New SUControls.SUMask
        Me.lblTipoCredorNota = New SUControls.SULabel
        Me.Label23 = New SUControls.SULabel
        Me.lblUnidadeNota = New SUControls.SULabel
        Me.picTabs_TabPage1 = New System.Windows.Forms.TabPage
        Me.picRecibo = New SUControls.SUPictureBox
        Me.lbDocReciboInvalido = New System.Windows.Forms.Label
        Me.cmbTipoRecibo = New SUControls.SUComboBox
        Me.txtRecibo = New SUControls.SUMask
        Me.txtValorRecibo = New SUControls.SUMask
        Me.mskTipoFornecedor = New SUControls.SUMask
        Me.spnTipoFornecedor = New VBLibrary.VB6UpDown
        Me.txtRazaoRecibo = New SUControls.SUMask
        Me.mskCgcRecibo = New SUControls.SUMask
        Me.txtDestinatarioRecibo = New SUControls.SUMask
        Me.mskDtPagamentoRecibo = New SUControls.SUMask
        Me.mskCdItemRecibo = New SUControls.SUMask
        Me.mskDataRecibo = New SUControls.SUMask
        Me.mskCredorRecibo = New SUControls.SUMask
        Me.txtDescricaoRecibo = New SUControls.SUMask
        Me.Label11 = New SUControls.SULabel
        Me.lblTipoFornecedor = New SUControls.SULabel
        Me.lblUnidadeRecibo = New SUControls.SULabel
        Me.Label26 = New SUControls.SULabel
        Me.picTabs_TabPage2 = New System.Windows.Forms.TabPage
        Me.picBilhete = New SUControls.SUPictureBox
        Me.lbDocBilheteInvalido = New System.Windows.Forms.Label
        Me.txtHrChegadaBilhete = New SUControls.SUMask
        Me.txtHrSaidaBilhete = New SUControls.SUMask
        Me.txtMatriculaBilhete = New SUControls.SUMask
        Me.txtBilhete = New SUControls.SUMask
        Me.txtValorBilhete = New SUControls.SUMask
        Me.mskCgcBilhete = New SUControls.SUMask
        Me.txtRazaoBilhete = New SUControls.SUMask
        Me.txtViajanteBilhete = New SUControls.SUMask
        Me.txtDestinoBilhete = New SUControls.SUMask
        Me.mskDtPagamentoBilhete = New SUControls.SUMask
        Me.mskDtChegadaBilhete = New SUControls.SUMask
        Me.mskDtSaidaBilhete = New SUControls.SUMask
        Me.mskCdItemBilhete = New SUControls.SUMask
        Me.mskDtEmissaoBilhete = New SUControls.SUMask
        Me.mskCredorBilhete = New SUControls.SUMask
        Me.txtDescricaoBilhete = New SUControls.SUMask
        Me.lblUnidadeBilhete = New SUControls.SULabel
        Me.Label43 = New SUControls.SULabel
        Me.picTabs_TabPage3 = New System.Windows.Forms.TabPage
        Me.picFolha = New SUControls.SUPictureBox
        Me.lbDocFolhaInvalido = New System.Windows.Forms.Label
        Me.mskdtPagamentoFolha = New SUControls.SUMask
        Me.txtValorFolha = New SUControls.SUMask
        Me.mskAnoFolha = New SUControls.SUMask
        Me.mskMesFolha = New SUControls.SUMask
        Me.txtDescricaoFolha = New SUControls.SUMask
        Me.mskCdItemFolha = New SUControls.SUMask
        Me.lblMesFolha = New SUControls.SULabel
        Me.Label74 = New SUControls.SULabel
        Me.lblUnidadeFolha = New SUControls.SULabel
        Me.picTabs_TabPage4 = New System.Windows.Forms.TabPage
        Me.picDiaria = New SUControls.SUPictureBox
        Me.lbDocDiariaInvalido = New System.Windows.Forms.Label
        Me.txtHrChegadaDiaria = New SUControls.SUMask
        Me.txtHrSaidaDiaria = New SUControls.SUMask
        Me.txtMatriculaDiaria = New SUControls.SUMask
        Me.txtValorDiaria = New SUControls.SUMask
        Me.txtRazaoDiaria = New SUControls.SUMask
        Me.txtDestinoDiaria = New SUControls.SUMask
        Me.mskQuantidadeDiaria = New SUControls.SUMask
        Me.txtDescricaoDiaria = New SUControls.SUMask
        Me.mskCredorDiaria = New SUControls.SUMask
        Me.mskCdItemDiaria = New SUControls.SUMask
        Me.mskDtChegadaDiaria = New SUControls.SUMask
        Me.mskDtSaidaDiaria = New SUControls.SUMask
        Me.mskDtPagamentoDiaria = New SUControls.SUMask
        Me.Label91 = New SUControls.SULabel
        Me.lblUnidadeDiaria = New SUControls.SULabel
        Me.picTabs_TabPage5 = New System.Windows.Forms.TabPage
        Me.picDocumentos = New SUControls.SUPictureBox
        Me.lbDocDiversosInvalido = New System.Windows.Forms.Label
        Me.snpTipoCredorDoc = New VBLibrary.VB6UpDown
        Me.mskTipoCredorDoc = New SUControls.SUMask
        Me.txtDocumento = New SUControls.SUMask
        Me.txtValorDoc = New SUControls.SUMask
        Me.mskCgcDoc = New SUControls.SUMask
        Me.txtRazaoDoc = New SUControls.SUMask
        Me.txtNomeDoc = New SUControls.SUMask
        Me.txtDescricaoDoc = New SUControls.SUMask
        Me.mskCredorDoc = New SUControls.SUMask
        Me.mskDataDoc = New SUControls.SUMask
        Me.mskCdItemDoc = New SUControls.SUMask
        Me.mskDtPagamentoDoc = New SUControls.SUMask
        Me.lblTipoCredorDoc = New SUControls.SULabel
        Me.mskAno = New SUControls.SUMask
        Me.lblCategoria = New SUControls.SULabel
        Me.Label2 = New SUControls.SULabel
        Me.Frame3D1 = New SUControls.SUFrame
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.lblVlAComprovar = New SUControls.SUTextBox
        Me.lblVlComprovado = New SUControls.SUTextBox
        Me.lblTlPagamentos = New SUControls.SUTextBox
        Me.Label1 = New SUControls.SULabel
        Me.Label3 = New SUControls.SULabel
        Me.SuLabel1 = New SUControls.SULabel
        Me.ToolTipVlr = New System.Windows.Forms.ToolTip(Me.components)
        CType(Me.mskcdUG, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskSubEmpenho, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskEmpenho, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskMes, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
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
        CType(Me.mskDtComprovacaoNota, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picTabs_TabPage1.SuspendLayout()
        CType(Me.picRecibo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picRecibo.SuspendLayout()
        CType(Me.txtRecibo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtValorRecibo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskTipoFornecedor, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spnTipoFornecedor, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtRazaoRecibo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCgcRecibo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtDestinatarioRecibo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtPagamentoRecibo, System.ComponentModel.ISupportInitialize).BeginInit()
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
        CType(Me.txtValorBilhete, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCgcBilhete, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtRazaoBilhete, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtViajanteBilhete, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtDestinoBilhete, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtPagamentoBilhete, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtChegadaBilhete, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtSaidaBilhete, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCdItemBilhete, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtEmissaoBilhete, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCredorBilhete, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtDescricaoBilhete, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picTabs_TabPage3.SuspendLayout()
        CType(Me.picFolha, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picFolha.SuspendLayout()
        CType(Me.mskdtPagamentoFolha, System.ComponentModel.ISupportInitialize).BeginInit()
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
        CType(Me.mskDtPagamentoDiaria, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picTabs_TabPage5.SuspendLayout()
        CType(Me.picDocumentos, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picDocumentos.SuspendLayout()
        CType(Me.snpTipoCredorDoc, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskTipoCredorDoc, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtDocumento, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtValorDoc, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCgcDoc, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtRazaoDoc, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNomeDoc, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtDescricaoDoc, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCredorDoc, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDataDoc, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCdItemDoc, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtPagamentoDoc, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskAno, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame3D1.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ToolTip1
        '
        Me.ToolTip1.ToolTipIcon = System.Windows.Forms.ToolTipIcon.Info
        Me.ToolTip1.ToolTipTitle = "Valores"
        '
        'mskcdUG
        '
        Me.mskcdUG.Caption = "Unidade Gestora:"
        Me.mskcdUG.ConsiderNullAsZero = False
        Me.mskcdUG.DataType = SUControls.SUMaskDataType.suMaskDataString
        Me.mskcdUG.DescriptionLength = 35
        Me.mskcdUG.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdUG.HelpButton = True
        Me.mskcdUG.KeyPreview = True
        Me.mskcdUG.Location = New System.Drawing.Point(4, 39)
        Me.mskcdUG.Mask = "0000"
        Me.mskcdUG.Name = "mskcdUG"
        Me.mskcdUG.Scrollbars = SUControls.SUMaskScrollbars.suScrollNone
        Me.mskcdUG.Size = New System.Drawing.Size(541, 20)
        Me.mskcdUG.TabIndex = 0
        '
        'mskSubEmpenho
        '
        Me.mskSubEmpenho.Caption = "Subempenho:"
        Me.mskSubEmpenho.ConsiderNullAsZero = False
        Me.mskSubEmpenho.ConsiderNumberAsString = True
        Me.mskSubEmpenho.DataType = SUControls.SUMaskDataType.suMaskDataString
        Me.mskSubEmpenho.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskSubEmpenho.HelpButton = True
        Me.mskSubEmpenho.KeyPreview = True
        Me.mskSubEmpenho.Location = New System.Drawing.Point(272, 63)
        Me.mskSubEmpenho.Mask = "####"
        Me.mskSubEmpenho.Name = "mskSubEmpenho"
        Me.mskSubEmpenho.Scrollbars = SUControls.SUMaskScrollbars.suScrollNone
        Me.mskSubEmpenho.Size = New System.Drawing.Size(132, 20)
        Me.mskSubEmpenho.TabIndex = 4
        '
        'mskEmpenho
        '
        Me.mskEmpenho.Caption = "Empenho:"
        Me.mskEmpenho.ConsiderNullAsZero = False
        Me.mskEmpenho.ConsiderNumberAsString = True
        Me.mskEmpenho.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskEmpenho.HelpButton = True
        Me.mskEmpenho.KeyPreview = True
        Me.mskEmpenho.Location = New System.Drawing.Point(140, 63)
        Me.mskEmpenho.MaxLength = 6
        Me.mskEmpenho.Name = "mskEmpenho"
        Me.mskEmpenho.Scrollbars = SUControls.SUMaskScrollbars.suScrollNone
        Me.mskEmpenho.Size = New System.Drawing.Size(128, 20)
        Me.mskEmpenho.TabIndex = 3
        '
        'mskMes
        '
        Me.mskMes.Caption = "Mês:"
        Me.mskMes.ConsiderNullAsZero = False
        Me.mskMes.ConsiderNumberAsString = True
        Me.mskMes.DataType = SUControls.SUMaskDataType.suMaskDataString
        Me.mskMes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskMes.KeyPreview = True
        Me.mskMes.Location = New System.Drawing.Point(5, 64)
        Me.mskMes.Mask = "##"
        Me.mskMes.Name = "mskMes"
        Me.mskMes.Scrollbars = SUControls.SUMaskScrollbars.suScrollNone
        Me.mskMes.Size = New System.Drawing.Size(53, 20)
        Me.mskMes.TabIndex = 1
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        sbButtons1.AccessKey = "G"
        sbButtons1.Default = True
        sbButtons1.Enabled = False
        sbButtons1.Text = "Grava"
        sbButtons1_2.AccessKey = "E"
        sbButtons1_2.Default = True
        sbButtons1_2.Enabled = False
        sbButtons1_2.Text = "Exclui"
        sbButtons1_3.AccessKey = "C"
        sbButtons1_3.CausesValidation = False
        sbButtons1_3.Default = True
        sbButtons1_3.Text = "Consulta"
        sbButtons1_4.AccessKey = "L"
        sbButtons1_4.CausesValidation = False
        sbButtons1_4.Default = True
        sbButtons1_4.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(sbButtons1)
        Me.sbbButtonBar.Buttons.Add(sbButtons1_2)
        Me.sbbButtonBar.Buttons.Add(sbButtons1_3)
        Me.sbbButtonBar.Buttons.Add(sbButtons1_4)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(821, 39)
        Me.sbbButtonBar.TabIndex = 6
        '
        'ConfPrn
        '
        Me.ConfPrn.ColorDialog = Nothing
        Me.ConfPrn.FontDialog = Nothing
        Me.ConfPrn.FontSize = 8!
        Me.ConfPrn.Name = "ConfPrn"
        Me.ConfPrn.Name6 = "ConfPrn"
        Me.ConfPrn.OpenFileDialog = Nothing
        Me.ConfPrn.ParentForm = Me
        Me.ConfPrn.PrintDialog = Nothing
        Me.ConfPrn.SaveFileDialog = Nothing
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
        Me.picTabs.Location = New System.Drawing.Point(3, 98)
        Me.picTabs.Multiline = True
        Me.picTabs.Name = "picTabs"
        Me.picTabs.SelectedIndex = 0
        Me.picTabs.ShowToolTips = True
        Me.picTabs.Size = New System.Drawing.Size(816, 310)
        Me.picTabs.SizeMode = System.Windows.Forms.TabSizeMode.FillToRight
        Me.picTabs.Tab = 0
        Me.picTabs.TabCaptionAlignment = System.Drawing.StringAlignment.Center
        Me.picTabs.TabIndex = 5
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
        Me.picTabs_TabPage0.Size = New System.Drawing.Size(808, 282)
        Me.picTabs_TabPage0.TabIndex = 0
        Me.picTabs_TabPage0.Text = "Nota Fiscal"
        '
        'picNotaFiscal
        '
        Me.picNotaFiscal.BackColor = System.Drawing.SystemColors.Control
        Me.picNotaFiscal.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbBSNone
        Me.picNotaFiscal.Controls.Add(Me.lbDocNotaFiscalInvalido)
        Me.picNotaFiscal.Controls.Add(Me.mskTipoCredorNota)
        Me.picNotaFiscal.Controls.Add(Me.snpTipoCredorNota)
        Me.picNotaFiscal.Controls.Add(Me.txtSubserieNota)
        Me.picNotaFiscal.Controls.Add(Me.txtSerieNota)
        Me.picNotaFiscal.Controls.Add(Me.txtvlComprometidoNota)
        Me.picNotaFiscal.Controls.Add(Me.txtValorNota)
        Me.picNotaFiscal.Controls.Add(Me.txtnrNota)
        Me.picNotaFiscal.Controls.Add(Me.mskCgcNota)
        Me.picNotaFiscal.Controls.Add(Me.txtRazaoNota)
        Me.picNotaFiscal.Controls.Add(Me.txtDescricaoNota)
        Me.picNotaFiscal.Controls.Add(Me.mskCredorNota)
        Me.picNotaFiscal.Controls.Add(Me.mskDataNota)
        Me.picNotaFiscal.Controls.Add(Me.mskCdItemNota)
        Me.picNotaFiscal.Controls.Add(Me.mskDtComprovacaoNota)
        Me.picNotaFiscal.Controls.Add(Me.lblTipoCredorNota)
        Me.picNotaFiscal.Controls.Add(Me.Label23)
        Me.picNotaFiscal.Controls.Add(Me.lblUnidadeNota)
        Me.picNotaFiscal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picNotaFiscal.ForeColor = System.Drawing.SystemColors.Control
        Me.picNotaFiscal.Location = New System.Drawing.Point(4, 4)
        Me.picNotaFiscal.Name = "picNotaFiscal"
        Me.picNotaFiscal.Size = New System.Drawing.Size(800, 273)
        Me.picNotaFiscal.TabIndex = 5
        Me.picNotaFiscal.TabStop = False
        '
        'lbDocNotaFiscalInvalido
        '
        Me.lbDocNotaFiscalInvalido.AutoSize = True
        Me.lbDocNotaFiscalInvalido.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbDocNotaFiscalInvalido.ForeColor = System.Drawing.Color.Red
        Me.lbDocNotaFiscalInvalido.Location = New System.Drawing.Point(237, 7)
        Me.lbDocNotaFiscalInvalido.Name = "lbDocNotaFiscalInvalido"
        Me.lbDocNotaFiscalInvalido.Size = New System.Drawing.Size(52, 13)
        Me.lbDocNotaFiscalInvalido.TabIndex = 123
        Me.lbDocNotaFiscalInvalido.Text = "Inválido"
        Me.lbDocNotaFiscalInvalido.Visible = False
        '
        'mskTipoCredorNota
        '
        Me.mskTipoCredorNota.Caption = "Tipo de Credor:"
        Me.mskTipoCredorNota.ConsiderNullAsZero = False
        Me.mskTipoCredorNota.ConsiderNumberAsString = True
        Me.mskTipoCredorNota.DataType = SUControls.SUMaskDataType.suMaskDataString
        Me.mskTipoCredorNota.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskTipoCredorNota.KeyPreview = True
        Me.mskTipoCredorNota.Location = New System.Drawing.Point(24, 52)
        Me.mskTipoCredorNota.Mask = "#"
        Me.mskTipoCredorNota.Name = "mskTipoCredorNota"
        Me.mskTipoCredorNota.Scrollbars = SUControls.SUMaskScrollbars.suScrollNone
        Me.mskTipoCredorNota.Size = New System.Drawing.Size(97, 20)
        Me.mskTipoCredorNota.TabIndex = 12
        '
        'snpTipoCredorNota
        '
        Me.snpTipoCredorNota.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.snpTipoCredorNota.Location = New System.Drawing.Point(119, 52)
        Me.snpTipoCredorNota.Name = "snpTipoCredorNota"
        Me.snpTipoCredorNota.Size = New System.Drawing.Size(13, 19)
        Me.snpTipoCredorNota.TabIndex = 118
        Me.snpTipoCredorNota.TabStop = False
        '
        'txtSubserieNota
        '
        Me.txtSubserieNota.Caption = "Nº da Subsérie:"
        Me.txtSubserieNota.ConsiderNullAsZero = False
        Me.txtSubserieNota.ConsiderNumberAsString = True
        Me.txtSubserieNota.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSubserieNota.KeyPreview = True
        Me.txtSubserieNota.Location = New System.Drawing.Point(513, 4)
        Me.txtSubserieNota.MaxLength = 3
        Me.txtSubserieNota.Name = "txtSubserieNota"
        Me.txtSubserieNota.Size = New System.Drawing.Size(117, 20)
        Me.txtSubserieNota.TabIndex = 8
        '
        'txtSerieNota
        '
        Me.txtSerieNota.Caption = "Nº da Série:"
        Me.txtSerieNota.ConsiderNullAsZero = False
        Me.txtSerieNota.ConsiderNumberAsString = True
        Me.txtSerieNota.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSerieNota.KeyPreview = True
        Me.txtSerieNota.Location = New System.Drawing.Point(309, 4)
        Me.txtSerieNota.MaxLength = 3
        Me.txtSerieNota.Name = "txtSerieNota"
        Me.txtSerieNota.Size = New System.Drawing.Size(105, 20)
        Me.txtSerieNota.TabIndex = 7
        '
        'txtvlComprometidoNota
        '
        Me.txtvlComprometidoNota.Alignment = SUControls.SUMaskAlignment.suRight
        Me.txtvlComprometidoNota.Caption = "Valor Comprometido:"
        Me.txtvlComprometidoNota.ConsiderNullAsZero = False
        Me.txtvlComprometidoNota.ConsiderNumberAsString = True
        Me.txtvlComprometidoNota.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtvlComprometidoNota.KeyPreview = True
        Me.txtvlComprometidoNota.Location = New System.Drawing.Point(0, 124)
        Me.txtvlComprometidoNota.MaxLength = 20
        Me.txtvlComprometidoNota.Name = "txtvlComprometidoNota"
        Me.txtvlComprometidoNota.Size = New System.Drawing.Size(249, 20)
        Me.txtvlComprometidoNota.TabIndex = 17
        Me.txtvlComprometidoNota.Tag = "N 13,2"
        '
        'txtValorNota
        '
        Me.txtValorNota.Alignment = SUControls.SUMaskAlignment.suRight
        Me.txtValorNota.Caption = "Valor da Nota:"
        Me.txtValorNota.ConsiderNullAsZero = False
        Me.txtValorNota.ConsiderNumberAsString = True
        Me.txtValorNota.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtValorNota.KeyPreview = True
        Me.txtValorNota.Location = New System.Drawing.Point(32, 100)
        Me.txtValorNota.MaxLength = 20
        Me.txtValorNota.Name = "txtValorNota"
        Me.txtValorNota.Size = New System.Drawing.Size(217, 20)
        Me.txtValorNota.TabIndex = 16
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
        Me.mskCgcNota.DataType = SUControls.SUMaskDataType.suMaskDataString
        Me.mskCgcNota.Enabled = False
        Me.mskCgcNota.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCgcNota.KeyPreview = True
        Me.mskCgcNota.Location = New System.Drawing.Point(312, 52)
        Me.mskCgcNota.Mask = "0"
        Me.mskCgcNota.Name = "mskCgcNota"
        Me.mskCgcNota.Scrollbars = SUControls.SUMaskScrollbars.suScrollNone
        Me.mskCgcNota.Size = New System.Drawing.Size(185, 20)
        Me.mskCgcNota.TabIndex = 13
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
        Me.txtRazaoNota.Location = New System.Drawing.Point(300, 28)
        Me.txtRazaoNota.MaxLength = 50
        Me.txtRazaoNota.Name = "txtRazaoNota"
        Me.txtRazaoNota.Size = New System.Drawing.Size(491, 20)
        Me.txtRazaoNota.TabIndex = 11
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
        Me.txtDescricaoNota.Size = New System.Drawing.Size(746, 41)
        Me.txtDescricaoNota.TabIndex = 19
        '
        'mskCredorNota
        '
        Me.mskCredorNota.Caption = "Código do Credor:"
        Me.mskCredorNota.ConsiderNullAsZero = False
        Me.mskCredorNota.ConsiderNumberAsString = True
        Me.mskCredorNota.DataType = SUControls.SUMaskDataType.suMaskDataString
        Me.mskCredorNota.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCredorNota.HelpButton = True
        Me.mskCredorNota.KeyPreview = True
        Me.mskCredorNota.Location = New System.Drawing.Point(12, 28)
        Me.mskCredorNota.Mask = "#####"
        Me.mskCredorNota.Name = "mskCredorNota"
        Me.mskCredorNota.Scrollbars = SUControls.SUMaskScrollbars.suScrollNone
        Me.mskCredorNota.Size = New System.Drawing.Size(164, 20)
        Me.mskCredorNota.TabIndex = 9
        '
        'mskDataNota
        '
        Me.mskDataNota.Caption = "Data da Nota Fiscal:"
        Me.mskDataNota.ConsiderNullAsZero = False
        Me.mskDataNota.ConsiderNumberAsString = True
        Me.mskDataNota.DataType = SUControls.SUMaskDataType.suMaskDate
        Me.mskDataNota.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDataNota.HelpButton = True
        Me.mskDataNota.KeyPreview = True
        Me.mskDataNota.Location = New System.Drawing.Point(0, 76)
        Me.mskDataNota.Mask = "DD/MM/YYYY"
        Me.mskDataNota.Name = "mskDataNota"
        Me.mskDataNota.Scrollbars = SUControls.SUMaskScrollbars.suScrollNone
        Me.mskDataNota.Size = New System.Drawing.Size(190, 20)
        Me.mskDataNota.TabIndex = 14
        Me.mskDataNota.Version = SUControls.SUMaskButton.suCalendar
        '
        'mskCdItemNota
        '
        Me.mskCdItemNota.Caption = "Item Padrão:"
        Me.mskCdItemNota.ConsiderNullAsZero = False
        Me.mskCdItemNota.ConsiderNumberAsString = True
        Me.mskCdItemNota.DataType = SUControls.SUMaskDataType.suMaskDataString
        Me.mskCdItemNota.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdItemNota.HelpButton = True
        Me.mskCdItemNota.KeyPreview = True
        Me.mskCdItemNota.Location = New System.Drawing.Point(40, 148)
        Me.mskCdItemNota.Mask = "####"
        Me.mskCdItemNota.Name = "mskCdItemNota"
        Me.mskCdItemNota.Scrollbars = SUControls.SUMaskScrollbars.suScrollNone
        Me.mskCdItemNota.Size = New System.Drawing.Size(124, 20)
        Me.mskCdItemNota.TabIndex = 18
        '
        'mskDtComprovacaoNota
        '
        Me.mskDtComprovacaoNota.Caption = "Data Comprovação:"
        Me.mskDtComprovacaoNota.ConsiderNullAsZero = False
        Me.mskDtComprovacaoNota.ConsiderNumberAsString = True
        Me.mskDtComprovacaoNota.DataType = SUControls.SUMaskDataType.suMaskDate
        Me.mskDtComprovacaoNota.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtComprovacaoNota.HelpButton = True
        Me.mskDtComprovacaoNota.KeyPreview = True
        Me.mskDtComprovacaoNota.Location = New System.Drawing.Point(4, 220)
        Me.mskDtComprovacaoNota.Mask = "DD/MM/YYYY"
        Me.mskDtComprovacaoNota.Name = "mskDtComprovacaoNota"
        Me.mskDtComprovacaoNota.Scrollbars = SUControls.SUMaskScrollbars.suScrollNone
        Me.mskDtComprovacaoNota.Size = New System.Drawing.Size(186, 20)
        Me.mskDtComprovacaoNota.TabIndex = 20
        Me.mskDtComprovacaoNota.Version = SUControls.SUMaskButton.suCalendar
        '
        'lblTipoCredorNota
        '
        Me.lblTipoCredorNota.BackColor = System.Drawing.SystemColors.Control
        Me.lblTipoCredorNota.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTipoCredorNota.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTipoCredorNota.Location = New System.Drawing.Point(140, 52)
        Me.lblTipoCredorNota.Name = "lblTipoCredorNota"
        Me.lblTipoCredorNota.Size = New System.Drawing.Size(165, 13)
        Me.lblTipoCredorNota.TabIndex = 119
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.BackColor = System.Drawing.SystemColors.Control
        Me.Label23.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label23.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label23.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label23.Location = New System.Drawing.Point(281, 82)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(93, 13)
        Me.Label23.TabIndex = 120
        Me.Label23.Text = "Un. Orçamentária:"
        '
        'lblUnidadeNota
        '
        Me.lblUnidadeNota.BackColor = System.Drawing.SystemColors.HotTrack
        Me.lblUnidadeNota.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblUnidadeNota.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblUnidadeNota.Location = New System.Drawing.Point(377, 83)
        Me.lblUnidadeNota.Name = "lblUnidadeNota"
        Me.lblUnidadeNota.Size = New System.Drawing.Size(237, 13)
        Me.lblUnidadeNota.TabIndex = 121
        '
        'picTabs_TabPage1
        '
        Me.picTabs_TabPage1.BackColor = System.Drawing.SystemColors.Control
        Me.picTabs_TabPage1.Controls.Add(Me.picRecibo)
        Me.picTabs_TabPage1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picTabs_TabPage1.Location = New System.Drawing.Point(4, 24)
        Me.picTabs_TabPage1.Name = "picTabs_TabPage1"
        Me.picTabs_TabPage1.Size = New System.Drawing.Size(808, 282)
        Me.picTabs_TabPage1.TabIndex = 1
        Me.picTabs_TabPage1.Text = "Recibo"
        '
        'picRecibo
        '
        Me.picRecibo.BackColor = System.Drawing.SystemColors.Control
        Me.picRecibo.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbBSNone
        Me.picRecibo.Controls.Add(Me.lbDocReciboInvalido)
        Me.picRecibo.Controls.Add(Me.cmbTipoRecibo)
        Me.picRecibo.Controls.Add(Me.txtRecibo)
        Me.picRecibo.Controls.Add(Me.txtValorRecibo)
        Me.picRecibo.Controls.Add(Me.mskTipoFornecedor)
        Me.picRecibo.Controls.Add(Me.spnTipoFornecedor)
        Me.picRecibo.Controls.Add(Me.txtRazaoRecibo)
        Me.picRecibo.Controls.Add(Me.mskCgcRecibo)
        Me.picRecibo.Controls.Add(Me.txtDestinatarioRecibo)
        Me.picRecibo.Controls.Add(Me.mskDtPagamentoRecibo)
        Me.picRecibo.Controls.Add(Me.mskCdItemRecibo)
        Me.picRecibo.Controls.Add(Me.mskDataRecibo)
        Me.picRecibo.Controls.Add(Me.mskCredorRecibo)
        Me.picRecibo.Controls.Add(Me.txtDescricaoRecibo)
        Me.picRecibo.Controls.Add(Me.Label11)
        Me.picRecibo.Controls.Add(Me.lblTipoFornecedor)
        Me.picRecibo.Controls.Add(Me.lblUnidadeRecibo)
        Me.picRecibo.Controls.Add(Me.Label26)
        Me.picRecibo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picRecibo.ForeColor = System.Drawing.SystemColors.Control
        Me.picRecibo.Location = New System.Drawing.Point(4, 4)
        Me.picRecibo.Name = "picRecibo"
        Me.picRecibo.Size = New System.Drawing.Size(597, 253)
        Me.picRecibo.TabIndex = 22
        Me.picRecibo.TabStop = False
        '
        'lbDocReciboInvalido
        '
        Me.lbDocReciboInvalido.AutoSize = True
        Me.lbDocReciboInvalido.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbDocReciboInvalido.ForeColor = System.Drawing.Color.Red
        Me.lbDocReciboInvalido.Location = New System.Drawing.Point(237, 7)
        Me.lbDocReciboInvalido.Name = "lbDocReciboInvalido"
        Me.lbDocReciboInvalido.Size = New System.Drawing.Size(52, 13)
        Me.lbDocReciboInvalido.TabIndex = 124
        Me.lbDocReciboInvalido.Text = "Inválido"
        Me.lbDocReciboInvalido.Visible = False
        '
        'cmbTipoRecibo
        '
        Me.cmbTipoRecibo.BackColor = System.Drawing.Color.White
        Me.cmbTipoRecibo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbTipoRecibo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbTipoRecibo.Location = New System.Drawing.Point(108, 144)
        Me.cmbTipoRecibo.Name = "cmbTipoRecibo"
        Me.cmbTipoRecibo.Size = New System.Drawing.Size(421, 21)
        Me.cmbTipoRecibo.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropDownList
        Me.cmbTipoRecibo.TabIndex = 31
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
        Me.txtRecibo.TabIndex = 22
        '
        'txtValorRecibo
        '
        Me.txtValorRecibo.Alignment = SUControls.SUMaskAlignment.suRight
        Me.txtValorRecibo.Caption = "Valor do Recibo:"
        Me.txtValorRecibo.ConsiderNullAsZero = False
        Me.txtValorRecibo.ConsiderNumberAsString = True
        Me.txtValorRecibo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtValorRecibo.KeyPreview = True
        Me.txtValorRecibo.Location = New System.Drawing.Point(20, 120)
        Me.txtValorRecibo.MaxLength = 20
        Me.txtValorRecibo.Name = "txtValorRecibo"
        Me.txtValorRecibo.Size = New System.Drawing.Size(229, 20)
        Me.txtValorRecibo.TabIndex = 30
        Me.txtValorRecibo.Tag = "N 13,2"
        '
        'mskTipoFornecedor
        '
        Me.mskTipoFornecedor.Caption = "Tipo de Credor:"
        Me.mskTipoFornecedor.ConsiderNullAsZero = False
        Me.mskTipoFornecedor.ConsiderNumberAsString = True
        Me.mskTipoFornecedor.DataType = SUControls.SUMaskDataType.suMaskDataString
        Me.mskTipoFornecedor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskTipoFornecedor.KeyPreview = True
        Me.mskTipoFornecedor.Location = New System.Drawing.Point(24, 52)
        Me.mskTipoFornecedor.Mask = "#"
        Me.mskTipoFornecedor.Name = "mskTipoFornecedor"
        Me.mskTipoFornecedor.Scrollbars = SUControls.SUMaskScrollbars.suScrollNone
        Me.mskTipoFornecedor.Size = New System.Drawing.Size(97, 20)
        Me.mskTipoFornecedor.TabIndex = 25
        '
        'spnTipoFornecedor
        '
        Me.spnTipoFornecedor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.spnTipoFornecedor.Location = New System.Drawing.Point(120, 52)
        Me.spnTipoFornecedor.Name = "spnTipoFornecedor"
        Me.spnTipoFornecedor.Size = New System.Drawing.Size(13, 19)
        Me.spnTipoFornecedor.TabIndex = 99
        Me.spnTipoFornecedor.TabStop = False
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
        Me.txtRazaoRecibo.TabIndex = 24
        '
        'mskCgcRecibo
        '
        Me.mskCgcRecibo.Caption = "CNPJ/CPF:"
        Me.mskCgcRecibo.ConsiderNullAsZero = False
        Me.mskCgcRecibo.ConsiderNumberAsString = True
        Me.mskCgcRecibo.DataType = SUControls.SUMaskDataType.suMaskDataString
        Me.mskCgcRecibo.Enabled = False
        Me.mskCgcRecibo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCgcRecibo.KeyPreview = True
        Me.mskCgcRecibo.Location = New System.Drawing.Point(396, 52)
        Me.mskCgcRecibo.Mask = "0"
        Me.mskCgcRecibo.Name = "mskCgcRecibo"
        Me.mskCgcRecibo.Scrollbars = SUControls.SUMaskScrollbars.suScrollNone
        Me.mskCgcRecibo.Size = New System.Drawing.Size(185, 20)
        Me.mskCgcRecibo.TabIndex = 26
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
        Me.txtDestinatarioRecibo.TabIndex = 29
        '
        'mskDtPagamentoRecibo
        '
        Me.mskDtPagamentoRecibo.Caption = "Data Pagamento:"
        Me.mskDtPagamentoRecibo.ConsiderNullAsZero = False
        Me.mskDtPagamentoRecibo.ConsiderNumberAsString = True
        Me.mskDtPagamentoRecibo.DataType = SUControls.SUMaskDataType.suMaskDate
        Me.mskDtPagamentoRecibo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtPagamentoRecibo.HelpButton = True
        Me.mskDtPagamentoRecibo.KeyPreview = True
        Me.mskDtPagamentoRecibo.Location = New System.Drawing.Point(16, 224)
        Me.mskDtPagamentoRecibo.Mask = "DD/MM/YYYY"
        Me.mskDtPagamentoRecibo.Name = "mskDtPagamentoRecibo"
        Me.mskDtPagamentoRecibo.Scrollbars = SUControls.SUMaskScrollbars.suScrollNone
        Me.mskDtPagamentoRecibo.Size = New System.Drawing.Size(174, 20)
        Me.mskDtPagamentoRecibo.TabIndex = 34
        Me.mskDtPagamentoRecibo.Version = SUControls.SUMaskButton.suCalendar
        '
        'mskCdItemRecibo
        '
        Me.mskCdItemRecibo.Caption = "Item Padrão:"
        Me.mskCdItemRecibo.ConsiderNullAsZero = False
        Me.mskCdItemRecibo.ConsiderNumberAsString = True
        Me.mskCdItemRecibo.DataType = SUControls.SUMaskDataType.suMaskDataString
        Me.mskCdItemRecibo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdItemRecibo.HelpButton = True
        Me.mskCdItemRecibo.KeyPreview = True
        Me.mskCdItemRecibo.Location = New System.Drawing.Point(40, 168)
        Me.mskCdItemRecibo.Mask = "####"
        Me.mskCdItemRecibo.Name = "mskCdItemRecibo"
        Me.mskCdItemRecibo.Scrollbars = SUControls.SUMaskScrollbars.suScrollNone
        Me.mskCdItemRecibo.Size = New System.Drawing.Size(124, 20)
        Me.mskCdItemRecibo.TabIndex = 32
        '
        'mskDataRecibo
        '
        Me.mskDataRecibo.Caption = "Data do Recibo:"
        Me.mskDataRecibo.ConsiderNullAsZero = False
        Me.mskDataRecibo.ConsiderNumberAsString = True
        Me.mskDataRecibo.DataType = SUControls.SUMaskDataType.suMaskDate
        Me.mskDataRecibo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDataRecibo.HelpButton = True
        Me.mskDataRecibo.KeyPreview = True
        Me.mskDataRecibo.Location = New System.Drawing.Point(20, 96)
        Me.mskDataRecibo.Mask = "DD/MM/YYYY"
        Me.mskDataRecibo.Name = "mskDataRecibo"
        Me.mskDataRecibo.Scrollbars = SUControls.SUMaskScrollbars.suScrollNone
        Me.mskDataRecibo.Size = New System.Drawing.Size(170, 20)
        Me.mskDataRecibo.TabIndex = 27
        Me.mskDataRecibo.Version = SUControls.SUMaskButton.suCalendar
        '
        'mskCredorRecibo
        '
        Me.mskCredorRecibo.Caption = "Código do Credor:"
        Me.mskCredorRecibo.ConsiderNullAsZero = False
        Me.mskCredorRecibo.ConsiderNumberAsString = True
        Me.mskCredorRecibo.DataType = SUControls.SUMaskDataType.suMaskDataString
        Me.mskCredorRecibo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCredorRecibo.HelpButton = True
        Me.mskCredorRecibo.KeyPreview = True
        Me.mskCredorRecibo.Location = New System.Drawing.Point(12, 28)
        Me.mskCredorRecibo.Mask = "#####"
        Me.mskCredorRecibo.Name = "mskCredorRecibo"
        Me.mskCredorRecibo.Scrollbars = SUControls.SUMaskScrollbars.suScrollNone
        Me.mskCredorRecibo.Size = New System.Drawing.Size(164, 20)
        Me.mskCredorRecibo.TabIndex = 23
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
        Me.txtDescricaoRecibo.TabIndex = 33
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.BackColor = System.Drawing.SystemColors.Control
        Me.Label11.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label11.Location = New System.Drawing.Point(28, 148)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(83, 13)
        Me.Label11.TabIndex = 112
        Me.Label11.Text = "Tipo de Recibo:"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblTipoFornecedor
        '
        Me.lblTipoFornecedor.BackColor = System.Drawing.SystemColors.Control
        Me.lblTipoFornecedor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTipoFornecedor.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTipoFornecedor.Location = New System.Drawing.Point(140, 52)
        Me.lblTipoFornecedor.Name = "lblTipoFornecedor"
        Me.lblTipoFornecedor.Size = New System.Drawing.Size(165, 13)
        Me.lblTipoFornecedor.TabIndex = 113
        '
        'lblUnidadeRecibo
        '
        Me.lblUnidadeRecibo.BackColor = System.Drawing.SystemColors.Control
        Me.lblUnidadeRecibo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblUnidadeRecibo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblUnidadeRecibo.Location = New System.Drawing.Point(108, 76)
        Me.lblUnidadeRecibo.Name = "lblUnidadeRecibo"
        Me.lblUnidadeRecibo.Size = New System.Drawing.Size(473, 13)
        Me.lblUnidadeRecibo.TabIndex = 114
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.BackColor = System.Drawing.SystemColors.Control
        Me.Label26.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label26.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label26.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label26.Location = New System.Drawing.Point(12, 76)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(99, 13)
        Me.Label26.TabIndex = 115
        Me.Label26.Text = "Und. Orçamentária:"
        Me.Label26.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'picTabs_TabPage2
        '
        Me.picTabs_TabPage2.BackColor = System.Drawing.SystemColors.Control
        Me.picTabs_TabPage2.Controls.Add(Me.picBilhete)
        Me.picTabs_TabPage2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picTabs_TabPage2.Location = New System.Drawing.Point(4, 24)
        Me.picTabs_TabPage2.Name = "picTabs_TabPage2"
        Me.picTabs_TabPage2.Size = New System.Drawing.Size(808, 282)
        Me.picTabs_TabPage2.TabIndex = 2
        Me.picTabs_TabPage2.Text = "Bilhete"
        '
        'picBilhete
        '
        Me.picBilhete.BackColor = System.Drawing.SystemColors.Control
        Me.picBilhete.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbBSNone
        Me.picBilhete.Controls.Add(Me.lbDocBilheteInvalido)
        Me.picBilhete.Controls.Add(Me.txtHrChegadaBilhete)
        Me.picBilhete.Controls.Add(Me.txtHrSaidaBilhete)
        Me.picBilhete.Controls.Add(Me.txtMatriculaBilhete)
        Me.picBilhete.Controls.Add(Me.txtBilhete)
        Me.picBilhete.Controls.Add(Me.txtValorBilhete)
        Me.picBilhete.Controls.Add(Me.mskCgcBilhete)
        Me.picBilhete.Controls.Add(Me.txtRazaoBilhete)
        Me.picBilhete.Controls.Add(Me.txtViajanteBilhete)
        Me.picBilhete.Controls.Add(Me.txtDestinoBilhete)
        Me.picBilhete.Controls.Add(Me.mskDtPagamentoBilhete)
        Me.picBilhete.Controls.Add(Me.mskDtChegadaBilhete)
        Me.picBilhete.Controls.Add(Me.mskDtSaidaBilhete)
        Me.picBilhete.Controls.Add(Me.mskCdItemBilhete)
        Me.picBilhete.Controls.Add(Me.mskDtEmissaoBilhete)
        Me.picBilhete.Controls.Add(Me.mskCredorBilhete)
        Me.picBilhete.Controls.Add(Me.txtDescricaoBilhete)
        Me.picBilhete.Controls.Add(Me.lblUnidadeBilhete)
        Me.picBilhete.Controls.Add(Me.Label43)
        Me.picBilhete.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picBilhete.ForeColor = System.Drawing.SystemColors.Control
        Me.picBilhete.Location = New System.Drawing.Point(4, 4)
        Me.picBilhete.Name = "picBilhete"
        Me.picBilhete.Size = New System.Drawing.Size(597, 256)
        Me.picBilhete.TabIndex = 35
        Me.picBilhete.TabStop = False
        '
        'lbDocBilheteInvalido
        '
        Me.lbDocBilheteInvalido.AutoSize = True
        Me.lbDocBilheteInvalido.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbDocBilheteInvalido.ForeColor = System.Drawing.Color.Red
        Me.lbDocBilheteInvalido.Location = New System.Drawing.Point(254, 7)
        Me.lbDocBilheteInvalido.Name = "lbDocBilheteInvalido"
        Me.lbDocBilheteInvalido.Size = New System.Drawing.Size(52, 13)
        Me.lbDocBilheteInvalido.TabIndex = 125
        Me.lbDocBilheteInvalido.Text = "Inválido"
        Me.lbDocBilheteInvalido.Visible = False
        '
        'txtHrChegadaBilhete
        '
        Me.txtHrChegadaBilhete.Alignment = SUControls.SUMaskAlignment.suRight
        Me.txtHrChegadaBilhete.ConsiderNullAsZero = False
        Me.txtHrChegadaBilhete.ConsiderNumberAsString = True
        Me.txtHrChegadaBilhete.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtHrChegadaBilhete.KeyPreview = True
        Me.txtHrChegadaBilhete.Location = New System.Drawing.Point(552, 100)
        Me.txtHrChegadaBilhete.MaxLength = 5
        Me.txtHrChegadaBilhete.Name = "txtHrChegadaBilhete"
        Me.txtHrChegadaBilhete.Size = New System.Drawing.Size(37, 20)
        Me.txtHrChegadaBilhete.TabIndex = 44
        '
        'txtHrSaidaBilhete
        '
        Me.txtHrSaidaBilhete.Alignment = SUControls.SUMaskAlignment.suRight
        Me.txtHrSaidaBilhete.ConsiderNullAsZero = False
        Me.txtHrSaidaBilhete.ConsiderNumberAsString = True
        Me.txtHrSaidaBilhete.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtHrSaidaBilhete.KeyPreview = True
        Me.txtHrSaidaBilhete.Location = New System.Drawing.Point(224, 100)
        Me.txtHrSaidaBilhete.MaxLength = 5
        Me.txtHrSaidaBilhete.Name = "txtHrSaidaBilhete"
        Me.txtHrSaidaBilhete.Size = New System.Drawing.Size(41, 20)
        Me.txtHrSaidaBilhete.TabIndex = 42
        '
        'txtMatriculaBilhete
        '
        Me.txtMatriculaBilhete.Caption = "Número da Matrícula:"
        Me.txtMatriculaBilhete.ConsiderNullAsZero = False
        Me.txtMatriculaBilhete.ConsiderNumberAsString = True
        Me.txtMatriculaBilhete.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMatriculaBilhete.KeyPreview = True
        Me.txtMatriculaBilhete.Location = New System.Drawing.Point(4, 124)
        Me.txtMatriculaBilhete.MaxLength = 10
        Me.txtMatriculaBilhete.Name = "txtMatriculaBilhete"
        Me.txtMatriculaBilhete.Size = New System.Drawing.Size(209, 20)
        Me.txtMatriculaBilhete.TabIndex = 45
        '
        'txtBilhete
        '
        Me.txtBilhete.Caption = "Nº do Bilhete:"
        Me.txtBilhete.ConsiderNullAsZero = False
        Me.txtBilhete.ConsiderNumberAsString = True
        Me.txtBilhete.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtBilhete.HelpButton = True
        Me.txtBilhete.KeyPreview = True
        Me.txtBilhete.Location = New System.Drawing.Point(40, 4)
        Me.txtBilhete.MaxLength = 15
        Me.txtBilhete.Name = "txtBilhete"
        Me.txtBilhete.Size = New System.Drawing.Size(212, 20)
        Me.txtBilhete.TabIndex = 35
        '
        'txtValorBilhete
        '
        Me.txtValorBilhete.Alignment = SUControls.SUMaskAlignment.suRight
        Me.txtValorBilhete.Caption = "Valor do Bilhete:"
        Me.txtValorBilhete.ConsiderNullAsZero = False
        Me.txtValorBilhete.ConsiderNumberAsString = True
        Me.txtValorBilhete.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtValorBilhete.KeyPreview = True
        Me.txtValorBilhete.Location = New System.Drawing.Point(28, 148)
        Me.txtValorBilhete.MaxLength = 20
        Me.txtValorBilhete.Name = "txtValorBilhete"
        Me.txtValorBilhete.Size = New System.Drawing.Size(229, 20)
        Me.txtValorBilhete.TabIndex = 47
        Me.txtValorBilhete.Tag = "N 13,2"
        '
        'mskCgcBilhete
        '
        Me.mskCgcBilhete.Caption = "C.N.P.J:"
        Me.mskCgcBilhete.ConsiderNullAsZero = False
        Me.mskCgcBilhete.ConsiderNumberAsString = True
        Me.mskCgcBilhete.DataType = SUControls.SUMaskDataType.suMaskDataString
        Me.mskCgcBilhete.Enabled = False
        Me.mskCgcBilhete.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCgcBilhete.KeyPreview = True
        Me.mskCgcBilhete.Location = New System.Drawing.Point(420, 52)
        Me.mskCgcBilhete.Mask = "0"
        Me.mskCgcBilhete.Name = "mskCgcBilhete"
        Me.mskCgcBilhete.Scrollbars = SUControls.SUMaskScrollbars.suScrollNone
        Me.mskCgcBilhete.Size = New System.Drawing.Size(169, 20)
        Me.mskCgcBilhete.TabIndex = 38
        '
        'txtRazaoBilhete
        '
        Me.txtRazaoBilhete.Caption = "Razão Social:"
        Me.txtRazaoBilhete.ConsiderNullAsZero = False
        Me.txtRazaoBilhete.ConsiderNumberAsString = True
        Me.txtRazaoBilhete.Enabled = False
        Me.txtRazaoBilhete.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtRazaoBilhete.KeyPreview = True
        Me.txtRazaoBilhete.Location = New System.Drawing.Point(40, 28)
        Me.txtRazaoBilhete.MaxLength = 50
        Me.txtRazaoBilhete.Name = "txtRazaoBilhete"
        Me.txtRazaoBilhete.Size = New System.Drawing.Size(521, 20)
        Me.txtRazaoBilhete.TabIndex = 37
        '
        'txtViajanteBilhete
        '
        Me.txtViajanteBilhete.Caption = "Nome do Viajante:"
        Me.txtViajanteBilhete.ConsiderNullAsZero = False
        Me.txtViajanteBilhete.ConsiderNumberAsString = True
        Me.txtViajanteBilhete.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtViajanteBilhete.KeyPreview = True
        Me.txtViajanteBilhete.Location = New System.Drawing.Point(220, 124)
        Me.txtViajanteBilhete.MaxLength = 30
        Me.txtViajanteBilhete.Name = "txtViajanteBilhete"
        Me.txtViajanteBilhete.Size = New System.Drawing.Size(369, 20)
        Me.txtViajanteBilhete.TabIndex = 46
        '
        'txtDestinoBilhete
        '
        Me.txtDestinoBilhete.Caption = "Descrição Destino:"
        Me.txtDestinoBilhete.ConsiderNullAsZero = False
        Me.txtDestinoBilhete.ConsiderNumberAsString = True
        Me.txtDestinoBilhete.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDestinoBilhete.KeyPreview = True
        Me.txtDestinoBilhete.Location = New System.Drawing.Point(16, 76)
        Me.txtDestinoBilhete.MaxLength = 25
        Me.txtDestinoBilhete.Name = "txtDestinoBilhete"
        Me.txtDestinoBilhete.Size = New System.Drawing.Size(357, 20)
        Me.txtDestinoBilhete.TabIndex = 39
        '
        'mskDtPagamentoBilhete
        '
        Me.mskDtPagamentoBilhete.Caption = "Data Pagamento:"
        Me.mskDtPagamentoBilhete.ConsiderNullAsZero = False
        Me.mskDtPagamentoBilhete.ConsiderNumberAsString = True
        Me.mskDtPagamentoBilhete.DataType = SUControls.SUMaskDataType.suMaskDate
        Me.mskDtPagamentoBilhete.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtPagamentoBilhete.HelpButton = True
        Me.mskDtPagamentoBilhete.KeyPreview = True
        Me.mskDtPagamentoBilhete.Location = New System.Drawing.Point(24, 232)
        Me.mskDtPagamentoBilhete.Mask = "DD/MM/YYYY"
        Me.mskDtPagamentoBilhete.Name = "mskDtPagamentoBilhete"
        Me.mskDtPagamentoBilhete.Scrollbars = SUControls.SUMaskScrollbars.suScrollNone
        Me.mskDtPagamentoBilhete.Size = New System.Drawing.Size(174, 20)
        Me.mskDtPagamentoBilhete.TabIndex = 50
        Me.mskDtPagamentoBilhete.Version = SUControls.SUMaskButton.suCalendar
        '
        'mskDtChegadaBilhete
        '
        Me.mskDtChegadaBilhete.Caption = "Data e Hora Chegada:"
        Me.mskDtChegadaBilhete.ConsiderNullAsZero = False
        Me.mskDtChegadaBilhete.ConsiderNumberAsString = True
        Me.mskDtChegadaBilhete.DataType = SUControls.SUMaskDataType.suMaskDate
        Me.mskDtChegadaBilhete.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtChegadaBilhete.HelpButton = True
        Me.mskDtChegadaBilhete.KeyPreview = True
        Me.mskDtChegadaBilhete.Location = New System.Drawing.Point(327, 100)
        Me.mskDtChegadaBilhete.Mask = "DD/MM/YYYY"
        Me.mskDtChegadaBilhete.Name = "mskDtChegadaBilhete"
        Me.mskDtChegadaBilhete.Scrollbars = SUControls.SUMaskScrollbars.suScrollNone
        Me.mskDtChegadaBilhete.Size = New System.Drawing.Size(198, 20)
        Me.mskDtChegadaBilhete.TabIndex = 43
        Me.mskDtChegadaBilhete.Version = SUControls.SUMaskButton.suCalendar
        '
        'mskDtSaidaBilhete
        '
        Me.mskDtSaidaBilhete.Caption = "Data e Hora Saída:"
        Me.mskDtSaidaBilhete.ConsiderNullAsZero = False
        Me.mskDtSaidaBilhete.ConsiderNumberAsString = True
        Me.mskDtSaidaBilhete.DataType = SUControls.SUMaskDataType.suMaskDate
        Me.mskDtSaidaBilhete.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtSaidaBilhete.HelpButton = True
        Me.mskDtSaidaBilhete.KeyPreview = True
        Me.mskDtSaidaBilhete.Location = New System.Drawing.Point(12, 100)
        Me.mskDtSaidaBilhete.Mask = "DD/MM/YYYY"
        Me.mskDtSaidaBilhete.Name = "mskDtSaidaBilhete"
        Me.mskDtSaidaBilhete.Scrollbars = SUControls.SUMaskScrollbars.suScrollNone
        Me.mskDtSaidaBilhete.Size = New System.Drawing.Size(186, 20)
        Me.mskDtSaidaBilhete.TabIndex = 41
        Me.mskDtSaidaBilhete.Version = SUControls.SUMaskButton.suCalendar
        '
        'mskCdItemBilhete
        '
        Me.mskCdItemBilhete.Caption = "Item Padrão:"
        Me.mskCdItemBilhete.ConsiderNullAsZero = False
        Me.mskCdItemBilhete.ConsiderNumberAsString = True
        Me.mskCdItemBilhete.DataType = SUControls.SUMaskDataType.suMaskDataString
        Me.mskCdItemBilhete.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdItemBilhete.HelpButton = True
        Me.mskCdItemBilhete.KeyPreview = True
        Me.mskCdItemBilhete.Location = New System.Drawing.Point(48, 172)
        Me.mskCdItemBilhete.Mask = "####"
        Me.mskCdItemBilhete.Name = "mskCdItemBilhete"
        Me.mskCdItemBilhete.Scrollbars = SUControls.SUMaskScrollbars.suScrollNone
        Me.mskCdItemBilhete.Size = New System.Drawing.Size(124, 20)
        Me.mskCdItemBilhete.TabIndex = 48
        '
        'mskDtEmissaoBilhete
        '
        Me.mskDtEmissaoBilhete.Caption = "Data da Emissão:"
        Me.mskDtEmissaoBilhete.ConsiderNullAsZero = False
        Me.mskDtEmissaoBilhete.ConsiderNumberAsString = True
        Me.mskDtEmissaoBilhete.DataType = SUControls.SUMaskDataType.suMaskDate
        Me.mskDtEmissaoBilhete.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtEmissaoBilhete.HelpButton = True
        Me.mskDtEmissaoBilhete.KeyPreview = True
        Me.mskDtEmissaoBilhete.Location = New System.Drawing.Point(399, 76)
        Me.mskDtEmissaoBilhete.Mask = "DD/MM/YYYY"
        Me.mskDtEmissaoBilhete.Name = "mskDtEmissaoBilhete"
        Me.mskDtEmissaoBilhete.Scrollbars = SUControls.SUMaskScrollbars.suScrollNone
        Me.mskDtEmissaoBilhete.Size = New System.Drawing.Size(174, 20)
        Me.mskDtEmissaoBilhete.TabIndex = 40
        Me.mskDtEmissaoBilhete.Version = SUControls.SUMaskButton.suCalendar
        '
        'mskCredorBilhete
        '
        Me.mskCredorBilhete.Caption = "Código do Credor:"
        Me.mskCredorBilhete.ConsiderNullAsZero = False
        Me.mskCredorBilhete.ConsiderNumberAsString = True
        Me.mskCredorBilhete.DataType = SUControls.SUMaskDataType.suMaskDataString
        Me.mskCredorBilhete.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCredorBilhete.HelpButton = True
        Me.mskCredorBilhete.KeyPreview = True
        Me.mskCredorBilhete.Location = New System.Drawing.Point(319, 4)
        Me.mskCredorBilhete.Mask = "#####"
        Me.mskCredorBilhete.Name = "mskCredorBilhete"
        Me.mskCredorBilhete.Scrollbars = SUControls.SUMaskScrollbars.suScrollNone
        Me.mskCredorBilhete.Size = New System.Drawing.Size(164, 20)
        Me.mskCredorBilhete.TabIndex = 36
        '
        'txtDescricaoBilhete
        '
        Me.txtDescricaoBilhete.Caption = "Descrição:"
        Me.txtDescricaoBilhete.ConsiderNullAsZero = False
        Me.txtDescricaoBilhete.ConsiderNumberAsString = True
        Me.txtDescricaoBilhete.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDescricaoBilhete.KeyPreview = True
        Me.txtDescricaoBilhete.Location = New System.Drawing.Point(56, 196)
        Me.txtDescricaoBilhete.MaxLength = 120
        Me.txtDescricaoBilhete.MultiLine = True
        Me.txtDescricaoBilhete.Name = "txtDescricaoBilhete"
        Me.txtDescricaoBilhete.Size = New System.Drawing.Size(533, 33)
        Me.txtDescricaoBilhete.TabIndex = 49
        '
        'lblUnidadeBilhete
        '
        Me.lblUnidadeBilhete.BackColor = System.Drawing.SystemColors.Control
        Me.lblUnidadeBilhete.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblUnidadeBilhete.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblUnidadeBilhete.Location = New System.Drawing.Point(116, 56)
        Me.lblUnidadeBilhete.Name = "lblUnidadeBilhete"
        Me.lblUnidadeBilhete.Size = New System.Drawing.Size(301, 13)
        Me.lblUnidadeBilhete.TabIndex = 94
        '
        'Label43
        '
        Me.Label43.AutoSize = True
        Me.Label43.BackColor = System.Drawing.SystemColors.Control
        Me.Label43.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label43.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label43.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label43.Location = New System.Drawing.Point(24, 55)
        Me.Label43.Name = "Label43"
        Me.Label43.Size = New System.Drawing.Size(93, 13)
        Me.Label43.TabIndex = 95
        Me.Label43.Text = "Un. Orçamentária:"
        Me.Label43.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'picTabs_TabPage3
        '
        Me.picTabs_TabPage3.BackColor = System.Drawing.SystemColors.Control
        Me.picTabs_TabPage3.Controls.Add(Me.picFolha)
        Me.picTabs_TabPage3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picTabs_TabPage3.Location = New System.Drawing.Point(4, 24)
        Me.picTabs_TabPage3.Name = "picTabs_TabPage3"
        Me.picTabs_TabPage3.Size = New System.Drawing.Size(808, 282)
        Me.picTabs_TabPage3.TabIndex = 3
        Me.picTabs_TabPage3.Text = "Folha de Pagto."
        '
        'picFolha
        '
        Me.picFolha.BackColor = System.Drawing.SystemColors.Control
        Me.picFolha.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbBSNone
        Me.picFolha.Controls.Add(Me.lbDocFolhaInvalido)
        Me.picFolha.Controls.Add(Me.mskdtPagamentoFolha)
        Me.picFolha.Controls.Add(Me.txtValorFolha)
        Me.picFolha.Controls.Add(Me.mskAnoFolha)
        Me.picFolha.Controls.Add(Me.mskMesFolha)
        Me.picFolha.Controls.Add(Me.txtDescricaoFolha)
        Me.picFolha.Controls.Add(Me.mskCdItemFolha)
        Me.picFolha.Controls.Add(Me.lblMesFolha)
        Me.picFolha.Controls.Add(Me.Label74)
        Me.picFolha.Controls.Add(Me.lblUnidadeFolha)
        Me.picFolha.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picFolha.ForeColor = System.Drawing.SystemColors.Control
        Me.picFolha.Location = New System.Drawing.Point(4, 4)
        Me.picFolha.Name = "picFolha"
        Me.picFolha.Size = New System.Drawing.Size(597, 253)
        Me.picFolha.TabIndex = 51
        Me.picFolha.TabStop = False
        '
        'lbDocFolhaInvalido
        '
        Me.lbDocFolhaInvalido.AutoSize = True
        Me.lbDocFolhaInvalido.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbDocFolhaInvalido.ForeColor = System.Drawing.Color.Red
        Me.lbDocFolhaInvalido.Location = New System.Drawing.Point(155, 39)
        Me.lbDocFolhaInvalido.Name = "lbDocFolhaInvalido"
        Me.lbDocFolhaInvalido.Size = New System.Drawing.Size(52, 13)
        Me.lbDocFolhaInvalido.TabIndex = 126
        Me.lbDocFolhaInvalido.Text = "Inválido"
        Me.lbDocFolhaInvalido.Visible = False
        '
        'mskdtPagamentoFolha
        '
        Me.mskdtPagamentoFolha.Caption = "Data Pagamento:"
        Me.mskdtPagamentoFolha.ConsiderNullAsZero = False
        Me.mskdtPagamentoFolha.ConsiderNumberAsString = True
        Me.mskdtPagamentoFolha.DataType = SUControls.SUMaskDataType.suMaskDate
        Me.mskdtPagamentoFolha.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtPagamentoFolha.HelpButton = True
        Me.mskdtPagamentoFolha.KeyPreview = True
        Me.mskdtPagamentoFolha.Location = New System.Drawing.Point(16, 188)
        Me.mskdtPagamentoFolha.Mask = "DD/MM/YYYY"
        Me.mskdtPagamentoFolha.Name = "mskdtPagamentoFolha"
        Me.mskdtPagamentoFolha.Scrollbars = SUControls.SUMaskScrollbars.suScrollNone
        Me.mskdtPagamentoFolha.Size = New System.Drawing.Size(174, 20)
        Me.mskdtPagamentoFolha.TabIndex = 56
        Me.mskdtPagamentoFolha.Version = SUControls.SUMaskButton.suCalendar
        '
        'txtValorFolha
        '
        Me.txtValorFolha.Alignment = SUControls.SUMaskAlignment.suRight
        Me.txtValorFolha.Caption = "Valor da Folha:"
        Me.txtValorFolha.ConsiderNullAsZero = False
        Me.txtValorFolha.ConsiderNumberAsString = True
        Me.txtValorFolha.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtValorFolha.KeyPreview = True
        Me.txtValorFolha.Location = New System.Drawing.Point(28, 84)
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
        Me.mskAnoFolha.DataType = SUControls.SUMaskDataType.suMaskDataString
        Me.mskAnoFolha.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskAnoFolha.KeyPreview = True
        Me.mskAnoFolha.Location = New System.Drawing.Point(32, 36)
        Me.mskAnoFolha.Mask = "####"
        Me.mskAnoFolha.Name = "mskAnoFolha"
        Me.mskAnoFolha.Scrollbars = SUControls.SUMaskScrollbars.suScrollNone
        Me.mskAnoFolha.Size = New System.Drawing.Size(113, 20)
        Me.mskAnoFolha.TabIndex = 51
        '
        'mskMesFolha
        '
        Me.mskMesFolha.Caption = "Mês da Folha:"
        Me.mskMesFolha.ConsiderNullAsZero = False
        Me.mskMesFolha.ConsiderNumberAsString = True
        Me.mskMesFolha.DataType = SUControls.SUMaskDataType.suMaskDataString
        Me.mskMesFolha.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskMesFolha.KeyPreview = True
        Me.mskMesFolha.Location = New System.Drawing.Point(32, 60)
        Me.mskMesFolha.Mask = "##"
        Me.mskMesFolha.Name = "mskMesFolha"
        Me.mskMesFolha.Scrollbars = SUControls.SUMaskScrollbars.suScrollNone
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
        Me.txtDescricaoFolha.Location = New System.Drawing.Point(48, 132)
        Me.txtDescricaoFolha.MaxLength = 120
        Me.txtDescricaoFolha.MultiLine = True
        Me.txtDescricaoFolha.Name = "txtDescricaoFolha"
        Me.txtDescricaoFolha.Size = New System.Drawing.Size(533, 49)
        Me.txtDescricaoFolha.TabIndex = 55
        '
        'mskCdItemFolha
        '
        Me.mskCdItemFolha.Caption = "Item Padrão:"
        Me.mskCdItemFolha.ConsiderNullAsZero = False
        Me.mskCdItemFolha.ConsiderNumberAsString = True
        Me.mskCdItemFolha.DataType = SUControls.SUMaskDataType.suMaskDataString
        Me.mskCdItemFolha.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdItemFolha.HelpButton = True
        Me.mskCdItemFolha.KeyPreview = True
        Me.mskCdItemFolha.Location = New System.Drawing.Point(40, 108)
        Me.mskCdItemFolha.Mask = "####"
        Me.mskCdItemFolha.Name = "mskCdItemFolha"
        Me.mskCdItemFolha.Scrollbars = SUControls.SUMaskScrollbars.suScrollNone
        Me.mskCdItemFolha.Size = New System.Drawing.Size(124, 20)
        Me.mskCdItemFolha.TabIndex = 54
        '
        'lblMesFolha
        '
        Me.lblMesFolha.BackColor = System.Drawing.SystemColors.Control
        Me.lblMesFolha.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMesFolha.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblMesFolha.Location = New System.Drawing.Point(136, 60)
        Me.lblMesFolha.Name = "lblMesFolha"
        Me.lblMesFolha.Size = New System.Drawing.Size(133, 13)
        Me.lblMesFolha.TabIndex = 1
        '
        'Label74
        '
        Me.Label74.AutoSize = True
        Me.Label74.BackColor = System.Drawing.SystemColors.Control
        Me.Label74.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label74.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label74.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label74.Location = New System.Drawing.Point(18, 16)
        Me.Label74.Name = "Label74"
        Me.Label74.Size = New System.Drawing.Size(93, 13)
        Me.Label74.TabIndex = 6
        Me.Label74.Text = "Un. Orçamentária:"
        Me.Label74.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblUnidadeFolha
        '
        Me.lblUnidadeFolha.BackColor = System.Drawing.SystemColors.Control
        Me.lblUnidadeFolha.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblUnidadeFolha.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblUnidadeFolha.Location = New System.Drawing.Point(108, 16)
        Me.lblUnidadeFolha.Name = "lblUnidadeFolha"
        Me.lblUnidadeFolha.Size = New System.Drawing.Size(473, 13)
        Me.lblUnidadeFolha.TabIndex = 10
        '
        'picTabs_TabPage4
        '
        Me.picTabs_TabPage4.BackColor = System.Drawing.SystemColors.Control
        Me.picTabs_TabPage4.Controls.Add(Me.picDiaria)
        Me.picTabs_TabPage4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picTabs_TabPage4.Location = New System.Drawing.Point(4, 24)
        Me.picTabs_TabPage4.Name = "picTabs_TabPage4"
        Me.picTabs_TabPage4.Size = New System.Drawing.Size(808, 282)
        Me.picTabs_TabPage4.TabIndex = 4
        Me.picTabs_TabPage4.Text = "Diária"
        '
        'picDiaria
        '
        Me.picDiaria.AutoRedraw = True
        Me.picDiaria.BackColor = System.Drawing.SystemColors.Control
        Me.picDiaria.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbBSNone
        Me.picDiaria.Controls.Add(Me.lbDocDiariaInvalido)
        Me.picDiaria.Controls.Add(Me.txtHrChegadaDiaria)
        Me.picDiaria.Controls.Add(Me.txtHrSaidaDiaria)
        Me.picDiaria.Controls.Add(Me.txtMatriculaDiaria)
        Me.picDiaria.Controls.Add(Me.txtValorDiaria)
        Me.picDiaria.Controls.Add(Me.txtRazaoDiaria)
        Me.picDiaria.Controls.Add(Me.txtDestinoDiaria)
        Me.picDiaria.Controls.Add(Me.mskQuantidadeDiaria)
        Me.picDiaria.Controls.Add(Me.txtDescricaoDiaria)
        Me.picDiaria.Controls.Add(Me.mskCredorDiaria)
        Me.picDiaria.Controls.Add(Me.mskCdItemDiaria)
        Me.picDiaria.Controls.Add(Me.mskDtChegadaDiaria)
        Me.picDiaria.Controls.Add(Me.mskDtSaidaDiaria)
        Me.picDiaria.Controls.Add(Me.mskDtPagamentoDiaria)
        Me.picDiaria.Controls.Add(Me.Label91)
        Me.picDiaria.Controls.Add(Me.lblUnidadeDiaria)
        Me.picDiaria.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picDiaria.ForeColor = System.Drawing.SystemColors.Control
        Me.picDiaria.Location = New System.Drawing.Point(4, 4)
        Me.picDiaria.Name = "picDiaria"
        Me.picDiaria.Size = New System.Drawing.Size(597, 253)
        Me.picDiaria.TabIndex = 58
        Me.picDiaria.TabStop = False
        '
        'lbDocDiariaInvalido
        '
        Me.lbDocDiariaInvalido.AutoSize = True
        Me.lbDocDiariaInvalido.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbDocDiariaInvalido.ForeColor = System.Drawing.Color.Red
        Me.lbDocDiariaInvalido.Location = New System.Drawing.Point(218, 7)
        Me.lbDocDiariaInvalido.Name = "lbDocDiariaInvalido"
        Me.lbDocDiariaInvalido.Size = New System.Drawing.Size(52, 13)
        Me.lbDocDiariaInvalido.TabIndex = 127
        Me.lbDocDiariaInvalido.Text = "Inválido"
        Me.lbDocDiariaInvalido.Visible = False
        '
        'txtHrChegadaDiaria
        '
        Me.txtHrChegadaDiaria.Alignment = SUControls.SUMaskAlignment.suRight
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
        Me.txtHrSaidaDiaria.Alignment = SUControls.SUMaskAlignment.suRight
        Me.txtHrSaidaDiaria.ConsiderNullAsZero = False
        Me.txtHrSaidaDiaria.ConsiderNumberAsString = True
        Me.txtHrSaidaDiaria.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtHrSaidaDiaria.KeyPreview = True
        Me.txtHrSaidaDiaria.Location = New System.Drawing.Point(212, 96)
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
        Me.txtValorDiaria.Alignment = SUControls.SUMaskAlignment.suRight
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
        Me.mskQuantidadeDiaria.Scrollbars = SUControls.SUMaskScrollbars.suScrollNone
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
        Me.mskCredorDiaria.DataType = SUControls.SUMaskDataType.suMaskDataString
        Me.mskCredorDiaria.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCredorDiaria.HelpButton = True
        Me.mskCredorDiaria.KeyPreview = True
        Me.mskCredorDiaria.Location = New System.Drawing.Point(12, 28)
        Me.mskCredorDiaria.Mask = "#####"
        Me.mskCredorDiaria.Name = "mskCredorDiaria"
        Me.mskCredorDiaria.Scrollbars = SUControls.SUMaskScrollbars.suScrollNone
        Me.mskCredorDiaria.Size = New System.Drawing.Size(164, 20)
        Me.mskCredorDiaria.TabIndex = 59
        '
        'mskCdItemDiaria
        '
        Me.mskCdItemDiaria.Caption = "Item Padrão:"
        Me.mskCdItemDiaria.ConsiderNullAsZero = False
        Me.mskCdItemDiaria.ConsiderNumberAsString = True
        Me.mskCdItemDiaria.DataType = SUControls.SUMaskDataType.suMaskDataString
        Me.mskCdItemDiaria.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdItemDiaria.HelpButton = True
        Me.mskCdItemDiaria.KeyPreview = True
        Me.mskCdItemDiaria.Location = New System.Drawing.Point(40, 144)
        Me.mskCdItemDiaria.Mask = "####"
        Me.mskCdItemDiaria.Name = "mskCdItemDiaria"
        Me.mskCdItemDiaria.Scrollbars = SUControls.SUMaskScrollbars.suScrollNone
        Me.mskCdItemDiaria.Size = New System.Drawing.Size(124, 20)
        Me.mskCdItemDiaria.TabIndex = 68
        '
        'mskDtChegadaDiaria
        '
        Me.mskDtChegadaDiaria.Caption = "Data e Hora Chegada:"
        Me.mskDtChegadaDiaria.ConsiderNullAsZero = False
        Me.mskDtChegadaDiaria.ConsiderNumberAsString = True
        Me.mskDtChegadaDiaria.DataType = SUControls.SUMaskDataType.suMaskDate
        Me.mskDtChegadaDiaria.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtChegadaDiaria.HelpButton = True
        Me.mskDtChegadaDiaria.KeyPreview = True
        Me.mskDtChegadaDiaria.Location = New System.Drawing.Point(320, 96)
        Me.mskDtChegadaDiaria.Mask = "DD/MM/YYYY"
        Me.mskDtChegadaDiaria.Name = "mskDtChegadaDiaria"
        Me.mskDtChegadaDiaria.Scrollbars = SUControls.SUMaskScrollbars.suScrollNone
        Me.mskDtChegadaDiaria.Size = New System.Drawing.Size(198, 20)
        Me.mskDtChegadaDiaria.TabIndex = 64
        Me.mskDtChegadaDiaria.Version = SUControls.SUMaskButton.suCalendar
        '
        'mskDtSaidaDiaria
        '
        Me.mskDtSaidaDiaria.Caption = "Data e Hora Saída:"
        Me.mskDtSaidaDiaria.ConsiderNullAsZero = False
        Me.mskDtSaidaDiaria.ConsiderNumberAsString = True
        Me.mskDtSaidaDiaria.DataType = SUControls.SUMaskDataType.suMaskDate
        Me.mskDtSaidaDiaria.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtSaidaDiaria.HelpButton = True
        Me.mskDtSaidaDiaria.KeyPreview = True
        Me.mskDtSaidaDiaria.Location = New System.Drawing.Point(4, 96)
        Me.mskDtSaidaDiaria.Mask = "DD/MM/YYYY"
        Me.mskDtSaidaDiaria.Name = "mskDtSaidaDiaria"
        Me.mskDtSaidaDiaria.Scrollbars = SUControls.SUMaskScrollbars.suScrollNone
        Me.mskDtSaidaDiaria.Size = New System.Drawing.Size(186, 20)
        Me.mskDtSaidaDiaria.TabIndex = 62
        Me.mskDtSaidaDiaria.Version = SUControls.SUMaskButton.suCalendar
        '
        'mskDtPagamentoDiaria
        '
        Me.mskDtPagamentoDiaria.Caption = "Data Pagamento:"
        Me.mskDtPagamentoDiaria.ConsiderNullAsZero = False
        Me.mskDtPagamentoDiaria.ConsiderNumberAsString = True
        Me.mskDtPagamentoDiaria.DataType = SUControls.SUMaskDataType.suMaskDate
        Me.mskDtPagamentoDiaria.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtPagamentoDiaria.HelpButton = True
        Me.mskDtPagamentoDiaria.KeyPreview = True
        Me.mskDtPagamentoDiaria.Location = New System.Drawing.Point(16, 220)
        Me.mskDtPagamentoDiaria.Mask = "DD/MM/YYYY"
        Me.mskDtPagamentoDiaria.Name = "mskDtPagamentoDiaria"
        Me.mskDtPagamentoDiaria.Scrollbars = SUControls.SUMaskScrollbars.suScrollNone
        Me.mskDtPagamentoDiaria.Size = New System.Drawing.Size(174, 20)
        Me.mskDtPagamentoDiaria.TabIndex = 70
        Me.mskDtPagamentoDiaria.Version = SUControls.SUMaskButton.suCalendar
        '
        'Label91
        '
        Me.Label91.AutoSize = True
        Me.Label91.BackColor = System.Drawing.SystemColors.Control
        Me.Label91.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label91.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label91.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label91.Location = New System.Drawing.Point(18, 52)
        Me.Label91.Name = "Label91"
        Me.Label91.Size = New System.Drawing.Size(93, 13)
        Me.Label91.TabIndex = 88
        Me.Label91.Text = "Un. Orçamentária:"
        Me.Label91.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblUnidadeDiaria
        '
        Me.lblUnidadeDiaria.BackColor = System.Drawing.SystemColors.Control
        Me.lblUnidadeDiaria.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblUnidadeDiaria.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblUnidadeDiaria.Location = New System.Drawing.Point(108, 52)
        Me.lblUnidadeDiaria.Name = "lblUnidadeDiaria"
        Me.lblUnidadeDiaria.Size = New System.Drawing.Size(473, 13)
        Me.lblUnidadeDiaria.TabIndex = 89
        '
        'picTabs_TabPage5
        '
        Me.picTabs_TabPage5.BackColor = System.Drawing.SystemColors.Control
        Me.picTabs_TabPage5.Controls.Add(Me.picDocumentos)
        Me.picTabs_TabPage5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picTabs_TabPage5.Location = New System.Drawing.Point(4, 24)
        Me.picTabs_TabPage5.Name = "picTabs_TabPage5"
        Me.picTabs_TabPage5.Size = New System.Drawing.Size(808, 282)
        Me.picTabs_TabPage5.TabIndex = 5
        Me.picTabs_TabPage5.Text = "Docto.Diversos"
        '
        'picDocumentos
        '
        Me.picDocumentos.BackColor = System.Drawing.SystemColors.Control
        Me.picDocumentos.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbBSNone
        Me.picDocumentos.Controls.Add(Me.lbDocDiversosInvalido)
        Me.picDocumentos.Controls.Add(Me.snpTipoCredorDoc)
        Me.picDocumentos.Controls.Add(Me.mskTipoCredorDoc)
        Me.picDocumentos.Controls.Add(Me.txtDocumento)
        Me.picDocumentos.Controls.Add(Me.txtValorDoc)
        Me.picDocumentos.Controls.Add(Me.mskCgcDoc)
        Me.picDocumentos.Controls.Add(Me.txtRazaoDoc)
        Me.picDocumentos.Controls.Add(Me.txtNomeDoc)
        Me.picDocumentos.Controls.Add(Me.txtDescricaoDoc)
        Me.picDocumentos.Controls.Add(Me.mskCredorDoc)
        Me.picDocumentos.Controls.Add(Me.mskDataDoc)
        Me.picDocumentos.Controls.Add(Me.mskCdItemDoc)
        Me.picDocumentos.Controls.Add(Me.mskDtPagamentoDoc)
        Me.picDocumentos.Controls.Add(Me.lblTipoCredorDoc)
        Me.picDocumentos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picDocumentos.ForeColor = System.Drawing.SystemColors.Control
        Me.picDocumentos.Location = New System.Drawing.Point(4, 4)
        Me.picDocumentos.Name = "picDocumentos"
        Me.picDocumentos.Size = New System.Drawing.Size(597, 256)
        Me.picDocumentos.TabIndex = 71
        Me.picDocumentos.TabStop = False
        '
        'lbDocDiversosInvalido
        '
        Me.lbDocDiversosInvalido.AutoSize = True
        Me.lbDocDiversosInvalido.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbDocDiversosInvalido.ForeColor = System.Drawing.Color.Red
        Me.lbDocDiversosInvalido.Location = New System.Drawing.Point(252, 7)
        Me.lbDocDiversosInvalido.Name = "lbDocDiversosInvalido"
        Me.lbDocDiversosInvalido.Size = New System.Drawing.Size(52, 13)
        Me.lbDocDiversosInvalido.TabIndex = 127
        Me.lbDocDiversosInvalido.Text = "Inválido"
        Me.lbDocDiversosInvalido.Visible = False
        '
        'snpTipoCredorDoc
        '
        Me.snpTipoCredorDoc.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.snpTipoCredorDoc.Location = New System.Drawing.Point(130, 52)
        Me.snpTipoCredorDoc.Name = "snpTipoCredorDoc"
        Me.snpTipoCredorDoc.Size = New System.Drawing.Size(13, 19)
        Me.snpTipoCredorDoc.TabIndex = 116
        Me.snpTipoCredorDoc.TabStop = False
        '
        'mskTipoCredorDoc
        '
        Me.mskTipoCredorDoc.Caption = "Tipo de Credor:"
        Me.mskTipoCredorDoc.ConsiderNullAsZero = False
        Me.mskTipoCredorDoc.ConsiderNumberAsString = True
        Me.mskTipoCredorDoc.DataType = SUControls.SUMaskDataType.suMaskDataString
        Me.mskTipoCredorDoc.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskTipoCredorDoc.KeyPreview = True
        Me.mskTipoCredorDoc.Location = New System.Drawing.Point(32, 52)
        Me.mskTipoCredorDoc.Mask = "#"
        Me.mskTipoCredorDoc.Name = "mskTipoCredorDoc"
        Me.mskTipoCredorDoc.Scrollbars = SUControls.SUMaskScrollbars.suScrollNone
        Me.mskTipoCredorDoc.Size = New System.Drawing.Size(97, 20)
        Me.mskTipoCredorDoc.TabIndex = 75
        '
        'txtDocumento
        '
        Me.txtDocumento.Caption = "Nº do Documento:"
        Me.txtDocumento.ConsiderNullAsZero = False
        Me.txtDocumento.ConsiderNumberAsString = True
        Me.txtDocumento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDocumento.HelpButton = True
        Me.txtDocumento.KeyPreview = True
        Me.txtDocumento.Location = New System.Drawing.Point(20, 4)
        Me.txtDocumento.MaxLength = 10
        Me.txtDocumento.Name = "txtDocumento"
        Me.txtDocumento.Size = New System.Drawing.Size(220, 20)
        Me.txtDocumento.TabIndex = 71
        '
        'txtValorDoc
        '
        Me.txtValorDoc.Alignment = SUControls.SUMaskAlignment.suRight
        Me.txtValorDoc.Caption = "Valor do Documento:"
        Me.txtValorDoc.ConsiderNullAsZero = False
        Me.txtValorDoc.ConsiderNumberAsString = True
        Me.txtValorDoc.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtValorDoc.KeyPreview = True
        Me.txtValorDoc.Location = New System.Drawing.Point(8, 124)
        Me.txtValorDoc.MaxLength = 20
        Me.txtValorDoc.Name = "txtValorDoc"
        Me.txtValorDoc.Size = New System.Drawing.Size(249, 20)
        Me.txtValorDoc.TabIndex = 79
        Me.txtValorDoc.Tag = "N 13,2"
        '
        'mskCgcDoc
        '
        Me.mskCgcDoc.Caption = "CNPJ/CPF:"
        Me.mskCgcDoc.ConsiderNullAsZero = False
        Me.mskCgcDoc.ConsiderNumberAsString = True
        Me.mskCgcDoc.DataType = SUControls.SUMaskDataType.suMaskDataString
        Me.mskCgcDoc.Enabled = False
        Me.mskCgcDoc.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCgcDoc.KeyPreview = True
        Me.mskCgcDoc.Location = New System.Drawing.Point(52, 76)
        Me.mskCgcDoc.Mask = "0"
        Me.mskCgcDoc.Name = "mskCgcDoc"
        Me.mskCgcDoc.Scrollbars = SUControls.SUMaskScrollbars.suScrollNone
        Me.mskCgcDoc.Size = New System.Drawing.Size(185, 20)
        Me.mskCgcDoc.TabIndex = 76
        '
        'txtRazaoDoc
        '
        Me.txtRazaoDoc.Caption = "Emitente:"
        Me.txtRazaoDoc.ConsiderNullAsZero = False
        Me.txtRazaoDoc.ConsiderNumberAsString = True
        Me.txtRazaoDoc.Enabled = False
        Me.txtRazaoDoc.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtRazaoDoc.KeyPreview = True
        Me.txtRazaoDoc.Location = New System.Drawing.Point(208, 28)
        Me.txtRazaoDoc.MaxLength = 30
        Me.txtRazaoDoc.Name = "txtRazaoDoc"
        Me.txtRazaoDoc.Size = New System.Drawing.Size(381, 20)
        Me.txtRazaoDoc.TabIndex = 74
        '
        'txtNomeDoc
        '
        Me.txtNomeDoc.Caption = "Nome do Documento:"
        Me.txtNomeDoc.ConsiderNullAsZero = False
        Me.txtNomeDoc.ConsiderNumberAsString = True
        Me.txtNomeDoc.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNomeDoc.KeyPreview = True
        Me.txtNomeDoc.Location = New System.Drawing.Point(4, 148)
        Me.txtNomeDoc.MaxLength = 20
        Me.txtNomeDoc.Name = "txtNomeDoc"
        Me.txtNomeDoc.Size = New System.Drawing.Size(585, 20)
        Me.txtNomeDoc.TabIndex = 80
        '
        'txtDescricaoDoc
        '
        Me.txtDescricaoDoc.Caption = "Descrição:"
        Me.txtDescricaoDoc.ConsiderNullAsZero = False
        Me.txtDescricaoDoc.ConsiderNumberAsString = True
        Me.txtDescricaoDoc.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDescricaoDoc.KeyPreview = True
        Me.txtDescricaoDoc.Location = New System.Drawing.Point(56, 192)
        Me.txtDescricaoDoc.MaxLength = 120
        Me.txtDescricaoDoc.MultiLine = True
        Me.txtDescricaoDoc.Name = "txtDescricaoDoc"
        Me.txtDescricaoDoc.Size = New System.Drawing.Size(533, 33)
        Me.txtDescricaoDoc.TabIndex = 83
        '
        'mskCredorDoc
        '
        Me.mskCredorDoc.Caption = "Código do Credor:"
        Me.mskCredorDoc.ConsiderNullAsZero = False
        Me.mskCredorDoc.ConsiderNumberAsString = True
        Me.mskCredorDoc.DataType = SUControls.SUMaskDataType.suMaskDataString
        Me.mskCredorDoc.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCredorDoc.HelpButton = True
        Me.mskCredorDoc.KeyPreview = True
        Me.mskCredorDoc.Location = New System.Drawing.Point(20, 28)
        Me.mskCredorDoc.Mask = "#####"
        Me.mskCredorDoc.Name = "mskCredorDoc"
        Me.mskCredorDoc.Scrollbars = SUControls.SUMaskScrollbars.suScrollNone
        Me.mskCredorDoc.Size = New System.Drawing.Size(164, 20)
        Me.mskCredorDoc.TabIndex = 72
        '
        'mskDataDoc
        '
        Me.mskDataDoc.Caption = "Data do Documento:"
        Me.mskDataDoc.ConsiderNullAsZero = False
        Me.mskDataDoc.ConsiderNumberAsString = True
        Me.mskDataDoc.DataType = SUControls.SUMaskDataType.suMaskDate
        Me.mskDataDoc.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDataDoc.HelpButton = True
        Me.mskDataDoc.KeyPreview = True
        Me.mskDataDoc.Location = New System.Drawing.Point(8, 100)
        Me.mskDataDoc.Mask = "DD/MM/YYYY"
        Me.mskDataDoc.Name = "mskDataDoc"
        Me.mskDataDoc.Scrollbars = SUControls.SUMaskScrollbars.suScrollNone
        Me.mskDataDoc.Size = New System.Drawing.Size(190, 20)
        Me.mskDataDoc.TabIndex = 77
        Me.mskDataDoc.Version = SUControls.SUMaskButton.suCalendar
        '
        'mskCdItemDoc
        '
        Me.mskCdItemDoc.Caption = "Item Padrão:"
        Me.mskCdItemDoc.ConsiderNullAsZero = False
        Me.mskCdItemDoc.ConsiderNumberAsString = True
        Me.mskCdItemDoc.DataType = SUControls.SUMaskDataType.suMaskDataString
        Me.mskCdItemDoc.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdItemDoc.HelpButton = True
        Me.mskCdItemDoc.KeyPreview = True
        Me.mskCdItemDoc.Location = New System.Drawing.Point(48, 170)
        Me.mskCdItemDoc.Mask = "####"
        Me.mskCdItemDoc.Name = "mskCdItemDoc"
        Me.mskCdItemDoc.Scrollbars = SUControls.SUMaskScrollbars.suScrollNone
        Me.mskCdItemDoc.Size = New System.Drawing.Size(124, 20)
        Me.mskCdItemDoc.TabIndex = 81
        '
        'mskDtPagamentoDoc
        '
        Me.mskDtPagamentoDoc.Caption = "Data Pagamento:"
        Me.mskDtPagamentoDoc.ConsiderNullAsZero = False
        Me.mskDtPagamentoDoc.ConsiderNumberAsString = True
        Me.mskDtPagamentoDoc.DataType = SUControls.SUMaskDataType.suMaskDate
        Me.mskDtPagamentoDoc.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtPagamentoDoc.HelpButton = True
        Me.mskDtPagamentoDoc.KeyPreview = True
        Me.mskDtPagamentoDoc.Location = New System.Drawing.Point(24, 228)
        Me.mskDtPagamentoDoc.Mask = "DD/MM/YYYY"
        Me.mskDtPagamentoDoc.Name = "mskDtPagamentoDoc"
        Me.mskDtPagamentoDoc.Scrollbars = SUControls.SUMaskScrollbars.suScrollNone
        Me.mskDtPagamentoDoc.Size = New System.Drawing.Size(174, 20)
        Me.mskDtPagamentoDoc.TabIndex = 84
        Me.mskDtPagamentoDoc.Version = SUControls.SUMaskButton.suCalendar
        '
        'lblTipoCredorDoc
        '
        Me.lblTipoCredorDoc.BackColor = System.Drawing.SystemColors.Control
        Me.lblTipoCredorDoc.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTipoCredorDoc.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTipoCredorDoc.Location = New System.Drawing.Point(145, 56)
        Me.lblTipoCredorDoc.Name = "lblTipoCredorDoc"
        Me.lblTipoCredorDoc.Size = New System.Drawing.Size(165, 13)
        Me.lblTipoCredorDoc.TabIndex = 117
        '
        'mskAno
        '
        Me.mskAno.Caption = "Ano:"
        Me.mskAno.ConsiderNullAsZero = False
        Me.mskAno.ConsiderNumberAsString = True
        Me.mskAno.DataType = SUControls.SUMaskDataType.suMaskDataString
        Me.mskAno.Enabled = False
        Me.mskAno.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskAno.KeyPreview = True
        Me.mskAno.Location = New System.Drawing.Point(64, 63)
        Me.mskAno.Mask = "####"
        Me.mskAno.Name = "mskAno"
        Me.mskAno.Scrollbars = SUControls.SUMaskScrollbars.suScrollNone
        Me.mskAno.Size = New System.Drawing.Size(69, 20)
        Me.mskAno.TabIndex = 2
        '
        'lblCategoria
        '
        Me.lblCategoria.BackColor = System.Drawing.SystemColors.Highlight
        Me.lblCategoria.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCategoria.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCategoria.Location = New System.Drawing.Point(463, 67)
        Me.lblCategoria.Name = "lblCategoria"
        Me.lblCategoria.Size = New System.Drawing.Size(115, 13)
        Me.lblCategoria.TabIndex = 106
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(410, 66)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(55, 13)
        Me.Label2.TabIndex = 96
        Me.Label2.Text = "Categoria:"
        '
        'Frame3D1
        '
        Me.Frame3D1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3D1.Controls.Add(Me.PictureBox1)
        Me.Frame3D1.Controls.Add(Me.lblVlAComprovar)
        Me.Frame3D1.Controls.Add(Me.lblVlComprovado)
        Me.Frame3D1.Controls.Add(Me.lblTlPagamentos)
        Me.Frame3D1.Controls.Add(Me.Label1)
        Me.Frame3D1.Controls.Add(Me.Label3)
        Me.Frame3D1.Controls.Add(Me.SuLabel1)
        Me.Frame3D1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3D1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3D1.Location = New System.Drawing.Point(584, 32)
        Me.Frame3D1.Name = "Frame3D1"
        Me.Frame3D1.Size = New System.Drawing.Size(231, 81)
        Me.Frame3D1.TabIndex = 124
        Me.Frame3D1.TabStop = False
        Me.Frame3D1.Text = "Valores até o mês"
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = My.Resources.Resources.info_16
        Me.PictureBox1.Location = New System.Drawing.Point(2, 35)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(18, 18)
        Me.PictureBox1.TabIndex = 125
        Me.PictureBox1.TabStop = False
        '
        'lblVlAComprovar
        '
        Me.lblVlAComprovar.BackColor = System.Drawing.SystemColors.Control
        Me.lblVlAComprovar.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbBSNone
        Me.lblVlAComprovar.Enabled = False
        Me.lblVlAComprovar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVlAComprovar.Location = New System.Drawing.Point(124, 56)
        Me.lblVlAComprovar.Name = "lblVlAComprovar"
        Me.lblVlAComprovar.Size = New System.Drawing.Size(106, 13)
        Me.lblVlAComprovar.TabIndex = 7
        Me.lblVlAComprovar.Tag = "N 13,2"
        Me.lblVlAComprovar.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblVlComprovado
        '
        Me.lblVlComprovado.BackColor = System.Drawing.SystemColors.Control
        Me.lblVlComprovado.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbBSNone
        Me.lblVlComprovado.Enabled = False
        Me.lblVlComprovado.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVlComprovado.Location = New System.Drawing.Point(124, 36)
        Me.lblVlComprovado.Name = "lblVlComprovado"
        Me.lblVlComprovado.Size = New System.Drawing.Size(106, 13)
        Me.lblVlComprovado.TabIndex = 6
        Me.lblVlComprovado.Tag = "N 13,2"
        Me.lblVlComprovado.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblTlPagamentos
        '
        Me.lblTlPagamentos.BackColor = System.Drawing.SystemColors.Control
        Me.lblTlPagamentos.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbBSNone
        Me.lblTlPagamentos.Enabled = False
        Me.lblTlPagamentos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTlPagamentos.Location = New System.Drawing.Point(123, 16)
        Me.lblTlPagamentos.Name = "lblTlPagamentos"
        Me.lblTlPagamentos.Size = New System.Drawing.Size(106, 13)
        Me.lblTlPagamentos.TabIndex = 5
        Me.lblTlPagamentos.Tag = "N 13,2"
        Me.lblTlPagamentos.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(12, 17)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(111, 13)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Total de Pagamentos:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(24, 56)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(97, 13)
        Me.Label3.TabIndex = 3
        Me.Label3.Text = "Valor a Comprovar:"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'SuLabel1
        '
        Me.SuLabel1.AutoSize = True
        Me.SuLabel1.BackColor = System.Drawing.SystemColors.Control
        Me.SuLabel1.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.SuLabel1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SuLabel1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.SuLabel1.Location = New System.Drawing.Point(24, 37)
        Me.SuLabel1.Name = "SuLabel1"
        Me.SuLabel1.Size = New System.Drawing.Size(97, 13)
        Me.SuLabel1.TabIndex = 4
        Me.SuLabel1.Text = "Valor Comprovado:"
        Me.SuLabel1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'ToolTipVlr
        '
        Me.ToolTipVlr.OwnerDraw = True
        '
        'frmDocumentosEmpenhoTCERJ
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(821, 411)
        Me.Controls.Add(Me.Frame3D1)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.mskcdUG)
        Me.Controls.Add(Me.mskSubEmpenho)
        Me.Controls.Add(Me.mskEmpenho)
        Me.Controls.Add(Me.mskMes)
        Me.Controls.Add(Me.picTabs)
        Me.Controls.Add(Me.mskAno)
        Me.Controls.Add(Me.lblCategoria)
        Me.Controls.Add(Me.Label2)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(8, 71)
        Me.MaxButton = False
        Me.MinButton = False
        Me.MinimizeBox = False
        Me.Name = "frmDocumentosEmpenhoTCERJ"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Documentos de Empenhos Pagos - TCE-RJ"
        CType(Me.mskcdUG, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskSubEmpenho, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskEmpenho, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskMes, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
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
        CType(Me.mskDtComprovacaoNota, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picTabs_TabPage1.ResumeLayout(False)
        CType(Me.picRecibo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picRecibo.ResumeLayout(False)
        Me.picRecibo.PerformLayout()
        CType(Me.txtRecibo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtValorRecibo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskTipoFornecedor, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.spnTipoFornecedor, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtRazaoRecibo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCgcRecibo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtDestinatarioRecibo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtPagamentoRecibo, System.ComponentModel.ISupportInitialize).EndInit()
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
        CType(Me.txtValorBilhete, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCgcBilhete, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtRazaoBilhete, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtViajanteBilhete, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtDestinoBilhete, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtPagamentoBilhete, System.ComponentModel.ISupportInitialize).EndInit()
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
        CType(Me.mskdtPagamentoFolha, System.ComponentModel.ISupportInitialize).EndInit()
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
        CType(Me.mskDtPagamentoDiaria, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picTabs_TabPage5.ResumeLayout(False)
        CType(Me.picDocumentos, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picDocumentos.ResumeLayout(False)
        Me.picDocumentos.PerformLayout()
        CType(Me.snpTipoCredorDoc, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskTipoCredorDoc, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtDocumento, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtValorDoc, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCgcDoc, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtRazaoDoc, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNomeDoc, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtDescricaoDoc, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCredorDoc, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDataDoc, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCdItemDoc, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtPagamentoDoc, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskAno, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame3D1.ResumeLayout(False)
        Me.Frame3D1.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
#End Region

End Class
