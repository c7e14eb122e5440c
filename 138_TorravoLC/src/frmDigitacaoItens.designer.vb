Partial Class frmDigitacaoItens
    Inherits SUControls.SUForm

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDigitacaoItens))
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton6 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton7 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton9 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuGridLayout2 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SuGridColumn7 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn9 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn10 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn18 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn75 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn77 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn78 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn11 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SuGridColumn5 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn6 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn74 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn76 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn4 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn8 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn12 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn13 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Me.imlImagens = New SUControls.SUImageList()
        Me.imlImagens_Control = New System.Windows.Forms.ImageList(Me.components)
        Me.imlBotaoSelecao = New SUControls.SUImageList()
        Me.imlBotaoSelecao_Control = New System.Windows.Forms.ImageList(Me.components)
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.fbnVisualiza3 = New SUControls.SUFocusButton()
        Me.fbnVisualiza2 = New SUControls.SUFocusButton()
        Me.fbnVisualiza1 = New SUControls.SUFocusButton()
        Me.fraDespesaGrid = New SUControls.SUFrameNoBorder()
        Me.trgItemDespesa = New SUControls.SUGrid()
        Me.fraTotais = New SUControls.SUFrameNoBorder()
        Me.lblTotalQuantidade = New SUControls.SULabel()
        Me.imgTotaisItemXDespesa = New SUControls.SUImage()
        Me.lblTotalValorEstimado = New SUControls.SULabel()
        Me.lblTotal = New SUControls.SULabel()
        Me.optValorFixo = New SUControls.SUOptionButton()
        Me.optQuantidade = New SUControls.SUOptionButton()
        Me.imgTpExecucao = New SUControls.SUImage()
        Me.lbltpExecucao = New SUControls.SULabel()
        Me.fraItens = New SUControls.SUFrameNoBorder()
        Me.cmdExpandirLote = New SUControls.SUFocusButton()
        Me.cbLoteExclusivoMeEpp = New SUControls.SUCheckBox()
        Me.fbnCadastroMaterial = New SUControls.SUFocusButton()
        Me.fbnCadastroFonteReferencia = New SUControls.SUFocusButton()
        Me.mskNR_SEQUENCIA_PLANILHA_ORCAMENTARIA = New SUControls.SUMask()
        Me.tabAudesp = New SUControls.SUTab()
        Me.tabAudesp_TabPage0 = New System.Windows.Forms.TabPage()
        Me.mskDS_LATITUDE = New SUControls.SUMask()
        Me.mskDS_LONGITUDE = New SUControls.SUMask()
        Me.mskDS_LOCAL_OBRA_SERVICO = New SUControls.SUMask()
        Me.tabAudesp_TabPage1 = New System.Windows.Forms.TabPage()
        Me.mskCD_REGIME_CONTRATACAO = New SUControls.SUMask()
        Me.cmdObraServico = New SUControls.SUCommandButton()
        Me.fraMenu = New SUControls.SUFrameNoBorder()
        Me.fbnMaterialObras = New SUControls.SUFocusButton()
        Me.fbnMaterialBens = New SUControls.SUFocusButton()
        Me.fbnConsumo = New SUControls.SUFocusButton()
        Me.txtNmLote = New SUControls.SUMask()
        Me.cboinLC123_06 = New SUControls.SUComboBox()
        Me.cboFK_FONTE_REFERENCIA = New SUControls.SUComboBox()
        Me.mskCD_FONTE_REFERENCIA = New SUControls.SUMask()
        Me.mskPC_ENCARGO_SOCIAL_ESTIMADO = New SUControls.SUMask()
        Me.mskPC_BDI_ESTIMADO = New SUControls.SUMask()
        Me.mskDT_REFERENCIA_VALOR_ESTIMADO = New SUControls.SUMask()
        Me.fbnCadastroProduto = New SUControls.SUFocusButton()
        Me.fbnExcluirLote = New SUControls.SUFocusButton()
        Me.fbnExcluirLoteItem = New SUControls.SUFocusButton()
        Me.cboTipoQuantidade = New SUControls.SUComboBox()
        Me.cboTipoEntrega = New SUControls.SUComboBox()
        Me.txtLimiteLote = New SUControls.SUMask()
        Me.txtqtItemObjeto = New SUControls.SUMask()
        Me.txtdsItemObjeto = New SUControls.SUMask()
        Me.txtvlCotacaoItem = New SUControls.SUMask()
        Me.msknrItem = New SUControls.SUMask()
        Me.txtdaUnidadeProduto = New SUControls.SUMask()
        Me.mskLote = New SUControls.SUMask()
        Me.mskcdProduto = New SUControls.SUMask()
        Me.txtqtMinima = New SUControls.SUMask()
        Me.txtLimiteLance = New SUControls.SUMask()
        Me.mskQtdMinima = New SUControls.SUMask()
        Me.mskQtdMaxima = New SUControls.SUMask()
        Me.msksldQuantidade = New SUControls.SUMask()
        Me.lblinLC123_06 = New SUControls.SULabel()
        Me.lblFK_FONTE_REFERENCIA = New SUControls.SULabel()
        Me.lblTipoQuantidade = New SUControls.SULabel()
        Me.lbldsProduto = New SUControls.SULabel()
        Me.lblTipoEntrega = New SUControls.SULabel()
        Me.spLoteExpandido = New SUControls.SUPanel()
        Me.mskLoteExpandido = New SUControls.SUMask()
        Me.fraItensGrid = New SUControls.SUFrameNoBorder()
        Me.trgItens = New SUControls.SUGrid()
        Me.lblVlTotalItensEdital = New SUControls.SULabel()
        Me.lblTotalItensEdital = New SUControls.SULabel()
        Me.fraTipoObraServico = New SUControls.SUFrame()
        Me.cmdFechaTipoObra = New SUControls.SUCommandButton()
        Me.treeTipoObra = New SUControls.SUTreeView()
        CType(Me.imlImagens, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imlBotaoSelecao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraDespesaGrid.SuspendLayout()
        CType(Me.trgItemDespesa, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraTotais.SuspendLayout()
        CType(Me.imgTotaisItemXDespesa, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgTpExecucao, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraItens.SuspendLayout()
        CType(Me.mskNR_SEQUENCIA_PLANILHA_ORCAMENTARIA, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tabAudesp, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabAudesp.SuspendLayout()
        Me.tabAudesp_TabPage0.SuspendLayout()
        CType(Me.mskDS_LATITUDE, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDS_LONGITUDE, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDS_LOCAL_OBRA_SERVICO, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabAudesp_TabPage1.SuspendLayout()
        CType(Me.mskCD_REGIME_CONTRATACAO, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraMenu.SuspendLayout()
        CType(Me.txtNmLote, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCD_FONTE_REFERENCIA, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskPC_ENCARGO_SOCIAL_ESTIMADO, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskPC_BDI_ESTIMADO, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDT_REFERENCIA_VALOR_ESTIMADO, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtLimiteLote, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtqtItemObjeto, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtdsItemObjeto, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtvlCotacaoItem, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.msknrItem, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtdaUnidadeProduto, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskLote, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdProduto, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtqtMinima, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtLimiteLance, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskQtdMinima, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskQtdMaxima, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.msksldQuantidade, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.spLoteExpandido.SuspendLayout()
        CType(Me.mskLoteExpandido, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraItensGrid.SuspendLayout()
        CType(Me.trgItens, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraTipoObraServico.SuspendLayout()
        Me.SuspendLayout()
        '
        'imlImagens
        '
        Me.imlImagens.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.imlImagens.ImageList = Me.imlImagens_Control
        Me.imlImagens.MaskColor = System.Drawing.Color.Magenta
        Me.imlImagens.Name = "imlImagens"
        Me.imlImagens.Name6 = "imlImagens"
        Me.imlImagens.ParentForm = Me
        '
        'imlImagens_Control
        '
        Me.imlImagens_Control.ImageStream = CType(resources.GetObject("imlImagens_Control.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imlImagens_Control.TransparentColor = System.Drawing.Color.Transparent
        Me.imlImagens_Control.Images.SetKeyName(0, "")
        Me.imlImagens_Control.Images.SetKeyName(1, "")
        '
        'imlBotaoSelecao
        '
        Me.imlBotaoSelecao.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.imlBotaoSelecao.ImageList = Me.imlBotaoSelecao_Control
        Me.imlBotaoSelecao.MaskColor = System.Drawing.Color.Magenta
        Me.imlBotaoSelecao.Name = "imlBotaoSelecao"
        Me.imlBotaoSelecao.Name6 = "imlBotaoSelecao"
        Me.imlBotaoSelecao.ParentForm = Me
        '
        'imlBotaoSelecao_Control
        '
        Me.imlBotaoSelecao_Control.ImageStream = CType(resources.GetObject("imlBotaoSelecao_Control.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imlBotaoSelecao_Control.TransparentColor = System.Drawing.Color.Transparent
        Me.imlBotaoSelecao_Control.Images.SetKeyName(0, "")
        Me.imlBotaoSelecao_Control.Images.SetKeyName(1, "")
        Me.imlBotaoSelecao_Control.Images.SetKeyName(2, "")
        Me.imlBotaoSelecao_Control.Images.SetKeyName(3, "")
        Me.imlBotaoSelecao_Control.Images.SetKeyName(4, "")
        Me.imlBotaoSelecao_Control.Images.SetKeyName(5, "")
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        Me.sbbButtonBar.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbBSNone
        SuButtonBarButton1.AccessKey = "E"
        SuButtonBarButton1.Default = True
        SuButtonBarButton1.Enabled = False
        SuButtonBarButton1.Text = "Exclui"
        SuButtonBarButton6.AccessKey = "G"
        SuButtonBarButton6.Picture = CType(resources.GetObject("SuButtonBarButton6.Picture"), System.Drawing.Image)
        SuButtonBarButton6.Text = "Confirmar"
        SuButtonBarButton7.AccessKey = "C"
        SuButtonBarButton7.Picture = CType(resources.GetObject("SuButtonBarButton7.Picture"), System.Drawing.Image)
        SuButtonBarButton7.Text = "Cancelar"
        SuButtonBarButton9.AccessKey = "L"
        SuButtonBarButton9.Default = True
        SuButtonBarButton9.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton6)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton7)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton9)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(675, 32)
        Me.sbbButtonBar.TabIndex = 0
        '
        'fbnVisualiza3
        '
        Me.fbnVisualiza3.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.fbnVisualiza3.FlatAppearance.BorderSize = 0
        Me.fbnVisualiza3.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.fbnVisualiza3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fbnVisualiza3.Image = CType(resources.GetObject("fbnVisualiza3.Image"), System.Drawing.Image)
        Me.fbnVisualiza3.Location = New System.Drawing.Point(56, 624)
        Me.fbnVisualiza3.Name = "fbnVisualiza3"
        Me.fbnVisualiza3.Picture = CType(resources.GetObject("fbnVisualiza3.Picture"), System.Drawing.Image)
        Me.fbnVisualiza3.Size = New System.Drawing.Size(18, 18)
        Me.fbnVisualiza3.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.fbnVisualiza3.TabIndex = 54
        Me.fbnVisualiza3.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.fbnVisualiza3.UseVisualStyleBackColor = False
        '
        'fbnVisualiza2
        '
        Me.fbnVisualiza2.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.fbnVisualiza2.FlatAppearance.BorderSize = 0
        Me.fbnVisualiza2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.fbnVisualiza2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fbnVisualiza2.Image = CType(resources.GetObject("fbnVisualiza2.Image"), System.Drawing.Image)
        Me.fbnVisualiza2.Location = New System.Drawing.Point(8, 624)
        Me.fbnVisualiza2.Name = "fbnVisualiza2"
        Me.fbnVisualiza2.Picture = CType(resources.GetObject("fbnVisualiza2.Picture"), System.Drawing.Image)
        Me.fbnVisualiza2.Size = New System.Drawing.Size(18, 18)
        Me.fbnVisualiza2.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.fbnVisualiza2.TabIndex = 52
        Me.fbnVisualiza2.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.fbnVisualiza2.UseVisualStyleBackColor = False
        '
        'fbnVisualiza1
        '
        Me.fbnVisualiza1.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.fbnVisualiza1.FlatAppearance.BorderSize = 0
        Me.fbnVisualiza1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.fbnVisualiza1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fbnVisualiza1.Image = CType(resources.GetObject("fbnVisualiza1.Image"), System.Drawing.Image)
        Me.fbnVisualiza1.Location = New System.Drawing.Point(32, 624)
        Me.fbnVisualiza1.Name = "fbnVisualiza1"
        Me.fbnVisualiza1.Picture = CType(resources.GetObject("fbnVisualiza1.Picture"), System.Drawing.Image)
        Me.fbnVisualiza1.Size = New System.Drawing.Size(18, 18)
        Me.fbnVisualiza1.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.fbnVisualiza1.TabIndex = 53
        Me.fbnVisualiza1.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.fbnVisualiza1.UseVisualStyleBackColor = False
        '
        'fraDespesaGrid
        '
        Me.fraDespesaGrid.BackColor = System.Drawing.SystemColors.Control
        Me.fraDespesaGrid.Controls.Add(Me.trgItemDespesa)
        Me.fraDespesaGrid.Controls.Add(Me.fraTotais)
        Me.fraDespesaGrid.Controls.Add(Me.optValorFixo)
        Me.fraDespesaGrid.Controls.Add(Me.optQuantidade)
        Me.fraDespesaGrid.Controls.Add(Me.imgTpExecucao)
        Me.fraDespesaGrid.Controls.Add(Me.lbltpExecucao)
        Me.fraDespesaGrid.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraDespesaGrid.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraDespesaGrid.Location = New System.Drawing.Point(3, 396)
        Me.fraDespesaGrid.Name = "fraDespesaGrid"
        Me.fraDespesaGrid.Size = New System.Drawing.Size(666, 222)
        Me.fraDespesaGrid.TabIndex = 45
        '
        'trgItemDespesa
        '
        Me.trgItemDespesa.AutoRedraw = True
        Me.trgItemDespesa.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgItemDespesa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgItemDespesa.Header = "Item x Despesa"
        Me.trgItemDespesa.KeyPreview = True
        SuGridColumn7.Alignment = SUControls.SUGridAlignment.Center
        SuGridColumn7.DataType = SUControls.SUGridColumnDataType.Numeric
        SuGridColumn7.Header = "Exercício"
        SuGridColumn7.HeaderAlign = SUControls.SUGridAlignment.Center
        SuGridColumn7.Length = 0
        SuGridColumn7.Mask = "####"
        SuGridColumn7.Scrollbar = SUControls.SUGridScrollBar.sthNone
        SuGridColumn7.VListStyle = 0
        SuGridColumn7.Width = 8
        SuGridColumn7.ZeroIsValid = False
        SuGridColumn9.Alignment = SUControls.SUGridAlignment.Center
        SuGridColumn9.DataType = SUControls.SUGridColumnDataType.Numeric
        SuGridColumn9.Header = "Despesa"
        SuGridColumn9.HeaderAlign = SUControls.SUGridAlignment.Center
        SuGridColumn9.Length = 0
        SuGridColumn9.Mask = "#####"
        SuGridColumn9.Scrollbar = SUControls.SUGridScrollBar.sthNone
        SuGridColumn9.VListStyle = 0
        SuGridColumn9.Width = 9
        SuGridColumn9.ZeroIsValid = False
        SuGridColumn10.Alignment = SUControls.SUGridAlignment.Center
        SuGridColumn10.DataType = SUControls.SUGridColumnDataType.Numeric
        SuGridColumn10.Header = "Fonte"
        SuGridColumn10.HeaderAlign = SUControls.SUGridAlignment.Center
        SuGridColumn10.Length = 0
        SuGridColumn10.Mask = "#####"
        SuGridColumn10.Scrollbar = SUControls.SUGridScrollBar.sthNone
        SuGridColumn10.VListStyle = 0
        SuGridColumn10.Width = 10
        SuGridColumn10.ZeroIsValid = False
        SuGridColumn18.Alignment = SUControls.SUGridAlignment.Center
        SuGridColumn18.DataType = SUControls.SUGridColumnDataType.Numeric
        SuGridColumn18.Header = "Aplicação"
        SuGridColumn18.HeaderAlign = SUControls.SUGridAlignment.Center
        SuGridColumn18.Length = 0
        SuGridColumn18.Mask = "####"
        SuGridColumn18.Scrollbar = SUControls.SUGridScrollBar.sthNone
        SuGridColumn18.VListStyle = 0
        SuGridColumn18.Width = 9
        SuGridColumn18.ZeroIsValid = False
        SuGridColumn75.Alignment = SUControls.SUGridAlignment.Left
        SuGridColumn75.Header = "Composição da Despesa"
        SuGridColumn75.HeaderAlign = SUControls.SUGridAlignment.Left
        SuGridColumn75.Mask = "&&&&&"
        SuGridColumn75.Scrollbar = SUControls.SUGridScrollBar.sthNone
        SuGridColumn75.ToolTipType = SUControls.SUGridToolTipType.sthDescription
        SuGridColumn75.VListStyle = 0
        SuGridColumn75.Width = 34
        SuGridColumn75.ZeroIsValid = False
        SuGridColumn77.Alignment = SUControls.SUGridAlignment.Center
        SuGridColumn77.DataType = SUControls.SUGridColumnDataType.Numeric
        SuGridColumn77.Header = "Quantidade"
        SuGridColumn77.HeaderAlign = SUControls.SUGridAlignment.Center
        SuGridColumn77.Length = 0
        SuGridColumn77.Scrollbar = SUControls.SUGridScrollBar.sthNone
        SuGridColumn77.VListStyle = 0
        SuGridColumn77.Width = 16
        SuGridColumn77.ZeroIsValid = False
        SuGridColumn78.Alignment = SUControls.SUGridAlignment.Center
        SuGridColumn78.DataType = SUControls.SUGridColumnDataType.Numeric
        SuGridColumn78.Header = "Valor Estimado"
        SuGridColumn78.HeaderAlign = SUControls.SUGridAlignment.Center
        SuGridColumn78.Length = 0
        SuGridColumn78.Mask = "###,###,##0.00"
        SuGridColumn78.Scrollbar = SUControls.SUGridScrollBar.sthNone
        SuGridColumn78.VListStyle = 0
        SuGridColumn78.Width = 16
        SuGridColumn78.ZeroIsValid = False
        SuGridColumn2.Alignment = SUControls.SUGridAlignment.Center
        SuGridColumn2.DataType = SUControls.SUGridColumnDataType.Numeric
        SuGridColumn2.Header = "UG"
        SuGridColumn2.HeaderAlign = SUControls.SUGridAlignment.Center
        SuGridColumn2.Length = 0
        SuGridColumn2.Mask = "0000"
        SuGridColumn2.Scrollbar = SUControls.SUGridScrollBar.sthNone
        SuGridColumn2.Visible = False
        SuGridColumn2.VListStyle = 0
        SuGridColumn2.Width = 9
        SuGridColumn2.ZeroIsValid = False
        SuGridColumn3.Alignment = SUControls.SUGridAlignment.Center
        SuGridColumn3.DataType = SUControls.SUGridColumnDataType.Numeric
        SuGridColumn3.Header = "Conta"
        SuGridColumn3.HeaderAlign = SUControls.SUGridAlignment.Center
        SuGridColumn3.Length = 0
        SuGridColumn3.Mask = "####"
        SuGridColumn3.Scrollbar = SUControls.SUGridScrollBar.sthNone
        SuGridColumn3.Visible = False
        SuGridColumn3.VListStyle = 0
        SuGridColumn3.Width = 10
        SuGridColumn3.ZeroIsValid = False
        SuGridColumn11.Alignment = SUControls.SUGridAlignment.Left
        SuGridColumn11.Header = "Descrição"
        SuGridColumn11.HeaderAlign = SUControls.SUGridAlignment.Left
        SuGridColumn11.Scrollbar = SUControls.SUGridScrollBar.sthNone
        SuGridColumn11.ToolTipType = SUControls.SUGridToolTipType.sthDescription
        SuGridColumn11.Visible = False
        SuGridColumn11.VListStyle = 0
        SuGridColumn11.Width = 68
        SuGridColumn11.ZeroIsValid = False
        SuGridColumn1.Alignment = SUControls.SUGridAlignment.Center
        SuGridColumn1.DataType = SUControls.SUGridColumnDataType.Numeric
        SuGridColumn1.Header = "Quantidade"
        SuGridColumn1.HeaderAlign = SUControls.SUGridAlignment.Center
        SuGridColumn1.Length = 0
        SuGridColumn1.Mask = "###,###,##0.00"
        SuGridColumn1.Scrollbar = SUControls.SUGridScrollBar.sthNone
        SuGridColumn1.Visible = False
        SuGridColumn1.VListStyle = 0
        SuGridColumn1.Width = 16
        SuGridColumn1.ZeroIsValid = False
        SuGridLayout2.Columns.Add(SuGridColumn7)
        SuGridLayout2.Columns.Add(SuGridColumn9)
        SuGridLayout2.Columns.Add(SuGridColumn10)
        SuGridLayout2.Columns.Add(SuGridColumn18)
        SuGridLayout2.Columns.Add(SuGridColumn75)
        SuGridLayout2.Columns.Add(SuGridColumn77)
        SuGridLayout2.Columns.Add(SuGridColumn78)
        SuGridLayout2.Columns.Add(SuGridColumn2)
        SuGridLayout2.Columns.Add(SuGridColumn3)
        SuGridLayout2.Columns.Add(SuGridColumn11)
        SuGridLayout2.Columns.Add(SuGridColumn1)
        Me.trgItemDespesa.Layouts.Add(SuGridLayout2)
        Me.trgItemDespesa.Location = New System.Drawing.Point(2, 20)
        Me.trgItemDespesa.Name = "trgItemDespesa"
        Me.trgItemDespesa.Size = New System.Drawing.Size(656, 174)
        Me.trgItemDespesa.TabIndex = 47
        Me.trgItemDespesa.UserLayout = False
        '
        'fraTotais
        '
        Me.fraTotais.BackColor = System.Drawing.SystemColors.Control
        Me.fraTotais.Controls.Add(Me.lblTotalQuantidade)
        Me.fraTotais.Controls.Add(Me.imgTotaisItemXDespesa)
        Me.fraTotais.Controls.Add(Me.lblTotalValorEstimado)
        Me.fraTotais.Controls.Add(Me.lblTotal)
        Me.fraTotais.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraTotais.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraTotais.Location = New System.Drawing.Point(17, 201)
        Me.fraTotais.Name = "fraTotais"
        Me.fraTotais.Size = New System.Drawing.Size(641, 19)
        Me.fraTotais.TabIndex = 48
        '
        'lblTotalQuantidade
        '
        Me.lblTotalQuantidade.BackColor = System.Drawing.SystemColors.Control
        Me.lblTotalQuantidade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTotalQuantidade.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTotalQuantidade.Location = New System.Drawing.Point(432, 1)
        Me.lblTotalQuantidade.Name = "lblTotalQuantidade"
        Me.lblTotalQuantidade.Size = New System.Drawing.Size(65, 17)
        Me.lblTotalQuantidade.TabIndex = 52
        Me.lblTotalQuantidade.Text = "0,00"
        Me.lblTotalQuantidade.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'imgTotaisItemXDespesa
        '
        Me.imgTotaisItemXDespesa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.imgTotaisItemXDespesa.Location = New System.Drawing.Point(336, 0)
        Me.imgTotaisItemXDespesa.Name = "imgTotaisItemXDespesa"
        Me.imgTotaisItemXDespesa.Size = New System.Drawing.Size(17, 17)
        Me.imgTotaisItemXDespesa.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.imgTotaisItemXDespesa.TabIndex = 0
        Me.imgTotaisItemXDespesa.TabStop = False
        Me.ToolTip1.SetToolTip(Me.imgTotaisItemXDespesa, "Clique para mais detalhes")
        Me.imgTotaisItemXDespesa.Visible = False
        '
        'lblTotalValorEstimado
        '
        Me.lblTotalValorEstimado.BackColor = System.Drawing.SystemColors.Control
        Me.lblTotalValorEstimado.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTotalValorEstimado.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTotalValorEstimado.Location = New System.Drawing.Point(535, 1)
        Me.lblTotalValorEstimado.Name = "lblTotalValorEstimado"
        Me.lblTotalValorEstimado.Size = New System.Drawing.Size(105, 17)
        Me.lblTotalValorEstimado.TabIndex = 51
        Me.lblTotalValorEstimado.Text = "0,00"
        Me.lblTotalValorEstimado.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblTotal
        '
        Me.lblTotal.BackColor = System.Drawing.SystemColors.Control
        Me.lblTotal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTotal.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTotal.Location = New System.Drawing.Point(252, 1)
        Me.lblTotal.Name = "lblTotal"
        Me.lblTotal.Size = New System.Drawing.Size(137, 17)
        Me.lblTotal.TabIndex = 49
        Me.lblTotal.Text = "Total:"
        Me.lblTotal.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'optValorFixo
        '
        Me.optValorFixo.BackColor = System.Drawing.SystemColors.Control
        Me.optValorFixo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optValorFixo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optValorFixo.Location = New System.Drawing.Point(583, 3)
        Me.optValorFixo.Name = "optValorFixo"
        Me.optValorFixo.Size = New System.Drawing.Size(75, 18)
        Me.optValorFixo.TabIndex = 46
        Me.optValorFixo.TabStop = True
        Me.optValorFixo.Text = "Valor Fixo"
        Me.optValorFixo.UseVisualStyleBackColor = False
        '
        'optQuantidade
        '
        Me.optQuantidade.BackColor = System.Drawing.SystemColors.Control
        Me.optQuantidade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optQuantidade.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optQuantidade.Location = New System.Drawing.Point(494, 3)
        Me.optQuantidade.Name = "optQuantidade"
        Me.optQuantidade.Size = New System.Drawing.Size(83, 18)
        Me.optQuantidade.TabIndex = 45
        Me.optQuantidade.TabStop = True
        Me.optQuantidade.Text = "Quantidade"
        Me.optQuantidade.UseVisualStyleBackColor = False
        '
        'imgTpExecucao
        '
        Me.imgTpExecucao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.imgTpExecucao.Location = New System.Drawing.Point(463, 3)
        Me.imgTpExecucao.Name = "imgTpExecucao"
        Me.imgTpExecucao.Size = New System.Drawing.Size(17, 17)
        Me.imgTpExecucao.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.imgTpExecucao.TabIndex = 49
        Me.imgTpExecucao.TabStop = False
        Me.ToolTip1.SetToolTip(Me.imgTpExecucao, "Clique para mais detalhes")
        '
        'lbltpExecucao
        '
        Me.lbltpExecucao.BackColor = System.Drawing.SystemColors.Control
        Me.lbltpExecucao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbltpExecucao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbltpExecucao.Location = New System.Drawing.Point(368, 4)
        Me.lbltpExecucao.Name = "lbltpExecucao"
        Me.lbltpExecucao.Size = New System.Drawing.Size(97, 17)
        Me.lbltpExecucao.TabIndex = 44
        Me.lbltpExecucao.Text = "Tipo de Execução:"
        '
        'fraItens
        '
        Me.fraItens.BackColor = System.Drawing.SystemColors.Control
        Me.fraItens.Controls.Add(Me.cmdExpandirLote)
        Me.fraItens.Controls.Add(Me.cbLoteExclusivoMeEpp)
        Me.fraItens.Controls.Add(Me.fbnCadastroMaterial)
        Me.fraItens.Controls.Add(Me.fbnCadastroFonteReferencia)
        Me.fraItens.Controls.Add(Me.mskNR_SEQUENCIA_PLANILHA_ORCAMENTARIA)
        Me.fraItens.Controls.Add(Me.tabAudesp)
        Me.fraItens.Controls.Add(Me.fraMenu)
        Me.fraItens.Controls.Add(Me.txtNmLote)
        Me.fraItens.Controls.Add(Me.cboinLC123_06)
        Me.fraItens.Controls.Add(Me.cboFK_FONTE_REFERENCIA)
        Me.fraItens.Controls.Add(Me.mskCD_FONTE_REFERENCIA)
        Me.fraItens.Controls.Add(Me.mskPC_ENCARGO_SOCIAL_ESTIMADO)
        Me.fraItens.Controls.Add(Me.mskPC_BDI_ESTIMADO)
        Me.fraItens.Controls.Add(Me.mskDT_REFERENCIA_VALOR_ESTIMADO)
        Me.fraItens.Controls.Add(Me.fbnCadastroProduto)
        Me.fraItens.Controls.Add(Me.fbnExcluirLote)
        Me.fraItens.Controls.Add(Me.fbnExcluirLoteItem)
        Me.fraItens.Controls.Add(Me.cboTipoQuantidade)
        Me.fraItens.Controls.Add(Me.cboTipoEntrega)
        Me.fraItens.Controls.Add(Me.txtLimiteLote)
        Me.fraItens.Controls.Add(Me.txtqtItemObjeto)
        Me.fraItens.Controls.Add(Me.txtdsItemObjeto)
        Me.fraItens.Controls.Add(Me.txtvlCotacaoItem)
        Me.fraItens.Controls.Add(Me.msknrItem)
        Me.fraItens.Controls.Add(Me.txtdaUnidadeProduto)
        Me.fraItens.Controls.Add(Me.mskLote)
        Me.fraItens.Controls.Add(Me.mskcdProduto)
        Me.fraItens.Controls.Add(Me.txtqtMinima)
        Me.fraItens.Controls.Add(Me.txtLimiteLance)
        Me.fraItens.Controls.Add(Me.mskQtdMinima)
        Me.fraItens.Controls.Add(Me.mskQtdMaxima)
        Me.fraItens.Controls.Add(Me.msksldQuantidade)
        Me.fraItens.Controls.Add(Me.lblinLC123_06)
        Me.fraItens.Controls.Add(Me.lblFK_FONTE_REFERENCIA)
        Me.fraItens.Controls.Add(Me.lblTipoQuantidade)
        Me.fraItens.Controls.Add(Me.lbldsProduto)
        Me.fraItens.Controls.Add(Me.lblTipoEntrega)
        Me.fraItens.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraItens.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraItens.Location = New System.Drawing.Point(3, 33)
        Me.fraItens.Name = "fraItens"
        Me.fraItens.Size = New System.Drawing.Size(666, 364)
        Me.fraItens.TabIndex = 3
        '
        'cmdExpandirLote
        '
        Me.cmdExpandirLote.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdExpandirLote.FlatAppearance.BorderSize = 0
        Me.cmdExpandirLote.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdExpandirLote.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdExpandirLote.Image = CType(resources.GetObject("cmdExpandirLote.Image"), System.Drawing.Image)
        Me.cmdExpandirLote.Location = New System.Drawing.Point(358, 3)
        Me.cmdExpandirLote.Name = "cmdExpandirLote"
        Me.cmdExpandirLote.Picture = CType(resources.GetObject("cmdExpandirLote.Picture"), System.Drawing.Image)
        Me.cmdExpandirLote.Size = New System.Drawing.Size(17, 17)
        Me.cmdExpandirLote.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdExpandirLote.TabIndex = 66
        Me.cmdExpandirLote.TabStop = False
        Me.cmdExpandirLote.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.cmdExpandirLote, "Expandir Lote")
        Me.cmdExpandirLote.UseVisualStyleBackColor = False
        '
        'cbLoteExclusivoMeEpp
        '
        Me.cbLoteExclusivoMeEpp.AutoSize = True
        Me.cbLoteExclusivoMeEpp.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cbLoteExclusivoMeEpp.Location = New System.Drawing.Point(543, 3)
        Me.cbLoteExclusivoMeEpp.Name = "cbLoteExclusivoMeEpp"
        Me.cbLoteExclusivoMeEpp.Size = New System.Drawing.Size(143, 21)
        Me.cbLoteExclusivoMeEpp.TabIndex = 8
        Me.cbLoteExclusivoMeEpp.Text = "Lote Exc. ME/EPP"
        Me.cbLoteExclusivoMeEpp.UseVisualStyleBackColor = True
        '
        'fbnCadastroMaterial
        '
        Me.fbnCadastroMaterial.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.fbnCadastroMaterial.FlatAppearance.BorderSize = 0
        Me.fbnCadastroMaterial.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.fbnCadastroMaterial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fbnCadastroMaterial.Image = CType(resources.GetObject("fbnCadastroMaterial.Image"), System.Drawing.Image)
        Me.fbnCadastroMaterial.Location = New System.Drawing.Point(641, 234)
        Me.fbnCadastroMaterial.Name = "fbnCadastroMaterial"
        Me.fbnCadastroMaterial.Picture = CType(resources.GetObject("fbnCadastroMaterial.Picture"), System.Drawing.Image)
        Me.fbnCadastroMaterial.Size = New System.Drawing.Size(17, 17)
        Me.fbnCadastroMaterial.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.fbnCadastroMaterial.TabIndex = 65
        Me.fbnCadastroMaterial.TabStop = False
        Me.fbnCadastroMaterial.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.fbnCadastroMaterial, "Cadastro de Produto")
        Me.fbnCadastroMaterial.UseVisualStyleBackColor = False
        Me.fbnCadastroMaterial.Visible = False
        '
        'fbnCadastroFonteReferencia
        '
        Me.fbnCadastroFonteReferencia.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.fbnCadastroFonteReferencia.FlatAppearance.BorderSize = 0
        Me.fbnCadastroFonteReferencia.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.fbnCadastroFonteReferencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fbnCadastroFonteReferencia.Image = CType(resources.GetObject("fbnCadastroFonteReferencia.Image"), System.Drawing.Image)
        Me.fbnCadastroFonteReferencia.Location = New System.Drawing.Point(332, 235)
        Me.fbnCadastroFonteReferencia.Name = "fbnCadastroFonteReferencia"
        Me.fbnCadastroFonteReferencia.Picture = CType(resources.GetObject("fbnCadastroFonteReferencia.Picture"), System.Drawing.Image)
        Me.fbnCadastroFonteReferencia.Size = New System.Drawing.Size(17, 17)
        Me.fbnCadastroFonteReferencia.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.fbnCadastroFonteReferencia.TabIndex = 64
        Me.fbnCadastroFonteReferencia.TabStop = False
        Me.fbnCadastroFonteReferencia.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.fbnCadastroFonteReferencia, "Cadastro de Produto")
        Me.fbnCadastroFonteReferencia.UseVisualStyleBackColor = False
        Me.fbnCadastroFonteReferencia.Visible = False
        '
        'mskNR_SEQUENCIA_PLANILHA_ORCAMENTARIA
        '
        Me.mskNR_SEQUENCIA_PLANILHA_ORCAMENTARIA.Caption = "Sequência do Item na Planilha Orçamentária:"
        Me.mskNR_SEQUENCIA_PLANILHA_ORCAMENTARIA.ConsiderNullAsZero = False
        Me.mskNR_SEQUENCIA_PLANILHA_ORCAMENTARIA.DataType = SUControls.SUMaskDataType.sudtNumeric
        Me.mskNR_SEQUENCIA_PLANILHA_ORCAMENTARIA.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskNR_SEQUENCIA_PLANILHA_ORCAMENTARIA.KeyPreview = True
        Me.mskNR_SEQUENCIA_PLANILHA_ORCAMENTARIA.Location = New System.Drawing.Point(310, 257)
        Me.mskNR_SEQUENCIA_PLANILHA_ORCAMENTARIA.Mask = "###############"
        Me.mskNR_SEQUENCIA_PLANILHA_ORCAMENTARIA.Name = "mskNR_SEQUENCIA_PLANILHA_ORCAMENTARIA"
        Me.mskNR_SEQUENCIA_PLANILHA_ORCAMENTARIA.Size = New System.Drawing.Size(347, 25)
        Me.mskNR_SEQUENCIA_PLANILHA_ORCAMENTARIA.TabIndex = 63
        Me.mskNR_SEQUENCIA_PLANILHA_ORCAMENTARIA.Visible = False
        '
        'tabAudesp
        '
        Me.tabAudesp.Controls.Add(Me.tabAudesp_TabPage0)
        Me.tabAudesp.Controls.Add(Me.tabAudesp_TabPage1)
        Me.tabAudesp.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tabAudesp.ItemSize = New System.Drawing.Size(62, 0)
        Me.tabAudesp.Location = New System.Drawing.Point(2, 257)
        Me.tabAudesp.Multiline = True
        Me.tabAudesp.Name = "tabAudesp"
        Me.tabAudesp.SelectedIndex = 0
        Me.tabAudesp.ShowToolTips = True
        Me.tabAudesp.Size = New System.Drawing.Size(656, 104)
        Me.tabAudesp.SizeMode = System.Windows.Forms.TabSizeMode.FillToRight
        Me.tabAudesp.Tab = 0
        Me.tabAudesp.TabCaptionAlignment = System.Drawing.StringAlignment.Center
        Me.tabAudesp.TabIndex = 37
        Me.tabAudesp.TabMaxWidth = 0.0!
        Me.tabAudesp.TabStop = False
        Me.tabAudesp.Visible = False
        '
        'tabAudesp_TabPage0
        '
        Me.tabAudesp_TabPage0.BackColor = System.Drawing.SystemColors.Control
        Me.tabAudesp_TabPage0.Controls.Add(Me.mskDS_LATITUDE)
        Me.tabAudesp_TabPage0.Controls.Add(Me.mskDS_LONGITUDE)
        Me.tabAudesp_TabPage0.Controls.Add(Me.mskDS_LOCAL_OBRA_SERVICO)
        Me.tabAudesp_TabPage0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tabAudesp_TabPage0.Location = New System.Drawing.Point(4, 26)
        Me.tabAudesp_TabPage0.Name = "tabAudesp_TabPage0"
        Me.tabAudesp_TabPage0.Size = New System.Drawing.Size(648, 74)
        Me.tabAudesp_TabPage0.TabIndex = 0
        Me.tabAudesp_TabPage0.Text = "Local Obra/Prestação de Serviço"
        '
        'mskDS_LATITUDE
        '
        Me.mskDS_LATITUDE.Caption = "Latitude:"
        Me.mskDS_LATITUDE.ConsiderNullAsZero = False
        Me.mskDS_LATITUDE.DataType = SUControls.SUMaskDataType.sudtNumeric
        Me.mskDS_LATITUDE.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDS_LATITUDE.KeyPreview = True
        Me.mskDS_LATITUDE.Location = New System.Drawing.Point(152, 54)
        Me.mskDS_LATITUDE.Mask = "##,0000000"
        Me.mskDS_LATITUDE.Name = "mskDS_LATITUDE"
        Me.mskDS_LATITUDE.Sign = True
        Me.mskDS_LATITUDE.Size = New System.Drawing.Size(197, 25)
        Me.mskDS_LATITUDE.TabIndex = 39
        '
        'mskDS_LONGITUDE
        '
        Me.mskDS_LONGITUDE.Caption = "Longitude:"
        Me.mskDS_LONGITUDE.ConsiderNullAsZero = False
        Me.mskDS_LONGITUDE.DataType = SUControls.SUMaskDataType.sudtNumeric
        Me.mskDS_LONGITUDE.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDS_LONGITUDE.KeyPreview = True
        Me.mskDS_LONGITUDE.Location = New System.Drawing.Point(440, 54)
        Me.mskDS_LONGITUDE.Mask = "###,0000000"
        Me.mskDS_LONGITUDE.Name = "mskDS_LONGITUDE"
        Me.mskDS_LONGITUDE.Sign = True
        Me.mskDS_LONGITUDE.Size = New System.Drawing.Size(205, 25)
        Me.mskDS_LONGITUDE.TabIndex = 40
        '
        'mskDS_LOCAL_OBRA_SERVICO
        '
        Me.mskDS_LOCAL_OBRA_SERVICO.Caption = "Local da Obra ou Prestação de Serviço:"
        Me.mskDS_LOCAL_OBRA_SERVICO.ConsiderNullAsZero = False
        Me.mskDS_LOCAL_OBRA_SERVICO.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDS_LOCAL_OBRA_SERVICO.KeyPreview = True
        Me.mskDS_LOCAL_OBRA_SERVICO.Location = New System.Drawing.Point(3, 3)
        Me.mskDS_LOCAL_OBRA_SERVICO.MaxLength = 100
        Me.mskDS_LOCAL_OBRA_SERVICO.MultiLine = True
        Me.mskDS_LOCAL_OBRA_SERVICO.Name = "mskDS_LOCAL_OBRA_SERVICO"
        Me.mskDS_LOCAL_OBRA_SERVICO.Size = New System.Drawing.Size(642, 46)
        Me.mskDS_LOCAL_OBRA_SERVICO.TabIndex = 38
        '
        'tabAudesp_TabPage1
        '
        Me.tabAudesp_TabPage1.BackColor = System.Drawing.SystemColors.Control
        Me.tabAudesp_TabPage1.Controls.Add(Me.mskCD_REGIME_CONTRATACAO)
        Me.tabAudesp_TabPage1.Controls.Add(Me.cmdObraServico)
        Me.tabAudesp_TabPage1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tabAudesp_TabPage1.Location = New System.Drawing.Point(4, 26)
        Me.tabAudesp_TabPage1.Name = "tabAudesp_TabPage1"
        Me.tabAudesp_TabPage1.Size = New System.Drawing.Size(648, 74)
        Me.tabAudesp_TabPage1.TabIndex = 1
        Me.tabAudesp_TabPage1.Text = "Tipo Obra/Serviço - Regime de Contratação"
        '
        'mskCD_REGIME_CONTRATACAO
        '
        Me.mskCD_REGIME_CONTRATACAO.Caption = "Regime de Contratação:"
        Me.mskCD_REGIME_CONTRATACAO.ConsiderNullAsZero = False
        Me.mskCD_REGIME_CONTRATACAO.DescriptionLength = 32
        Me.mskCD_REGIME_CONTRATACAO.DisableCaptionDescription = False
        Me.mskCD_REGIME_CONTRATACAO.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCD_REGIME_CONTRATACAO.HelpButton = True
        Me.mskCD_REGIME_CONTRATACAO.KeyPreview = True
        Me.mskCD_REGIME_CONTRATACAO.Location = New System.Drawing.Point(8, 38)
        Me.mskCD_REGIME_CONTRATACAO.MaxLength = 32767
        Me.mskCD_REGIME_CONTRATACAO.Name = "mskCD_REGIME_CONTRATACAO"
        Me.mskCD_REGIME_CONTRATACAO.Size = New System.Drawing.Size(641, 25)
        Me.mskCD_REGIME_CONTRATACAO.TabIndex = 42
        '
        'cmdObraServico
        '
        Me.cmdObraServico.BackColor = System.Drawing.SystemColors.Control
        Me.cmdObraServico.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdObraServico.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdObraServico.Location = New System.Drawing.Point(132, 7)
        Me.cmdObraServico.Name = "cmdObraServico"
        Me.cmdObraServico.Size = New System.Drawing.Size(105, 25)
        Me.cmdObraServico.TabIndex = 41
        Me.cmdObraServico.Text = "Tipo Obra/Serviço"
        Me.cmdObraServico.UseVisualStyleBackColor = False
        '
        'fraMenu
        '
        Me.fraMenu.Appearance = VBLibrary.VB6AppearanceConstants.vbFlat
        Me.fraMenu.AutoSize = True
        Me.fraMenu.BackColor = System.Drawing.SystemColors.Control
        Me.fraMenu.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbFixedSingle
        Me.fraMenu.Controls.Add(Me.fbnMaterialObras)
        Me.fraMenu.Controls.Add(Me.fbnMaterialBens)
        Me.fraMenu.Controls.Add(Me.fbnConsumo)
        Me.fraMenu.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraMenu.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraMenu.Location = New System.Drawing.Point(203, 48)
        Me.fraMenu.Name = "fraMenu"
        Me.fraMenu.Size = New System.Drawing.Size(172, 84)
        Me.fraMenu.TabIndex = 61
        Me.fraMenu.Visible = False
        '
        'fbnMaterialObras
        '
        Me.fbnMaterialObras.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.fbnMaterialObras.FlatAppearance.BorderSize = 0
        Me.fbnMaterialObras.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.fbnMaterialObras.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fbnMaterialObras.Image = CType(resources.GetObject("fbnMaterialObras.Image"), System.Drawing.Image)
        Me.fbnMaterialObras.Location = New System.Drawing.Point(2, 54)
        Me.fbnMaterialObras.Name = "fbnMaterialObras"
        Me.fbnMaterialObras.Picture = CType(resources.GetObject("fbnMaterialObras.Picture"), System.Drawing.Image)
        Me.fbnMaterialObras.Size = New System.Drawing.Size(165, 25)
        Me.fbnMaterialObras.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.fbnMaterialObras.TabIndex = 17
        Me.fbnMaterialObras.Text = "Obras/Serviços"
        Me.fbnMaterialObras.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.fbnMaterialObras.UseVisualStyleBackColor = False
        '
        'fbnMaterialBens
        '
        Me.fbnMaterialBens.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.fbnMaterialBens.FlatAppearance.BorderSize = 0
        Me.fbnMaterialBens.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.fbnMaterialBens.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fbnMaterialBens.Image = CType(resources.GetObject("fbnMaterialBens.Image"), System.Drawing.Image)
        Me.fbnMaterialBens.Location = New System.Drawing.Point(2, 28)
        Me.fbnMaterialBens.Name = "fbnMaterialBens"
        Me.fbnMaterialBens.Picture = CType(resources.GetObject("fbnMaterialBens.Picture"), System.Drawing.Image)
        Me.fbnMaterialBens.Size = New System.Drawing.Size(165, 25)
        Me.fbnMaterialBens.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.fbnMaterialBens.TabIndex = 16
        Me.fbnMaterialBens.Text = "Bens Patrimoniais"
        Me.fbnMaterialBens.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.fbnMaterialBens.UseVisualStyleBackColor = False
        '
        'fbnConsumo
        '
        Me.fbnConsumo.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.fbnConsumo.FlatAppearance.BorderSize = 0
        Me.fbnConsumo.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.fbnConsumo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fbnConsumo.Image = CType(resources.GetObject("fbnConsumo.Image"), System.Drawing.Image)
        Me.fbnConsumo.Location = New System.Drawing.Point(2, 2)
        Me.fbnConsumo.Name = "fbnConsumo"
        Me.fbnConsumo.Picture = CType(resources.GetObject("fbnConsumo.Picture"), System.Drawing.Image)
        Me.fbnConsumo.Size = New System.Drawing.Size(165, 25)
        Me.fbnConsumo.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.fbnConsumo.TabIndex = 15
        Me.fbnConsumo.Text = "Materiais Consumo"
        Me.fbnConsumo.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.fbnConsumo.UseVisualStyleBackColor = False
        '
        'txtNmLote
        '
        Me.txtNmLote.ConsiderNullAsZero = False
        Me.txtNmLote.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNmLote.HelpContextID = 103011000
        Me.txtNmLote.KeyPreview = True
        Me.txtNmLote.Location = New System.Drawing.Point(200, 2)
        Me.txtNmLote.MaxLength = 60
        Me.txtNmLote.Name = "txtNmLote"
        Me.txtNmLote.Size = New System.Drawing.Size(155, 25)
        Me.txtNmLote.TabIndex = 6
        '
        'cboinLC123_06
        '
        Me.cboinLC123_06.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboinLC123_06.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboinLC123_06.Location = New System.Drawing.Point(471, 24)
        Me.cboinLC123_06.Name = "cboinLC123_06"
        Me.cboinLC123_06.Size = New System.Drawing.Size(188, 24)
        Me.cboinLC123_06.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboinLC123_06.TabIndex = 11
        Me.cboinLC123_06.Visible = False
        '
        'cboFK_FONTE_REFERENCIA
        '
        Me.cboFK_FONTE_REFERENCIA.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFK_FONTE_REFERENCIA.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboFK_FONTE_REFERENCIA.Location = New System.Drawing.Point(112, 233)
        Me.cboFK_FONTE_REFERENCIA.Name = "cboFK_FONTE_REFERENCIA"
        Me.cboFK_FONTE_REFERENCIA.Size = New System.Drawing.Size(214, 24)
        Me.cboFK_FONTE_REFERENCIA.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboFK_FONTE_REFERENCIA.TabIndex = 35
        Me.cboFK_FONTE_REFERENCIA.Visible = False
        '
        'mskCD_FONTE_REFERENCIA
        '
        Me.mskCD_FONTE_REFERENCIA.Caption = "Código Fonte de Referência:"
        Me.mskCD_FONTE_REFERENCIA.ConsiderNullAsZero = False
        Me.mskCD_FONTE_REFERENCIA.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCD_FONTE_REFERENCIA.KeyPreview = True
        Me.mskCD_FONTE_REFERENCIA.Location = New System.Drawing.Point(352, 233)
        Me.mskCD_FONTE_REFERENCIA.MaxLength = 20
        Me.mskCD_FONTE_REFERENCIA.Name = "mskCD_FONTE_REFERENCIA"
        Me.mskCD_FONTE_REFERENCIA.Size = New System.Drawing.Size(286, 25)
        Me.mskCD_FONTE_REFERENCIA.TabIndex = 36
        Me.mskCD_FONTE_REFERENCIA.Visible = False
        '
        'mskPC_ENCARGO_SOCIAL_ESTIMADO
        '
        Me.mskPC_ENCARGO_SOCIAL_ESTIMADO.Alignment = SUControls.SUMaskAlignment.sumLeft
        Me.mskPC_ENCARGO_SOCIAL_ESTIMADO.Caption = "% de Encargos Sociais:"
        Me.mskPC_ENCARGO_SOCIAL_ESTIMADO.ConsiderNullAsZero = False
        Me.mskPC_ENCARGO_SOCIAL_ESTIMADO.DataType = SUControls.SUMaskDataType.sudtNumeric
        Me.mskPC_ENCARGO_SOCIAL_ESTIMADO.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskPC_ENCARGO_SOCIAL_ESTIMADO.KeyPreview = True
        Me.mskPC_ENCARGO_SOCIAL_ESTIMADO.Location = New System.Drawing.Point(458, 208)
        Me.mskPC_ENCARGO_SOCIAL_ESTIMADO.Mask = "##0,00"
        Me.mskPC_ENCARGO_SOCIAL_ESTIMADO.Name = "mskPC_ENCARGO_SOCIAL_ESTIMADO"
        Me.mskPC_ENCARGO_SOCIAL_ESTIMADO.Size = New System.Drawing.Size(201, 25)
        Me.mskPC_ENCARGO_SOCIAL_ESTIMADO.TabIndex = 33
        Me.mskPC_ENCARGO_SOCIAL_ESTIMADO.Visible = False
        '
        'mskPC_BDI_ESTIMADO
        '
        Me.mskPC_BDI_ESTIMADO.Alignment = SUControls.SUMaskAlignment.sumLeft
        Me.mskPC_BDI_ESTIMADO.Caption = "% de BDI:"
        Me.mskPC_BDI_ESTIMADO.ConsiderNullAsZero = False
        Me.mskPC_BDI_ESTIMADO.DataType = SUControls.SUMaskDataType.sudtNumeric
        Me.mskPC_BDI_ESTIMADO.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskPC_BDI_ESTIMADO.KeyPreview = True
        Me.mskPC_BDI_ESTIMADO.Location = New System.Drawing.Point(320, 208)
        Me.mskPC_BDI_ESTIMADO.Mask = "##0,00"
        Me.mskPC_BDI_ESTIMADO.Name = "mskPC_BDI_ESTIMADO"
        Me.mskPC_BDI_ESTIMADO.Size = New System.Drawing.Size(127, 25)
        Me.mskPC_BDI_ESTIMADO.TabIndex = 32
        Me.mskPC_BDI_ESTIMADO.Visible = False
        '
        'mskDT_REFERENCIA_VALOR_ESTIMADO
        '
        Me.mskDT_REFERENCIA_VALOR_ESTIMADO.Caption = "Data de Referência:"
        Me.mskDT_REFERENCIA_VALOR_ESTIMADO.ConsiderNullAsZero = False
        Me.mskDT_REFERENCIA_VALOR_ESTIMADO.DataType = SUControls.SUMaskDataType.sdtDate
        Me.mskDT_REFERENCIA_VALOR_ESTIMADO.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDT_REFERENCIA_VALOR_ESTIMADO.KeyPreview = True
        Me.mskDT_REFERENCIA_VALOR_ESTIMADO.Location = New System.Drawing.Point(8, 208)
        Me.mskDT_REFERENCIA_VALOR_ESTIMADO.Mask = "DD/MM/YYYY"
        Me.mskDT_REFERENCIA_VALOR_ESTIMADO.Name = "mskDT_REFERENCIA_VALOR_ESTIMADO"
        Me.mskDT_REFERENCIA_VALOR_ESTIMADO.Size = New System.Drawing.Size(193, 25)
        Me.mskDT_REFERENCIA_VALOR_ESTIMADO.TabIndex = 31
        Me.mskDT_REFERENCIA_VALOR_ESTIMADO.Version = SUControls.SUMaskButton.sbtCalendar
        Me.mskDT_REFERENCIA_VALOR_ESTIMADO.Visible = False
        '
        'fbnCadastroProduto
        '
        Me.fbnCadastroProduto.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.fbnCadastroProduto.FlatAppearance.BorderSize = 0
        Me.fbnCadastroProduto.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.fbnCadastroProduto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fbnCadastroProduto.Image = CType(resources.GetObject("fbnCadastroProduto.Image"), System.Drawing.Image)
        Me.fbnCadastroProduto.Location = New System.Drawing.Point(180, 48)
        Me.fbnCadastroProduto.Name = "fbnCadastroProduto"
        Me.fbnCadastroProduto.Picture = CType(resources.GetObject("fbnCadastroProduto.Picture"), System.Drawing.Image)
        Me.fbnCadastroProduto.Size = New System.Drawing.Size(17, 17)
        Me.fbnCadastroProduto.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.fbnCadastroProduto.TabIndex = 13
        Me.fbnCadastroProduto.TabStop = False
        Me.fbnCadastroProduto.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.fbnCadastroProduto, "Cadastro de Produto")
        Me.fbnCadastroProduto.UseVisualStyleBackColor = False
        '
        'fbnExcluirLote
        '
        Me.fbnExcluirLote.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.fbnExcluirLote.FlatAppearance.BorderSize = 0
        Me.fbnExcluirLote.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.fbnExcluirLote.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fbnExcluirLote.Image = CType(resources.GetObject("fbnExcluirLote.Image"), System.Drawing.Image)
        Me.fbnExcluirLote.Location = New System.Drawing.Point(180, 2)
        Me.fbnExcluirLote.Name = "fbnExcluirLote"
        Me.fbnExcluirLote.Picture = CType(resources.GetObject("fbnExcluirLote.Picture"), System.Drawing.Image)
        Me.fbnExcluirLote.Size = New System.Drawing.Size(17, 17)
        Me.fbnExcluirLote.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.fbnExcluirLote.TabIndex = 5
        Me.fbnExcluirLote.TabStop = False
        Me.fbnExcluirLote.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.fbnExcluirLote, "Excluir Lote")
        Me.fbnExcluirLote.UseVisualStyleBackColor = False
        '
        'fbnExcluirLoteItem
        '
        Me.fbnExcluirLoteItem.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.fbnExcluirLoteItem.FlatAppearance.BorderSize = 0
        Me.fbnExcluirLoteItem.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.fbnExcluirLoteItem.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fbnExcluirLoteItem.Image = CType(resources.GetObject("fbnExcluirLoteItem.Image"), System.Drawing.Image)
        Me.fbnExcluirLoteItem.Location = New System.Drawing.Point(180, 24)
        Me.fbnExcluirLoteItem.Name = "fbnExcluirLoteItem"
        Me.fbnExcluirLoteItem.Picture = CType(resources.GetObject("fbnExcluirLoteItem.Picture"), System.Drawing.Image)
        Me.fbnExcluirLoteItem.Size = New System.Drawing.Size(17, 17)
        Me.fbnExcluirLoteItem.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.fbnExcluirLoteItem.TabIndex = 9
        Me.fbnExcluirLoteItem.TabStop = False
        Me.fbnExcluirLoteItem.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.fbnExcluirLoteItem, "Excluir Item")
        Me.fbnExcluirLoteItem.UseVisualStyleBackColor = False
        '
        'cboTipoQuantidade
        '
        Me.cboTipoQuantidade.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTipoQuantidade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboTipoQuantidade.ItemDataValues = "Mensal\r0\rVigência\ do\ Credenciamento\r0"
        Me.cboTipoQuantidade.Location = New System.Drawing.Point(112, 158)
        Me.cboTipoQuantidade.Name = "cboTipoQuantidade"
        Me.cboTipoQuantidade.Size = New System.Drawing.Size(163, 24)
        Me.cboTipoQuantidade.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboTipoQuantidade.TabIndex = 24
        Me.cboTipoQuantidade.Visible = False
        '
        'cboTipoEntrega
        '
        Me.cboTipoEntrega.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTipoEntrega.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboTipoEntrega.Location = New System.Drawing.Point(559, 184)
        Me.cboTipoEntrega.Name = "cboTipoEntrega"
        Me.cboTipoEntrega.Size = New System.Drawing.Size(100, 24)
        Me.cboTipoEntrega.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboTipoEntrega.TabIndex = 30
        '
        'txtLimiteLote
        '
        Me.txtLimiteLote.Alignment = SUControls.SUMaskAlignment.sumLeft
        Me.txtLimiteLote.Caption = "Limite Lance:"
        Me.txtLimiteLote.DataType = SUControls.SUMaskDataType.sudtNumeric
        Me.txtLimiteLote.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtLimiteLote.HelpContextID = 16
        Me.txtLimiteLote.KeyPreview = True
        Me.txtLimiteLote.Location = New System.Drawing.Point(385, 2)
        Me.txtLimiteLote.Mask = "######0,0000"
        Me.txtLimiteLote.Name = "txtLimiteLote"
        Me.txtLimiteLote.Scrollbars = SUControls.SUMaskScrollbars.sthNone
        Me.txtLimiteLote.Size = New System.Drawing.Size(144, 25)
        Me.txtLimiteLote.TabIndex = 7
        Me.txtLimiteLote.Visible = False
        '
        'txtqtItemObjeto
        '
        Me.txtqtItemObjeto.Alignment = SUControls.SUMaskAlignment.sumLeft
        Me.txtqtItemObjeto.Caption = "Quantidade:"
        Me.txtqtItemObjeto.ConsiderNullAsZero = False
        Me.txtqtItemObjeto.DataType = SUControls.SUMaskDataType.sudtNumeric
        Me.txtqtItemObjeto.DescriptionLength = 15
        Me.txtqtItemObjeto.DisableCaptionDescription = False
        Me.txtqtItemObjeto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtqtItemObjeto.KeyPreview = True
        Me.txtqtItemObjeto.Location = New System.Drawing.Point(44, 134)
        Me.txtqtItemObjeto.Mask = "#######0,00"
        Me.txtqtItemObjeto.Name = "txtqtItemObjeto"
        Me.txtqtItemObjeto.Scrollbars = SUControls.SUMaskScrollbars.sthNone
        Me.txtqtItemObjeto.Size = New System.Drawing.Size(318, 25)
        Me.txtqtItemObjeto.TabIndex = 21
        '
        'txtdsItemObjeto
        '
        Me.txtdsItemObjeto.Caption = "Complemento:"
        Me.txtdsItemObjeto.ConsiderNullAsZero = False
        Me.txtdsItemObjeto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtdsItemObjeto.KeyPreview = True
        Me.txtdsItemObjeto.Location = New System.Drawing.Point(36, 96)
        Me.txtdsItemObjeto.MaxLength = 600
        Me.txtdsItemObjeto.MultiLine = True
        Me.txtdsItemObjeto.Name = "txtdsItemObjeto"
        Me.txtdsItemObjeto.Size = New System.Drawing.Size(623, 37)
        Me.txtdsItemObjeto.TabIndex = 20
        '
        'txtvlCotacaoItem
        '
        Me.txtvlCotacaoItem.Alignment = SUControls.SUMaskAlignment.sumLeft
        Me.txtvlCotacaoItem.Caption = "Cotação:"
        Me.txtvlCotacaoItem.DataType = SUControls.SUMaskDataType.sudtNumeric
        Me.txtvlCotacaoItem.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtvlCotacaoItem.KeyPreview = True
        Me.txtvlCotacaoItem.Location = New System.Drawing.Point(60, 184)
        Me.txtvlCotacaoItem.Mask = "##########0,0000"
        Me.txtvlCotacaoItem.Name = "txtvlCotacaoItem"
        Me.txtvlCotacaoItem.Scrollbars = SUControls.SUMaskScrollbars.sthNone
        Me.txtvlCotacaoItem.Size = New System.Drawing.Size(161, 25)
        Me.txtvlCotacaoItem.TabIndex = 27
        '
        'msknrItem
        '
        Me.msknrItem.Alignment = SUControls.SUMaskAlignment.sumLeft
        Me.msknrItem.Caption = "Número do Item:"
        Me.msknrItem.ConsiderNullAsZero = False
        Me.msknrItem.DataType = SUControls.SUMaskDataType.sudtNumeric
        Me.msknrItem.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.msknrItem.HelpButton = True
        Me.msknrItem.KeyPreview = True
        Me.msknrItem.Location = New System.Drawing.Point(24, 24)
        Me.msknrItem.Mask = "####"
        Me.msknrItem.Name = "msknrItem"
        Me.msknrItem.Scrollbars = SUControls.SUMaskScrollbars.sthNone
        Me.msknrItem.Size = New System.Drawing.Size(149, 25)
        Me.msknrItem.TabIndex = 8
        '
        'txtdaUnidadeProduto
        '
        Me.txtdaUnidadeProduto.Caption = "Unidade:"
        Me.txtdaUnidadeProduto.ConsiderNullAsZero = False
        Me.txtdaUnidadeProduto.Enabled = False
        Me.txtdaUnidadeProduto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtdaUnidadeProduto.HelpContextID = 12
        Me.txtdaUnidadeProduto.KeyPreview = True
        Me.txtdaUnidadeProduto.Location = New System.Drawing.Point(60, 72)
        Me.txtdaUnidadeProduto.MaxLength = 3
        Me.txtdaUnidadeProduto.Name = "txtdaUnidadeProduto"
        Me.txtdaUnidadeProduto.Size = New System.Drawing.Size(85, 25)
        Me.txtdaUnidadeProduto.TabIndex = 19
        '
        'mskLote
        '
        Me.mskLote.Alignment = SUControls.SUMaskAlignment.sumLeft
        Me.mskLote.Caption = "Lote:"
        Me.mskLote.ConsiderNullAsZero = False
        Me.mskLote.DataType = SUControls.SUMaskDataType.sudtNumeric
        Me.mskLote.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskLote.HelpButton = True
        Me.mskLote.KeyPreview = True
        Me.mskLote.Location = New System.Drawing.Point(80, 2)
        Me.mskLote.Mask = "###0"
        Me.mskLote.Name = "mskLote"
        Me.mskLote.Scrollbars = SUControls.SUMaskScrollbars.sthNone
        Me.mskLote.Size = New System.Drawing.Size(92, 25)
        Me.mskLote.TabIndex = 4
        '
        'mskcdProduto
        '
        Me.mskcdProduto.Alignment = SUControls.SUMaskAlignment.sumLeft
        Me.mskcdProduto.Caption = "Produto:"
        Me.mskcdProduto.ConsiderNullAsZero = False
        Me.mskcdProduto.DataType = SUControls.SUMaskDataType.sudtNumeric
        Me.mskcdProduto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdProduto.HelpButton = True
        Me.mskcdProduto.KeyPreview = True
        Me.mskcdProduto.Location = New System.Drawing.Point(64, 49)
        Me.mskcdProduto.Mask = "######"
        Me.mskcdProduto.Name = "mskcdProduto"
        Me.mskcdProduto.Scrollbars = SUControls.SUMaskScrollbars.sthNone
        Me.mskcdProduto.Size = New System.Drawing.Size(112, 25)
        Me.mskcdProduto.TabIndex = 12
        '
        'txtqtMinima
        '
        Me.txtqtMinima.Alignment = SUControls.SUMaskAlignment.sumLeft
        Me.txtqtMinima.Caption = "Quantidade Mínima para Cotação:"
        Me.txtqtMinima.DataType = SUControls.SUMaskDataType.sudtNumeric
        Me.txtqtMinima.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtqtMinima.KeyPreview = True
        Me.txtqtMinima.Location = New System.Drawing.Point(388, 134)
        Me.txtqtMinima.Mask = "##########0,00"
        Me.txtqtMinima.Name = "txtqtMinima"
        Me.txtqtMinima.Scrollbars = SUControls.SUMaskScrollbars.sthNone
        Me.txtqtMinima.Size = New System.Drawing.Size(271, 25)
        Me.txtqtMinima.TabIndex = 22
        '
        'txtLimiteLance
        '
        Me.txtLimiteLance.Alignment = SUControls.SUMaskAlignment.sumLeft
        Me.txtLimiteLance.Caption = "Limite Lance:"
        Me.txtLimiteLance.DataType = SUControls.SUMaskDataType.sudtNumeric
        Me.txtLimiteLance.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtLimiteLance.KeyPreview = True
        Me.txtLimiteLance.Location = New System.Drawing.Point(304, 184)
        Me.txtLimiteLance.Mask = "######0,0000"
        Me.txtLimiteLance.Name = "txtLimiteLance"
        Me.txtLimiteLance.Scrollbars = SUControls.SUMaskScrollbars.sthNone
        Me.txtLimiteLance.Size = New System.Drawing.Size(143, 25)
        Me.txtLimiteLance.TabIndex = 28
        Me.txtLimiteLance.Visible = False
        '
        'mskQtdMinima
        '
        Me.mskQtdMinima.Alignment = SUControls.SUMaskAlignment.sumLeft
        Me.mskQtdMinima.Caption = "Quant. Mínima:"
        Me.mskQtdMinima.ConsiderNullAsZero = False
        Me.mskQtdMinima.DataType = SUControls.SUMaskDataType.sudtNumeric
        Me.mskQtdMinima.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskQtdMinima.KeyPreview = True
        Me.mskQtdMinima.Location = New System.Drawing.Point(292, 158)
        Me.mskQtdMinima.Mask = "##########0,00"
        Me.mskQtdMinima.Name = "mskQtdMinima"
        Me.mskQtdMinima.Size = New System.Drawing.Size(177, 25)
        Me.mskQtdMinima.TabIndex = 25
        Me.mskQtdMinima.Visible = False
        '
        'mskQtdMaxima
        '
        Me.mskQtdMaxima.Alignment = SUControls.SUMaskAlignment.sumLeft
        Me.mskQtdMaxima.Caption = "Quant. Máxima:"
        Me.mskQtdMaxima.ConsiderNullAsZero = False
        Me.mskQtdMaxima.DataType = SUControls.SUMaskDataType.sudtNumeric
        Me.mskQtdMaxima.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskQtdMaxima.KeyPreview = True
        Me.mskQtdMaxima.Location = New System.Drawing.Point(496, 158)
        Me.mskQtdMaxima.Mask = "##########0,00"
        Me.mskQtdMaxima.Name = "mskQtdMaxima"
        Me.mskQtdMaxima.Size = New System.Drawing.Size(163, 25)
        Me.mskQtdMaxima.TabIndex = 26
        Me.mskQtdMaxima.Visible = False
        '
        'msksldQuantidade
        '
        Me.msksldQuantidade.Alignment = SUControls.SUMaskAlignment.sumLeft
        Me.msksldQuantidade.Caption = "Saldo do Produto:"
        Me.msksldQuantidade.ConsiderNullAsZero = False
        Me.msksldQuantidade.DataType = SUControls.SUMaskDataType.sudtNumeric
        Me.msksldQuantidade.Enabled = False
        Me.msksldQuantidade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.msksldQuantidade.KeyPreview = True
        Me.msksldQuantidade.Location = New System.Drawing.Point(454, 71)
        Me.msksldQuantidade.Mask = "#######0,00"
        Me.msksldQuantidade.Name = "msksldQuantidade"
        Me.msksldQuantidade.Scrollbars = SUControls.SUMaskScrollbars.sthNone
        Me.msksldQuantidade.Size = New System.Drawing.Size(205, 25)
        Me.msksldQuantidade.TabIndex = 60
        '
        'lblinLC123_06
        '
        Me.lblinLC123_06.BackColor = System.Drawing.SystemColors.Control
        Me.lblinLC123_06.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblinLC123_06.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblinLC123_06.Location = New System.Drawing.Point(371, 28)
        Me.lblinLC123_06.Name = "lblinLC123_06"
        Me.lblinLC123_06.Size = New System.Drawing.Size(109, 13)
        Me.lblinLC123_06.TabIndex = 10
        Me.lblinLC123_06.Text = "Item Exc. ME/EPP:"
        Me.lblinLC123_06.Visible = False
        '
        'lblFK_FONTE_REFERENCIA
        '
        Me.lblFK_FONTE_REFERENCIA.AutoSize = True
        Me.lblFK_FONTE_REFERENCIA.BackColor = System.Drawing.SystemColors.Control
        Me.lblFK_FONTE_REFERENCIA.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFK_FONTE_REFERENCIA.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblFK_FONTE_REFERENCIA.Location = New System.Drawing.Point(3, 235)
        Me.lblFK_FONTE_REFERENCIA.Name = "lblFK_FONTE_REFERENCIA"
        Me.lblFK_FONTE_REFERENCIA.Size = New System.Drawing.Size(141, 17)
        Me.lblFK_FONTE_REFERENCIA.TabIndex = 34
        Me.lblFK_FONTE_REFERENCIA.Text = "Fonte de Referência:"
        Me.lblFK_FONTE_REFERENCIA.Visible = False
        '
        'lblTipoQuantidade
        '
        Me.lblTipoQuantidade.BackColor = System.Drawing.SystemColors.Control
        Me.lblTipoQuantidade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTipoQuantidade.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTipoQuantidade.Location = New System.Drawing.Point(31, 161)
        Me.lblTipoQuantidade.Name = "lblTipoQuantidade"
        Me.lblTipoQuantidade.Size = New System.Drawing.Size(81, 13)
        Me.lblTipoQuantidade.TabIndex = 23
        Me.lblTipoQuantidade.Text = "Tipo da Quant.:"
        Me.ToolTip1.SetToolTip(Me.lblTipoQuantidade, "Tipo da Quantidade")
        Me.lblTipoQuantidade.Visible = False
        '
        'lbldsProduto
        '
        Me.lbldsProduto.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lbldsProduto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbldsProduto.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbldsProduto.Location = New System.Drawing.Point(202, 48)
        Me.lbldsProduto.Name = "lbldsProduto"
        Me.lbldsProduto.Size = New System.Drawing.Size(457, 39)
        Me.lbldsProduto.TabIndex = 18
        '
        'lblTipoEntrega
        '
        Me.lblTipoEntrega.BackColor = System.Drawing.SystemColors.Control
        Me.lblTipoEntrega.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTipoEntrega.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTipoEntrega.Location = New System.Drawing.Point(466, 186)
        Me.lblTipoEntrega.Name = "lblTipoEntrega"
        Me.lblTipoEntrega.Size = New System.Drawing.Size(87, 17)
        Me.lblTipoEntrega.TabIndex = 29
        Me.lblTipoEntrega.Text = "Tipo de Entrega:"
        '
        'spLoteExpandido
        '
        Me.spLoteExpandido.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.spLoteExpandido.Controls.Add(Me.mskLoteExpandido)
        Me.spLoteExpandido.Location = New System.Drawing.Point(678, 33)
        Me.spLoteExpandido.Name = "spLoteExpandido"
        Me.spLoteExpandido.Size = New System.Drawing.Size(663, 91)
        Me.spLoteExpandido.TabIndex = 58
        Me.spLoteExpandido.Visible = False
        '
        'mskLoteExpandido
        '
        Me.mskLoteExpandido.Caption = "Nome do Lote:"
        Me.mskLoteExpandido.ConsiderNullAsZero = False
        Me.mskLoteExpandido.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskLoteExpandido.KeyPreview = True
        Me.mskLoteExpandido.Location = New System.Drawing.Point(11, 21)
        Me.mskLoteExpandido.MaxLength = 60
        Me.mskLoteExpandido.MultiLine = True
        Me.mskLoteExpandido.Name = "mskLoteExpandido"
        Me.mskLoteExpandido.Size = New System.Drawing.Size(621, 52)
        Me.mskLoteExpandido.TabIndex = 61
        '
        'fraItensGrid
        '
        Me.fraItensGrid.BackColor = System.Drawing.SystemColors.Control
        Me.fraItensGrid.Controls.Add(Me.trgItens)
        Me.fraItensGrid.Controls.Add(Me.lblVlTotalItensEdital)
        Me.fraItensGrid.Controls.Add(Me.lblTotalItensEdital)
        Me.fraItensGrid.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraItensGrid.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraItensGrid.Location = New System.Drawing.Point(3, 33)
        Me.fraItensGrid.Name = "fraItensGrid"
        Me.fraItensGrid.Size = New System.Drawing.Size(666, 217)
        Me.fraItensGrid.TabIndex = 1
        Me.fraItensGrid.Visible = False
        '
        'trgItens
        '
        Me.trgItens.AutoRedraw = True
        Me.trgItens.ExitMode = SUControls.SUGridSelectionExitMode.sgeSelection
        Me.trgItens.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgItens.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgItens.Header = "Itens do Edital"
        Me.trgItens.KeyPreview = True
        SuGridColumn5.Alignment = SUControls.SUGridAlignment.Center
        SuGridColumn5.DataType = SUControls.SUGridColumnDataType.Numeric
        SuGridColumn5.Header = "Lote"
        SuGridColumn5.HeaderAlign = SUControls.SUGridAlignment.Center
        SuGridColumn5.Length = 0
        SuGridColumn5.Mask = "####0"
        SuGridColumn5.Scrollbar = SUControls.SUGridScrollBar.sthNone
        SuGridColumn5.VListStyle = 0
        SuGridColumn5.Width = 4
        SuGridColumn5.ZeroIsValid = False
        SuGridColumn6.Alignment = SUControls.SUGridAlignment.Center
        SuGridColumn6.DataType = SUControls.SUGridColumnDataType.Numeric
        SuGridColumn6.Header = "Item"
        SuGridColumn6.HeaderAlign = SUControls.SUGridAlignment.Center
        SuGridColumn6.Length = 0
        SuGridColumn6.Mask = "####"
        SuGridColumn6.Scrollbar = SUControls.SUGridScrollBar.sthNone
        SuGridColumn6.VListStyle = 0
        SuGridColumn6.Width = 4
        SuGridColumn6.ZeroIsValid = False
        SuGridColumn74.Alignment = SUControls.SUGridAlignment.Center
        SuGridColumn74.DataType = SUControls.SUGridColumnDataType.Numeric
        SuGridColumn74.Header = "Produto"
        SuGridColumn74.HeaderAlign = SUControls.SUGridAlignment.Center
        SuGridColumn74.Length = 0
        SuGridColumn74.Mask = "####"
        SuGridColumn74.Scrollbar = SUControls.SUGridScrollBar.sthNone
        SuGridColumn74.VListStyle = 0
        SuGridColumn74.Width = 7
        SuGridColumn74.ZeroIsValid = False
        SuGridColumn76.Alignment = SUControls.SUGridAlignment.Left
        SuGridColumn76.FetchAttributes = True
        SuGridColumn76.Header = "Descrição"
        SuGridColumn76.HeaderAlign = SUControls.SUGridAlignment.Left
        SuGridColumn76.Mask = "&&&&&"
        SuGridColumn76.Scrollbar = SUControls.SUGridScrollBar.sthNone
        SuGridColumn76.VListStyle = 0
        SuGridColumn76.Width = 40
        SuGridColumn76.ZeroIsValid = False
        SuGridColumn4.Alignment = SUControls.SUGridAlignment.Left
        SuGridColumn4.Header = "Unid."
        SuGridColumn4.HeaderAlign = SUControls.SUGridAlignment.Left
        SuGridColumn4.Mask = "&&&&&"
        SuGridColumn4.Scrollbar = SUControls.SUGridScrollBar.sthNone
        SuGridColumn4.VListStyle = 0
        SuGridColumn4.Width = 5
        SuGridColumn4.ZeroIsValid = False
        SuGridColumn8.Alignment = SUControls.SUGridAlignment.Center
        SuGridColumn8.DataType = SUControls.SUGridColumnDataType.Numeric
        SuGridColumn8.Header = "Quantidade"
        SuGridColumn8.HeaderAlign = SUControls.SUGridAlignment.Center
        SuGridColumn8.Length = 0
        SuGridColumn8.Mask = "########0.00"
        SuGridColumn8.Scrollbar = SUControls.SUGridScrollBar.sthNone
        SuGridColumn8.VListStyle = 0
        SuGridColumn8.Width = 12
        SuGridColumn8.ZeroIsValid = False
        SuGridColumn12.Alignment = SUControls.SUGridAlignment.Center
        SuGridColumn12.DataType = SUControls.SUGridColumnDataType.Numeric
        SuGridColumn12.Header = "Cotação"
        SuGridColumn12.HeaderAlign = SUControls.SUGridAlignment.Center
        SuGridColumn12.Length = 0
        SuGridColumn12.Mask = "###,###,##0.0000"
        SuGridColumn12.Scrollbar = SUControls.SUGridScrollBar.sthNone
        SuGridColumn12.VListStyle = 0
        SuGridColumn12.Width = 12
        SuGridColumn12.ZeroIsValid = False
        SuGridColumn13.Alignment = SUControls.SUGridAlignment.Center
        SuGridColumn13.DataType = SUControls.SUGridColumnDataType.Numeric
        SuGridColumn13.Header = "Total"
        SuGridColumn13.HeaderAlign = SUControls.SUGridAlignment.Center
        SuGridColumn13.Length = 0
        SuGridColumn13.Mask = "###,###,##0.00"
        SuGridColumn13.Scrollbar = SUControls.SUGridScrollBar.sthNone
        SuGridColumn13.VListStyle = 0
        SuGridColumn13.Width = 10
        SuGridColumn13.ZeroIsValid = False
        SuGridLayout1.Columns.Add(SuGridColumn5)
        SuGridLayout1.Columns.Add(SuGridColumn6)
        SuGridLayout1.Columns.Add(SuGridColumn74)
        SuGridLayout1.Columns.Add(SuGridColumn76)
        SuGridLayout1.Columns.Add(SuGridColumn4)
        SuGridLayout1.Columns.Add(SuGridColumn8)
        SuGridLayout1.Columns.Add(SuGridColumn12)
        SuGridLayout1.Columns.Add(SuGridColumn13)
        Me.trgItens.Layouts.Add(SuGridLayout1)
        Me.trgItens.Location = New System.Drawing.Point(1, 0)
        Me.trgItens.Name = "trgItens"
        Me.trgItens.Size = New System.Drawing.Size(658, 196)
        Me.trgItens.TabIndex = 2
        Me.trgItens.UserLayout = False
        '
        'lblVlTotalItensEdital
        '
        Me.lblVlTotalItensEdital.BackColor = System.Drawing.SystemColors.Control
        Me.lblVlTotalItensEdital.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVlTotalItensEdital.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblVlTotalItensEdital.Location = New System.Drawing.Point(526, 202)
        Me.lblVlTotalItensEdital.Name = "lblVlTotalItensEdital"
        Me.lblVlTotalItensEdital.Size = New System.Drawing.Size(129, 13)
        Me.lblVlTotalItensEdital.TabIndex = 56
        Me.lblVlTotalItensEdital.Text = "0,00"
        Me.lblVlTotalItensEdital.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblTotalItensEdital
        '
        Me.lblTotalItensEdital.BackColor = System.Drawing.SystemColors.Control
        Me.lblTotalItensEdital.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTotalItensEdital.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTotalItensEdital.Location = New System.Drawing.Point(430, 202)
        Me.lblTotalItensEdital.Name = "lblTotalItensEdital"
        Me.lblTotalItensEdital.Size = New System.Drawing.Size(89, 14)
        Me.lblTotalItensEdital.TabIndex = 55
        Me.lblTotalItensEdital.Text = "Total:"
        Me.lblTotalItensEdital.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'fraTipoObraServico
        '
        Me.fraTipoObraServico.BackColor = System.Drawing.SystemColors.Control
        Me.fraTipoObraServico.Controls.Add(Me.cmdFechaTipoObra)
        Me.fraTipoObraServico.Controls.Add(Me.treeTipoObra)
        Me.fraTipoObraServico.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraTipoObraServico.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraTipoObraServico.Location = New System.Drawing.Point(700, 277)
        Me.fraTipoObraServico.Name = "fraTipoObraServico"
        Me.fraTipoObraServico.Size = New System.Drawing.Size(641, 297)
        Me.fraTipoObraServico.TabIndex = 57
        Me.fraTipoObraServico.TabStop = False
        Me.fraTipoObraServico.Text = "Tipo de Obra ou Serviço de Engenharia"
        Me.fraTipoObraServico.Visible = False
        '
        'cmdFechaTipoObra
        '
        Me.cmdFechaTipoObra.BackColor = System.Drawing.SystemColors.Control
        Me.cmdFechaTipoObra.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdFechaTipoObra.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdFechaTipoObra.Image = CType(resources.GetObject("cmdFechaTipoObra.Image"), System.Drawing.Image)
        Me.cmdFechaTipoObra.Location = New System.Drawing.Point(624, 2)
        Me.cmdFechaTipoObra.Name = "cmdFechaTipoObra"
        Me.cmdFechaTipoObra.Picture = CType(resources.GetObject("cmdFechaTipoObra.Picture"), System.Drawing.Image)
        Me.cmdFechaTipoObra.Size = New System.Drawing.Size(16, 16)
        Me.cmdFechaTipoObra.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdFechaTipoObra.TabIndex = 59
        Me.cmdFechaTipoObra.UseMaskColor = True
        Me.cmdFechaTipoObra.UseVisualStyleBackColor = False
        '
        'treeTipoObra
        '
        Me.treeTipoObra.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.treeTipoObra.FullRowSelect = True
        Me.treeTipoObra.Indent = 38
        Me.treeTipoObra.LabelEdit = VBLibrary.MSComctlLib.LabelEditConstants.tvwAutomatic
        Me.treeTipoObra.Location = New System.Drawing.Point(5, 16)
        Me.treeTipoObra.Name = "treeTipoObra"
        Me.treeTipoObra.ShowRootLines = False
        Me.treeTipoObra.Size = New System.Drawing.Size(625, 273)
        Me.treeTipoObra.TabIndex = 58
        '
        'frmDigitacaoItens
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(675, 623)
        Me.Controls.Add(Me.spLoteExpandido)
        Me.Controls.Add(Me.fraItens)
        Me.Controls.Add(Me.fraItensGrid)
        Me.Controls.Add(Me.fraDespesaGrid)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.fbnVisualiza3)
        Me.Controls.Add(Me.fbnVisualiza2)
        Me.Controls.Add(Me.fbnVisualiza1)
        Me.Controls.Add(Me.fraTipoObraServico)
        Me.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.HelpContextID = 990330000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(202, 156)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.MinButton = False
        Me.MinimizeBox = False
        Me.Name = "frmDigitacaoItens"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Digitação de Itens"
        CType(Me.imlImagens, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imlBotaoSelecao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraDespesaGrid.ResumeLayout(False)
        Me.fraDespesaGrid.PerformLayout()
        CType(Me.trgItemDespesa, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraTotais.ResumeLayout(False)
        Me.fraTotais.PerformLayout()
        CType(Me.imgTotaisItemXDespesa, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgTpExecucao, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraItens.ResumeLayout(False)
        Me.fraItens.PerformLayout()
        CType(Me.mskNR_SEQUENCIA_PLANILHA_ORCAMENTARIA, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tabAudesp, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabAudesp.ResumeLayout(False)
        Me.tabAudesp_TabPage0.ResumeLayout(False)
        CType(Me.mskDS_LATITUDE, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDS_LONGITUDE, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDS_LOCAL_OBRA_SERVICO, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabAudesp_TabPage1.ResumeLayout(False)
        CType(Me.mskCD_REGIME_CONTRATACAO, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraMenu.ResumeLayout(False)
        CType(Me.txtNmLote, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCD_FONTE_REFERENCIA, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskPC_ENCARGO_SOCIAL_ESTIMADO, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskPC_BDI_ESTIMADO, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDT_REFERENCIA_VALOR_ESTIMADO, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtLimiteLote, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtqtItemObjeto, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtdsItemObjeto, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtvlCotacaoItem, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.msknrItem, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtdaUnidadeProduto, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskLote, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdProduto, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtqtMinima, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtLimiteLance, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskQtdMinima, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskQtdMaxima, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.msksldQuantidade, System.ComponentModel.ISupportInitialize).EndInit()
        Me.spLoteExpandido.ResumeLayout(False)
        CType(Me.mskLoteExpandido, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraItensGrid.ResumeLayout(False)
        CType(Me.trgItens, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraTipoObraServico.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
