Partial Class frmGeradorParametro
    Inherits frmBase

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmGeradorParametro))
        Dim SuButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.picTabs = New SUControls.SUTab()
        Me.picTabs_TabPage0 = New System.Windows.Forms.TabPage()
        Me.panPagina1 = New SUControls.SUPictureBox()
        Me.hsbHeader = New System.Windows.Forms.HScrollBar()
        Me.vsbScrollHeader = New System.Windows.Forms.VScrollBar()
        Me.picBordaGeralHeader = New SUControls.SUPictureBox()
        Me.picBordaEscalaHeader = New SUControls.SUPictureBox()
        Me.picEscalaHeader = New SUControls.SUPictureBox()
        Me.picBordaHeader = New SUControls.SUPictureBox()
        Me.picHeader = New SUControls.SUPictureBox()
        Me.lblRepeticoesHeader_000 = New SUControls.SUSSPanel()
        Me.lblnmCampoHeader = New SUControls.SUSSPanel()
        Me.lbldsCampoHeader_000 = New SUControls.SUSSPanel()
        Me.picBordaEscalaHeaderV = New SUControls.SUPictureBox()
        Me.picEscalaHeaderV = New SUControls.SUPictureBox()
        Me.picTabs_TabPage1 = New System.Windows.Forms.TabPage()
        Me.panPagina2 = New SUControls.SUPictureBox()
        Me.vsbScrollDetalhe = New System.Windows.Forms.VScrollBar()
        Me.hsbDetalhe = New System.Windows.Forms.HScrollBar()
        Me.picBordaGeralDetalhe = New SUControls.SUPictureBox()
        Me.picBordaEscalaDetalhe = New SUControls.SUPictureBox()
        Me.picEscalaDetalhe = New SUControls.SUPictureBox()
        Me.picBordaDetalhe = New SUControls.SUPictureBox()
        Me.picDetalhe = New SUControls.SUPictureBox()
        Me.lblRepeticoesDetalhe_000 = New SUControls.SUSSPanel()
        Me.lblnmCampoDetalhe = New SUControls.SUSSPanel()
        Me.lbldsCampoDetalhe_000 = New SUControls.SUSSPanel()
        Me.picBordaEscalaDetalheV = New SUControls.SUPictureBox()
        Me.picEscalaDetalheV = New SUControls.SUPictureBox()
        Me.lbldsSubDivida = New SUControls.SULabel()
        Me.picTabs_TabPage2 = New System.Windows.Forms.TabPage()
        Me.panPagina3 = New SUControls.SUPictureBox()
        Me.hsbTrailer = New System.Windows.Forms.HScrollBar()
        Me.vsbScrollTrailer = New System.Windows.Forms.VScrollBar()
        Me.picBordaGeralTrailer = New SUControls.SUPictureBox()
        Me.picBordaTrailer = New SUControls.SUPictureBox()
        Me.picTrailer = New SUControls.SUPictureBox()
        Me.lblRepeticoesTrailer_000 = New SUControls.SUSSPanel()
        Me.lblnmCampoTrailer = New SUControls.SUSSPanel()
        Me.lbldsCampoTrailer_000 = New SUControls.SUSSPanel()
        Me.picBordaEscalaTrailer = New SUControls.SUPictureBox()
        Me.picEscalaTrailer = New SUControls.SUPictureBox()
        Me.picBordaEscalaTrailerV = New SUControls.SUPictureBox()
        Me.picEscalaTrailerV = New SUControls.SUPictureBox()
        Me.Label2 = New SUControls.SULabel()
        Me.txtNrRegistrosTrailer = New SUControls.SUMask()
        Me.txtNrRegistrosDetalhe = New SUControls.SUMask()
        Me.txtNrRegistrosHeader = New SUControls.SUMask()
        Me.txtdsArquivo = New SUControls.SUMask()
        Me.txtNrTamanhoRegistro = New SUControls.SUMask()
        Me.txtdsFormatacao = New SUControls.SUMask()
        Me.mskCdFormatacao = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.lblAjudaTeclasTeclado = New SUControls.SULabel()
        Me.picImagemTeclado = New System.Windows.Forms.PictureBox()
        CType(Me.picTabs, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picTabs.SuspendLayout()
        Me.picTabs_TabPage0.SuspendLayout()
        CType(Me.panPagina1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panPagina1.SuspendLayout()
        CType(Me.picBordaGeralHeader, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picBordaGeralHeader.SuspendLayout()
        CType(Me.picBordaEscalaHeader, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picBordaEscalaHeader.SuspendLayout()
        CType(Me.picEscalaHeader, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picBordaHeader, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picBordaHeader.SuspendLayout()
        CType(Me.picHeader, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picHeader.SuspendLayout()
        CType(Me.picBordaEscalaHeaderV, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picBordaEscalaHeaderV.SuspendLayout()
        CType(Me.picEscalaHeaderV, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picTabs_TabPage1.SuspendLayout()
        CType(Me.panPagina2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panPagina2.SuspendLayout()
        CType(Me.picBordaGeralDetalhe, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picBordaGeralDetalhe.SuspendLayout()
        CType(Me.picBordaEscalaDetalhe, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picBordaEscalaDetalhe.SuspendLayout()
        CType(Me.picEscalaDetalhe, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picBordaDetalhe, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picBordaDetalhe.SuspendLayout()
        CType(Me.picDetalhe, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picDetalhe.SuspendLayout()
        CType(Me.picBordaEscalaDetalheV, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picBordaEscalaDetalheV.SuspendLayout()
        CType(Me.picEscalaDetalheV, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picTabs_TabPage2.SuspendLayout()
        CType(Me.panPagina3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panPagina3.SuspendLayout()
        CType(Me.picBordaGeralTrailer, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picBordaGeralTrailer.SuspendLayout()
        CType(Me.picBordaTrailer, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picBordaTrailer.SuspendLayout()
        CType(Me.picTrailer, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picTrailer.SuspendLayout()
        CType(Me.picBordaEscalaTrailer, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picBordaEscalaTrailer.SuspendLayout()
        CType(Me.picEscalaTrailer, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picBordaEscalaTrailerV, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picBordaEscalaTrailerV.SuspendLayout()
        CType(Me.picEscalaTrailerV, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNrRegistrosTrailer, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNrRegistrosDetalhe, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNrRegistrosHeader, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtdsArquivo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNrTamanhoRegistro, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtdsFormatacao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCdFormatacao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picImagemTeclado, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'picTabs
        '
        Me.picTabs.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.picTabs.Controls.Add(Me.picTabs_TabPage0)
        Me.picTabs.Controls.Add(Me.picTabs_TabPage1)
        Me.picTabs.Controls.Add(Me.picTabs_TabPage2)
        Me.picTabs.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picTabs.ItemSize = New System.Drawing.Size(62, 20)
        Me.picTabs.Location = New System.Drawing.Point(8, 162)
        Me.picTabs.Multiline = True
        Me.picTabs.Name = "picTabs"
        Me.picTabs.SelectedIndex = 0
        Me.picTabs.ShowToolTips = True
        Me.picTabs.Size = New System.Drawing.Size(690, 233)
        Me.picTabs.SizeMode = System.Windows.Forms.TabSizeMode.FillToRight
        Me.picTabs.Tab = 0
        Me.picTabs.TabCaptionAlignment = System.Drawing.StringAlignment.Center
        Me.picTabs.TabIndex = 21
        Me.picTabs.TabMaxWidth = 0.0!
        '
        'picTabs_TabPage0
        '
        Me.picTabs_TabPage0.BackColor = System.Drawing.SystemColors.Control
        Me.picTabs_TabPage0.Controls.Add(Me.panPagina1)
        Me.picTabs_TabPage0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picTabs_TabPage0.Location = New System.Drawing.Point(4, 24)
        Me.picTabs_TabPage0.Name = "picTabs_TabPage0"
        Me.picTabs_TabPage0.Size = New System.Drawing.Size(682, 205)
        Me.picTabs_TabPage0.TabIndex = 0
        Me.picTabs_TabPage0.Text = "Cabeçalho"
        '
        'panPagina1
        '
        Me.panPagina1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.panPagina1.BackColor = System.Drawing.Color.Chocolate
        Me.panPagina1.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbBSNone
        Me.panPagina1.Controls.Add(Me.hsbHeader)
        Me.panPagina1.Controls.Add(Me.vsbScrollHeader)
        Me.panPagina1.Controls.Add(Me.picBordaGeralHeader)
        Me.panPagina1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.27!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.panPagina1.ForeColor = System.Drawing.SystemColors.Control
        Me.panPagina1.Location = New System.Drawing.Point(4, 4)
        Me.panPagina1.Name = "panPagina1"
        Me.panPagina1.Size = New System.Drawing.Size(672, 194)
        Me.panPagina1.TabIndex = 22
        '
        'hsbHeader
        '
        Me.hsbHeader.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.hsbHeader.Location = New System.Drawing.Point(4, 177)
        Me.hsbHeader.Name = "hsbHeader"
        Me.hsbHeader.Size = New System.Drawing.Size(648, 17)
        Me.hsbHeader.TabIndex = 33
        '
        'vsbScrollHeader
        '
        Me.vsbScrollHeader.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.vsbScrollHeader.Location = New System.Drawing.Point(655, 0)
        Me.vsbScrollHeader.Name = "vsbScrollHeader"
        Me.vsbScrollHeader.Size = New System.Drawing.Size(17, 174)
        Me.vsbScrollHeader.TabIndex = 32
        '
        'picBordaGeralHeader
        '
        Me.picBordaGeralHeader.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.picBordaGeralHeader.BackColor = System.Drawing.Color.MistyRose
        Me.picBordaGeralHeader.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbFixedSingle
        Me.picBordaGeralHeader.Controls.Add(Me.picBordaEscalaHeader)
        Me.picBordaGeralHeader.Controls.Add(Me.picBordaHeader)
        Me.picBordaGeralHeader.Controls.Add(Me.picBordaEscalaHeaderV)
        Me.picBordaGeralHeader.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picBordaGeralHeader.ForeColor = System.Drawing.SystemColors.Control
        Me.picBordaGeralHeader.Location = New System.Drawing.Point(0, 0)
        Me.picBordaGeralHeader.Name = "picBordaGeralHeader"
        Me.picBordaGeralHeader.Size = New System.Drawing.Size(652, 174)
        Me.picBordaGeralHeader.TabIndex = 23
        '
        'picBordaEscalaHeader
        '
        Me.picBordaEscalaHeader.AutoRedraw = True
        Me.picBordaEscalaHeader.BackColor = System.Drawing.SystemColors.Control
        Me.picBordaEscalaHeader.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbFixedSingle
        Me.picBordaEscalaHeader.Controls.Add(Me.picEscalaHeader)
        Me.picBordaEscalaHeader.Enabled = False
        Me.picBordaEscalaHeader.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picBordaEscalaHeader.ForeColor = System.Drawing.SystemColors.Control
        Me.picBordaEscalaHeader.Location = New System.Drawing.Point(24, 0)
        Me.picBordaEscalaHeader.Name = "picBordaEscalaHeader"
        Me.picBordaEscalaHeader.Size = New System.Drawing.Size(209, 13)
        Me.picBordaEscalaHeader.TabIndex = 48
        Me.picBordaEscalaHeader.TabStop = False
        '
        'picEscalaHeader
        '
        Me.picEscalaHeader.AutoRedraw = True
        Me.picEscalaHeader.AutoSize = True
        Me.picEscalaHeader.BackColor = System.Drawing.SystemColors.Control
        Me.picEscalaHeader.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbFixedSingle
        Me.picEscalaHeader.Enabled = False
        Me.picEscalaHeader.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picEscalaHeader.ForeColor = System.Drawing.SystemColors.Control
        Me.picEscalaHeader.Location = New System.Drawing.Point(12, 0)
        Me.picEscalaHeader.Name = "picEscalaHeader"
        Me.picEscalaHeader.Size = New System.Drawing.Size(77, 13)
        Me.picEscalaHeader.TabIndex = 49
        '
        'picBordaHeader
        '
        Me.picBordaHeader.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.picBordaHeader.BackColor = System.Drawing.SystemColors.Control
        Me.picBordaHeader.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbFixedSingle
        Me.picBordaHeader.Controls.Add(Me.picHeader)
        Me.picBordaHeader.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picBordaHeader.ForeColor = System.Drawing.SystemColors.Control
        Me.picBordaHeader.Location = New System.Drawing.Point(22, 14)
        Me.picBordaHeader.Name = "picBordaHeader"
        Me.picBordaHeader.Size = New System.Drawing.Size(589, 128)
        Me.picBordaHeader.TabIndex = 27
        Me.picBordaHeader.TabStop = False
        '
        'picHeader
        '
        Me.picHeader.BackColor = System.Drawing.Color.White
        Me.picHeader.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbBSNone
        Me.picHeader.Controls.Add(Me.lblRepeticoesHeader_000)
        Me.picHeader.Controls.Add(Me.lblnmCampoHeader)
        Me.picHeader.Controls.Add(Me.lbldsCampoHeader_000)
        Me.picHeader.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picHeader.ForeColor = System.Drawing.SystemColors.Control
        Me.picHeader.HelpContextID = 196008
        Me.picHeader.Location = New System.Drawing.Point(7, 9)
        Me.picHeader.Name = "picHeader"
        Me.picHeader.Size = New System.Drawing.Size(533, 86)
        Me.picHeader.TabIndex = 9
        Me.picHeader.TabStop = False
        '
        'lblRepeticoesHeader_000
        '
        Me.lblRepeticoesHeader_000.Alignment = VBLibrary.Threed.Constants_Alignment.Centro
        Me.lblRepeticoesHeader_000.BackColor = System.Drawing.Color.White
        Me.lblRepeticoesHeader_000.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbFixedSingle
        Me.lblRepeticoesHeader_000.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblRepeticoesHeader_000.FloodType = VBLibrary.Threed.Constants_FloodType.flNao
        Me.lblRepeticoesHeader_000.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRepeticoesHeader_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblRepeticoesHeader_000.Location = New System.Drawing.Point(140, 4)
        Me.lblRepeticoesHeader_000.Name = "lblRepeticoesHeader_000"
        Me.lblRepeticoesHeader_000.PictureBackgroundStyle = VBLibrary.Threed.Constants_PictureBackgroundStyle.pbsCentralizado
        Me.lblRepeticoesHeader_000.Size = New System.Drawing.Size(20, 15)
        Me.lblRepeticoesHeader_000.TabIndex = 9
        Me.lblRepeticoesHeader_000.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblRepeticoesHeader_000.Visible = False
        '
        'lblnmCampoHeader
        '
        Me.lblnmCampoHeader.Alignment = VBLibrary.Threed.Constants_Alignment.Centro
        Me.lblnmCampoHeader.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.lblnmCampoHeader.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbFixedSingle
        Me.lblnmCampoHeader.FloodType = VBLibrary.Threed.Constants_FloodType.flNao
        Me.lblnmCampoHeader.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.23!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblnmCampoHeader.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.lblnmCampoHeader.Location = New System.Drawing.Point(113, 4)
        Me.lblnmCampoHeader.Name = "lblnmCampoHeader"
        Me.lblnmCampoHeader.PictureBackgroundStyle = VBLibrary.Threed.Constants_PictureBackgroundStyle.pbsCentralizado
        Me.lblnmCampoHeader.Size = New System.Drawing.Size(20, 15)
        Me.lblnmCampoHeader.TabIndex = 10
        Me.lblnmCampoHeader.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblnmCampoHeader.Visible = False
        '
        'lbldsCampoHeader_000
        '
        Me.lbldsCampoHeader_000.Alignment = VBLibrary.Threed.Constants_Alignment.Centro
        Me.lbldsCampoHeader_000.BackColor = System.Drawing.Color.LightYellow
        Me.lbldsCampoHeader_000.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbFixedSingle
        Me.lbldsCampoHeader_000.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lbldsCampoHeader_000.FloodType = VBLibrary.Threed.Constants_FloodType.flNao
        Me.lbldsCampoHeader_000.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbldsCampoHeader_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbldsCampoHeader_000.Location = New System.Drawing.Point(83, 4)
        Me.lbldsCampoHeader_000.Name = "lbldsCampoHeader_000"
        Me.lbldsCampoHeader_000.PictureBackgroundStyle = VBLibrary.Threed.Constants_PictureBackgroundStyle.pbsCentralizado
        Me.lbldsCampoHeader_000.Size = New System.Drawing.Size(20, 15)
        Me.lbldsCampoHeader_000.TabIndex = 11
        Me.lbldsCampoHeader_000.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lbldsCampoHeader_000.Visible = False
        '
        'picBordaEscalaHeaderV
        '
        Me.picBordaEscalaHeaderV.AutoRedraw = True
        Me.picBordaEscalaHeaderV.BackColor = System.Drawing.SystemColors.Control
        Me.picBordaEscalaHeaderV.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbFixedSingle
        Me.picBordaEscalaHeaderV.Controls.Add(Me.picEscalaHeaderV)
        Me.picBordaEscalaHeaderV.Enabled = False
        Me.picBordaEscalaHeaderV.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picBordaEscalaHeaderV.ForeColor = System.Drawing.SystemColors.Control
        Me.picBordaEscalaHeaderV.Location = New System.Drawing.Point(2, 6)
        Me.picBordaEscalaHeaderV.Name = "picBordaEscalaHeaderV"
        Me.picBordaEscalaHeaderV.Size = New System.Drawing.Size(13, 105)
        Me.picBordaEscalaHeaderV.TabIndex = 25
        Me.picBordaEscalaHeaderV.TabStop = False
        '
        'picEscalaHeaderV
        '
        Me.picEscalaHeaderV.AutoRedraw = True
        Me.picEscalaHeaderV.BackColor = System.Drawing.SystemColors.Control
        Me.picEscalaHeaderV.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbFixedSingle
        Me.picEscalaHeaderV.Enabled = False
        Me.picEscalaHeaderV.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picEscalaHeaderV.ForeColor = System.Drawing.SystemColors.Control
        Me.picEscalaHeaderV.Location = New System.Drawing.Point(0, 0)
        Me.picEscalaHeaderV.Name = "picEscalaHeaderV"
        Me.picEscalaHeaderV.Size = New System.Drawing.Size(9, 45)
        Me.picEscalaHeaderV.TabIndex = 26
        '
        'picTabs_TabPage1
        '
        Me.picTabs_TabPage1.BackColor = System.Drawing.SystemColors.Control
        Me.picTabs_TabPage1.Controls.Add(Me.panPagina2)
        Me.picTabs_TabPage1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picTabs_TabPage1.Location = New System.Drawing.Point(4, 24)
        Me.picTabs_TabPage1.Name = "picTabs_TabPage1"
        Me.picTabs_TabPage1.Size = New System.Drawing.Size(682, 205)
        Me.picTabs_TabPage1.TabIndex = 1
        Me.picTabs_TabPage1.Text = "Detalhe"
        '
        'panPagina2
        '
        Me.panPagina2.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.panPagina2.BackColor = System.Drawing.Color.Chocolate
        Me.panPagina2.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbBSNone
        Me.panPagina2.Controls.Add(Me.vsbScrollDetalhe)
        Me.panPagina2.Controls.Add(Me.hsbDetalhe)
        Me.panPagina2.Controls.Add(Me.picBordaGeralDetalhe)
        Me.panPagina2.Controls.Add(Me.lbldsSubDivida)
        Me.panPagina2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.panPagina2.ForeColor = System.Drawing.SystemColors.Control
        Me.panPagina2.Location = New System.Drawing.Point(4, 4)
        Me.panPagina2.Name = "panPagina2"
        Me.panPagina2.Size = New System.Drawing.Size(672, 194)
        Me.panPagina2.TabIndex = 44
        '
        'vsbScrollDetalhe
        '
        Me.vsbScrollDetalhe.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.vsbScrollDetalhe.Location = New System.Drawing.Point(655, 0)
        Me.vsbScrollDetalhe.Name = "vsbScrollDetalhe"
        Me.vsbScrollDetalhe.Size = New System.Drawing.Size(17, 174)
        Me.vsbScrollDetalhe.TabIndex = 22
        '
        'hsbDetalhe
        '
        Me.hsbDetalhe.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.hsbDetalhe.Location = New System.Drawing.Point(4, 177)
        Me.hsbDetalhe.Name = "hsbDetalhe"
        Me.hsbDetalhe.Size = New System.Drawing.Size(648, 17)
        Me.hsbDetalhe.TabIndex = 21
        '
        'picBordaGeralDetalhe
        '
        Me.picBordaGeralDetalhe.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.picBordaGeralDetalhe.AutoRedraw = True
        Me.picBordaGeralDetalhe.BackColor = System.Drawing.Color.MistyRose
        Me.picBordaGeralDetalhe.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbFixedSingle
        Me.picBordaGeralDetalhe.Controls.Add(Me.picBordaEscalaDetalhe)
        Me.picBordaGeralDetalhe.Controls.Add(Me.picBordaDetalhe)
        Me.picBordaGeralDetalhe.Controls.Add(Me.picBordaEscalaDetalheV)
        Me.picBordaGeralDetalhe.Enabled = False
        Me.picBordaGeralDetalhe.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picBordaGeralDetalhe.ForeColor = System.Drawing.SystemColors.Control
        Me.picBordaGeralDetalhe.Location = New System.Drawing.Point(0, 0)
        Me.picBordaGeralDetalhe.Name = "picBordaGeralDetalhe"
        Me.picBordaGeralDetalhe.Size = New System.Drawing.Size(652, 174)
        Me.picBordaGeralDetalhe.TabIndex = 7
        Me.picBordaGeralDetalhe.TabStop = False
        '
        'picBordaEscalaDetalhe
        '
        Me.picBordaEscalaDetalhe.AutoRedraw = True
        Me.picBordaEscalaDetalhe.BackColor = System.Drawing.SystemColors.Control
        Me.picBordaEscalaDetalhe.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbFixedSingle
        Me.picBordaEscalaDetalhe.Controls.Add(Me.picEscalaDetalhe)
        Me.picBordaEscalaDetalhe.Enabled = False
        Me.picBordaEscalaDetalhe.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picBordaEscalaDetalhe.ForeColor = System.Drawing.SystemColors.Control
        Me.picBordaEscalaDetalhe.Location = New System.Drawing.Point(18, 0)
        Me.picBordaEscalaDetalhe.Name = "picBordaEscalaDetalhe"
        Me.picBordaEscalaDetalhe.Size = New System.Drawing.Size(209, 13)
        Me.picBordaEscalaDetalhe.TabIndex = 13
        Me.picBordaEscalaDetalhe.TabStop = False
        '
        'picEscalaDetalhe
        '
        Me.picEscalaDetalhe.AutoRedraw = True
        Me.picEscalaDetalhe.AutoSize = True
        Me.picEscalaDetalhe.BackColor = System.Drawing.SystemColors.Control
        Me.picEscalaDetalhe.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbFixedSingle
        Me.picEscalaDetalhe.Enabled = False
        Me.picEscalaDetalhe.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picEscalaDetalhe.ForeColor = System.Drawing.SystemColors.Control
        Me.picEscalaDetalhe.Location = New System.Drawing.Point(12, 0)
        Me.picEscalaDetalhe.Name = "picEscalaDetalhe"
        Me.picEscalaDetalhe.Size = New System.Drawing.Size(77, 13)
        Me.picEscalaDetalhe.TabIndex = 14
        '
        'picBordaDetalhe
        '
        Me.picBordaDetalhe.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.picBordaDetalhe.BackColor = System.Drawing.SystemColors.Control
        Me.picBordaDetalhe.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbFixedSingle
        Me.picBordaDetalhe.Controls.Add(Me.picDetalhe)
        Me.picBordaDetalhe.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picBordaDetalhe.ForeColor = System.Drawing.SystemColors.Control
        Me.picBordaDetalhe.Location = New System.Drawing.Point(16, 18)
        Me.picBordaDetalhe.Name = "picBordaDetalhe"
        Me.picBordaDetalhe.Size = New System.Drawing.Size(597, 107)
        Me.picBordaDetalhe.TabIndex = 15
        Me.picBordaDetalhe.TabStop = False
        '
        'picDetalhe
        '
        Me.picDetalhe.BackColor = System.Drawing.Color.White
        Me.picDetalhe.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbBSNone
        Me.picDetalhe.Controls.Add(Me.lblRepeticoesDetalhe_000)
        Me.picDetalhe.Controls.Add(Me.lblnmCampoDetalhe)
        Me.picDetalhe.Controls.Add(Me.lbldsCampoDetalhe_000)
        Me.picDetalhe.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picDetalhe.ForeColor = System.Drawing.SystemColors.Control
        Me.picDetalhe.HelpContextID = 1960010
        Me.picDetalhe.Location = New System.Drawing.Point(10, 9)
        Me.picDetalhe.Name = "picDetalhe"
        Me.picDetalhe.Size = New System.Drawing.Size(537, 66)
        Me.picDetalhe.TabIndex = 16
        Me.picDetalhe.TabStop = False
        '
        'lblRepeticoesDetalhe_000
        '
        Me.lblRepeticoesDetalhe_000.Alignment = VBLibrary.Threed.Constants_Alignment.Centro
        Me.lblRepeticoesDetalhe_000.BackColor = System.Drawing.Color.White
        Me.lblRepeticoesDetalhe_000.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbFixedSingle
        Me.lblRepeticoesDetalhe_000.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblRepeticoesDetalhe_000.FloodType = VBLibrary.Threed.Constants_FloodType.flNao
        Me.lblRepeticoesDetalhe_000.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRepeticoesDetalhe_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblRepeticoesDetalhe_000.Location = New System.Drawing.Point(99, 3)
        Me.lblRepeticoesDetalhe_000.Name = "lblRepeticoesDetalhe_000"
        Me.lblRepeticoesDetalhe_000.PictureBackgroundStyle = VBLibrary.Threed.Constants_PictureBackgroundStyle.pbsCentralizado
        Me.lblRepeticoesDetalhe_000.Size = New System.Drawing.Size(20, 15)
        Me.lblRepeticoesDetalhe_000.TabIndex = 17
        Me.lblRepeticoesDetalhe_000.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblRepeticoesDetalhe_000.Visible = False
        '
        'lblnmCampoDetalhe
        '
        Me.lblnmCampoDetalhe.Alignment = VBLibrary.Threed.Constants_Alignment.Centro
        Me.lblnmCampoDetalhe.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.lblnmCampoDetalhe.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbFixedSingle
        Me.lblnmCampoDetalhe.FloodType = VBLibrary.Threed.Constants_FloodType.flNao
        Me.lblnmCampoDetalhe.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblnmCampoDetalhe.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.lblnmCampoDetalhe.Location = New System.Drawing.Point(66, 3)
        Me.lblnmCampoDetalhe.Name = "lblnmCampoDetalhe"
        Me.lblnmCampoDetalhe.PictureBackgroundStyle = VBLibrary.Threed.Constants_PictureBackgroundStyle.pbsCentralizado
        Me.lblnmCampoDetalhe.Size = New System.Drawing.Size(20, 15)
        Me.lblnmCampoDetalhe.TabIndex = 18
        Me.lblnmCampoDetalhe.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblnmCampoDetalhe.Visible = False
        '
        'lbldsCampoDetalhe_000
        '
        Me.lbldsCampoDetalhe_000.Alignment = VBLibrary.Threed.Constants_Alignment.Centro
        Me.lbldsCampoDetalhe_000.BackColor = System.Drawing.Color.LightYellow
        Me.lbldsCampoDetalhe_000.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbFixedSingle
        Me.lbldsCampoDetalhe_000.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lbldsCampoDetalhe_000.FloodColor = System.Drawing.Color.Black
        Me.lbldsCampoDetalhe_000.FloodType = VBLibrary.Threed.Constants_FloodType.flNao
        Me.lbldsCampoDetalhe_000.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbldsCampoDetalhe_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbldsCampoDetalhe_000.Location = New System.Drawing.Point(36, 3)
        Me.lbldsCampoDetalhe_000.Name = "lbldsCampoDetalhe_000"
        Me.lbldsCampoDetalhe_000.PictureBackgroundStyle = VBLibrary.Threed.Constants_PictureBackgroundStyle.pbsCentralizado
        Me.lbldsCampoDetalhe_000.Size = New System.Drawing.Size(20, 15)
        Me.lbldsCampoDetalhe_000.TabIndex = 29
        Me.lbldsCampoDetalhe_000.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lbldsCampoDetalhe_000.Visible = False
        '
        'picBordaEscalaDetalheV
        '
        Me.picBordaEscalaDetalheV.AutoRedraw = True
        Me.picBordaEscalaDetalheV.BackColor = System.Drawing.SystemColors.Control
        Me.picBordaEscalaDetalheV.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbFixedSingle
        Me.picBordaEscalaDetalheV.Controls.Add(Me.picEscalaDetalheV)
        Me.picBordaEscalaDetalheV.Enabled = False
        Me.picBordaEscalaDetalheV.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picBordaEscalaDetalheV.ForeColor = System.Drawing.SystemColors.Control
        Me.picBordaEscalaDetalheV.Location = New System.Drawing.Point(0, 0)
        Me.picBordaEscalaDetalheV.Name = "picBordaEscalaDetalheV"
        Me.picBordaEscalaDetalheV.Size = New System.Drawing.Size(13, 105)
        Me.picBordaEscalaDetalheV.TabIndex = 46
        Me.picBordaEscalaDetalheV.TabStop = False
        '
        'picEscalaDetalheV
        '
        Me.picEscalaDetalheV.AutoRedraw = True
        Me.picEscalaDetalheV.BackColor = System.Drawing.SystemColors.Control
        Me.picEscalaDetalheV.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbFixedSingle
        Me.picEscalaDetalheV.Enabled = False
        Me.picEscalaDetalheV.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picEscalaDetalheV.ForeColor = System.Drawing.SystemColors.Control
        Me.picEscalaDetalheV.Location = New System.Drawing.Point(0, 0)
        Me.picEscalaDetalheV.Name = "picEscalaDetalheV"
        Me.picEscalaDetalheV.Size = New System.Drawing.Size(9, 45)
        Me.picEscalaDetalheV.TabIndex = 47
        '
        'lbldsSubDivida
        '
        Me.lbldsSubDivida.BackColor = System.Drawing.SystemColors.Control
        Me.lbldsSubDivida.BackStyle = VBLibrary.VB6BackStyleConstants.Transparente
        Me.lbldsSubDivida.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbldsSubDivida.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbldsSubDivida.Location = New System.Drawing.Point(140, 92)
        Me.lbldsSubDivida.Name = "lbldsSubDivida"
        Me.lbldsSubDivida.Size = New System.Drawing.Size(141, 13)
        Me.lbldsSubDivida.TabIndex = 20
        '
        'picTabs_TabPage2
        '
        Me.picTabs_TabPage2.BackColor = System.Drawing.SystemColors.Control
        Me.picTabs_TabPage2.Controls.Add(Me.panPagina3)
        Me.picTabs_TabPage2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picTabs_TabPage2.Location = New System.Drawing.Point(4, 24)
        Me.picTabs_TabPage2.Name = "picTabs_TabPage2"
        Me.picTabs_TabPage2.Size = New System.Drawing.Size(682, 205)
        Me.picTabs_TabPage2.TabIndex = 2
        Me.picTabs_TabPage2.Text = "Totalização"
        '
        'panPagina3
        '
        Me.panPagina3.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.panPagina3.BackColor = System.Drawing.Color.Chocolate
        Me.panPagina3.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbBSNone
        Me.panPagina3.Controls.Add(Me.hsbTrailer)
        Me.panPagina3.Controls.Add(Me.vsbScrollTrailer)
        Me.panPagina3.Controls.Add(Me.picBordaGeralTrailer)
        Me.panPagina3.Controls.Add(Me.Label2)
        Me.panPagina3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.panPagina3.ForeColor = System.Drawing.SystemColors.Control
        Me.panPagina3.Location = New System.Drawing.Point(4, 4)
        Me.panPagina3.Name = "panPagina3"
        Me.panPagina3.Size = New System.Drawing.Size(672, 194)
        Me.panPagina3.TabIndex = 32
        '
        'hsbTrailer
        '
        Me.hsbTrailer.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.hsbTrailer.Location = New System.Drawing.Point(4, 177)
        Me.hsbTrailer.Name = "hsbTrailer"
        Me.hsbTrailer.Size = New System.Drawing.Size(648, 17)
        Me.hsbTrailer.TabIndex = 45
        '
        'vsbScrollTrailer
        '
        Me.vsbScrollTrailer.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.vsbScrollTrailer.Location = New System.Drawing.Point(655, 0)
        Me.vsbScrollTrailer.Name = "vsbScrollTrailer"
        Me.vsbScrollTrailer.Size = New System.Drawing.Size(17, 174)
        Me.vsbScrollTrailer.TabIndex = 44
        '
        'picBordaGeralTrailer
        '
        Me.picBordaGeralTrailer.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.picBordaGeralTrailer.AutoRedraw = True
        Me.picBordaGeralTrailer.BackColor = System.Drawing.Color.MistyRose
        Me.picBordaGeralTrailer.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbFixedSingle
        Me.picBordaGeralTrailer.Controls.Add(Me.picBordaTrailer)
        Me.picBordaGeralTrailer.Controls.Add(Me.picBordaEscalaTrailer)
        Me.picBordaGeralTrailer.Controls.Add(Me.picBordaEscalaTrailerV)
        Me.picBordaGeralTrailer.Enabled = False
        Me.picBordaGeralTrailer.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picBordaGeralTrailer.ForeColor = System.Drawing.SystemColors.Control
        Me.picBordaGeralTrailer.Location = New System.Drawing.Point(0, 0)
        Me.picBordaGeralTrailer.Name = "picBordaGeralTrailer"
        Me.picBordaGeralTrailer.Size = New System.Drawing.Size(652, 174)
        Me.picBordaGeralTrailer.TabIndex = 8
        Me.picBordaGeralTrailer.TabStop = False
        '
        'picBordaTrailer
        '
        Me.picBordaTrailer.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.picBordaTrailer.BackColor = System.Drawing.SystemColors.Control
        Me.picBordaTrailer.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbFixedSingle
        Me.picBordaTrailer.Controls.Add(Me.picTrailer)
        Me.picBordaTrailer.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picBordaTrailer.ForeColor = System.Drawing.SystemColors.Control
        Me.picBordaTrailer.Location = New System.Drawing.Point(0, 18)
        Me.picBordaTrailer.Name = "picBordaTrailer"
        Me.picBordaTrailer.Size = New System.Drawing.Size(616, 106)
        Me.picBordaTrailer.TabIndex = 39
        Me.picBordaTrailer.TabStop = False
        '
        'picTrailer
        '
        Me.picTrailer.BackColor = System.Drawing.Color.White
        Me.picTrailer.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbBSNone
        Me.picTrailer.Controls.Add(Me.lblRepeticoesTrailer_000)
        Me.picTrailer.Controls.Add(Me.lblnmCampoTrailer)
        Me.picTrailer.Controls.Add(Me.lbldsCampoTrailer_000)
        Me.picTrailer.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picTrailer.ForeColor = System.Drawing.SystemColors.Control
        Me.picTrailer.HelpContextID = 196009
        Me.picTrailer.Location = New System.Drawing.Point(9, 7)
        Me.picTrailer.Name = "picTrailer"
        Me.picTrailer.Size = New System.Drawing.Size(561, 71)
        Me.picTrailer.TabIndex = 30
        Me.picTrailer.TabStop = False
        '
        'lblRepeticoesTrailer_000
        '
        Me.lblRepeticoesTrailer_000.Alignment = VBLibrary.Threed.Constants_Alignment.Centro
        Me.lblRepeticoesTrailer_000.BackColor = System.Drawing.Color.White
        Me.lblRepeticoesTrailer_000.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbFixedSingle
        Me.lblRepeticoesTrailer_000.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblRepeticoesTrailer_000.FloodType = VBLibrary.Threed.Constants_FloodType.flNao
        Me.lblRepeticoesTrailer_000.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRepeticoesTrailer_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblRepeticoesTrailer_000.Location = New System.Drawing.Point(102, 1)
        Me.lblRepeticoesTrailer_000.Name = "lblRepeticoesTrailer_000"
        Me.lblRepeticoesTrailer_000.PictureBackgroundStyle = VBLibrary.Threed.Constants_PictureBackgroundStyle.pbsCentralizado
        Me.lblRepeticoesTrailer_000.Size = New System.Drawing.Size(20, 15)
        Me.lblRepeticoesTrailer_000.TabIndex = 30
        Me.lblRepeticoesTrailer_000.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblRepeticoesTrailer_000.Visible = False
        '
        'lblnmCampoTrailer
        '
        Me.lblnmCampoTrailer.Alignment = VBLibrary.Threed.Constants_Alignment.Centro
        Me.lblnmCampoTrailer.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.lblnmCampoTrailer.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbFixedSingle
        Me.lblnmCampoTrailer.FloodType = VBLibrary.Threed.Constants_FloodType.flNao
        Me.lblnmCampoTrailer.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblnmCampoTrailer.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.lblnmCampoTrailer.Location = New System.Drawing.Point(76, 1)
        Me.lblnmCampoTrailer.Name = "lblnmCampoTrailer"
        Me.lblnmCampoTrailer.PictureBackgroundStyle = VBLibrary.Threed.Constants_PictureBackgroundStyle.pbsCentralizado
        Me.lblnmCampoTrailer.Size = New System.Drawing.Size(20, 15)
        Me.lblnmCampoTrailer.TabIndex = 41
        Me.lblnmCampoTrailer.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblnmCampoTrailer.Visible = False
        '
        'lbldsCampoTrailer_000
        '
        Me.lbldsCampoTrailer_000.Alignment = VBLibrary.Threed.Constants_Alignment.Centro
        Me.lbldsCampoTrailer_000.BackColor = System.Drawing.Color.LightYellow
        Me.lbldsCampoTrailer_000.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbFixedSingle
        Me.lbldsCampoTrailer_000.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lbldsCampoTrailer_000.FloodType = VBLibrary.Threed.Constants_FloodType.flNao
        Me.lbldsCampoTrailer_000.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbldsCampoTrailer_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbldsCampoTrailer_000.Location = New System.Drawing.Point(50, 1)
        Me.lbldsCampoTrailer_000.Name = "lbldsCampoTrailer_000"
        Me.lbldsCampoTrailer_000.PictureBackgroundStyle = VBLibrary.Threed.Constants_PictureBackgroundStyle.pbsCentralizado
        Me.lbldsCampoTrailer_000.Size = New System.Drawing.Size(20, 15)
        Me.lbldsCampoTrailer_000.TabIndex = 42
        Me.lbldsCampoTrailer_000.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lbldsCampoTrailer_000.Visible = False
        '
        'picBordaEscalaTrailer
        '
        Me.picBordaEscalaTrailer.AutoRedraw = True
        Me.picBordaEscalaTrailer.BackColor = System.Drawing.SystemColors.Control
        Me.picBordaEscalaTrailer.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbFixedSingle
        Me.picBordaEscalaTrailer.Controls.Add(Me.picEscalaTrailer)
        Me.picBordaEscalaTrailer.Enabled = False
        Me.picBordaEscalaTrailer.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picBordaEscalaTrailer.ForeColor = System.Drawing.SystemColors.Control
        Me.picBordaEscalaTrailer.Location = New System.Drawing.Point(20, 2)
        Me.picBordaEscalaTrailer.Name = "picBordaEscalaTrailer"
        Me.picBordaEscalaTrailer.Size = New System.Drawing.Size(209, 13)
        Me.picBordaEscalaTrailer.TabIndex = 37
        Me.picBordaEscalaTrailer.TabStop = False
        '
        'picEscalaTrailer
        '
        Me.picEscalaTrailer.AutoRedraw = True
        Me.picEscalaTrailer.BackColor = System.Drawing.SystemColors.Control
        Me.picEscalaTrailer.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbFixedSingle
        Me.picEscalaTrailer.Enabled = False
        Me.picEscalaTrailer.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picEscalaTrailer.ForeColor = System.Drawing.SystemColors.Control
        Me.picEscalaTrailer.Location = New System.Drawing.Point(12, 0)
        Me.picEscalaTrailer.Name = "picEscalaTrailer"
        Me.picEscalaTrailer.Size = New System.Drawing.Size(77, 13)
        Me.picEscalaTrailer.TabIndex = 38
        '
        'picBordaEscalaTrailerV
        '
        Me.picBordaEscalaTrailerV.AutoRedraw = True
        Me.picBordaEscalaTrailerV.BackColor = System.Drawing.SystemColors.Control
        Me.picBordaEscalaTrailerV.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbFixedSingle
        Me.picBordaEscalaTrailerV.Controls.Add(Me.picEscalaTrailerV)
        Me.picBordaEscalaTrailerV.Enabled = False
        Me.picBordaEscalaTrailerV.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picBordaEscalaTrailerV.ForeColor = System.Drawing.SystemColors.Control
        Me.picBordaEscalaTrailerV.Location = New System.Drawing.Point(0, 0)
        Me.picBordaEscalaTrailerV.Name = "picBordaEscalaTrailerV"
        Me.picBordaEscalaTrailerV.Size = New System.Drawing.Size(13, 105)
        Me.picBordaEscalaTrailerV.TabIndex = 34
        Me.picBordaEscalaTrailerV.TabStop = False
        '
        'picEscalaTrailerV
        '
        Me.picEscalaTrailerV.AutoRedraw = True
        Me.picEscalaTrailerV.BackColor = System.Drawing.SystemColors.Control
        Me.picEscalaTrailerV.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbFixedSingle
        Me.picEscalaTrailerV.Enabled = False
        Me.picEscalaTrailerV.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picEscalaTrailerV.ForeColor = System.Drawing.SystemColors.Control
        Me.picEscalaTrailerV.Location = New System.Drawing.Point(0, 0)
        Me.picEscalaTrailerV.Name = "picEscalaTrailerV"
        Me.picEscalaTrailerV.Size = New System.Drawing.Size(9, 45)
        Me.picEscalaTrailerV.TabIndex = 35
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.BackStyle = VBLibrary.VB6BackStyleConstants.Transparente
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(140, 92)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(141, 13)
        Me.Label2.TabIndex = 43
        '
        'txtNrRegistrosTrailer
        '
        Me.txtNrRegistrosTrailer.Alignment = SUControls.SUMaskAlignment.Direita
        Me.txtNrRegistrosTrailer.Caption = "Quantidade de Linhas na Totalização:"
        Me.txtNrRegistrosTrailer.ConsiderNullAsZero = False
        Me.txtNrRegistrosTrailer.DataType = SUControls.SUMaskDataType.Inteiro
        Me.txtNrRegistrosTrailer.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNrRegistrosTrailer.HelpContextID = 196007
        Me.txtNrRegistrosTrailer.KeyPreview = True
        Me.txtNrRegistrosTrailer.Location = New System.Drawing.Point(472, 139)
        Me.txtNrRegistrosTrailer.Mask = "##0"
        Me.txtNrRegistrosTrailer.Name = "txtNrRegistrosTrailer"
        Me.txtNrRegistrosTrailer.Size = New System.Drawing.Size(216, 20)
        Me.txtNrRegistrosTrailer.TabIndex = 6
        '
        'txtNrRegistrosDetalhe
        '
        Me.txtNrRegistrosDetalhe.Alignment = SUControls.SUMaskAlignment.Direita
        Me.txtNrRegistrosDetalhe.Caption = "Quantidade de Linhas no Detalhe:"
        Me.txtNrRegistrosDetalhe.ConsiderNullAsZero = False
        Me.txtNrRegistrosDetalhe.DataType = SUControls.SUMaskDataType.Inteiro
        Me.txtNrRegistrosDetalhe.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNrRegistrosDetalhe.HelpContextID = 196006
        Me.txtNrRegistrosDetalhe.KeyPreview = True
        Me.txtNrRegistrosDetalhe.Location = New System.Drawing.Point(244, 139)
        Me.txtNrRegistrosDetalhe.Mask = "##0"
        Me.txtNrRegistrosDetalhe.Name = "txtNrRegistrosDetalhe"
        Me.txtNrRegistrosDetalhe.Size = New System.Drawing.Size(201, 20)
        Me.txtNrRegistrosDetalhe.TabIndex = 5
        '
        'txtNrRegistrosHeader
        '
        Me.txtNrRegistrosHeader.Alignment = SUControls.SUMaskAlignment.Direita
        Me.txtNrRegistrosHeader.Caption = "Quantidade de Linhas no Cabeçalho:"
        Me.txtNrRegistrosHeader.ConsiderNullAsZero = False
        Me.txtNrRegistrosHeader.DataType = SUControls.SUMaskDataType.Inteiro
        Me.txtNrRegistrosHeader.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNrRegistrosHeader.HelpContextID = 196005
        Me.txtNrRegistrosHeader.KeyPreview = True
        Me.txtNrRegistrosHeader.Location = New System.Drawing.Point(12, 138)
        Me.txtNrRegistrosHeader.Mask = "##0"
        Me.txtNrRegistrosHeader.Name = "txtNrRegistrosHeader"
        Me.txtNrRegistrosHeader.Size = New System.Drawing.Size(212, 20)
        Me.txtNrRegistrosHeader.TabIndex = 4
        '
        'txtdsArquivo
        '
        Me.txtdsArquivo.Caption = "Arquivo de Saída:"
        Me.txtdsArquivo.ConsiderNullAsZero = False
        Me.txtdsArquivo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtdsArquivo.HelpContextID = 196004
        Me.txtdsArquivo.KeyPreview = True
        Me.txtdsArquivo.Location = New System.Drawing.Point(100, 92)
        Me.txtdsArquivo.MaxLength = 20
        Me.txtdsArquivo.Name = "txtdsArquivo"
        Me.txtdsArquivo.Size = New System.Drawing.Size(210, 20)
        Me.txtdsArquivo.TabIndex = 2
        '
        'txtNrTamanhoRegistro
        '
        Me.txtNrTamanhoRegistro.Alignment = SUControls.SUMaskAlignment.Direita
        Me.txtNrTamanhoRegistro.Caption = "Número de Colunas:"
        Me.txtNrTamanhoRegistro.ConsiderNullAsZero = False
        Me.txtNrTamanhoRegistro.DataType = SUControls.SUMaskDataType.Inteiro
        Me.txtNrTamanhoRegistro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNrTamanhoRegistro.HelpContextID = 196003
        Me.txtNrTamanhoRegistro.KeyPreview = True
        Me.txtNrTamanhoRegistro.Location = New System.Drawing.Point(92, 115)
        Me.txtNrTamanhoRegistro.Mask = "###0"
        Me.txtNrTamanhoRegistro.Name = "txtNrTamanhoRegistro"
        Me.txtNrTamanhoRegistro.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.txtNrTamanhoRegistro.Size = New System.Drawing.Size(151, 20)
        Me.txtNrTamanhoRegistro.TabIndex = 3
        '
        'txtdsFormatacao
        '
        Me.txtdsFormatacao.Caption = "Título do Formato:"
        Me.txtdsFormatacao.ConsiderNullAsZero = False
        Me.txtdsFormatacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtdsFormatacao.HelpContextID = 196002
        Me.txtdsFormatacao.KeyPreview = True
        Me.txtdsFormatacao.Location = New System.Drawing.Point(100, 68)
        Me.txtdsFormatacao.MaxLength = 50
        Me.txtdsFormatacao.Name = "txtdsFormatacao"
        Me.txtdsFormatacao.Size = New System.Drawing.Size(498, 20)
        Me.txtdsFormatacao.TabIndex = 1
        '
        'mskCdFormatacao
        '
        Me.mskCdFormatacao.Alignment = SUControls.SUMaskAlignment.Direita
        Me.mskCdFormatacao.Caption = "Código do Formato:"
        Me.mskCdFormatacao.ConsiderNullAsZero = False
        Me.mskCdFormatacao.DataType = SUControls.SUMaskDataType.Inteiro
        Me.mskCdFormatacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdFormatacao.HelpButton = True
        Me.mskCdFormatacao.HelpContextID = 196001
        Me.mskCdFormatacao.KeyPreview = True
        Me.mskCdFormatacao.Location = New System.Drawing.Point(96, 42)
        Me.mskCdFormatacao.Mask = "###0"
        Me.mskCdFormatacao.Name = "mskCdFormatacao"
        Me.mskCdFormatacao.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskCdFormatacao.Size = New System.Drawing.Size(157, 20)
        Me.mskCdFormatacao.TabIndex = 0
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
        SuButtonBarButton3.AccessKey = "C"
        SuButtonBarButton3.Enabled = False
        SuButtonBarButton3.Picture = CType(resources.GetObject("SuButtonBarButton3.Picture"), System.Drawing.Image)
        SuButtonBarButton3.Text = "Copia"
        SuButtonBarButton4.AccessKey = "L"
        SuButtonBarButton4.CausesValidation = False
        SuButtonBarButton4.Default = True
        SuButtonBarButton4.Enabled = False
        SuButtonBarButton4.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton3)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton4)
        Me.sbbButtonBar.ClosingMessage = False
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(706, 39)
        Me.sbbButtonBar.TabIndex = 12
        '
        'lblAjudaTeclasTeclado
        '
        Me.lblAjudaTeclasTeclado.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblAjudaTeclasTeclado.BackColor = System.Drawing.SystemColors.Control
        Me.lblAjudaTeclasTeclado.BackStyle = VBLibrary.VB6BackStyleConstants.Transparente
        Me.lblAjudaTeclasTeclado.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAjudaTeclasTeclado.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblAjudaTeclasTeclado.Location = New System.Drawing.Point(46, 398)
        Me.lblAjudaTeclasTeclado.Name = "lblAjudaTeclasTeclado"
        Me.lblAjudaTeclasTeclado.Size = New System.Drawing.Size(364, 31)
        Me.lblAjudaTeclasTeclado.TabIndex = 32
        Me.lblAjudaTeclasTeclado.Text = "Utilize as setas de navegação para movimentar o campo a ser formatado."
        Me.lblAjudaTeclasTeclado.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'picImagemTeclado
        '
        Me.picImagemTeclado.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.picImagemTeclado.Image = My.Resources.Resources.keyboardArrows32x32
        Me.picImagemTeclado.Location = New System.Drawing.Point(12, 397)
        Me.picImagemTeclado.Name = "picImagemTeclado"
        Me.picImagemTeclado.Size = New System.Drawing.Size(32, 32)
        Me.picImagemTeclado.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picImagemTeclado.TabIndex = 31
        Me.picImagemTeclado.TabStop = False
        '
        'frmGeradorParametro
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(706, 438)
        Me.Controls.Add(Me.lblAjudaTeclasTeclado)
        Me.Controls.Add(Me.picImagemTeclado)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.picTabs)
        Me.Controls.Add(Me.txtNrRegistrosTrailer)
        Me.Controls.Add(Me.txtNrRegistrosDetalhe)
        Me.Controls.Add(Me.txtNrRegistrosHeader)
        Me.Controls.Add(Me.txtdsArquivo)
        Me.Controls.Add(Me.txtNrTamanhoRegistro)
        Me.Controls.Add(Me.txtdsFormatacao)
        Me.Controls.Add(Me.mskCdFormatacao)
        Me.HelpContextID = 196000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(129, 154)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmGeradorParametro"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Parametrização"
        CType(Me.picTabs, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picTabs.ResumeLayout(False)
        Me.picTabs_TabPage0.ResumeLayout(False)
        CType(Me.panPagina1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panPagina1.ResumeLayout(False)
        CType(Me.picBordaGeralHeader, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picBordaGeralHeader.ResumeLayout(False)
        CType(Me.picBordaEscalaHeader, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picBordaEscalaHeader.ResumeLayout(False)
        Me.picBordaEscalaHeader.PerformLayout()
        CType(Me.picEscalaHeader, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picBordaHeader, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picBordaHeader.ResumeLayout(False)
        CType(Me.picHeader, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picHeader.ResumeLayout(False)
        CType(Me.picBordaEscalaHeaderV, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picBordaEscalaHeaderV.ResumeLayout(False)
        CType(Me.picEscalaHeaderV, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picTabs_TabPage1.ResumeLayout(False)
        CType(Me.panPagina2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panPagina2.ResumeLayout(False)
        CType(Me.picBordaGeralDetalhe, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picBordaGeralDetalhe.ResumeLayout(False)
        CType(Me.picBordaEscalaDetalhe, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picBordaEscalaDetalhe.ResumeLayout(False)
        Me.picBordaEscalaDetalhe.PerformLayout()
        CType(Me.picEscalaDetalhe, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picBordaDetalhe, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picBordaDetalhe.ResumeLayout(False)
        CType(Me.picDetalhe, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picDetalhe.ResumeLayout(False)
        CType(Me.picBordaEscalaDetalheV, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picBordaEscalaDetalheV.ResumeLayout(False)
        CType(Me.picEscalaDetalheV, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picTabs_TabPage2.ResumeLayout(False)
        CType(Me.panPagina3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panPagina3.ResumeLayout(False)
        CType(Me.picBordaGeralTrailer, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picBordaGeralTrailer.ResumeLayout(False)
        CType(Me.picBordaTrailer, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picBordaTrailer.ResumeLayout(False)
        CType(Me.picTrailer, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picTrailer.ResumeLayout(False)
        CType(Me.picBordaEscalaTrailer, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picBordaEscalaTrailer.ResumeLayout(False)
        CType(Me.picEscalaTrailer, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picBordaEscalaTrailerV, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picBordaEscalaTrailerV.ResumeLayout(False)
        CType(Me.picEscalaTrailerV, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNrRegistrosTrailer, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNrRegistrosDetalhe, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNrRegistrosHeader, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtdsArquivo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNrTamanhoRegistro, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtdsFormatacao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCdFormatacao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picImagemTeclado, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
