Partial Class frmDocumentoLiquidacao
    Inherits SUControls.SUForm

    'NOTA: o procedimento a seguir é exigido pelo Windows Form Designer
    'Ele pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDocumentoLiquidacao))
        Dim SuButtonBarButton5 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton6 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.fraEmpenho = New SUControls.SUFrame()
        Me.mskdtEmissao = New SUControls.SUMask()
        Me.cboEstorno = New SUControls.SUComboBox()
        Me.imgDesdobramento = New SUControls.SUImage()
        Me.lblVlaComprovar = New SUControls.SULabel()
        Me.Label18 = New SUControls.SULabel()
        Me.lblVlComprovado = New SUControls.SULabel()
        Me.Label10 = New SUControls.SULabel()
        Me.lblVlLiquidado = New SUControls.SULabel()
        Me.lblLiquidado = New SUControls.SULabel()
        Me.mskdtLiquidacao = New SUControls.SUMask()
        Me.txtnrEstorno = New SUControls.SUMask()
        Me.txtnrLiquidacao = New SUControls.SUMask()
        Me.mskCdDespesa = New SUControls.SUMask()
        Me.lblDespesa = New SUControls.SULabel()
        Me.lblcdCategoria = New SUControls.SULabel()
        Me.lbldsContaDespesa = New SUControls.SULabel()
        Me.mskCdFornecedor = New SUControls.SUMask()
        Me.lblnmFornecedor = New SUControls.SULabel()
        Me.cboIdEmpenho = New SUControls.SUComboBox()
        Me.lblTipoEmpenho = New SUControls.SULabel()
        Me.mskcdUG = New SUControls.SUMask()
        Me.mskNrSubempenho = New SUControls.SUMask()
        Me.txtNrEmpenho = New SUControls.SUMask()
        Me.mskdtAnoEmissao = New SUControls.SUMask()
        Me.SpndtAnoEmissao = New VBLibrary.VB6UpDown()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.Label1 = New SUControls.SULabel()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.sTabDocumentos = New SUControls.SUTab()
        Me.tpDados = New System.Windows.Forms.TabPage()
        Me.SuTabAssist1 = New SUControls.SUTabAssist()
        Me.txtnrSerie = New SUControls.SUMask()
        Me.cmdConsultaDocumento = New SUControls.SUFocusButton()
        Me.txtnrAutorizacaoNF = New SUControls.SUMask()
        Me.txtnrModeloNF = New SUControls.SUMask()
        Me.txtNrNotaFiscalEletronica = New SUControls.SUMask()
        Me.txtValor = New SUControls.SUMask()
        Me.mskdtEmissaoDocto = New SUControls.SUMask()
        Me.mskDtVencimento = New SUControls.SUMask()
        Me.cboTipoSerieDocFiscal = New SUControls.SUComboBox()
        Me.cboTipoDocumento = New SUControls.SUComboBox()
        Me.txtdsSerie = New SUControls.SUMask()
        Me.txtNrDocumento = New SUControls.SUMask()
        Me.lblSerie = New SUControls.SULabel()
        Me.lblTipoDocumento = New SUControls.SULabel()
        Me.tpRepasseAssociacaoEsportiva = New System.Windows.Forms.TabPage()
        Me.txtDescricaoRecursoRepassado = New SUControls.SUMask()
        Me.mskCdProcessoReinf = New SUControls.SUMask()
        Me.cboTipoRepasse = New SUControls.SUComboBox()
        Me.SuLabel1 = New SUControls.SULabel()
        Me.SuTabAssist3 = New SUControls.SUTabAssist()
        Me.tpRetencoesReinf = New System.Windows.Forms.TabPage()
        Me.mskNrProcessoNotaFiscal = New SUControls.SUMask()
        Me.SuTabAssist2 = New SUControls.SUTabAssist()
        Me.mskCdTipoServico = New SUControls.SUMask()
        Me.txtVlRetencaoPrincipalNE = New SUControls.SUMask()
        Me.txtVlAdicionalRetencaoNR = New SUControls.SUMask()
        Me.txtVlPrestados15 = New SUControls.SUMask()
        Me.txtVlPrestados20 = New SUControls.SUMask()
        Me.txtvlAdicionalRetencao = New SUControls.SUMask()
        Me.txtvlRetencaoSub = New SUControls.SUMask()
        Me.txtVlPrestados25 = New SUControls.SUMask()
        Me.txtVlRetencao = New SUControls.SUMask()
        Me.txtVlBase = New SUControls.SUMask()
        Me.tpAquisicaoProducaoRural = New System.Windows.Forms.TabPage()
        Me.chkContribPrevidFP = New SUControls.SUCheckBox()
        Me.cboTipoContribuicao = New SUControls.SUComboBox()
        Me.SuLabel2 = New SUControls.SULabel()
        Me.txtVlBruto = New SUControls.SUMask()
        Me.mskProcessoProdRural = New SUControls.SUMask()
        Me.fraValoresNaoRetidos = New SUControls.SUFrame()
        Me.txtVlContribGilratNaoRetido = New SUControls.SUMask()
        Me.txtVlContribPrevNaoRetido = New SUControls.SUMask()
        Me.txtVlContribSenarNaoRetido = New SUControls.SUMask()
        Me.txtvlGilrat = New SUControls.SUMask()
        Me.txtVlContribPrevid = New SUControls.SUMask()
        Me.txtVlSenar = New SUControls.SUMask()
        Me.SuTabAssist4 = New SUControls.SUTabAssist()
        Me.tpTceTcm = New System.Windows.Forms.TabPage()
        Me.mskcdCST = New SUControls.SUMask()
        Me.msknrSeloSEFA = New SUControls.SUMask()
        Me.txtSerieSefa = New SUControls.SUMask()
        Me.txtVlICMSDestacado = New SUControls.SUMask()
        Me.txtVlICMSRetido = New SUControls.SUMask()
        Me.txtNrAIDF = New SUControls.SUMask()
        Me.msknrProcessoPagamento = New SUControls.SUMask()
        Me.mskDtAnoProcessoPagamento = New SUControls.SUMask()
        Me.cboTipoObjeto = New SUControls.SUComboBox()
        Me.lblTipoObjeto = New SUControls.SULabel()
        Me.txtQtCombustivel = New SUControls.SUMask()
        Me.mskQtdPneus = New SUControls.SUMask()
        Me.mskResponsavelLiquidacao = New SUControls.SUMask()
        Me.fraEmpenho.SuspendLayout()
        CType(Me.mskdtEmissao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgDesdobramento, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdtLiquidacao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtnrEstorno, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtnrLiquidacao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCdDespesa, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCdFornecedor, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdUG, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskNrSubempenho, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNrEmpenho, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdtAnoEmissao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SpndtAnoEmissao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sTabDocumentos, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.sTabDocumentos.SuspendLayout()
        Me.tpDados.SuspendLayout()
        CType(Me.txtnrSerie, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtnrAutorizacaoNF, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtnrModeloNF, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNrNotaFiscalEletronica, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtValor, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdtEmissaoDocto, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtVencimento, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtdsSerie, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNrDocumento, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tpRepasseAssociacaoEsportiva.SuspendLayout()
        CType(Me.txtDescricaoRecursoRepassado, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCdProcessoReinf, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tpRetencoesReinf.SuspendLayout()
        CType(Me.mskNrProcessoNotaFiscal, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCdTipoServico, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtVlRetencaoPrincipalNE, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtVlAdicionalRetencaoNR, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtVlPrestados15, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtVlPrestados20, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtvlAdicionalRetencao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtvlRetencaoSub, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtVlPrestados25, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtVlRetencao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtVlBase, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tpAquisicaoProducaoRural.SuspendLayout()
        CType(Me.txtVlBruto, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskProcessoProdRural, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraValoresNaoRetidos.SuspendLayout()
        CType(Me.txtVlContribGilratNaoRetido, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtVlContribPrevNaoRetido, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtVlContribSenarNaoRetido, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtvlGilrat, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtVlContribPrevid, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtVlSenar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tpTceTcm.SuspendLayout()
        CType(Me.mskcdCST, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.msknrSeloSEFA, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSerieSefa, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtVlICMSDestacado, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtVlICMSRetido, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNrAIDF, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.msknrProcessoPagamento, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtAnoProcessoPagamento, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtQtCombustivel, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskQtdPneus, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskResponsavelLiquidacao, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ToolTip1
        '
        Me.ToolTip1.ShowAlways = True
        '
        'fraEmpenho
        '
        Me.fraEmpenho.BackColor = System.Drawing.SystemColors.Control
        Me.fraEmpenho.Controls.Add(Me.mskdtEmissao)
        Me.fraEmpenho.Controls.Add(Me.cboEstorno)
        Me.fraEmpenho.Controls.Add(Me.imgDesdobramento)
        Me.fraEmpenho.Controls.Add(Me.lblVlaComprovar)
        Me.fraEmpenho.Controls.Add(Me.Label18)
        Me.fraEmpenho.Controls.Add(Me.lblVlComprovado)
        Me.fraEmpenho.Controls.Add(Me.Label10)
        Me.fraEmpenho.Controls.Add(Me.lblVlLiquidado)
        Me.fraEmpenho.Controls.Add(Me.lblLiquidado)
        Me.fraEmpenho.Controls.Add(Me.mskdtLiquidacao)
        Me.fraEmpenho.Controls.Add(Me.txtnrEstorno)
        Me.fraEmpenho.Controls.Add(Me.txtnrLiquidacao)
        Me.fraEmpenho.Controls.Add(Me.mskCdDespesa)
        Me.fraEmpenho.Controls.Add(Me.lblDespesa)
        Me.fraEmpenho.Controls.Add(Me.lblcdCategoria)
        Me.fraEmpenho.Controls.Add(Me.lbldsContaDespesa)
        Me.fraEmpenho.Controls.Add(Me.mskCdFornecedor)
        Me.fraEmpenho.Controls.Add(Me.lblnmFornecedor)
        Me.fraEmpenho.Controls.Add(Me.cboIdEmpenho)
        Me.fraEmpenho.Controls.Add(Me.lblTipoEmpenho)
        Me.fraEmpenho.Controls.Add(Me.mskcdUG)
        Me.fraEmpenho.Controls.Add(Me.mskNrSubempenho)
        Me.fraEmpenho.Controls.Add(Me.txtNrEmpenho)
        Me.fraEmpenho.Controls.Add(Me.mskdtAnoEmissao)
        Me.fraEmpenho.Controls.Add(Me.SpndtAnoEmissao)
        Me.fraEmpenho.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraEmpenho.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraEmpenho.Location = New System.Drawing.Point(12, 45)
        Me.fraEmpenho.Name = "fraEmpenho"
        Me.fraEmpenho.Size = New System.Drawing.Size(813, 207)
        Me.fraEmpenho.TabIndex = 2
        Me.fraEmpenho.TabStop = False
        Me.fraEmpenho.Text = "Empenho/Liquidação"
        '
        'mskdtEmissao
        '
        Me.mskdtEmissao.Caption = "Emissão do Empenho:"
        Me.mskdtEmissao.ConsiderNullAsZero = False
        Me.mskdtEmissao.DataType = SUControls.SUMaskDataType.Date
        Me.mskdtEmissao.Enabled = False
        Me.mskdtEmissao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtEmissao.HelpButton = True
        Me.mskdtEmissao.KeyPreview = True
        Me.mskdtEmissao.Location = New System.Drawing.Point(460, 128)
        Me.mskdtEmissao.Mask = "DD/MM/YYYY"
        Me.mskdtEmissao.Name = "mskdtEmissao"
        Me.mskdtEmissao.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskdtEmissao.Size = New System.Drawing.Size(216, 20)
        Me.mskdtEmissao.TabIndex = 11
        Me.mskdtEmissao.Version = SUControls.SUMaskButton.Button1
        '
        'cboEstorno
        '
        Me.cboEstorno.BackColor = System.Drawing.Color.White
        Me.cboEstorno.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboEstorno.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboEstorno.Location = New System.Drawing.Point(119, 48)
        Me.cboEstorno.Name = "cboEstorno"
        Me.cboEstorno.Size = New System.Drawing.Size(204, 21)
        Me.cboEstorno.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboEstorno.TabIndex = 2
        '
        'imgDesdobramento
        '
        Me.imgDesdobramento.Image = My.Resources.Resources.info_16
        Me.imgDesdobramento.Location = New System.Drawing.Point(772, 102)
        Me.imgDesdobramento.Name = "imgDesdobramento"
        Me.imgDesdobramento.Size = New System.Drawing.Size(18, 17)
        Me.imgDesdobramento.TabIndex = 183
        Me.imgDesdobramento.TabStop = False
        Me.imgDesdobramento.Visible = False
        '
        'lblVlaComprovar
        '
        Me.lblVlaComprovar.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblVlaComprovar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVlaComprovar.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblVlaComprovar.Location = New System.Drawing.Point(531, 180)
        Me.lblVlaComprovar.Name = "lblVlaComprovar"
        Me.lblVlaComprovar.Size = New System.Drawing.Size(145, 13)
        Me.lblVlaComprovar.TabIndex = 62
        Me.lblVlaComprovar.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label18
        '
        Me.Label18.BackColor = System.Drawing.SystemColors.Control
        Me.Label18.BackStyle = VBLibrary.VB6BackStyleConstants.vb6Transparent
        Me.Label18.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label18.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label18.Location = New System.Drawing.Point(456, 180)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(70, 13)
        Me.Label18.TabIndex = 61
        Me.Label18.Text = "a Comprovar:"
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblVlComprovado
        '
        Me.lblVlComprovado.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblVlComprovado.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVlComprovado.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblVlComprovado.Location = New System.Drawing.Point(326, 180)
        Me.lblVlComprovado.Name = "lblVlComprovado"
        Me.lblVlComprovado.Size = New System.Drawing.Size(124, 13)
        Me.lblVlComprovado.TabIndex = 60
        Me.lblVlComprovado.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label10
        '
        Me.Label10.BackColor = System.Drawing.SystemColors.Control
        Me.Label10.BackStyle = VBLibrary.VB6BackStyleConstants.vb6Transparent
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label10.Location = New System.Drawing.Point(252, 180)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(70, 13)
        Me.Label10.TabIndex = 59
        Me.Label10.Text = "Comprovado:"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblVlLiquidado
        '
        Me.lblVlLiquidado.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblVlLiquidado.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVlLiquidado.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblVlLiquidado.Location = New System.Drawing.Point(119, 180)
        Me.lblVlLiquidado.Name = "lblVlLiquidado"
        Me.lblVlLiquidado.Size = New System.Drawing.Size(127, 13)
        Me.lblVlLiquidado.TabIndex = 58
        Me.lblVlLiquidado.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblLiquidado
        '
        Me.lblLiquidado.BackColor = System.Drawing.SystemColors.Control
        Me.lblLiquidado.BackStyle = VBLibrary.VB6BackStyleConstants.vb6Transparent
        Me.lblLiquidado.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLiquidado.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblLiquidado.Location = New System.Drawing.Point(44, 180)
        Me.lblLiquidado.Name = "lblLiquidado"
        Me.lblLiquidado.Size = New System.Drawing.Size(69, 13)
        Me.lblLiquidado.TabIndex = 57
        Me.lblLiquidado.Text = "Liquidado:"
        Me.lblLiquidado.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'mskdtLiquidacao
        '
        Me.mskdtLiquidacao.Caption = "Data Liquidação:"
        Me.mskdtLiquidacao.ConsiderNullAsZero = False
        Me.mskdtLiquidacao.DataType = SUControls.SUMaskDataType.Date
        Me.mskdtLiquidacao.Enabled = False
        Me.mskdtLiquidacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtLiquidacao.HelpButton = True
        Me.mskdtLiquidacao.KeyPreview = True
        Me.mskdtLiquidacao.Location = New System.Drawing.Point(237, 128)
        Me.mskdtLiquidacao.Mask = "DD/MM/YYYY"
        Me.mskdtLiquidacao.Name = "mskdtLiquidacao"
        Me.mskdtLiquidacao.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskdtLiquidacao.Size = New System.Drawing.Size(192, 20)
        Me.mskdtLiquidacao.TabIndex = 10
        Me.mskdtLiquidacao.Version = SUControls.SUMaskButton.Button1
        '
        'txtnrEstorno
        '
        Me.txtnrEstorno.Caption = "Número Estorno:"
        Me.txtnrEstorno.ConsiderNullAsZero = False
        Me.txtnrEstorno.Enabled = False
        Me.txtnrEstorno.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtnrEstorno.KeyPreview = True
        Me.txtnrEstorno.Location = New System.Drawing.Point(31, 154)
        Me.txtnrEstorno.MaxLength = 11
        Me.txtnrEstorno.Name = "txtnrEstorno"
        Me.txtnrEstorno.Size = New System.Drawing.Size(169, 20)
        Me.txtnrEstorno.TabIndex = 12
        '
        'txtnrLiquidacao
        '
        Me.txtnrLiquidacao.Caption = "Número Liquidação:"
        Me.txtnrLiquidacao.ConsiderNullAsZero = False
        Me.txtnrLiquidacao.Enabled = False
        Me.txtnrLiquidacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtnrLiquidacao.KeyPreview = True
        Me.txtnrLiquidacao.Location = New System.Drawing.Point(15, 128)
        Me.txtnrLiquidacao.MaxLength = 11
        Me.txtnrLiquidacao.Name = "txtnrLiquidacao"
        Me.txtnrLiquidacao.Size = New System.Drawing.Size(185, 20)
        Me.txtnrLiquidacao.TabIndex = 9
        '
        'mskCdDespesa
        '
        Me.mskCdDespesa.ConsiderNullAsZero = False
        Me.mskCdDespesa.DataType = SUControls.SUMaskDataType.Integer
        Me.mskCdDespesa.Enabled = False
        Me.mskCdDespesa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdDespesa.KeyPreview = True
        Me.mskCdDespesa.Location = New System.Drawing.Point(119, 102)
        Me.mskCdDespesa.Mask = "######"
        Me.mskCdDespesa.Name = "mskCdDespesa"
        Me.mskCdDespesa.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskCdDespesa.Size = New System.Drawing.Size(53, 20)
        Me.mskCdDespesa.TabIndex = 8
        Me.mskCdDespesa.Text = "0"
        '
        'lblDespesa
        '
        Me.lblDespesa.BackColor = System.Drawing.SystemColors.Control
        Me.lblDespesa.BackStyle = VBLibrary.VB6BackStyleConstants.vb6Transparent
        Me.lblDespesa.Enabled = False
        Me.lblDespesa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDespesa.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDespesa.Location = New System.Drawing.Point(61, 105)
        Me.lblDespesa.Name = "lblDespesa"
        Me.lblDespesa.Size = New System.Drawing.Size(52, 13)
        Me.lblDespesa.TabIndex = 53
        Me.lblDespesa.Text = "Despesa:"
        Me.lblDespesa.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblcdCategoria
        '
        Me.lblcdCategoria.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblcdCategoria.Enabled = False
        Me.lblcdCategoria.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblcdCategoria.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblcdCategoria.Location = New System.Drawing.Point(178, 105)
        Me.lblcdCategoria.Name = "lblcdCategoria"
        Me.lblcdCategoria.Size = New System.Drawing.Size(105, 13)
        Me.lblcdCategoria.TabIndex = 52
        Me.lblcdCategoria.Text = " "
        '
        'lbldsContaDespesa
        '
        Me.lbldsContaDespesa.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lbldsContaDespesa.Enabled = False
        Me.lbldsContaDespesa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbldsContaDespesa.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbldsContaDespesa.Location = New System.Drawing.Point(294, 105)
        Me.lbldsContaDespesa.Name = "lbldsContaDespesa"
        Me.lbldsContaDespesa.Size = New System.Drawing.Size(472, 13)
        Me.lbldsContaDespesa.TabIndex = 51
        Me.lbldsContaDespesa.Text = " "
        '
        'mskCdFornecedor
        '
        Me.mskCdFornecedor.Caption = "Credor:"
        Me.mskCdFornecedor.ConsiderNullAsZero = False
        Me.mskCdFornecedor.DataType = SUControls.SUMaskDataType.Integer
        Me.mskCdFornecedor.Enabled = False
        Me.mskCdFornecedor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdFornecedor.KeyPreview = True
        Me.mskCdFornecedor.Location = New System.Drawing.Point(75, 75)
        Me.mskCdFornecedor.Mask = "#####"
        Me.mskCdFornecedor.Name = "mskCdFornecedor"
        Me.mskCdFornecedor.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskCdFornecedor.Size = New System.Drawing.Size(97, 20)
        Me.mskCdFornecedor.TabIndex = 7
        '
        'lblnmFornecedor
        '
        Me.lblnmFornecedor.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblnmFornecedor.Enabled = False
        Me.lblnmFornecedor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblnmFornecedor.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblnmFornecedor.Location = New System.Drawing.Point(178, 82)
        Me.lblnmFornecedor.Name = "lblnmFornecedor"
        Me.lblnmFornecedor.Size = New System.Drawing.Size(613, 13)
        Me.lblnmFornecedor.TabIndex = 49
        '
        'cboIdEmpenho
        '
        Me.cboIdEmpenho.BackColor = System.Drawing.Color.White
        Me.cboIdEmpenho.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboIdEmpenho.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboIdEmpenho.Location = New System.Drawing.Point(119, 49)
        Me.cboIdEmpenho.Name = "cboIdEmpenho"
        Me.cboIdEmpenho.Size = New System.Drawing.Size(205, 21)
        Me.cboIdEmpenho.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboIdEmpenho.TabIndex = 2
        '
        'lblTipoEmpenho
        '
        Me.lblTipoEmpenho.BackColor = System.Drawing.SystemColors.Control
        Me.lblTipoEmpenho.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTipoEmpenho.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTipoEmpenho.Location = New System.Drawing.Point(24, 53)
        Me.lblTipoEmpenho.Name = "lblTipoEmpenho"
        Me.lblTipoEmpenho.Size = New System.Drawing.Size(94, 13)
        Me.lblTipoEmpenho.TabIndex = 47
        Me.lblTipoEmpenho.Text = "Tipo:"
        Me.lblTipoEmpenho.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'mskcdUG
        '
        Me.mskcdUG.Caption = "Unidade Gestora:"
        Me.mskcdUG.ConsiderNullAsZero = False
        Me.mskcdUG.DataType = SUControls.SUMaskDataType.Integer
        Me.mskcdUG.DescriptionLength = 50
        Me.mskcdUG.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdUG.HelpButton = True
        Me.mskcdUG.KeyPreview = True
        Me.mskcdUG.Location = New System.Drawing.Point(27, 23)
        Me.mskcdUG.Mask = "0000"
        Me.mskcdUG.Name = "mskcdUG"
        Me.mskcdUG.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskcdUG.Size = New System.Drawing.Size(706, 20)
        Me.mskcdUG.TabIndex = 0
        '
        'mskNrSubempenho
        '
        Me.mskNrSubempenho.Caption = "Subempenho:"
        Me.mskNrSubempenho.ConsiderNullAsZero = False
        Me.mskNrSubempenho.DataType = SUControls.SUMaskDataType.Integer
        Me.mskNrSubempenho.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskNrSubempenho.HelpButton = True
        Me.mskNrSubempenho.KeyPreview = True
        Me.mskNrSubempenho.Location = New System.Drawing.Point(543, 50)
        Me.mskNrSubempenho.Mask = "####"
        Me.mskNrSubempenho.Name = "mskNrSubempenho"
        Me.mskNrSubempenho.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskNrSubempenho.Size = New System.Drawing.Size(133, 20)
        Me.mskNrSubempenho.TabIndex = 6
        '
        'txtNrEmpenho
        '
        Me.txtNrEmpenho.Alignment = SUControls.SUMaskAlignment.Left
        Me.txtNrEmpenho.Caption = "Número:"
        Me.txtNrEmpenho.ConsiderNullAsZero = False
        Me.txtNrEmpenho.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNrEmpenho.HelpButton = True
        Me.txtNrEmpenho.KeyPreview = True
        Me.txtNrEmpenho.Location = New System.Drawing.Point(418, 50)
        Me.txtNrEmpenho.MaxLength = 6
        Me.txtNrEmpenho.Name = "txtNrEmpenho"
        Me.txtNrEmpenho.Size = New System.Drawing.Size(125, 20)
        Me.txtNrEmpenho.TabIndex = 5
        '
        'mskdtAnoEmissao
        '
        Me.mskdtAnoEmissao.Caption = "Ano:"
        Me.mskdtAnoEmissao.ConsiderNullAsZero = False
        Me.mskdtAnoEmissao.DataType = SUControls.SUMaskDataType.Integer
        Me.mskdtAnoEmissao.Enabled = False
        Me.mskdtAnoEmissao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtAnoEmissao.KeyPreview = True
        Me.mskdtAnoEmissao.Location = New System.Drawing.Point(327, 50)
        Me.mskdtAnoEmissao.Mask = "####"
        Me.mskdtAnoEmissao.Name = "mskdtAnoEmissao"
        Me.mskdtAnoEmissao.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskdtAnoEmissao.Size = New System.Drawing.Size(69, 20)
        Me.mskdtAnoEmissao.TabIndex = 3
        '
        'SpndtAnoEmissao
        '
        Me.SpndtAnoEmissao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SpndtAnoEmissao.Location = New System.Drawing.Point(395, 50)
        Me.SpndtAnoEmissao.Name = "SpndtAnoEmissao"
        Me.SpndtAnoEmissao.Size = New System.Drawing.Size(17, 19)
        Me.SpndtAnoEmissao.TabIndex = 4
        Me.SpndtAnoEmissao.TabStop = False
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
        SuButtonBarButton2.CausesValidation = False
        SuButtonBarButton2.Default = True
        SuButtonBarButton2.Enabled = False
        SuButtonBarButton2.Text = "Exclui"
        SuButtonBarButton3.AccessKey = "L"
        SuButtonBarButton3.CausesValidation = False
        SuButtonBarButton3.Default = True
        SuButtonBarButton3.SeparatorAfter = True
        SuButtonBarButton3.Text = "Limpa"
        SuButtonBarButton4.CausesValidation = False
        SuButtonBarButton4.Picture = CType(resources.GetObject("SuButtonBarButton10.Picture"), System.Drawing.Image)
        SuButtonBarButton4.Text = SELECIONA_ANEXO
        SuButtonBarButton5.CausesValidation = False
        SuButtonBarButton5.Picture = CType(resources.GetObject("SuButtonBarButton11.Picture"), System.Drawing.Image)
        SuButtonBarButton5.Text = VISUALIZA_ANEXO
        SuButtonBarButton6.CausesValidation = False
        SuButtonBarButton6.Picture = CType(resources.GetObject("SuButtonBarButton12.Picture"), System.Drawing.Image)
        SuButtonBarButton6.Text = EXCLUI_ANEXO
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton3)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton4)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton5)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton6)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(839, 39)
        Me.sbbButtonBar.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(92, 4)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(469, 13)
        Me.Label1.TabIndex = 35
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'sTabDocumentos
        '
        Me.sTabDocumentos.Controls.Add(Me.tpDados)
        Me.sTabDocumentos.Controls.Add(Me.tpRepasseAssociacaoEsportiva)
        Me.sTabDocumentos.Controls.Add(Me.tpRetencoesReinf)
        Me.sTabDocumentos.Controls.Add(Me.tpAquisicaoProducaoRural)
        Me.sTabDocumentos.Controls.Add(Me.tpTceTcm)
        Me.sTabDocumentos.Location = New System.Drawing.Point(12, 260)
        Me.sTabDocumentos.Name = "sTabDocumentos"
        Me.sTabDocumentos.SelectedIndex = 0
        Me.sTabDocumentos.Size = New System.Drawing.Size(817, 258)
        Me.sTabDocumentos.Tab = CType(0, Short)
        Me.sTabDocumentos.TabCaptionAlignment = System.Drawing.StringAlignment.Center
        Me.sTabDocumentos.TabIndex = 13
        Me.sTabDocumentos.TabMaxWidth = 0.0!
        '
        'tpDados
        '
        Me.tpDados.BackColor = System.Drawing.SystemColors.Control
        Me.tpDados.Controls.Add(Me.SuTabAssist1)
        Me.tpDados.Controls.Add(Me.txtnrSerie)
        Me.tpDados.Controls.Add(Me.cmdConsultaDocumento)
        Me.tpDados.Controls.Add(Me.txtnrAutorizacaoNF)
        Me.tpDados.Controls.Add(Me.txtnrModeloNF)
        Me.tpDados.Controls.Add(Me.txtNrNotaFiscalEletronica)
        Me.tpDados.Controls.Add(Me.txtValor)
        Me.tpDados.Controls.Add(Me.mskdtEmissaoDocto)
        Me.tpDados.Controls.Add(Me.mskDtVencimento)
        Me.tpDados.Controls.Add(Me.cboTipoSerieDocFiscal)
        Me.tpDados.Controls.Add(Me.cboTipoDocumento)
        Me.tpDados.Controls.Add(Me.txtdsSerie)
        Me.tpDados.Controls.Add(Me.txtNrDocumento)
        Me.tpDados.Controls.Add(Me.lblSerie)
        Me.tpDados.Controls.Add(Me.lblTipoDocumento)
        Me.tpDados.Location = New System.Drawing.Point(4, 22)
        Me.tpDados.Name = "tpDados"
        Me.tpDados.Padding = New System.Windows.Forms.Padding(3)
        Me.tpDados.Size = New System.Drawing.Size(809, 232)
        Me.tpDados.TabIndex = 0
        Me.tpDados.Text = "Dados do Documento"
        '
        'SuTabAssist1
        '
        Me.SuTabAssist1.BackColor = System.Drawing.SystemColors.ControlDark
        Me.SuTabAssist1.Location = New System.Drawing.Point(651, 40)
        Me.SuTabAssist1.Name = "SuTabAssist1"
        Me.SuTabAssist1.Size = New System.Drawing.Size(103, 13)
        Me.SuTabAssist1.TabIndex = 26
        Me.SuTabAssist1.TabObject = "sTabDocumentos"
        Me.SuTabAssist1.TabPage = CType(0, Short)
        '
        'txtnrSerie
        '
        Me.txtnrSerie.Caption = "Série da Nota:"
        Me.txtnrSerie.ConsiderNullAsZero = False
        Me.txtnrSerie.Enabled = False
        Me.txtnrSerie.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtnrSerie.KeyPreview = True
        Me.txtnrSerie.Location = New System.Drawing.Point(485, 42)
        Me.txtnrSerie.MaxLength = 5
        Me.txtnrSerie.Name = "txtnrSerie"
        Me.txtnrSerie.Size = New System.Drawing.Size(124, 20)
        Me.txtnrSerie.TabIndex = 16
        '
        'cmdConsultaDocumento
        '
        Me.cmdConsultaDocumento.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdConsultaDocumento.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdConsultaDocumento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdConsultaDocumento.Image = CType(resources.GetObject("cmdConsultaDocumento.Image"), System.Drawing.Image)
        Me.cmdConsultaDocumento.Location = New System.Drawing.Point(508, 15)
        Me.cmdConsultaDocumento.Name = "cmdConsultaDocumento"
        Me.cmdConsultaDocumento.Picture = CType(resources.GetObject("cmdConsultaDocumento.Picture"), System.Drawing.Image)
        Me.cmdConsultaDocumento.Size = New System.Drawing.Size(17, 19)
        Me.cmdConsultaDocumento.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdConsultaDocumento.TabIndex = 14
        Me.cmdConsultaDocumento.TabStop = False
        Me.cmdConsultaDocumento.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdConsultaDocumento.UseVisualStyleBackColor = False
        '
        'txtnrAutorizacaoNF
        '
        Me.txtnrAutorizacaoNF.Caption = "Autorização Nota Fiscal:"
        Me.txtnrAutorizacaoNF.ConsiderNullAsZero = False
        Me.txtnrAutorizacaoNF.Enabled = False
        Me.txtnrAutorizacaoNF.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtnrAutorizacaoNF.KeyPreview = True
        Me.txtnrAutorizacaoNF.Location = New System.Drawing.Point(93, 176)
        Me.txtnrAutorizacaoNF.MaxLength = 255
        Me.txtnrAutorizacaoNF.MultiLine = True
        Me.txtnrAutorizacaoNF.Name = "txtnrAutorizacaoNF"
        Me.txtnrAutorizacaoNF.Size = New System.Drawing.Size(648, 30)
        Me.txtnrAutorizacaoNF.TabIndex = 25
        '
        'txtnrModeloNF
        '
        Me.txtnrModeloNF.Caption = "Modelo da Nota Fiscal:"
        Me.txtnrModeloNF.ConsiderNullAsZero = False
        Me.txtnrModeloNF.Enabled = False
        Me.txtnrModeloNF.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtnrModeloNF.KeyPreview = True
        Me.txtnrModeloNF.Location = New System.Drawing.Point(441, 95)
        Me.txtnrModeloNF.MaxLength = 20
        Me.txtnrModeloNF.Name = "txtnrModeloNF"
        Me.txtnrModeloNF.Size = New System.Drawing.Size(336, 20)
        Me.txtnrModeloNF.TabIndex = 20
        '
        'txtNrNotaFiscalEletronica
        '
        Me.txtNrNotaFiscalEletronica.Caption = "Chave de Acesso / Código de Verificação:"
        Me.txtNrNotaFiscalEletronica.ConsiderNullAsZero = False
        Me.txtNrNotaFiscalEletronica.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNrNotaFiscalEletronica.KeyPreview = True
        Me.txtNrNotaFiscalEletronica.Location = New System.Drawing.Point(5, 147)
        Me.txtNrNotaFiscalEletronica.MaxLength = 60
        Me.txtNrNotaFiscalEletronica.Name = "txtNrNotaFiscalEletronica"
        Me.txtNrNotaFiscalEletronica.Size = New System.Drawing.Size(642, 23)
        Me.txtNrNotaFiscalEletronica.TabIndex = 23
        '
        'txtValor
        '
        Me.txtValor.Alignment = SUControls.SUMaskAlignment.Left
        Me.txtValor.Caption = "Valor:"
        Me.txtValor.ConsiderNullAsZero = False
        Me.txtValor.DataType = SUControls.SUMaskDataType.Integer
        Me.txtValor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtValor.KeyPreview = True
        Me.txtValor.Location = New System.Drawing.Point(181, 95)
        Me.txtValor.Mask = "############0,00"
        Me.txtValor.Name = "txtValor"
        Me.txtValor.Size = New System.Drawing.Size(164, 20)
        Me.txtValor.TabIndex = 19
        Me.txtValor.ThousandDelimiter = True
        '
        'mskdtEmissaoDocto
        '
        Me.mskdtEmissaoDocto.Caption = "Data de Emissão:"
        Me.mskdtEmissaoDocto.ConsiderNullAsZero = False
        Me.mskdtEmissaoDocto.DataType = SUControls.SUMaskDataType.Date
        Me.mskdtEmissaoDocto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtEmissaoDocto.HelpButton = True
        Me.mskdtEmissaoDocto.KeyPreview = True
        Me.mskdtEmissaoDocto.Location = New System.Drawing.Point(125, 121)
        Me.mskdtEmissaoDocto.Mask = "DD/MM/YYYY"
        Me.mskdtEmissaoDocto.Name = "mskdtEmissaoDocto"
        Me.mskdtEmissaoDocto.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskdtEmissaoDocto.Size = New System.Drawing.Size(192, 20)
        Me.mskdtEmissaoDocto.TabIndex = 21
        Me.mskdtEmissaoDocto.Version = SUControls.SUMaskButton.Button1
        '
        'mskDtVencimento
        '
        Me.mskDtVencimento.Caption = "Data de Vencimento:"
        Me.mskDtVencimento.ConsiderNullAsZero = False
        Me.mskDtVencimento.DataType = SUControls.SUMaskDataType.Date
        Me.mskDtVencimento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtVencimento.HelpButton = True
        Me.mskDtVencimento.KeyPreview = True
        Me.mskDtVencimento.Location = New System.Drawing.Point(453, 121)
        Me.mskDtVencimento.Mask = "DD/MM/YYYY"
        Me.mskDtVencimento.Name = "mskDtVencimento"
        Me.mskDtVencimento.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskDtVencimento.Size = New System.Drawing.Size(208, 20)
        Me.mskDtVencimento.TabIndex = 22
        Me.mskDtVencimento.Version = SUControls.SUMaskButton.Button1
        '
        'cboTipoSerieDocFiscal
        '
        Me.cboTipoSerieDocFiscal.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTipoSerieDocFiscal.Enabled = False
        Me.cboTipoSerieDocFiscal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboTipoSerieDocFiscal.Location = New System.Drawing.Point(217, 68)
        Me.cboTipoSerieDocFiscal.Name = "cboTipoSerieDocFiscal"
        Me.cboTipoSerieDocFiscal.Size = New System.Drawing.Size(183, 21)
        Me.cboTipoSerieDocFiscal.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboTipoSerieDocFiscal.TabIndex = 17
        '
        'cboTipoDocumento
        '
        Me.cboTipoDocumento.BackColor = System.Drawing.Color.White
        Me.cboTipoDocumento.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTipoDocumento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboTipoDocumento.Location = New System.Drawing.Point(217, 15)
        Me.cboTipoDocumento.Name = "cboTipoDocumento"
        Me.cboTipoDocumento.Size = New System.Drawing.Size(285, 21)
        Me.cboTipoDocumento.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboTipoDocumento.TabIndex = 14
        '
        'txtdsSerie
        '
        Me.txtdsSerie.Caption = "Descrição da Série:"
        Me.txtdsSerie.ConsiderNullAsZero = False
        Me.txtdsSerie.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtdsSerie.KeyPreview = True
        Me.txtdsSerie.Location = New System.Drawing.Point(457, 68)
        Me.txtdsSerie.MaxLength = 50
        Me.txtdsSerie.Name = "txtdsSerie"
        Me.txtdsSerie.Size = New System.Drawing.Size(320, 23)
        Me.txtdsSerie.TabIndex = 18
        '
        'txtNrDocumento
        '
        Me.txtNrDocumento.Caption = "Número Documento:"
        Me.txtNrDocumento.ConsiderNullAsZero = False
        Me.txtNrDocumento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNrDocumento.HelpButton = True
        Me.txtNrDocumento.KeyPreview = True
        Me.txtNrDocumento.Location = New System.Drawing.Point(109, 42)
        Me.txtNrDocumento.MaxLength = 21
        Me.txtNrDocumento.Name = "txtNrDocumento"
        Me.txtNrDocumento.Size = New System.Drawing.Size(312, 20)
        Me.txtNrDocumento.TabIndex = 15
        '
        'lblSerie
        '
        Me.lblSerie.BackColor = System.Drawing.SystemColors.Control
        Me.lblSerie.BackStyle = VBLibrary.VB6BackStyleConstants.vb6Transparent
        Me.lblSerie.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSerie.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSerie.Location = New System.Drawing.Point(105, 72)
        Me.lblSerie.Name = "lblSerie"
        Me.lblSerie.Size = New System.Drawing.Size(105, 17)
        Me.lblSerie.TabIndex = 46
        Me.lblSerie.Text = "Série Nota Fiscal:"
        Me.lblSerie.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblTipoDocumento
        '
        Me.lblTipoDocumento.BackColor = System.Drawing.SystemColors.Control
        Me.lblTipoDocumento.BackStyle = VBLibrary.VB6BackStyleConstants.vb6Transparent
        Me.lblTipoDocumento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTipoDocumento.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTipoDocumento.Location = New System.Drawing.Point(123, 18)
        Me.lblTipoDocumento.Name = "lblTipoDocumento"
        Me.lblTipoDocumento.Size = New System.Drawing.Size(89, 13)
        Me.lblTipoDocumento.TabIndex = 45
        Me.lblTipoDocumento.Text = "Tipo Documento:"
        Me.lblTipoDocumento.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'tpRepasseAssociacaoEsportiva
        '
        Me.tpRepasseAssociacaoEsportiva.BackColor = System.Drawing.SystemColors.Control
        Me.tpRepasseAssociacaoEsportiva.Controls.Add(Me.txtDescricaoRecursoRepassado)
        Me.tpRepasseAssociacaoEsportiva.Controls.Add(Me.mskCdProcessoReinf)
        Me.tpRepasseAssociacaoEsportiva.Controls.Add(Me.cboTipoRepasse)
        Me.tpRepasseAssociacaoEsportiva.Controls.Add(Me.SuLabel1)
        Me.tpRepasseAssociacaoEsportiva.Controls.Add(Me.SuTabAssist3)
        Me.tpRepasseAssociacaoEsportiva.Location = New System.Drawing.Point(4, 22)
        Me.tpRepasseAssociacaoEsportiva.Name = "tpRepasseAssociacaoEsportiva"
        Me.tpRepasseAssociacaoEsportiva.Size = New System.Drawing.Size(809, 232)
        Me.tpRepasseAssociacaoEsportiva.TabIndex = 3
        Me.tpRepasseAssociacaoEsportiva.Text = "Repasse Associação Esportiva"
        '
        'txtDescricaoRecursoRepassado
        '
        Me.txtDescricaoRecursoRepassado.Caption = "Descrição Resumida do Recurso Repassado:"
        Me.txtDescricaoRecursoRepassado.ConsiderNullAsZero = False
        Me.txtDescricaoRecursoRepassado.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDescricaoRecursoRepassado.KeyPreview = True
        Me.txtDescricaoRecursoRepassado.Location = New System.Drawing.Point(9, 69)
        Me.txtDescricaoRecursoRepassado.MaxLength = 20
        Me.txtDescricaoRecursoRepassado.Name = "txtDescricaoRecursoRepassado"
        Me.txtDescricaoRecursoRepassado.Size = New System.Drawing.Size(649, 23)
        Me.txtDescricaoRecursoRepassado.TabIndex = 29
        '
        'mskCdProcessoReinf
        '
        Me.mskCdProcessoReinf.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskCdProcessoReinf.Caption = "Processo Administrativo/Judicial:"
        Me.mskCdProcessoReinf.ConsiderNullAsZero = False
        Me.mskCdProcessoReinf.ConsiderNumberAsString = True
        Me.mskCdProcessoReinf.DescriptionLength = 23
        Me.mskCdProcessoReinf.DescriptionSpace = 50
        Me.mskCdProcessoReinf.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdProcessoReinf.HelpButton = True
        Me.mskCdProcessoReinf.KeyPreview = True
        Me.mskCdProcessoReinf.Location = New System.Drawing.Point(69, 43)
        Me.mskCdProcessoReinf.MaxLength = 21
        Me.mskCdProcessoReinf.Name = "mskCdProcessoReinf"
        Me.mskCdProcessoReinf.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskCdProcessoReinf.Size = New System.Drawing.Size(589, 20)
        Me.mskCdProcessoReinf.TabIndex = 28
        '
        'cboTipoRepasse
        '
        Me.cboTipoRepasse.BackColor = System.Drawing.Color.White
        Me.cboTipoRepasse.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTipoRepasse.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboTipoRepasse.Location = New System.Drawing.Point(233, 16)
        Me.cboTipoRepasse.Name = "cboTipoRepasse"
        Me.cboTipoRepasse.Size = New System.Drawing.Size(285, 21)
        Me.cboTipoRepasse.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboTipoRepasse.TabIndex = 27
        '
        'SuLabel1
        '
        Me.SuLabel1.BackColor = System.Drawing.SystemColors.Control
        Me.SuLabel1.BackStyle = VBLibrary.VB6BackStyleConstants.vb6Transparent
        Me.SuLabel1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SuLabel1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.SuLabel1.Location = New System.Drawing.Point(96, 19)
        Me.SuLabel1.Name = "SuLabel1"
        Me.SuLabel1.Size = New System.Drawing.Size(131, 13)
        Me.SuLabel1.TabIndex = 47
        Me.SuLabel1.Text = "Tipo de Repasse:"
        Me.SuLabel1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'SuTabAssist3
        '
        Me.SuTabAssist3.BackColor = System.Drawing.SystemColors.ControlDark
        Me.SuTabAssist3.Location = New System.Drawing.Point(572, 226)
        Me.SuTabAssist3.Name = "SuTabAssist3"
        Me.SuTabAssist3.Size = New System.Drawing.Size(103, 13)
        Me.SuTabAssist3.TabIndex = 30
        Me.SuTabAssist3.TabObject = "sTabDocumentos"
        Me.SuTabAssist3.TabPage = CType(1, Short)
        '
        'tpRetencoesReinf
        '
        Me.tpRetencoesReinf.BackColor = System.Drawing.SystemColors.Control
        Me.tpRetencoesReinf.Controls.Add(Me.mskNrProcessoNotaFiscal)
        Me.tpRetencoesReinf.Controls.Add(Me.SuTabAssist2)
        Me.tpRetencoesReinf.Controls.Add(Me.mskCdTipoServico)
        Me.tpRetencoesReinf.Controls.Add(Me.txtVlRetencaoPrincipalNE)
        Me.tpRetencoesReinf.Controls.Add(Me.txtVlAdicionalRetencaoNR)
        Me.tpRetencoesReinf.Controls.Add(Me.txtVlPrestados15)
        Me.tpRetencoesReinf.Controls.Add(Me.txtVlPrestados20)
        Me.tpRetencoesReinf.Controls.Add(Me.txtvlAdicionalRetencao)
        Me.tpRetencoesReinf.Controls.Add(Me.txtvlRetencaoSub)
        Me.tpRetencoesReinf.Controls.Add(Me.txtVlPrestados25)
        Me.tpRetencoesReinf.Controls.Add(Me.txtVlRetencao)
        Me.tpRetencoesReinf.Controls.Add(Me.txtVlBase)
        Me.tpRetencoesReinf.Location = New System.Drawing.Point(4, 22)
        Me.tpRetencoesReinf.Name = "tpRetencoesReinf"
        Me.tpRetencoesReinf.Padding = New System.Windows.Forms.Padding(3)
        Me.tpRetencoesReinf.Size = New System.Drawing.Size(809, 232)
        Me.tpRetencoesReinf.TabIndex = 1
        Me.tpRetencoesReinf.Text = "Retenções Reinf"
        '
        'mskNrProcessoNotaFiscal
        '
        Me.mskNrProcessoNotaFiscal.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskNrProcessoNotaFiscal.Caption = "Número Processo Administrativo/Judicial:"
        Me.mskNrProcessoNotaFiscal.ConsiderNullAsZero = False
        Me.mskNrProcessoNotaFiscal.ConsiderNumberAsString = True
        Me.mskNrProcessoNotaFiscal.DescriptionLength = 38
        Me.mskNrProcessoNotaFiscal.DescriptionSpace = 50
        Me.mskNrProcessoNotaFiscal.Enabled = False
        Me.mskNrProcessoNotaFiscal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskNrProcessoNotaFiscal.KeyPreview = True
        Me.mskNrProcessoNotaFiscal.Location = New System.Drawing.Point(6, 172)
        Me.mskNrProcessoNotaFiscal.MaxLength = 21
        Me.mskNrProcessoNotaFiscal.Name = "mskNrProcessoNotaFiscal"
        Me.mskNrProcessoNotaFiscal.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskNrProcessoNotaFiscal.Size = New System.Drawing.Size(775, 20)
        Me.mskNrProcessoNotaFiscal.TabIndex = 41
        Me.mskNrProcessoNotaFiscal.TabStop = False
        '
        'SuTabAssist2
        '
        Me.SuTabAssist2.BackColor = System.Drawing.SystemColors.ControlDark
        Me.SuTabAssist2.Location = New System.Drawing.Point(569, 223)
        Me.SuTabAssist2.Name = "SuTabAssist2"
        Me.SuTabAssist2.Size = New System.Drawing.Size(103, 13)
        Me.SuTabAssist2.TabIndex = 42
        Me.SuTabAssist2.TabObject = "sTabDocumentos"
        Me.SuTabAssist2.TabPage = CType(2, Short)
        '
        'mskCdTipoServico
        '
        Me.mskCdTipoServico.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskCdTipoServico.Caption = "Tipo Serviço:"
        Me.mskCdTipoServico.ConsiderNullAsZero = False
        Me.mskCdTipoServico.ConsiderNumberAsString = True
        Me.mskCdTipoServico.DataType = SUControls.SUMaskDataType.Integer
        Me.mskCdTipoServico.DescriptionLength = 34
        Me.mskCdTipoServico.DescriptionSpace = 50
        Me.mskCdTipoServico.Enabled = False
        Me.mskCdTipoServico.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdTipoServico.KeyPreview = True
        Me.mskCdTipoServico.Location = New System.Drawing.Point(138, 16)
        Me.mskCdTipoServico.Mask = "#########"
        Me.mskCdTipoServico.Name = "mskCdTipoServico"
        Me.mskCdTipoServico.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskCdTipoServico.Size = New System.Drawing.Size(534, 20)
        Me.mskCdTipoServico.TabIndex = 31
        '
        'txtVlRetencaoPrincipalNE
        '
        Me.txtVlRetencaoPrincipalNE.Alignment = SUControls.SUMaskAlignment.Left
        Me.txtVlRetencaoPrincipalNE.Caption = "Retenção Principal Não efetuada:"
        Me.txtVlRetencaoPrincipalNE.ConsiderNullAsZero = False
        Me.txtVlRetencaoPrincipalNE.ConsiderNumberAsString = True
        Me.txtVlRetencaoPrincipalNE.DataType = SUControls.SUMaskDataType.Integer
        Me.txtVlRetencaoPrincipalNE.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtVlRetencaoPrincipalNE.KeyPreview = True
        Me.txtVlRetencaoPrincipalNE.Location = New System.Drawing.Point(38, 146)
        Me.txtVlRetencaoPrincipalNE.Mask = "#########0,00"
        Me.txtVlRetencaoPrincipalNE.Name = "txtVlRetencaoPrincipalNE"
        Me.txtVlRetencaoPrincipalNE.Size = New System.Drawing.Size(314, 20)
        Me.txtVlRetencaoPrincipalNE.TabIndex = 40
        Me.txtVlRetencaoPrincipalNE.Tag = ""
        Me.txtVlRetencaoPrincipalNE.ThousandDelimiter = True
        '
        'txtVlAdicionalRetencaoNR
        '
        Me.txtVlAdicionalRetencaoNR.Alignment = SUControls.SUMaskAlignment.Left
        Me.txtVlAdicionalRetencaoNR.Caption = "Adicional Retenção Não Retido:"
        Me.txtVlAdicionalRetencaoNR.ConsiderNullAsZero = False
        Me.txtVlAdicionalRetencaoNR.ConsiderNumberAsString = True
        Me.txtVlAdicionalRetencaoNR.DataType = SUControls.SUMaskDataType.Integer
        Me.txtVlAdicionalRetencaoNR.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtVlAdicionalRetencaoNR.KeyPreview = True
        Me.txtVlAdicionalRetencaoNR.Location = New System.Drawing.Point(405, 120)
        Me.txtVlAdicionalRetencaoNR.Mask = "#########0,00"
        Me.txtVlAdicionalRetencaoNR.Name = "txtVlAdicionalRetencaoNR"
        Me.txtVlAdicionalRetencaoNR.Size = New System.Drawing.Size(306, 20)
        Me.txtVlAdicionalRetencaoNR.TabIndex = 39
        Me.txtVlAdicionalRetencaoNR.Tag = ""
        Me.txtVlAdicionalRetencaoNR.ThousandDelimiter = True
        '
        'txtVlPrestados15
        '
        Me.txtVlPrestados15.Alignment = SUControls.SUMaskAlignment.Left
        Me.txtVlPrestados15.Caption = "Serviços prestados 15 anos contribuição:"
        Me.txtVlPrestados15.ConsiderNullAsZero = False
        Me.txtVlPrestados15.ConsiderNumberAsString = True
        Me.txtVlPrestados15.DataType = SUControls.SUMaskDataType.Integer
        Me.txtVlPrestados15.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtVlPrestados15.KeyPreview = True
        Me.txtVlPrestados15.Location = New System.Drawing.Point(6, 94)
        Me.txtVlPrestados15.Mask = "#########0,00"
        Me.txtVlPrestados15.Name = "txtVlPrestados15"
        Me.txtVlPrestados15.Size = New System.Drawing.Size(346, 20)
        Me.txtVlPrestados15.TabIndex = 36
        Me.txtVlPrestados15.Tag = ""
        Me.txtVlPrestados15.ThousandDelimiter = True
        '
        'txtVlPrestados20
        '
        Me.txtVlPrestados20.Alignment = SUControls.SUMaskAlignment.Left
        Me.txtVlPrestados20.Caption = "Serviços prestados 20 anos contribuição:"
        Me.txtVlPrestados20.ConsiderNullAsZero = False
        Me.txtVlPrestados20.ConsiderNumberAsString = True
        Me.txtVlPrestados20.DataType = SUControls.SUMaskDataType.Integer
        Me.txtVlPrestados20.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtVlPrestados20.KeyPreview = True
        Me.txtVlPrestados20.Location = New System.Drawing.Point(6, 68)
        Me.txtVlPrestados20.Mask = "#########0,00"
        Me.txtVlPrestados20.Name = "txtVlPrestados20"
        Me.txtVlPrestados20.Size = New System.Drawing.Size(346, 20)
        Me.txtVlPrestados20.TabIndex = 34
        Me.txtVlPrestados20.Tag = ""
        Me.txtVlPrestados20.ThousandDelimiter = True
        '
        'txtvlAdicionalRetencao
        '
        Me.txtvlAdicionalRetencao.Alignment = SUControls.SUMaskAlignment.Left
        Me.txtvlAdicionalRetencao.Caption = "Adicional Retenção:"
        Me.txtvlAdicionalRetencao.ConsiderNullAsZero = False
        Me.txtvlAdicionalRetencao.ConsiderNumberAsString = True
        Me.txtvlAdicionalRetencao.DataType = SUControls.SUMaskDataType.Integer
        Me.txtvlAdicionalRetencao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtvlAdicionalRetencao.KeyPreview = True
        Me.txtvlAdicionalRetencao.Location = New System.Drawing.Point(106, 120)
        Me.txtvlAdicionalRetencao.Mask = "#########0,00"
        Me.txtvlAdicionalRetencao.Name = "txtvlAdicionalRetencao"
        Me.txtvlAdicionalRetencao.Size = New System.Drawing.Size(246, 20)
        Me.txtvlAdicionalRetencao.TabIndex = 38
        Me.txtvlAdicionalRetencao.Tag = ""
        Me.txtvlAdicionalRetencao.ThousandDelimiter = True
        '
        'txtvlRetencaoSub
        '
        Me.txtvlRetencaoSub.Alignment = SUControls.SUMaskAlignment.Left
        Me.txtvlRetencaoSub.Caption = "Retenção Subcontratados:"
        Me.txtvlRetencaoSub.ConsiderNullAsZero = False
        Me.txtvlRetencaoSub.ConsiderNumberAsString = True
        Me.txtvlRetencaoSub.DataType = SUControls.SUMaskDataType.Integer
        Me.txtvlRetencaoSub.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtvlRetencaoSub.KeyPreview = True
        Me.txtvlRetencaoSub.Location = New System.Drawing.Point(433, 94)
        Me.txtvlRetencaoSub.Mask = "#########0,00"
        Me.txtvlRetencaoSub.Name = "txtvlRetencaoSub"
        Me.txtvlRetencaoSub.Size = New System.Drawing.Size(278, 20)
        Me.txtvlRetencaoSub.TabIndex = 37
        Me.txtvlRetencaoSub.Tag = ""
        Me.txtvlRetencaoSub.ThousandDelimiter = True
        '
        'txtVlPrestados25
        '
        Me.txtVlPrestados25.Alignment = SUControls.SUMaskAlignment.Left
        Me.txtVlPrestados25.Caption = "Serviços prestados 25 anos contribuição:"
        Me.txtVlPrestados25.ConsiderNullAsZero = False
        Me.txtVlPrestados25.ConsiderNumberAsString = True
        Me.txtVlPrestados25.DataType = SUControls.SUMaskDataType.Integer
        Me.txtVlPrestados25.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtVlPrestados25.KeyPreview = True
        Me.txtVlPrestados25.Location = New System.Drawing.Point(365, 68)
        Me.txtVlPrestados25.Mask = "#########0,00"
        Me.txtVlPrestados25.Name = "txtVlPrestados25"
        Me.txtVlPrestados25.Size = New System.Drawing.Size(346, 20)
        Me.txtVlPrestados25.TabIndex = 35
        Me.txtVlPrestados25.Tag = ""
        Me.txtVlPrestados25.ThousandDelimiter = True
        '
        'txtVlRetencao
        '
        Me.txtVlRetencao.Alignment = SUControls.SUMaskAlignment.Left
        Me.txtVlRetencao.Caption = "Valor Retenção:"
        Me.txtVlRetencao.ConsiderNullAsZero = False
        Me.txtVlRetencao.ConsiderNumberAsString = True
        Me.txtVlRetencao.DataType = SUControls.SUMaskDataType.Integer
        Me.txtVlRetencao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtVlRetencao.KeyPreview = True
        Me.txtVlRetencao.Location = New System.Drawing.Point(481, 42)
        Me.txtVlRetencao.Mask = "#########0,00"
        Me.txtVlRetencao.Name = "txtVlRetencao"
        Me.txtVlRetencao.Size = New System.Drawing.Size(230, 20)
        Me.txtVlRetencao.TabIndex = 33
        Me.txtVlRetencao.Tag = ""
        Me.txtVlRetencao.ThousandDelimiter = True
        '
        'txtVlBase
        '
        Me.txtVlBase.Alignment = SUControls.SUMaskAlignment.Left
        Me.txtVlBase.Caption = "Valor Base:"
        Me.txtVlBase.ConsiderNullAsZero = False
        Me.txtVlBase.ConsiderNumberAsString = True
        Me.txtVlBase.DataType = SUControls.SUMaskDataType.Integer
        Me.txtVlBase.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtVlBase.KeyPreview = True
        Me.txtVlBase.Location = New System.Drawing.Point(146, 42)
        Me.txtVlBase.Mask = "#########0,00"
        Me.txtVlBase.Name = "txtVlBase"
        Me.txtVlBase.Size = New System.Drawing.Size(206, 20)
        Me.txtVlBase.TabIndex = 32
        Me.txtVlBase.Tag = ""
        Me.txtVlBase.ThousandDelimiter = True
        '
        'tpAquisicaoProducaoRural
        '
        Me.tpAquisicaoProducaoRural.BackColor = System.Drawing.SystemColors.Control
        Me.tpAquisicaoProducaoRural.Controls.Add(Me.chkContribPrevidFP)
        Me.tpAquisicaoProducaoRural.Controls.Add(Me.cboTipoContribuicao)
        Me.tpAquisicaoProducaoRural.Controls.Add(Me.SuLabel2)
        Me.tpAquisicaoProducaoRural.Controls.Add(Me.txtVlBruto)
        Me.tpAquisicaoProducaoRural.Controls.Add(Me.mskProcessoProdRural)
        Me.tpAquisicaoProducaoRural.Controls.Add(Me.fraValoresNaoRetidos)
        Me.tpAquisicaoProducaoRural.Controls.Add(Me.txtvlGilrat)
        Me.tpAquisicaoProducaoRural.Controls.Add(Me.txtVlContribPrevid)
        Me.tpAquisicaoProducaoRural.Controls.Add(Me.txtVlSenar)
        Me.tpAquisicaoProducaoRural.Controls.Add(Me.SuTabAssist4)
        Me.tpAquisicaoProducaoRural.Location = New System.Drawing.Point(4, 22)
        Me.tpAquisicaoProducaoRural.Name = "tpAquisicaoProducaoRural"
        Me.tpAquisicaoProducaoRural.Size = New System.Drawing.Size(809, 232)
        Me.tpAquisicaoProducaoRural.TabIndex = 4
        Me.tpAquisicaoProducaoRural.Text = "Aquisição de Produção Rural"
        '
        'chkContribPrevidFP
        '
        Me.chkContribPrevidFP.BackColor = System.Drawing.SystemColors.Control
        Me.chkContribPrevidFP.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkContribPrevidFP.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkContribPrevidFP.Location = New System.Drawing.Point(174, 46)
        Me.chkContribPrevidFP.Name = "chkContribPrevidFP"
        Me.chkContribPrevidFP.Size = New System.Drawing.Size(285, 18)
        Me.chkContribPrevidFP.TabIndex = 44
        Me.chkContribPrevidFP.Text = "Contribuição Previdenciária sobre Folha de Pagamento"
        Me.chkContribPrevidFP.UseVisualStyleBackColor = False
        '
        'cboTipoContribuicao
        '
        Me.cboTipoContribuicao.BackColor = System.Drawing.Color.White
        Me.cboTipoContribuicao.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTipoContribuicao.DropDownWidth = 500
        Me.cboTipoContribuicao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboTipoContribuicao.Location = New System.Drawing.Point(173, 16)
        Me.cboTipoContribuicao.Name = "cboTipoContribuicao"
        Me.cboTipoContribuicao.Size = New System.Drawing.Size(503, 21)
        Me.cboTipoContribuicao.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboTipoContribuicao.TabIndex = 43
        '
        'SuLabel2
        '
        Me.SuLabel2.BackColor = System.Drawing.SystemColors.Control
        Me.SuLabel2.BackStyle = VBLibrary.VB6BackStyleConstants.vb6Transparent
        Me.SuLabel2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SuLabel2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.SuLabel2.Location = New System.Drawing.Point(59, 19)
        Me.SuLabel2.Name = "SuLabel2"
        Me.SuLabel2.Size = New System.Drawing.Size(111, 21)
        Me.SuLabel2.TabIndex = 71
        Me.SuLabel2.Text = "Tipo de Contribuição:"
        Me.SuLabel2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtVlBruto
        '
        Me.txtVlBruto.Alignment = SUControls.SUMaskAlignment.Left
        Me.txtVlBruto.Caption = "Valor Bruto:"
        Me.txtVlBruto.ConsiderNullAsZero = False
        Me.txtVlBruto.ConsiderNumberAsString = True
        Me.txtVlBruto.DataType = SUControls.SUMaskDataType.Integer
        Me.txtVlBruto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtVlBruto.KeyPreview = True
        Me.txtVlBruto.Location = New System.Drawing.Point(109, 72)
        Me.txtVlBruto.Mask = "#########0,00"
        Me.txtVlBruto.Name = "txtVlBruto"
        Me.txtVlBruto.Size = New System.Drawing.Size(191, 20)
        Me.txtVlBruto.TabIndex = 46
        Me.txtVlBruto.Tag = ""
        Me.txtVlBruto.ThousandDelimiter = True
        '
        'mskProcessoProdRural
        '
        Me.mskProcessoProdRural.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskProcessoProdRural.Caption = "Processo Administrativo/Judicial:"
        Me.mskProcessoProdRural.ConsiderNullAsZero = False
        Me.mskProcessoProdRural.ConsiderNumberAsString = True
        Me.mskProcessoProdRural.DescriptionLength = 30
        Me.mskProcessoProdRural.DescriptionSpace = 50
        Me.mskProcessoProdRural.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskProcessoProdRural.HelpButton = True
        Me.mskProcessoProdRural.KeyPreview = True
        Me.mskProcessoProdRural.Location = New System.Drawing.Point(9, 184)
        Me.mskProcessoProdRural.MaxLength = 21
        Me.mskProcessoProdRural.Name = "mskProcessoProdRural"
        Me.mskProcessoProdRural.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskProcessoProdRural.Size = New System.Drawing.Size(653, 20)
        Me.mskProcessoProdRural.TabIndex = 50
        '
        'fraValoresNaoRetidos
        '
        Me.fraValoresNaoRetidos.BackColor = System.Drawing.SystemColors.Control
        Me.fraValoresNaoRetidos.Controls.Add(Me.txtVlContribGilratNaoRetido)
        Me.fraValoresNaoRetidos.Controls.Add(Me.txtVlContribPrevNaoRetido)
        Me.fraValoresNaoRetidos.Controls.Add(Me.txtVlContribSenarNaoRetido)
        Me.fraValoresNaoRetidos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraValoresNaoRetidos.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraValoresNaoRetidos.Location = New System.Drawing.Point(345, 72)
        Me.fraValoresNaoRetidos.Name = "fraValoresNaoRetidos"
        Me.fraValoresNaoRetidos.Size = New System.Drawing.Size(317, 99)
        Me.fraValoresNaoRetidos.TabIndex = 40
        Me.fraValoresNaoRetidos.TabStop = False
        Me.fraValoresNaoRetidos.Text = "Valores não retidos por decisão/sentença judicial"
        '
        'txtVlContribGilratNaoRetido
        '
        Me.txtVlContribGilratNaoRetido.Alignment = SUControls.SUMaskAlignment.Left
        Me.txtVlContribGilratNaoRetido.Caption = "Valor de Contribuição ao GILRAT:"
        Me.txtVlContribGilratNaoRetido.ConsiderNullAsZero = False
        Me.txtVlContribGilratNaoRetido.ConsiderNumberAsString = True
        Me.txtVlContribGilratNaoRetido.DataType = SUControls.SUMaskDataType.Integer
        Me.txtVlContribGilratNaoRetido.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtVlContribGilratNaoRetido.KeyPreview = True
        Me.txtVlContribGilratNaoRetido.Location = New System.Drawing.Point(9, 45)
        Me.txtVlContribGilratNaoRetido.Mask = "#########0,00"
        Me.txtVlContribGilratNaoRetido.Name = "txtVlContribGilratNaoRetido"
        Me.txtVlContribGilratNaoRetido.Size = New System.Drawing.Size(299, 20)
        Me.txtVlContribGilratNaoRetido.TabIndex = 52
        Me.txtVlContribGilratNaoRetido.Tag = ""
        Me.txtVlContribGilratNaoRetido.ThousandDelimiter = True
        '
        'txtVlContribPrevNaoRetido
        '
        Me.txtVlContribPrevNaoRetido.Alignment = SUControls.SUMaskAlignment.Left
        Me.txtVlContribPrevNaoRetido.Caption = "Valor Contribuição Previdenciária:"
        Me.txtVlContribPrevNaoRetido.ConsiderNullAsZero = False
        Me.txtVlContribPrevNaoRetido.ConsiderNumberAsString = True
        Me.txtVlContribPrevNaoRetido.DataType = SUControls.SUMaskDataType.Integer
        Me.txtVlContribPrevNaoRetido.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtVlContribPrevNaoRetido.KeyPreview = True
        Me.txtVlContribPrevNaoRetido.Location = New System.Drawing.Point(13, 19)
        Me.txtVlContribPrevNaoRetido.Mask = "#########0,00"
        Me.txtVlContribPrevNaoRetido.Name = "txtVlContribPrevNaoRetido"
        Me.txtVlContribPrevNaoRetido.Size = New System.Drawing.Size(295, 20)
        Me.txtVlContribPrevNaoRetido.TabIndex = 51
        Me.txtVlContribPrevNaoRetido.Tag = ""
        Me.txtVlContribPrevNaoRetido.ThousandDelimiter = True
        '
        'txtVlContribSenarNaoRetido
        '
        Me.txtVlContribSenarNaoRetido.Alignment = SUControls.SUMaskAlignment.Left
        Me.txtVlContribSenarNaoRetido.Caption = "Valor de Contribuição ao SENAR:"
        Me.txtVlContribSenarNaoRetido.ConsiderNullAsZero = False
        Me.txtVlContribSenarNaoRetido.ConsiderNumberAsString = True
        Me.txtVlContribSenarNaoRetido.DataType = SUControls.SUMaskDataType.Integer
        Me.txtVlContribSenarNaoRetido.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtVlContribSenarNaoRetido.KeyPreview = True
        Me.txtVlContribSenarNaoRetido.Location = New System.Drawing.Point(13, 71)
        Me.txtVlContribSenarNaoRetido.Mask = "#########0,00"
        Me.txtVlContribSenarNaoRetido.Name = "txtVlContribSenarNaoRetido"
        Me.txtVlContribSenarNaoRetido.Size = New System.Drawing.Size(295, 20)
        Me.txtVlContribSenarNaoRetido.TabIndex = 53
        Me.txtVlContribSenarNaoRetido.Tag = ""
        Me.txtVlContribSenarNaoRetido.ThousandDelimiter = True
        '
        'txtvlGilrat
        '
        Me.txtvlGilrat.Alignment = SUControls.SUMaskAlignment.Left
        Me.txtvlGilrat.Caption = "Valor Contribuição ao GILRAT:"
        Me.txtvlGilrat.ConsiderNullAsZero = False
        Me.txtvlGilrat.ConsiderNumberAsString = True
        Me.txtvlGilrat.DataType = SUControls.SUMaskDataType.Integer
        Me.txtvlGilrat.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtvlGilrat.KeyPreview = True
        Me.txtvlGilrat.Location = New System.Drawing.Point(17, 125)
        Me.txtvlGilrat.Mask = "#########0,00"
        Me.txtvlGilrat.Name = "txtvlGilrat"
        Me.txtvlGilrat.Size = New System.Drawing.Size(283, 20)
        Me.txtvlGilrat.TabIndex = 48
        Me.txtvlGilrat.Tag = ""
        Me.txtvlGilrat.ThousandDelimiter = True
        '
        'txtVlContribPrevid
        '
        Me.txtVlContribPrevid.Alignment = SUControls.SUMaskAlignment.Left
        Me.txtVlContribPrevid.Caption = "Valor Contribuição Previdenciária:"
        Me.txtVlContribPrevid.ConsiderNullAsZero = False
        Me.txtVlContribPrevid.ConsiderNumberAsString = True
        Me.txtVlContribPrevid.DataType = SUControls.SUMaskDataType.Integer
        Me.txtVlContribPrevid.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtVlContribPrevid.KeyPreview = True
        Me.txtVlContribPrevid.Location = New System.Drawing.Point(5, 99)
        Me.txtVlContribPrevid.Mask = "#########0,00"
        Me.txtVlContribPrevid.Name = "txtVlContribPrevid"
        Me.txtVlContribPrevid.Size = New System.Drawing.Size(295, 20)
        Me.txtVlContribPrevid.TabIndex = 47
        Me.txtVlContribPrevid.Tag = ""
        Me.txtVlContribPrevid.ThousandDelimiter = True
        '
        'txtVlSenar
        '
        Me.txtVlSenar.Alignment = SUControls.SUMaskAlignment.Left
        Me.txtVlSenar.Caption = "Valor Contribuição ao SENAR:"
        Me.txtVlSenar.ConsiderNullAsZero = False
        Me.txtVlSenar.ConsiderNumberAsString = True
        Me.txtVlSenar.DataType = SUControls.SUMaskDataType.Integer
        Me.txtVlSenar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtVlSenar.KeyPreview = True
        Me.txtVlSenar.Location = New System.Drawing.Point(21, 151)
        Me.txtVlSenar.Mask = "#########0,00"
        Me.txtVlSenar.Name = "txtVlSenar"
        Me.txtVlSenar.Size = New System.Drawing.Size(279, 20)
        Me.txtVlSenar.TabIndex = 49
        Me.txtVlSenar.Tag = ""
        Me.txtVlSenar.ThousandDelimiter = True
        '
        'SuTabAssist4
        '
        Me.SuTabAssist4.BackColor = System.Drawing.SystemColors.ControlDark
        Me.SuTabAssist4.Location = New System.Drawing.Point(569, 226)
        Me.SuTabAssist4.Name = "SuTabAssist4"
        Me.SuTabAssist4.Size = New System.Drawing.Size(103, 13)
        Me.SuTabAssist4.TabIndex = 54
        Me.SuTabAssist4.TabObject = "sTabDocumentos"
        Me.SuTabAssist4.TabPage = CType(3, Short)
        Me.SuTabAssist4.Visible = False
        '
        'tpTceTcm
        '
        Me.tpTceTcm.BackColor = System.Drawing.SystemColors.Control
        Me.tpTceTcm.Controls.Add(Me.mskcdCST)
        Me.tpTceTcm.Controls.Add(Me.msknrSeloSEFA)
        Me.tpTceTcm.Controls.Add(Me.txtSerieSefa)
        Me.tpTceTcm.Controls.Add(Me.txtVlICMSDestacado)
        Me.tpTceTcm.Controls.Add(Me.txtVlICMSRetido)
        Me.tpTceTcm.Controls.Add(Me.txtNrAIDF)
        Me.tpTceTcm.Controls.Add(Me.msknrProcessoPagamento)
        Me.tpTceTcm.Controls.Add(Me.mskDtAnoProcessoPagamento)
        Me.tpTceTcm.Controls.Add(Me.cboTipoObjeto)
        Me.tpTceTcm.Controls.Add(Me.lblTipoObjeto)
        Me.tpTceTcm.Controls.Add(Me.txtQtCombustivel)
        Me.tpTceTcm.Controls.Add(Me.mskQtdPneus)
        Me.tpTceTcm.Controls.Add(Me.mskResponsavelLiquidacao)
        Me.tpTceTcm.Location = New System.Drawing.Point(4, 22)
        Me.tpTceTcm.Name = "tpTceTcm"
        Me.tpTceTcm.Size = New System.Drawing.Size(809, 232)
        Me.tpTceTcm.TabIndex = 2
        Me.tpTceTcm.Text = "Dados TCE/TCM"
        '
        'mskcdCST
        '
        Me.mskcdCST.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskcdCST.Caption = "Código CST de Mercadoria:"
        Me.mskcdCST.ConsiderNullAsZero = False
        Me.mskcdCST.DataType = SUControls.SUMaskDataType.Integer
        Me.mskcdCST.DescriptionLength = 35
        Me.mskcdCST.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdCST.HelpButton = True
        Me.mskcdCST.KeyPreview = True
        Me.mskcdCST.Location = New System.Drawing.Point(23, 202)
        Me.mskcdCST.Mask = "####"
        Me.mskcdCST.Name = "mskcdCST"
        Me.mskcdCST.Size = New System.Drawing.Size(595, 20)
        Me.mskcdCST.TabIndex = 71
        '
        'msknrSeloSEFA
        '
        Me.msknrSeloSEFA.Alignment = SUControls.SUMaskAlignment.Left
        Me.msknrSeloSEFA.Caption = "Nº do Selo da SEFA:"
        Me.msknrSeloSEFA.ConsiderNullAsZero = False
        Me.msknrSeloSEFA.DataType = SUControls.SUMaskDataType.Integer
        Me.msknrSeloSEFA.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.msknrSeloSEFA.KeyPreview = True
        Me.msknrSeloSEFA.Location = New System.Drawing.Point(427, 150)
        Me.msknrSeloSEFA.Mask = "##########"
        Me.msknrSeloSEFA.Name = "msknrSeloSEFA"
        Me.msknrSeloSEFA.Size = New System.Drawing.Size(189, 20)
        Me.msknrSeloSEFA.TabIndex = 68
        '
        'txtSerieSefa
        '
        Me.txtSerieSefa.Caption = "Série do Selo da SEFA:"
        Me.txtSerieSefa.ConsiderNullAsZero = False
        Me.txtSerieSefa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSerieSefa.KeyPreview = True
        Me.txtSerieSefa.Location = New System.Drawing.Point(415, 176)
        Me.txtSerieSefa.MaxLength = 2
        Me.txtSerieSefa.Name = "txtSerieSefa"
        Me.txtSerieSefa.Size = New System.Drawing.Size(201, 20)
        Me.txtSerieSefa.TabIndex = 70
        '
        'txtVlICMSDestacado
        '
        Me.txtVlICMSDestacado.Alignment = SUControls.SUMaskAlignment.Left
        Me.txtVlICMSDestacado.Caption = "Valor do ICMS Destacado:"
        Me.txtVlICMSDestacado.ConsiderNullAsZero = False
        Me.txtVlICMSDestacado.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtVlICMSDestacado.KeyPreview = True
        Me.txtVlICMSDestacado.Location = New System.Drawing.Point(27, 176)
        Me.txtVlICMSDestacado.MaxLength = 32767
        Me.txtVlICMSDestacado.Name = "txtVlICMSDestacado"
        Me.txtVlICMSDestacado.Size = New System.Drawing.Size(269, 20)
        Me.txtVlICMSDestacado.TabIndex = 69
        Me.txtVlICMSDestacado.Tag = "N 13,2"
        '
        'txtVlICMSRetido
        '
        Me.txtVlICMSRetido.Alignment = SUControls.SUMaskAlignment.Left
        Me.txtVlICMSRetido.Caption = "Valor do ICMS Retido:"
        Me.txtVlICMSRetido.ConsiderNullAsZero = False
        Me.txtVlICMSRetido.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtVlICMSRetido.KeyPreview = True
        Me.txtVlICMSRetido.Location = New System.Drawing.Point(47, 150)
        Me.txtVlICMSRetido.MaxLength = 32767
        Me.txtVlICMSRetido.Name = "txtVlICMSRetido"
        Me.txtVlICMSRetido.Size = New System.Drawing.Size(249, 20)
        Me.txtVlICMSRetido.TabIndex = 67
        Me.txtVlICMSRetido.Tag = "N 13,2"
        '
        'txtNrAIDF
        '
        Me.txtNrAIDF.Caption = "Número da AIDF:"
        Me.txtNrAIDF.ConsiderNullAsZero = False
        Me.txtNrAIDF.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNrAIDF.KeyPreview = True
        Me.txtNrAIDF.Location = New System.Drawing.Point(71, 121)
        Me.txtNrAIDF.MaxLength = 15
        Me.txtNrAIDF.Name = "txtNrAIDF"
        Me.txtNrAIDF.Size = New System.Drawing.Size(225, 23)
        Me.txtNrAIDF.TabIndex = 66
        Me.txtNrAIDF.Visible = False
        '
        'msknrProcessoPagamento
        '
        Me.msknrProcessoPagamento.Caption = "Nro. do Processo de Pagamento:"
        Me.msknrProcessoPagamento.ConsiderNullAsZero = False
        Me.msknrProcessoPagamento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.msknrProcessoPagamento.KeyPreview = True
        Me.msknrProcessoPagamento.Location = New System.Drawing.Point(275, 95)
        Me.msknrProcessoPagamento.MaxLength = 20
        Me.msknrProcessoPagamento.Name = "msknrProcessoPagamento"
        Me.msknrProcessoPagamento.Size = New System.Drawing.Size(341, 20)
        Me.msknrProcessoPagamento.TabIndex = 65
        '
        'mskDtAnoProcessoPagamento
        '
        Me.mskDtAnoProcessoPagamento.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskDtAnoProcessoPagamento.Caption = "Ano Processo de Pagamento:"
        Me.mskDtAnoProcessoPagamento.ConsiderNullAsZero = False
        Me.mskDtAnoProcessoPagamento.DataType = SUControls.SUMaskDataType.Integer
        Me.mskDtAnoProcessoPagamento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtAnoProcessoPagamento.KeyPreview = True
        Me.mskDtAnoProcessoPagamento.Location = New System.Drawing.Point(11, 95)
        Me.mskDtAnoProcessoPagamento.Mask = "####"
        Me.mskDtAnoProcessoPagamento.Name = "mskDtAnoProcessoPagamento"
        Me.mskDtAnoProcessoPagamento.Size = New System.Drawing.Size(193, 20)
        Me.mskDtAnoProcessoPagamento.TabIndex = 64
        '
        'cboTipoObjeto
        '
        Me.cboTipoObjeto.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTipoObjeto.Enabled = False
        Me.cboTipoObjeto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboTipoObjeto.Location = New System.Drawing.Point(345, 43)
        Me.cboTipoObjeto.Name = "cboTipoObjeto"
        Me.cboTipoObjeto.Size = New System.Drawing.Size(271, 21)
        Me.cboTipoObjeto.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboTipoObjeto.TabIndex = 62
        '
        'lblTipoObjeto
        '
        Me.lblTipoObjeto.BackColor = System.Drawing.SystemColors.Control
        Me.lblTipoObjeto.BackStyle = VBLibrary.VB6BackStyleConstants.vb6Transparent
        Me.lblTipoObjeto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTipoObjeto.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTipoObjeto.Location = New System.Drawing.Point(302, 46)
        Me.lblTipoObjeto.Name = "lblTipoObjeto"
        Me.lblTipoObjeto.Size = New System.Drawing.Size(41, 17)
        Me.lblTipoObjeto.TabIndex = 99
        Me.lblTipoObjeto.Text = "Objeto:"
        Me.lblTipoObjeto.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtQtCombustivel
        '
        Me.txtQtCombustivel.Alignment = SUControls.SUMaskAlignment.Left
        Me.txtQtCombustivel.Caption = "Quantidade de Combustível:"
        Me.txtQtCombustivel.ConsiderNullAsZero = False
        Me.txtQtCombustivel.DataType = SUControls.SUMaskDataType.Integer
        Me.txtQtCombustivel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtQtCombustivel.KeyPreview = True
        Me.txtQtCombustivel.Location = New System.Drawing.Point(19, 69)
        Me.txtQtCombustivel.Mask = "#######0,000"
        Me.txtQtCombustivel.Name = "txtQtCombustivel"
        Me.txtQtCombustivel.Size = New System.Drawing.Size(277, 20)
        Me.txtQtCombustivel.TabIndex = 63
        Me.txtQtCombustivel.ThousandDelimiter = True
        '
        'mskQtdPneus
        '
        Me.mskQtdPneus.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskQtdPneus.Caption = "Quantidade de Pneus:"
        Me.mskQtdPneus.ConsiderNullAsZero = False
        Me.mskQtdPneus.DataType = SUControls.SUMaskDataType.Integer
        Me.mskQtdPneus.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskQtdPneus.KeyPreview = True
        Me.mskQtdPneus.Location = New System.Drawing.Point(47, 43)
        Me.mskQtdPneus.Mask = "#######0"
        Me.mskQtdPneus.Name = "mskQtdPneus"
        Me.mskQtdPneus.Size = New System.Drawing.Size(249, 20)
        Me.mskQtdPneus.TabIndex = 61
        Me.mskQtdPneus.ThousandDelimiter = True
        '
        'mskResponsavelLiquidacao
        '
        Me.mskResponsavelLiquidacao.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskResponsavelLiquidacao.Caption = "Responsável pela Liquidação:"
        Me.mskResponsavelLiquidacao.ConsiderNullAsZero = False
        Me.mskResponsavelLiquidacao.DataType = SUControls.SUMaskDataType.Integer
        Me.mskResponsavelLiquidacao.DescriptionLength = 32
        Me.mskResponsavelLiquidacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskResponsavelLiquidacao.HelpButton = True
        Me.mskResponsavelLiquidacao.KeyPreview = True
        Me.mskResponsavelLiquidacao.Location = New System.Drawing.Point(11, 17)
        Me.mskResponsavelLiquidacao.Mask = "####0"
        Me.mskResponsavelLiquidacao.Name = "mskResponsavelLiquidacao"
        Me.mskResponsavelLiquidacao.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskResponsavelLiquidacao.Size = New System.Drawing.Size(605, 20)
        Me.mskResponsavelLiquidacao.TabIndex = 60
        '
        'frmDocumentoLiquidacao
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(839, 522)
        Me.Controls.Add(Me.sTabDocumentos)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.fraEmpenho)
        Me.Controls.Add(Me.Label1)
        Me.HelpContextID = 3227
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(586, 160)
        Me.MaxButton = False
        Me.MinButton = False
        Me.MinimizeBox = False
        Me.Name = "frmDocumentoLiquidacao"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Tag = "3227"
        Me.Text = "Documento de Liquidação"
        Me.fraEmpenho.ResumeLayout(False)
        CType(Me.mskdtEmissao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgDesdobramento, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdtLiquidacao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtnrEstorno, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtnrLiquidacao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCdDespesa, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCdFornecedor, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdUG, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskNrSubempenho, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNrEmpenho, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdtAnoEmissao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SpndtAnoEmissao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sTabDocumentos, System.ComponentModel.ISupportInitialize).EndInit()
        Me.sTabDocumentos.ResumeLayout(False)
        Me.tpDados.ResumeLayout(False)
        CType(Me.txtnrSerie, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtnrAutorizacaoNF, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtnrModeloNF, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNrNotaFiscalEletronica, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtValor, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdtEmissaoDocto, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtVencimento, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtdsSerie, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNrDocumento, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tpRepasseAssociacaoEsportiva.ResumeLayout(False)
        CType(Me.txtDescricaoRecursoRepassado, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCdProcessoReinf, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tpRetencoesReinf.ResumeLayout(False)
        CType(Me.mskNrProcessoNotaFiscal, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCdTipoServico, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtVlRetencaoPrincipalNE, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtVlAdicionalRetencaoNR, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtVlPrestados15, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtVlPrestados20, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtvlAdicionalRetencao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtvlRetencaoSub, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtVlPrestados25, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtVlRetencao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtVlBase, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tpAquisicaoProducaoRural.ResumeLayout(False)
        CType(Me.txtVlBruto, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskProcessoProdRural, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraValoresNaoRetidos.ResumeLayout(False)
        CType(Me.txtVlContribGilratNaoRetido, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtVlContribPrevNaoRetido, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtVlContribSenarNaoRetido, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtvlGilrat, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtVlContribPrevid, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtVlSenar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tpTceTcm.ResumeLayout(False)
        CType(Me.mskcdCST, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.msknrSeloSEFA, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSerieSefa, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtVlICMSDestacado, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtVlICMSRetido, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNrAIDF, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.msknrProcessoPagamento, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtAnoProcessoPagamento, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtQtCombustivel, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskQtdPneus, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskResponsavelLiquidacao, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
