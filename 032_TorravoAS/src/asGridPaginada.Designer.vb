Partial Class asGridPaginada
    Inherits SUControls.SUUserControl

    'NOTA: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(asGridPaginada))
        Dim SUGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Me.imlEstilo1 = New SUControls.SUImageList()
        Me.imlEstilo1_Control = New System.Windows.Forms.ImageList(Me.components)
        Me.imlEstilo2 = New SUControls.SUImageList()
        Me.imlEstilo2_Control = New System.Windows.Forms.ImageList(Me.components)
        Me.imlImagensColuna = New SUControls.SUImageList()
        Me.imlImagensColuna_Control = New System.Windows.Forms.ImageList(Me.components)
        Me.imlEstilo3 = New SUControls.SUImageList()
        Me.imlEstilo3_Control = New System.Windows.Forms.ImageList(Me.components)
        Me.imlEstilo4 = New SUControls.SUImageList()
        Me.imlEstilo4_Control = New System.Windows.Forms.ImageList(Me.components)
        Me.imlPrincipal = New SUControls.SUImageList()
        Me.imlPrincipal_Control = New System.Windows.Forms.ImageList(Me.components)
        Me.imlEstilo5 = New SUControls.SUImageList()
        Me.imlEstilo5_Control = New System.Windows.Forms.ImageList(Me.components)
        Me.imlEstilo6 = New SUControls.SUImageList()
        Me.imlEstilo6_Control = New System.Windows.Forms.ImageList(Me.components)
        Me.fraTeclasAtalho = New SUControls.SUFrame()
        Me.ofbFechaTeclasAtalho = New SUControls.SUFocusButton()
        Me.mskTeclasAtalho = New SUControls.SUMask()
        Me.timTamanhoColuna = New SUControls.SUTimer(Me.components)
        Me.timPaginacao = New SUControls.SUTimer(Me.components)
        Me.fraTempo = New SUControls.SUFrame()
        Me.ofbFechaTempo = New SUControls.SUFocusButton()
        Me.mskTempo = New SUControls.SUMask()
        Me.fraMensagem = New SUControls.SUFrameNoBorder()
        Me.pbMensagem = New SUControls.SUProgressBar()
        Me.lblMensagem = New SUControls.SULabel()
        Me.shaMensagem = New SUControls.SUShape()
        Me.fraExibeFiltro = New SUControls.SUFrameNoBorder()
        Me.ofbExibeFiltro = New SUControls.SUFocusButton()
        Me.lblExibeFiltro = New SUControls.SULabel()
        Me.fraMenu = New SUControls.SUFrameNoBorder()
        Me.ofbTeclasAtalho = New SUControls.SUFocuslessButton()
        Me.ofbAumentaTamanho = New SUControls.SUFocusButton()
        Me.mskTamanhoColuna = New SUControls.SUMask()
        Me.ofbClassificacaoCrescente = New SUControls.SUFocusButton()
        Me.ofbClassificacaoDecrescente = New SUControls.SUFocusButton()
        Me.ofbFechaMenu = New SUControls.SUFocusButton()
        Me.ofbDiminuiTamanho = New SUControls.SUFocusButton()
        Me.imgTamanhoColuna = New SUControls.SUImage()
        Me.lblTamanhoColuna = New SUControls.SULabel()
        Me.linSeparador3 = New SUControls.SULine()
        Me.linSeparador2 = New SUControls.SULine()
        Me.linSeparador = New SUControls.SULine()
        Me.shaMenu = New SUControls.SUShape()
        Me.trgDados = New SUControls.SUGrid()
        Me.fraNavegacao = New SUControls.SUFrameNoBorder()
        Me.fraBotoes = New SUControls.SUFrameNoBorder()
        Me.mskPagina = New SUControls.SUMask()
        Me.ofbPrimeiro = New SUControls.SUFocusButton()
        Me.ofbAnterior = New SUControls.SUFocusButton()
        Me.ofbProximo = New SUControls.SUFocusButton()
        Me.ofbUltimo = New SUControls.SUFocusButton()
        Me.lblNumeroPaginas = New SUControls.SULabel()
        Me.lblDe = New SUControls.SULabel()
        Me.fraTotalItens = New SUControls.SUFrameNoBorder()
        Me.lblValorTotal = New SUControls.SULabel()
        Me.lblTotal = New SUControls.SULabel()
        Me.lblTotalRegistros = New SUControls.SULabel()
        Me.shaNavegacao = New SUControls.SUShape()
        Me.fraFiltro = New SUControls.SUFrameNoBorder()
        Me.picTipoCampo = New SUControls.SUPictureBox()
        Me.cboOperador = New SUControls.SUComboBox()
        Me.cboCampos = New SUControls.SUComboBox()
        Me.ofbLimpaFiltro = New SUControls.SUFocusButton()
        Me.mskFiltro = New SUControls.SUMask()
        Me.ofbOcultaFiltro = New SUControls.SUFocusButton()
        Me.fraBotoesPersonalizados = New SUControls.SUFrameNoBorder()
        Me.ofbConsultaEstendida = New SUControls.SUFocusButton()
        Me.ofbCadastraNovo_000 = New SUControls.SUFocusButton()
        Me.linSeparadorFiltro = New SUControls.SULine()
        Me.shaPrincipal = New SUControls.SUShape()
        CType(Me.imlEstilo1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imlEstilo2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imlImagensColuna, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imlEstilo3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imlEstilo4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imlPrincipal, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imlEstilo5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imlEstilo6, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraTeclasAtalho.SuspendLayout()
        CType(Me.mskTeclasAtalho, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraTempo.SuspendLayout()
        CType(Me.mskTempo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraMensagem.SuspendLayout()
        CType(Me.shaMensagem, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraExibeFiltro.SuspendLayout()
        Me.fraMenu.SuspendLayout()
        CType(Me.mskTamanhoColuna, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgTamanhoColuna, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.linSeparador3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.linSeparador2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.linSeparador, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.shaMenu, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trgDados, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraNavegacao.SuspendLayout()
        Me.fraBotoes.SuspendLayout()
        CType(Me.mskPagina, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraTotalItens.SuspendLayout()
        CType(Me.shaNavegacao, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraFiltro.SuspendLayout()
        CType(Me.picTipoCampo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskFiltro, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraBotoesPersonalizados.SuspendLayout()
        CType(Me.linSeparadorFiltro, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.shaPrincipal, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'imlEstilo1
        '
        Me.imlEstilo1.ImageList = Me.imlEstilo1_Control
        Me.imlEstilo1.MaskColor = System.Drawing.Color.Magenta
        Me.imlEstilo1.Name = "imlEstilo1"
        Me.imlEstilo1.Name6 = "imlEstilo1"
        Me.imlEstilo1.ParentForm = Me
        '
        'imlEstilo1_Control
        '
        Me.imlEstilo1_Control.ImageStream = CType(resources.GetObject("imlEstilo1_Control.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imlEstilo1_Control.TransparentColor = System.Drawing.Color.Transparent
        Me.imlEstilo1_Control.Images.SetKeyName(0, "")
        Me.imlEstilo1_Control.Images.SetKeyName(1, "")
        Me.imlEstilo1_Control.Images.SetKeyName(2, "")
        Me.imlEstilo1_Control.Images.SetKeyName(3, "")
        Me.imlEstilo1_Control.Images.SetKeyName(4, "")
        Me.imlEstilo1_Control.Images.SetKeyName(5, "")
        Me.imlEstilo1_Control.Images.SetKeyName(6, "")
        Me.imlEstilo1_Control.Images.SetKeyName(7, "")
        Me.imlEstilo1_Control.Images.SetKeyName(8, "")
        '
        'imlEstilo2
        '
        Me.imlEstilo2.ImageList = Me.imlEstilo2_Control
        Me.imlEstilo2.MaskColor = System.Drawing.Color.Magenta
        Me.imlEstilo2.Name = "imlEstilo2"
        Me.imlEstilo2.Name6 = "imlEstilo2"
        Me.imlEstilo2.ParentForm = Me
        '
        'imlEstilo2_Control
        '
        Me.imlEstilo2_Control.ImageStream = CType(resources.GetObject("imlEstilo2_Control.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imlEstilo2_Control.TransparentColor = System.Drawing.Color.Transparent
        Me.imlEstilo2_Control.Images.SetKeyName(0, "")
        Me.imlEstilo2_Control.Images.SetKeyName(1, "")
        Me.imlEstilo2_Control.Images.SetKeyName(2, "")
        Me.imlEstilo2_Control.Images.SetKeyName(3, "")
        Me.imlEstilo2_Control.Images.SetKeyName(4, "")
        Me.imlEstilo2_Control.Images.SetKeyName(5, "")
        Me.imlEstilo2_Control.Images.SetKeyName(6, "")
        Me.imlEstilo2_Control.Images.SetKeyName(7, "")
        Me.imlEstilo2_Control.Images.SetKeyName(8, "")
        '
        'imlImagensColuna
        '
        Me.imlImagensColuna.ImageList = Me.imlImagensColuna_Control
        Me.imlImagensColuna.MaskColor = System.Drawing.Color.Magenta
        Me.imlImagensColuna.Name = "imlImagensColuna"
        Me.imlImagensColuna.Name6 = "imlImagensColuna"
        Me.imlImagensColuna.ParentForm = Me
        '
        'imlImagensColuna_Control
        '
        Me.imlImagensColuna_Control.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.imlImagensColuna_Control.ImageSize = New System.Drawing.Size(16, 16)
        Me.imlImagensColuna_Control.TransparentColor = System.Drawing.Color.Transparent
        '
        'imlEstilo3
        '
        Me.imlEstilo3.ImageList = Me.imlEstilo3_Control
        Me.imlEstilo3.MaskColor = System.Drawing.Color.Magenta
        Me.imlEstilo3.Name = "imlEstilo3"
        Me.imlEstilo3.Name6 = "imlEstilo3"
        Me.imlEstilo3.ParentForm = Me
        '
        'imlEstilo3_Control
        '
        Me.imlEstilo3_Control.ImageStream = CType(resources.GetObject("imlEstilo3_Control.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imlEstilo3_Control.TransparentColor = System.Drawing.Color.Transparent
        Me.imlEstilo3_Control.Images.SetKeyName(0, "")
        Me.imlEstilo3_Control.Images.SetKeyName(1, "")
        Me.imlEstilo3_Control.Images.SetKeyName(2, "")
        Me.imlEstilo3_Control.Images.SetKeyName(3, "")
        Me.imlEstilo3_Control.Images.SetKeyName(4, "")
        Me.imlEstilo3_Control.Images.SetKeyName(5, "")
        Me.imlEstilo3_Control.Images.SetKeyName(6, "")
        Me.imlEstilo3_Control.Images.SetKeyName(7, "")
        Me.imlEstilo3_Control.Images.SetKeyName(8, "")
        '
        'imlEstilo4
        '
        Me.imlEstilo4.ImageList = Me.imlEstilo4_Control
        Me.imlEstilo4.MaskColor = System.Drawing.Color.Magenta
        Me.imlEstilo4.Name = "imlEstilo4"
        Me.imlEstilo4.Name6 = "imlEstilo4"
        Me.imlEstilo4.ParentForm = Me
        '
        'imlEstilo4_Control
        '
        Me.imlEstilo4_Control.ImageStream = CType(resources.GetObject("imlEstilo4_Control.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imlEstilo4_Control.TransparentColor = System.Drawing.Color.Transparent
        Me.imlEstilo4_Control.Images.SetKeyName(0, "")
        Me.imlEstilo4_Control.Images.SetKeyName(1, "")
        Me.imlEstilo4_Control.Images.SetKeyName(2, "")
        Me.imlEstilo4_Control.Images.SetKeyName(3, "")
        Me.imlEstilo4_Control.Images.SetKeyName(4, "")
        Me.imlEstilo4_Control.Images.SetKeyName(5, "")
        Me.imlEstilo4_Control.Images.SetKeyName(6, "")
        Me.imlEstilo4_Control.Images.SetKeyName(7, "")
        Me.imlEstilo4_Control.Images.SetKeyName(8, "")
        '
        'imlPrincipal
        '
        Me.imlPrincipal.ImageList = Me.imlPrincipal_Control
        Me.imlPrincipal.MaskColor = System.Drawing.Color.Magenta
        Me.imlPrincipal.Name = "imlPrincipal"
        Me.imlPrincipal.Name6 = "imlPrincipal"
        Me.imlPrincipal.ParentForm = Me
        '
        'imlPrincipal_Control
        '
        Me.imlPrincipal_Control.ImageStream = CType(resources.GetObject("imlPrincipal_Control.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imlPrincipal_Control.TransparentColor = System.Drawing.Color.Transparent
        Me.imlPrincipal_Control.Images.SetKeyName(0, "")
        Me.imlPrincipal_Control.Images.SetKeyName(1, "")
        Me.imlPrincipal_Control.Images.SetKeyName(2, "")
        Me.imlPrincipal_Control.Images.SetKeyName(3, "")
        '
        'imlEstilo5
        '
        Me.imlEstilo5.ImageList = Me.imlEstilo5_Control
        Me.imlEstilo5.MaskColor = System.Drawing.Color.Silver
        Me.imlEstilo5.Name = "imlEstilo5"
        Me.imlEstilo5.Name6 = "imlEstilo5"
        Me.imlEstilo5.ParentForm = Me
        '
        'imlEstilo5_Control
        '
        Me.imlEstilo5_Control.ImageStream = CType(resources.GetObject("imlEstilo5_Control.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imlEstilo5_Control.TransparentColor = System.Drawing.Color.Transparent
        Me.imlEstilo5_Control.Images.SetKeyName(0, "")
        Me.imlEstilo5_Control.Images.SetKeyName(1, "")
        Me.imlEstilo5_Control.Images.SetKeyName(2, "")
        Me.imlEstilo5_Control.Images.SetKeyName(3, "")
        Me.imlEstilo5_Control.Images.SetKeyName(4, "")
        Me.imlEstilo5_Control.Images.SetKeyName(5, "")
        Me.imlEstilo5_Control.Images.SetKeyName(6, "")
        Me.imlEstilo5_Control.Images.SetKeyName(7, "")
        Me.imlEstilo5_Control.Images.SetKeyName(8, "")
        '
        'imlEstilo6
        '
        Me.imlEstilo6.ImageList = Me.imlEstilo6_Control
        Me.imlEstilo6.MaskColor = System.Drawing.Color.Silver
        Me.imlEstilo6.Name = "imlEstilo6"
        Me.imlEstilo6.Name6 = "imlEstilo6"
        Me.imlEstilo6.ParentForm = Me
        '
        'imlEstilo6_Control
        '
        Me.imlEstilo6_Control.ImageStream = CType(resources.GetObject("imlEstilo6_Control.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imlEstilo6_Control.TransparentColor = System.Drawing.Color.Transparent
        Me.imlEstilo6_Control.Images.SetKeyName(0, "")
        Me.imlEstilo6_Control.Images.SetKeyName(1, "")
        Me.imlEstilo6_Control.Images.SetKeyName(2, "")
        Me.imlEstilo6_Control.Images.SetKeyName(3, "")
        Me.imlEstilo6_Control.Images.SetKeyName(4, "")
        Me.imlEstilo6_Control.Images.SetKeyName(5, "")
        Me.imlEstilo6_Control.Images.SetKeyName(6, "")
        Me.imlEstilo6_Control.Images.SetKeyName(7, "")
        Me.imlEstilo6_Control.Images.SetKeyName(8, "")
        '
        'fraTeclasAtalho
        '
        Me.fraTeclasAtalho.BackColor = System.Drawing.SystemColors.Control
        Me.fraTeclasAtalho.Controls.Add(Me.ofbFechaTeclasAtalho)
        Me.fraTeclasAtalho.Controls.Add(Me.mskTeclasAtalho)
        Me.fraTeclasAtalho.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraTeclasAtalho.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraTeclasAtalho.Location = New System.Drawing.Point(136, 144)
        Me.fraTeclasAtalho.Name = "fraTeclasAtalho"
        Me.fraTeclasAtalho.Size = New System.Drawing.Size(121, 97)
        Me.fraTeclasAtalho.TabIndex = 36
        Me.fraTeclasAtalho.TabStop = False
        Me.fraTeclasAtalho.Text = "Teclas de Atalho"
        Me.fraTeclasAtalho.Visible = False
        '
        'ofbFechaTeclasAtalho
        '
        Me.ofbFechaTeclasAtalho.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.ofbFechaTeclasAtalho.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ofbFechaTeclasAtalho.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ofbFechaTeclasAtalho.Image = CType(resources.GetObject("ofbFechaTeclasAtalho.Image"), System.Drawing.Image)
        Me.ofbFechaTeclasAtalho.Location = New System.Drawing.Point(108, 0)
        Me.ofbFechaTeclasAtalho.Name = "ofbFechaTeclasAtalho"
        Me.ofbFechaTeclasAtalho.Picture = CType(resources.GetObject("ofbFechaTeclasAtalho.Picture"), System.Drawing.Image)
        Me.ofbFechaTeclasAtalho.Size = New System.Drawing.Size(13, 13)
        Me.ofbFechaTeclasAtalho.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.ofbFechaTeclasAtalho.TabIndex = 38
        Me.ofbFechaTeclasAtalho.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.ofbFechaTeclasAtalho, "Oculta Teclas de Atalho (Ctrl+Shif+G)")
        Me.ofbFechaTeclasAtalho.UseVisualStyleBackColor = False
        '
        'mskTeclasAtalho
        '
        Me.mskTeclasAtalho.BackColor = System.Drawing.SystemColors.Control
        Me.mskTeclasAtalho.ConsiderNullAsZero = False
        Me.mskTeclasAtalho.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskTeclasAtalho.KeyPreview = True
        Me.mskTeclasAtalho.Location = New System.Drawing.Point(8, 16)
        Me.mskTeclasAtalho.Locked6 = True
        Me.mskTeclasAtalho.MaxLength = 32767
        Me.mskTeclasAtalho.MultiLine = True
        Me.mskTeclasAtalho.Name = "mskTeclasAtalho"
        Me.mskTeclasAtalho.Size = New System.Drawing.Size(105, 73)
        Me.mskTeclasAtalho.TabIndex = 37
        '
        'timTamanhoColuna
        '
        Me.timTamanhoColuna.Enabled = False
        Me.timTamanhoColuna.Interval = 200
        Me.timTamanhoColuna.Name6 = "timTamanhoColuna"
        Me.timTamanhoColuna.ParentForm = Me
        '
        'timPaginacao
        '
        Me.timPaginacao.Enabled = False
        Me.timPaginacao.Interval = 200
        Me.timPaginacao.Name6 = "timPaginacao"
        Me.timPaginacao.ParentForm = Me
        '
        'fraTempo
        '
        Me.fraTempo.BackColor = System.Drawing.SystemColors.Control
        Me.fraTempo.Controls.Add(Me.ofbFechaTempo)
        Me.fraTempo.Controls.Add(Me.mskTempo)
        Me.fraTempo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraTempo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraTempo.Location = New System.Drawing.Point(8, 56)
        Me.fraTempo.Name = "fraTempo"
        Me.fraTempo.Size = New System.Drawing.Size(121, 97)
        Me.fraTempo.TabIndex = 30
        Me.fraTempo.TabStop = False
        Me.fraTempo.Text = "Tempo Inicialização"
        Me.fraTempo.Visible = False
        '
        'ofbFechaTempo
        '
        Me.ofbFechaTempo.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.ofbFechaTempo.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ofbFechaTempo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ofbFechaTempo.Image = CType(resources.GetObject("ofbFechaTempo.Image"), System.Drawing.Image)
        Me.ofbFechaTempo.Location = New System.Drawing.Point(108, 0)
        Me.ofbFechaTempo.Name = "ofbFechaTempo"
        Me.ofbFechaTempo.Picture = CType(resources.GetObject("ofbFechaTempo.Picture"), System.Drawing.Image)
        Me.ofbFechaTempo.Size = New System.Drawing.Size(13, 13)
        Me.ofbFechaTempo.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.ofbFechaTempo.TabIndex = 39
        Me.ofbFechaTempo.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.ofbFechaTempo, "Oculta Tempo de Inicialização (Ctrl+Shif+T)")
        Me.ofbFechaTempo.UseVisualStyleBackColor = False
        '
        'mskTempo
        '
        Me.mskTempo.BackColor = System.Drawing.SystemColors.Control
        Me.mskTempo.ConsiderNullAsZero = False
        Me.mskTempo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskTempo.KeyPreview = True
        Me.mskTempo.Location = New System.Drawing.Point(8, 16)
        Me.mskTempo.Locked6 = True
        Me.mskTempo.MaxLength = 32767
        Me.mskTempo.MultiLine = True
        Me.mskTempo.Name = "mskTempo"
        Me.mskTempo.Size = New System.Drawing.Size(105, 73)
        Me.mskTempo.TabIndex = 31
        '
        'fraMensagem
        '
        Me.fraMensagem.BackColor = System.Drawing.SystemColors.Control
        Me.fraMensagem.Controls.Add(Me.pbMensagem)
        Me.fraMensagem.Controls.Add(Me.lblMensagem)
        Me.fraMensagem.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraMensagem.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraMensagem.Location = New System.Drawing.Point(208, 72)
        Me.fraMensagem.Name = "fraMensagem"
        Me.fraMensagem.Size = New System.Drawing.Size(209, 33)
        Me.fraMensagem.TabIndex = 25
        Me.fraMensagem.Visible = False
        '
        'pbMensagem
        '
        Me.pbMensagem.Align = VBLibrary.VBRUN.AlignConstants.vbAlignNone
        Me.pbMensagem.Location = New System.Drawing.Point(11, 21)
        Me.pbMensagem.Name = "pbMensagem"
        Me.pbMensagem.Size = New System.Drawing.Size(187, 10)
        Me.pbMensagem.TabIndex = 27
        Me.pbMensagem.Visible = False
        '
        'lblMensagem
        '
        Me.lblMensagem.AutoSize = True
        Me.lblMensagem.BackColor = System.Drawing.SystemColors.Control
        Me.lblMensagem.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMensagem.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblMensagem.Location = New System.Drawing.Point(8, 8)
        Me.lblMensagem.Name = "lblMensagem"
        Me.lblMensagem.Size = New System.Drawing.Size(71, 13)
        Me.lblMensagem.TabIndex = 26
        Me.lblMensagem.Text = "Atualizando..."
        '
        'shaMensagem
        '
        Me.shaMensagem.Container = Me.fraMensagem
        Me.shaMensagem.Height = 487.0!
        Me.shaMensagem.Left = 0.0!
        Me.shaMensagem.Name = "shaMensagem"
        Me.shaMensagem.Name6 = "shaMensagem"
        Me.shaMensagem.ParentForm = Me
        Me.shaMensagem.Top = 0.0!
        Me.shaMensagem.Width = 3127.0!
        '
        'fraExibeFiltro
        '
        Me.fraExibeFiltro.BackColor = System.Drawing.SystemColors.Control
        Me.fraExibeFiltro.Controls.Add(Me.ofbExibeFiltro)
        Me.fraExibeFiltro.Controls.Add(Me.lblExibeFiltro)
        Me.fraExibeFiltro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraExibeFiltro.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraExibeFiltro.Location = New System.Drawing.Point(1, 1)
        Me.fraExibeFiltro.Name = "fraExibeFiltro"
        Me.fraExibeFiltro.Size = New System.Drawing.Size(728, 12)
        Me.fraExibeFiltro.TabIndex = 16
        '
        'ofbExibeFiltro
        '
        Me.ofbExibeFiltro.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.ofbExibeFiltro.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ofbExibeFiltro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ofbExibeFiltro.Image = CType(resources.GetObject("ofbExibeFiltro.Image"), System.Drawing.Image)
        Me.ofbExibeFiltro.Location = New System.Drawing.Point(8, 0)
        Me.ofbExibeFiltro.Name = "ofbExibeFiltro"
        Me.ofbExibeFiltro.Picture = CType(resources.GetObject("ofbExibeFiltro.Picture"), System.Drawing.Image)
        Me.ofbExibeFiltro.Size = New System.Drawing.Size(9, 12)
        Me.ofbExibeFiltro.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.ofbExibeFiltro.TabIndex = 0
        Me.ofbExibeFiltro.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.ofbExibeFiltro, "Exibe os campos do Filtro (Ctrl+E)")
        Me.ofbExibeFiltro.UseVisualStyleBackColor = False
        '
        'lblExibeFiltro
        '
        Me.lblExibeFiltro.BackColor = System.Drawing.SystemColors.Control
        Me.lblExibeFiltro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblExibeFiltro.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblExibeFiltro.Location = New System.Drawing.Point(24, -1)
        Me.lblExibeFiltro.Name = "lblExibeFiltro"
        Me.lblExibeFiltro.Size = New System.Drawing.Size(51, 12)
        Me.lblExibeFiltro.TabIndex = 17
        Me.lblExibeFiltro.Text = "Exibe Filtro"
        '
        'fraMenu
        '
        Me.fraMenu.BackColor = System.Drawing.SystemColors.Control
        Me.fraMenu.Controls.Add(Me.ofbTeclasAtalho)
        Me.fraMenu.Controls.Add(Me.ofbAumentaTamanho)
        Me.fraMenu.Controls.Add(Me.mskTamanhoColuna)
        Me.fraMenu.Controls.Add(Me.ofbClassificacaoCrescente)
        Me.fraMenu.Controls.Add(Me.ofbClassificacaoDecrescente)
        Me.fraMenu.Controls.Add(Me.ofbFechaMenu)
        Me.fraMenu.Controls.Add(Me.ofbDiminuiTamanho)
        Me.fraMenu.Controls.Add(Me.imgTamanhoColuna)
        Me.fraMenu.Controls.Add(Me.lblTamanhoColuna)
        Me.fraMenu.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraMenu.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraMenu.Location = New System.Drawing.Point(479, 72)
        Me.fraMenu.Name = "fraMenu"
        Me.fraMenu.Size = New System.Drawing.Size(163, 126)
        Me.fraMenu.TabIndex = 6
        Me.fraMenu.Visible = False
        '
        'ofbTeclasAtalho
        '
        Me.ofbTeclasAtalho.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.ofbTeclasAtalho.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ofbTeclasAtalho.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ofbTeclasAtalho.Image = CType(resources.GetObject("ofbTeclasAtalho.Image"), System.Drawing.Image)
        Me.ofbTeclasAtalho.Location = New System.Drawing.Point(2, 76)
        Me.ofbTeclasAtalho.Name = "ofbTeclasAtalho"
        Me.ofbTeclasAtalho.Picture = CType(resources.GetObject("ofbTeclasAtalho.Picture"), System.Drawing.Image)
        Me.ofbTeclasAtalho.Size = New System.Drawing.Size(159, 22)
        Me.ofbTeclasAtalho.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.ofbTeclasAtalho.TabIndex = 0
        Me.ofbTeclasAtalho.Text = "Teclas de Atalho"
        Me.ofbTeclasAtalho.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ofbTeclasAtalho.UseVisualStyleBackColor = False
        '
        'ofbAumentaTamanho
        '
        Me.ofbAumentaTamanho.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.ofbAumentaTamanho.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ofbAumentaTamanho.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ofbAumentaTamanho.Image = CType(resources.GetObject("ofbAumentaTamanho.Image"), System.Drawing.Image)
        Me.ofbAumentaTamanho.Location = New System.Drawing.Point(151, 51)
        Me.ofbAumentaTamanho.Name = "ofbAumentaTamanho"
        Me.ofbAumentaTamanho.Picture = CType(resources.GetObject("ofbAumentaTamanho.Picture"), System.Drawing.Image)
        Me.ofbAumentaTamanho.Size = New System.Drawing.Size(10, 10)
        Me.ofbAumentaTamanho.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.ofbAumentaTamanho.TabIndex = 33
        Me.ofbAumentaTamanho.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ofbAumentaTamanho.UseVisualStyleBackColor = False
        '
        'mskTamanhoColuna
        '
        Me.mskTamanhoColuna.ConsiderNullAsZero = False
        Me.mskTamanhoColuna.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskTamanhoColuna.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskTamanhoColuna.KeyPreview = True
        Me.mskTamanhoColuna.Location = New System.Drawing.Point(130, 52)
        Me.mskTamanhoColuna.Mask = "##"
        Me.mskTamanhoColuna.Name = "mskTamanhoColuna"
        Me.mskTamanhoColuna.Size = New System.Drawing.Size(21, 20)
        Me.mskTamanhoColuna.TabIndex = 29
        '
        'ofbClassificacaoCrescente
        '
        Me.ofbClassificacaoCrescente.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.ofbClassificacaoCrescente.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ofbClassificacaoCrescente.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ofbClassificacaoCrescente.Image = CType(resources.GetObject("ofbClassificacaoCrescente.Image"), System.Drawing.Image)
        Me.ofbClassificacaoCrescente.Location = New System.Drawing.Point(2, 2)
        Me.ofbClassificacaoCrescente.Name = "ofbClassificacaoCrescente"
        Me.ofbClassificacaoCrescente.Picture = CType(resources.GetObject("ofbClassificacaoCrescente.Picture"), System.Drawing.Image)
        Me.ofbClassificacaoCrescente.Size = New System.Drawing.Size(159, 22)
        Me.ofbClassificacaoCrescente.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.ofbClassificacaoCrescente.TabIndex = 13
        Me.ofbClassificacaoCrescente.Text = "Classificação Crescente"
        Me.ofbClassificacaoCrescente.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ofbClassificacaoCrescente.UseVisualStyleBackColor = False
        '
        'ofbClassificacaoDecrescente
        '
        Me.ofbClassificacaoDecrescente.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.ofbClassificacaoDecrescente.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ofbClassificacaoDecrescente.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ofbClassificacaoDecrescente.Image = CType(resources.GetObject("ofbClassificacaoDecrescente.Image"), System.Drawing.Image)
        Me.ofbClassificacaoDecrescente.Location = New System.Drawing.Point(2, 24)
        Me.ofbClassificacaoDecrescente.Name = "ofbClassificacaoDecrescente"
        Me.ofbClassificacaoDecrescente.Picture = CType(resources.GetObject("ofbClassificacaoDecrescente.Picture"), System.Drawing.Image)
        Me.ofbClassificacaoDecrescente.Size = New System.Drawing.Size(159, 22)
        Me.ofbClassificacaoDecrescente.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.ofbClassificacaoDecrescente.TabIndex = 14
        Me.ofbClassificacaoDecrescente.Text = "Classificação Decrescente"
        Me.ofbClassificacaoDecrescente.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ofbClassificacaoDecrescente.UseVisualStyleBackColor = False
        '
        'ofbFechaMenu
        '
        Me.ofbFechaMenu.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.ofbFechaMenu.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ofbFechaMenu.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ofbFechaMenu.Image = CType(resources.GetObject("ofbFechaMenu.Image"), System.Drawing.Image)
        Me.ofbFechaMenu.Location = New System.Drawing.Point(2, 102)
        Me.ofbFechaMenu.Name = "ofbFechaMenu"
        Me.ofbFechaMenu.Picture = CType(resources.GetObject("ofbFechaMenu.Picture"), System.Drawing.Image)
        Me.ofbFechaMenu.Size = New System.Drawing.Size(159, 22)
        Me.ofbFechaMenu.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.ofbFechaMenu.TabIndex = 32
        Me.ofbFechaMenu.Text = "Sair"
        Me.ofbFechaMenu.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ofbFechaMenu.UseVisualStyleBackColor = False
        '
        'ofbDiminuiTamanho
        '
        Me.ofbDiminuiTamanho.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.ofbDiminuiTamanho.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ofbDiminuiTamanho.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ofbDiminuiTamanho.Image = CType(resources.GetObject("ofbDiminuiTamanho.Image"), System.Drawing.Image)
        Me.ofbDiminuiTamanho.Location = New System.Drawing.Point(151, 61)
        Me.ofbDiminuiTamanho.Name = "ofbDiminuiTamanho"
        Me.ofbDiminuiTamanho.Picture = CType(resources.GetObject("ofbDiminuiTamanho.Picture"), System.Drawing.Image)
        Me.ofbDiminuiTamanho.Size = New System.Drawing.Size(10, 10)
        Me.ofbDiminuiTamanho.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.ofbDiminuiTamanho.TabIndex = 34
        Me.ofbDiminuiTamanho.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ofbDiminuiTamanho.UseVisualStyleBackColor = False
        '
        'imgTamanhoColuna
        '
        Me.imgTamanhoColuna.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.imgTamanhoColuna.Location = New System.Drawing.Point(7, 54)
        Me.imgTamanhoColuna.Name = "imgTamanhoColuna"
        Me.imgTamanhoColuna.Size = New System.Drawing.Size(16, 16)
        Me.imgTamanhoColuna.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.imgTamanhoColuna.TabIndex = 35
        Me.imgTamanhoColuna.TabStop = False
        '
        'lblTamanhoColuna
        '
        Me.lblTamanhoColuna.AutoSize = True
        Me.lblTamanhoColuna.BackColor = System.Drawing.SystemColors.Control
        Me.lblTamanhoColuna.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTamanhoColuna.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTamanhoColuna.Location = New System.Drawing.Point(26, 55)
        Me.lblTamanhoColuna.Name = "lblTamanhoColuna"
        Me.lblTamanhoColuna.Size = New System.Drawing.Size(106, 13)
        Me.lblTamanhoColuna.TabIndex = 28
        Me.lblTamanhoColuna.Text = "Tamanho da Coluna:"
        Me.lblTamanhoColuna.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'linSeparador3
        '
        Me.linSeparador3.BorderColor = System.Drawing.SystemColors.ControlDark
        Me.linSeparador3.Container = Me.fraMenu
        Me.linSeparador3.Name = "linSeparador3"
        Me.linSeparador3.Name6 = "linSeparador3"
        Me.linSeparador3.ParentForm = Me
        Me.linSeparador3.X1 = 90.0!
        Me.linSeparador3.X2 = 2415.0!
        Me.linSeparador3.Y1 = 1505.0!
        Me.linSeparador3.Y2 = 1505.0!
        '
        'linSeparador2
        '
        Me.linSeparador2.BorderColor = System.Drawing.SystemColors.ControlDark
        Me.linSeparador2.Container = Me.fraMenu
        Me.linSeparador2.Name = "linSeparador2"
        Me.linSeparador2.Name6 = "linSeparador2"
        Me.linSeparador2.ParentForm = Me
        Me.linSeparador2.X1 = 90.0!
        Me.linSeparador2.X2 = 2415.0!
        Me.linSeparador2.Y1 = 1115.0!
        Me.linSeparador2.Y2 = 1115.0!
        '
        'linSeparador
        '
        Me.linSeparador.BorderColor = System.Drawing.SystemColors.ControlDark
        Me.linSeparador.Container = Me.fraMenu
        Me.linSeparador.Name = "linSeparador"
        Me.linSeparador.Name6 = "linSeparador"
        Me.linSeparador.ParentForm = Me
        Me.linSeparador.X1 = 90.0!
        Me.linSeparador.X2 = 2415.0!
        Me.linSeparador.Y1 = 720.0!
        Me.linSeparador.Y2 = 720.0!
        '
        'shaMenu
        '
        Me.shaMenu.BorderColor = System.Drawing.SystemColors.ControlDarkDark
        Me.shaMenu.Container = Me.fraMenu
        Me.shaMenu.Height = 1895.0!
        Me.shaMenu.Left = 0.0!
        Me.shaMenu.Name = "shaMenu"
        Me.shaMenu.Name6 = "shaMenu"
        Me.shaMenu.ParentForm = Me
        Me.shaMenu.Top = 0.0!
        Me.shaMenu.Width = 2445.0!
        '
        'trgDados
        '
        Me.trgDados.AutoRedraw = True
        Me.trgDados.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgDados.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgDados.KeyPreview = True
        SUGridColumn1.Editable = True
        SUGridColumn1.Mask = "&&&&&"
        SUGridColumn1.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn1.VListStyle = 0
        SUGridColumn1.ZeroIsValid = False
        SUGridColumn2.Editable = True
        SUGridColumn2.Mask = "&&&&&"
        SUGridColumn2.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn2.VListStyle = 0
        SUGridColumn2.ZeroIsValid = False
        SUGridLayout1.Columns.Add(SUGridColumn1)
        SUGridLayout1.Columns.Add(SUGridColumn2)
        Me.trgDados.Layouts.Add(SUGridLayout1)
        Me.trgDados.Location = New System.Drawing.Point(0, 13)
        Me.trgDados.Name = "trgDados"
        Me.trgDados.RemoveEmptyRowOnExit = True
        Me.trgDados.Size = New System.Drawing.Size(730, 232)
        Me.trgDados.TabIndex = 7
        Me.trgDados.UserLayout = False
        '
        'fraNavegacao
        '
        Me.fraNavegacao.BackColor = System.Drawing.SystemColors.Control
        Me.fraNavegacao.Controls.Add(Me.fraBotoes)
        Me.fraNavegacao.Controls.Add(Me.fraTotalItens)
        Me.fraNavegacao.Controls.Add(Me.lblTotalRegistros)
        Me.fraNavegacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraNavegacao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraNavegacao.Location = New System.Drawing.Point(0, 238)
        Me.fraNavegacao.Name = "fraNavegacao"
        Me.fraNavegacao.Size = New System.Drawing.Size(730, 25)
        Me.fraNavegacao.TabIndex = 18
        '
        'fraBotoes
        '
        Me.fraBotoes.BackColor = System.Drawing.SystemColors.Control
        Me.fraBotoes.Controls.Add(Me.mskPagina)
        Me.fraBotoes.Controls.Add(Me.ofbPrimeiro)
        Me.fraBotoes.Controls.Add(Me.ofbAnterior)
        Me.fraBotoes.Controls.Add(Me.ofbProximo)
        Me.fraBotoes.Controls.Add(Me.ofbUltimo)
        Me.fraBotoes.Controls.Add(Me.lblNumeroPaginas)
        Me.fraBotoes.Controls.Add(Me.lblDe)
        Me.fraBotoes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraBotoes.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraBotoes.Location = New System.Drawing.Point(9, 3)
        Me.fraBotoes.Name = "fraBotoes"
        Me.fraBotoes.Size = New System.Drawing.Size(185, 20)
        Me.fraBotoes.TabIndex = 19
        '
        'mskPagina
        '
        Me.mskPagina.ConsiderNullAsZero = False
        Me.mskPagina.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskPagina.Enabled = False
        Me.mskPagina.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskPagina.KeyPreview = True
        Me.mskPagina.Location = New System.Drawing.Point(56, 0)
        Me.mskPagina.Mask = "#####0"
        Me.mskPagina.Name = "mskPagina"
        Me.mskPagina.Size = New System.Drawing.Size(33, 20)
        Me.mskPagina.TabIndex = 10
        '
        'ofbPrimeiro
        '
        Me.ofbPrimeiro.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.ofbPrimeiro.Enabled = False
        Me.ofbPrimeiro.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ofbPrimeiro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ofbPrimeiro.Image = CType(resources.GetObject("ofbPrimeiro.Image"), System.Drawing.Image)
        Me.ofbPrimeiro.Location = New System.Drawing.Point(0, 0)
        Me.ofbPrimeiro.Name = "ofbPrimeiro"
        Me.ofbPrimeiro.Picture = CType(resources.GetObject("ofbPrimeiro.Picture"), System.Drawing.Image)
        Me.ofbPrimeiro.Size = New System.Drawing.Size(18, 18)
        Me.ofbPrimeiro.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.ofbPrimeiro.TabIndex = 8
        Me.ofbPrimeiro.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.ofbPrimeiro, "Primeira Página (Ctrl+Home)")
        Me.ofbPrimeiro.UseVisualStyleBackColor = False
        '
        'ofbAnterior
        '
        Me.ofbAnterior.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.ofbAnterior.Enabled = False
        Me.ofbAnterior.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ofbAnterior.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ofbAnterior.Image = CType(resources.GetObject("ofbAnterior.Image"), System.Drawing.Image)
        Me.ofbAnterior.Location = New System.Drawing.Point(22, 0)
        Me.ofbAnterior.Name = "ofbAnterior"
        Me.ofbAnterior.Picture = CType(resources.GetObject("ofbAnterior.Picture"), System.Drawing.Image)
        Me.ofbAnterior.Size = New System.Drawing.Size(18, 18)
        Me.ofbAnterior.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.ofbAnterior.TabIndex = 9
        Me.ofbAnterior.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.ofbAnterior, "Página Anterior (Ctrl+Page Down)")
        Me.ofbAnterior.UseVisualStyleBackColor = False
        '
        'ofbProximo
        '
        Me.ofbProximo.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.ofbProximo.Enabled = False
        Me.ofbProximo.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ofbProximo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ofbProximo.Image = CType(resources.GetObject("ofbProximo.Image"), System.Drawing.Image)
        Me.ofbProximo.Location = New System.Drawing.Point(143, 0)
        Me.ofbProximo.Name = "ofbProximo"
        Me.ofbProximo.Picture = CType(resources.GetObject("ofbProximo.Picture"), System.Drawing.Image)
        Me.ofbProximo.Size = New System.Drawing.Size(18, 18)
        Me.ofbProximo.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.ofbProximo.TabIndex = 11
        Me.ofbProximo.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.ofbProximo, "Próxima Página (Ctrl+Page Up)")
        Me.ofbProximo.UseVisualStyleBackColor = False
        '
        'ofbUltimo
        '
        Me.ofbUltimo.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.ofbUltimo.Enabled = False
        Me.ofbUltimo.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ofbUltimo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ofbUltimo.Image = CType(resources.GetObject("ofbUltimo.Image"), System.Drawing.Image)
        Me.ofbUltimo.Location = New System.Drawing.Point(165, 0)
        Me.ofbUltimo.Name = "ofbUltimo"
        Me.ofbUltimo.Picture = CType(resources.GetObject("ofbUltimo.Picture"), System.Drawing.Image)
        Me.ofbUltimo.Size = New System.Drawing.Size(18, 18)
        Me.ofbUltimo.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.ofbUltimo.TabIndex = 12
        Me.ofbUltimo.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.ofbUltimo, "Última Página (Ctrl+End)")
        Me.ofbUltimo.UseVisualStyleBackColor = False
        '
        'lblNumeroPaginas
        '
        Me.lblNumeroPaginas.BackColor = System.Drawing.SystemColors.Control
        Me.lblNumeroPaginas.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNumeroPaginas.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblNumeroPaginas.Location = New System.Drawing.Point(112, 3)
        Me.lblNumeroPaginas.Name = "lblNumeroPaginas"
        Me.lblNumeroPaginas.Size = New System.Drawing.Size(25, 17)
        Me.lblNumeroPaginas.TabIndex = 21
        Me.lblNumeroPaginas.Text = "99999"
        '
        'lblDe
        '
        Me.lblDe.BackColor = System.Drawing.SystemColors.Control
        Me.lblDe.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDe.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDe.Location = New System.Drawing.Point(88, 3)
        Me.lblDe.Name = "lblDe"
        Me.lblDe.Size = New System.Drawing.Size(25, 17)
        Me.lblDe.TabIndex = 20
        Me.lblDe.Text = "de"
        '
        'fraTotalItens
        '
        Me.fraTotalItens.BackColor = System.Drawing.SystemColors.Control
        Me.fraTotalItens.Controls.Add(Me.lblValorTotal)
        Me.fraTotalItens.Controls.Add(Me.lblTotal)
        Me.fraTotalItens.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraTotalItens.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraTotalItens.Location = New System.Drawing.Point(272, 3)
        Me.fraTotalItens.Name = "fraTotalItens"
        Me.fraTotalItens.Size = New System.Drawing.Size(457, 20)
        Me.fraTotalItens.TabIndex = 22
        Me.fraTotalItens.Visible = False
        '
        'lblValorTotal
        '
        Me.lblValorTotal.AutoSize = True
        Me.lblValorTotal.BackColor = System.Drawing.SystemColors.Control
        Me.lblValorTotal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblValorTotal.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblValorTotal.Location = New System.Drawing.Point(435, 4)
        Me.lblValorTotal.Name = "lblValorTotal"
        Me.lblValorTotal.Size = New System.Drawing.Size(28, 13)
        Me.lblValorTotal.TabIndex = 24
        Me.lblValorTotal.Text = "0,00"
        Me.lblValorTotal.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblTotal
        '
        Me.lblTotal.AutoSize = True
        Me.lblTotal.BackColor = System.Drawing.SystemColors.Control
        Me.lblTotal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTotal.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTotal.Location = New System.Drawing.Point(336, 4)
        Me.lblTotal.Name = "lblTotal"
        Me.lblTotal.Size = New System.Drawing.Size(34, 13)
        Me.lblTotal.TabIndex = 23
        Me.lblTotal.Text = "Total:"
        Me.lblTotal.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblTotalRegistros
        '
        Me.lblTotalRegistros.AutoSize = True
        Me.lblTotalRegistros.BackColor = System.Drawing.SystemColors.Control
        Me.lblTotalRegistros.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTotalRegistros.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTotalRegistros.Location = New System.Drawing.Point(194, 7)
        Me.lblTotalRegistros.Name = "lblTotalRegistros"
        Me.lblTotalRegistros.Size = New System.Drawing.Size(60, 13)
        Me.lblTotalRegistros.TabIndex = 27
        Me.lblTotalRegistros.Text = "0 Registros"
        '
        'shaNavegacao
        '
        Me.shaNavegacao.BorderColor = System.Drawing.SystemColors.ControlDarkDark
        Me.shaNavegacao.Container = Me.fraNavegacao
        Me.shaNavegacao.Height = 367.0!
        Me.shaNavegacao.Left = 0.0!
        Me.shaNavegacao.Name = "shaNavegacao"
        Me.shaNavegacao.Name6 = "shaNavegacao"
        Me.shaNavegacao.ParentForm = Me
        Me.shaNavegacao.Top = 0.0!
        Me.shaNavegacao.Width = 10950.0!
        '
        'fraFiltro
        '
        Me.fraFiltro.BackColor = System.Drawing.SystemColors.Control
        Me.fraFiltro.Controls.Add(Me.picTipoCampo)
        Me.fraFiltro.Controls.Add(Me.cboOperador)
        Me.fraFiltro.Controls.Add(Me.cboCampos)
        Me.fraFiltro.Controls.Add(Me.ofbLimpaFiltro)
        Me.fraFiltro.Controls.Add(Me.mskFiltro)
        Me.fraFiltro.Controls.Add(Me.ofbOcultaFiltro)
        Me.fraFiltro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraFiltro.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraFiltro.Location = New System.Drawing.Point(1, 1)
        Me.fraFiltro.Name = "fraFiltro"
        Me.fraFiltro.Size = New System.Drawing.Size(680, 29)
        Me.fraFiltro.TabIndex = 15
        Me.fraFiltro.Visible = False
        '
        'picTipoCampo
        '
        Me.picTipoCampo.BackColor = System.Drawing.SystemColors.Control
        Me.picTipoCampo.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbBSNone
        Me.picTipoCampo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picTipoCampo.ForeColor = System.Drawing.SystemColors.Control
        Me.picTipoCampo.Location = New System.Drawing.Point(229, 8)
        Me.picTipoCampo.Name = "picTipoCampo"
        Me.picTipoCampo.Size = New System.Drawing.Size(17, 17)
        Me.picTipoCampo.TabIndex = 35
        Me.picTipoCampo.TabStop = False
        '
        'cboOperador
        '
        Me.cboOperador.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboOperador.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboOperador.Location = New System.Drawing.Point(176, 4)
        Me.cboOperador.Name = "cboOperador"
        Me.cboOperador.Size = New System.Drawing.Size(51, 21)
        Me.cboOperador.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboOperador.TabIndex = 3
        '
        'cboCampos
        '
        Me.cboCampos.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCampos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboCampos.Location = New System.Drawing.Point(24, 4)
        Me.cboCampos.Name = "cboCampos"
        Me.cboCampos.Size = New System.Drawing.Size(145, 21)
        Me.cboCampos.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboCampos.TabIndex = 2
        '
        'ofbLimpaFiltro
        '
        Me.ofbLimpaFiltro.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.ofbLimpaFiltro.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ofbLimpaFiltro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ofbLimpaFiltro.Image = CType(resources.GetObject("ofbLimpaFiltro.Image"), System.Drawing.Image)
        Me.ofbLimpaFiltro.Location = New System.Drawing.Point(659, 8)
        Me.ofbLimpaFiltro.Name = "ofbLimpaFiltro"
        Me.ofbLimpaFiltro.Picture = CType(resources.GetObject("ofbLimpaFiltro.Picture"), System.Drawing.Image)
        Me.ofbLimpaFiltro.Size = New System.Drawing.Size(17, 17)
        Me.ofbLimpaFiltro.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.ofbLimpaFiltro.TabIndex = 5
        Me.ofbLimpaFiltro.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.ofbLimpaFiltro, "Remove o Filtro (Ctrl+R)")
        Me.ofbLimpaFiltro.UseVisualStyleBackColor = False
        '
        'mskFiltro
        '
        Me.mskFiltro.ConsiderNullAsZero = False
        Me.mskFiltro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskFiltro.KeyPreview = True
        Me.mskFiltro.Location = New System.Drawing.Point(248, 5)
        Me.mskFiltro.MaxLength = 32767
        Me.mskFiltro.Name = "mskFiltro"
        Me.mskFiltro.Size = New System.Drawing.Size(409, 20)
        Me.mskFiltro.TabIndex = 4
        '
        'ofbOcultaFiltro
        '
        Me.ofbOcultaFiltro.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.ofbOcultaFiltro.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ofbOcultaFiltro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ofbOcultaFiltro.Image = CType(resources.GetObject("ofbOcultaFiltro.Image"), System.Drawing.Image)
        Me.ofbOcultaFiltro.Location = New System.Drawing.Point(8, 8)
        Me.ofbOcultaFiltro.Name = "ofbOcultaFiltro"
        Me.ofbOcultaFiltro.Picture = CType(resources.GetObject("ofbOcultaFiltro.Picture"), System.Drawing.Image)
        Me.ofbOcultaFiltro.Size = New System.Drawing.Size(9, 12)
        Me.ofbOcultaFiltro.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.ofbOcultaFiltro.TabIndex = 1
        Me.ofbOcultaFiltro.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.ofbOcultaFiltro, "Oculta os campos do Filtro (Ctrl+O)")
        Me.ofbOcultaFiltro.UseVisualStyleBackColor = False
        '
        'fraBotoesPersonalizados
        '
        Me.fraBotoesPersonalizados.BackColor = System.Drawing.SystemColors.Control
        Me.fraBotoesPersonalizados.Controls.Add(Me.ofbConsultaEstendida)
        Me.fraBotoesPersonalizados.Controls.Add(Me.ofbCadastraNovo_000)
        Me.fraBotoesPersonalizados.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraBotoesPersonalizados.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraBotoesPersonalizados.Location = New System.Drawing.Point(681, 1)
        Me.fraBotoesPersonalizados.Name = "fraBotoesPersonalizados"
        Me.fraBotoesPersonalizados.Size = New System.Drawing.Size(43, 29)
        Me.fraBotoesPersonalizados.TabIndex = 40
        Me.fraBotoesPersonalizados.Visible = False
        '
        'ofbConsultaEstendida
        '
        Me.ofbConsultaEstendida.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.ofbConsultaEstendida.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ofbConsultaEstendida.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ofbConsultaEstendida.Image = CType(resources.GetObject("ofbConsultaEstendida.Image"), System.Drawing.Image)
        Me.ofbConsultaEstendida.Location = New System.Drawing.Point(5, 8)
        Me.ofbConsultaEstendida.Name = "ofbConsultaEstendida"
        Me.ofbConsultaEstendida.Picture = CType(resources.GetObject("ofbConsultaEstendida.Picture"), System.Drawing.Image)
        Me.ofbConsultaEstendida.Size = New System.Drawing.Size(17, 17)
        Me.ofbConsultaEstendida.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.ofbConsultaEstendida.TabIndex = 41
        Me.ofbConsultaEstendida.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.ofbConsultaEstendida, "Alterna para a consulta estendida (Ctrl+N)")
        Me.ofbConsultaEstendida.UseVisualStyleBackColor = False
        Me.ofbConsultaEstendida.Visible = False
        '
        'ofbCadastraNovo_000
        '
        Me.ofbCadastraNovo_000.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.ofbCadastraNovo_000.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ofbCadastraNovo_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ofbCadastraNovo_000.Image = CType(resources.GetObject("ofbCadastraNovo_000.Image"), System.Drawing.Image)
        Me.ofbCadastraNovo_000.Location = New System.Drawing.Point(26, 8)
        Me.ofbCadastraNovo_000.Name = "ofbCadastraNovo_000"
        Me.ofbCadastraNovo_000.Picture = CType(resources.GetObject("ofbCadastraNovo_000.Picture"), System.Drawing.Image)
        Me.ofbCadastraNovo_000.Size = New System.Drawing.Size(17, 17)
        Me.ofbCadastraNovo_000.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.ofbCadastraNovo_000.TabIndex = 42
        Me.ofbCadastraNovo_000.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ofbCadastraNovo_000.UseVisualStyleBackColor = False
        '
        'linSeparadorFiltro
        '
        Me.linSeparadorFiltro.BorderColor = System.Drawing.SystemColors.ControlDark
        Me.linSeparadorFiltro.Container = Me.fraBotoesPersonalizados
        Me.linSeparadorFiltro.Name = "linSeparadorFiltro"
        Me.linSeparadorFiltro.Name6 = "linSeparadorFiltro"
        Me.linSeparadorFiltro.ParentForm = Me
        Me.linSeparadorFiltro.X1 = 0.0!
        Me.linSeparadorFiltro.X2 = 0.0!
        Me.linSeparadorFiltro.Y1 = 120.0!
        Me.linSeparadorFiltro.Y2 = 360.0!
        '
        'shaPrincipal
        '
        Me.shaPrincipal.BorderColor = System.Drawing.SystemColors.ControlDarkDark
        Me.shaPrincipal.Container = Me
        Me.shaPrincipal.Height = 3675.0!
        Me.shaPrincipal.Left = 0.0!
        Me.shaPrincipal.Name = "shaPrincipal"
        Me.shaPrincipal.Name6 = "shaPrincipal"
        Me.shaPrincipal.ParentForm = Me
        Me.shaPrincipal.Top = 0.0!
        Me.shaPrincipal.Width = 10950.0!
        '
        'asGridPaginada
        '
        Me.AutoRedraw = True
        Me.Controls.Add(Me.fraTeclasAtalho)
        Me.Controls.Add(Me.fraTempo)
        Me.Controls.Add(Me.fraMensagem)
        Me.Controls.Add(Me.fraExibeFiltro)
        Me.Controls.Add(Me.fraMenu)
        Me.Controls.Add(Me.trgDados)
        Me.Controls.Add(Me.fraNavegacao)
        Me.Controls.Add(Me.fraFiltro)
        Me.Controls.Add(Me.fraBotoesPersonalizados)
        Me.KeyPreview = True
        Me.Name = "asGridPaginada"
        Me.Size = New System.Drawing.Size(734, 266)
        CType(Me.imlEstilo1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imlEstilo2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imlImagensColuna, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imlEstilo3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imlEstilo4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imlPrincipal, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imlEstilo5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imlEstilo6, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraTeclasAtalho.ResumeLayout(False)
        CType(Me.mskTeclasAtalho, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraTempo.ResumeLayout(False)
        CType(Me.mskTempo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraMensagem.ResumeLayout(False)
        Me.fraMensagem.PerformLayout()
        CType(Me.shaMensagem, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraExibeFiltro.ResumeLayout(False)
        Me.fraMenu.ResumeLayout(False)
        Me.fraMenu.PerformLayout()
        CType(Me.mskTamanhoColuna, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgTamanhoColuna, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.linSeparador3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.linSeparador2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.linSeparador, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.shaMenu, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trgDados, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraNavegacao.ResumeLayout(False)
        Me.fraNavegacao.PerformLayout()
        Me.fraBotoes.ResumeLayout(False)
        CType(Me.mskPagina, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraTotalItens.ResumeLayout(False)
        Me.fraTotalItens.PerformLayout()
        CType(Me.shaNavegacao, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraFiltro.ResumeLayout(False)
        CType(Me.picTipoCampo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskFiltro, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraBotoesPersonalizados.ResumeLayout(False)
        CType(Me.linSeparadorFiltro, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.shaPrincipal, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
