Partial Class frmFormatacaoArquivoDirf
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
        Dim SuButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmFormatacaoArquivoDirf))
        Dim SuButtonBarButton5 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.picTabs = New SUControls.SUTab()
        Me.picTabs_TabPage0 = New System.Windows.Forms.TabPage()
        Me.panPagina2 = New SUControls.SUPictureBox()
        Me.picBordaGeralDetalhe = New SUControls.SUPictureBox()
        Me.vsbScrollDetalhe = New SUControls.SUVScrollBar()
        Me.picBordaEscalaDetalhe = New SUControls.SUPictureBox()
        Me.picEscalaDetalhe = New SUControls.SUPictureBox()
        Me.picBordaDetalhe = New SUControls.SUPictureBox()
        Me.picDetalhe = New SUControls.SUPictureBox()
        Me.lbldsCampoDetalhe_000 = New SUControls.SUSSPanel()
        Me.lblnmCampoDetalhe = New SUControls.SUSSPanel()
        Me.lblRepeticoesDetalhe_000 = New SUControls.SUSSPanel()
        Me.hsbDetalhe = New SUControls.SUHScrollBar()
        Me.picBordaEscalaDetalheV = New SUControls.SUPictureBox()
        Me.picEscalaDetalheV = New SUControls.SUPictureBox()
        Me.lbldsSubDivida = New SUControls.SULabel()
        Me.picTabs_TabPage1 = New System.Windows.Forms.TabPage()
        Me.panPagina3 = New SUControls.SUPictureBox()
        Me.picBordaGeralTrailer = New SUControls.SUPictureBox()
        Me.vsbScrollTrailer = New SUControls.SUVScrollBar()
        Me.picBordaTrailer = New SUControls.SUPictureBox()
        Me.picTrailer = New SUControls.SUPictureBox()
        Me.lbldsCampoTrailer_000 = New SUControls.SUSSPanel()
        Me.lblnmCampoTrailer = New SUControls.SUSSPanel()
        Me.lblRepeticoesTrailer_000 = New SUControls.SUSSPanel()
        Me.picBordaEscalaTrailer = New SUControls.SUPictureBox()
        Me.picEscalaTrailer = New SUControls.SUPictureBox()
        Me.hsbTrailer = New SUControls.SUHScrollBar()
        Me.picBordaEscalaTrailerV = New SUControls.SUPictureBox()
        Me.picEscalaTrailerV = New SUControls.SUPictureBox()
        Me.Label2 = New SUControls.SULabel()
        Me.picTabs_TabPage2 = New System.Windows.Forms.TabPage()
        Me.panPagina1 = New SUControls.SUPictureBox()
        Me.picBordaGeralHeader = New SUControls.SUPictureBox()
        Me.hsbHeader = New SUControls.SUHScrollBar()
        Me.picBordaEscalaHeader = New SUControls.SUPictureBox()
        Me.picEscalaHeader = New SUControls.SUPictureBox()
        Me.picBordaHeader = New SUControls.SUPictureBox()
        Me.picHeader = New SUControls.SUPictureBox()
        Me.lbldsCampoHeader_000 = New SUControls.SUSSPanel()
        Me.lblnmCampoHeader = New SUControls.SUSSPanel()
        Me.lblRepeticoesHeader_000 = New SUControls.SUSSPanel()
        Me.picBordaEscalaHeaderV = New SUControls.SUPictureBox()
        Me.picEscalaHeaderV = New SUControls.SUPictureBox()
        Me.vsbScrollHeader = New SUControls.SUVScrollBar()
        Me.cmdTrailer = New SUControls.SUCommandButton()
        Me.txtNrRegistrosTrailer = New SUControls.SUMask()
        Me.txtNrRegistrosDetalhe = New SUControls.SUMask()
        Me.txtNrRegistrosHeader = New SUControls.SUMask()
        Me.txtdsArquivo = New SUControls.SUMask()
        Me.txtNrTamanhoRegistro = New SUControls.SUMask()
        Me.txtdsFormatacao = New SUControls.SUMask()
        Me.cmdHeader = New SUControls.SUCommandButton()
        Me.cmdDetalhe = New SUControls.SUCommandButton()
        Me.mskCdFormatacao = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.lblBanco_003 = New SUControls.SULabel()
        Me.lblBanco_002 = New SUControls.SULabel()
        Me.lblBanco_001 = New SUControls.SULabel()
        Me.lblBanco_000 = New SUControls.SULabel()
        CType(Me.picTabs, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picTabs.SuspendLayout()
        Me.picTabs_TabPage0.SuspendLayout()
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
        Me.picTabs_TabPage1.SuspendLayout()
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
        Me.picTabs_TabPage2.SuspendLayout()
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
        CType(Me.txtNrRegistrosTrailer, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNrRegistrosDetalhe, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNrRegistrosHeader, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtdsArquivo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNrTamanhoRegistro, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtdsFormatacao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCdFormatacao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        'picTabs
        Me.picTabs.Controls.Add(Me.picTabs_TabPage0)
        Me.picTabs.Controls.Add(Me.picTabs_TabPage1)
        Me.picTabs.Controls.Add(Me.picTabs_TabPage2)
        Me.picTabs.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picTabs.ItemSize = New System.Drawing.Size(62, 20)
        Me.picTabs.Location = New System.Drawing.Point(7, 169)
        Me.picTabs.Multiline = True
        Me.picTabs.Name = "picTabs"
        Me.picTabs.SelectedIndex = 0
        Me.picTabs.ShowToolTips = True
        Me.picTabs.Size = New System.Drawing.Size(605, 167)
        Me.picTabs.SizeMode = System.Windows.Forms.TabSizeMode.FillToRight
        Me.picTabs.Tab = CType(0, Short)
        Me.picTabs.TabCaptionAlignment = System.Drawing.StringAlignment.Center
        Me.picTabs.TabIndex = 29
        Me.picTabs.TabMaxWidth = 0.0!
        'picTabs_TabPage0
        Me.picTabs_TabPage0.BackColor = System.Drawing.SystemColors.Control
        Me.picTabs_TabPage0.Controls.Add(Me.panPagina2)
        Me.picTabs_TabPage0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picTabs_TabPage0.Location = New System.Drawing.Point(4, 24)
        Me.picTabs_TabPage0.Name = "picTabs_TabPage0"
        Me.picTabs_TabPage0.Size = New System.Drawing.Size(597, 139)
        Me.picTabs_TabPage0.TabIndex = 0
        Me.picTabs_TabPage0.Text = "Header"
        'panPagina2
        Me.panPagina2.BackColor = System.Drawing.SystemColors.Control
        Me.panPagina2.BorderStyle = VBLibrary.VB6BorderStyleConstants.None
        Me.panPagina2.Controls.Add(Me.picBordaGeralDetalhe)
        Me.panPagina2.Controls.Add(Me.lbldsSubDivida)
        Me.panPagina2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.panPagina2.ForeColor = System.Drawing.SystemColors.Control
        Me.panPagina2.Location = New System.Drawing.Point(4, 4)
        Me.panPagina2.Name = "panPagina2"
        Me.panPagina2.Size = New System.Drawing.Size(593, 153)
        Me.panPagina2.TabIndex = 54
        'picBordaGeralDetalhe
        Me.picBordaGeralDetalhe.AutoRedraw = True
        Me.picBordaGeralDetalhe.BackColor = System.Drawing.SystemColors.Control
        Me.picBordaGeralDetalhe.BorderStyle = VBLibrary.VB6BorderStyleConstants.FixedSingle
        Me.picBordaGeralDetalhe.Controls.Add(Me.vsbScrollDetalhe)
        Me.picBordaGeralDetalhe.Controls.Add(Me.picBordaEscalaDetalhe)
        Me.picBordaGeralDetalhe.Controls.Add(Me.picBordaDetalhe)
        Me.picBordaGeralDetalhe.Controls.Add(Me.hsbDetalhe)
        Me.picBordaGeralDetalhe.Controls.Add(Me.picBordaEscalaDetalheV)
        Me.picBordaGeralDetalhe.Enabled = False
        Me.picBordaGeralDetalhe.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picBordaGeralDetalhe.ForeColor = System.Drawing.SystemColors.Control
        Me.picBordaGeralDetalhe.Location = New System.Drawing.Point(6, 8)
        Me.picBordaGeralDetalhe.Name = "picBordaGeralDetalhe"
        Me.picBordaGeralDetalhe.Size = New System.Drawing.Size(581, 133)
        Me.picBordaGeralDetalhe.TabIndex = 7
        Me.picBordaGeralDetalhe.TabStop = False
        'vsbScrollDetalhe
        Me.vsbScrollDetalhe.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.vsbScrollDetalhe.HelpContextID = 99524
        Me.vsbScrollDetalhe.LargeChange = CType(100, Short)
        Me.vsbScrollDetalhe.Location = New System.Drawing.Point(550, 12)
        Me.vsbScrollDetalhe.Maximum = 32767
        Me.vsbScrollDetalhe.Name = "vsbScrollDetalhe"
        Me.vsbScrollDetalhe.Size = New System.Drawing.Size(16, 61)
        Me.vsbScrollDetalhe.SmallChange = CType(30, Short)
        Me.vsbScrollDetalhe.TabIndex = 7
        Me.vsbScrollDetalhe.TabStop = True
        Me.vsbScrollDetalhe.Value = CType(1, Short)
        'picBordaEscalaDetalhe
        Me.picBordaEscalaDetalhe.AutoRedraw = True
        Me.picBordaEscalaDetalhe.BackColor = System.Drawing.SystemColors.Control
        Me.picBordaEscalaDetalhe.BorderStyle = VBLibrary.VB6BorderStyleConstants.FixedSingle
        Me.picBordaEscalaDetalhe.Controls.Add(Me.picEscalaDetalhe)
        Me.picBordaEscalaDetalhe.Enabled = False
        Me.picBordaEscalaDetalhe.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picBordaEscalaDetalhe.ForeColor = System.Drawing.SystemColors.Control
        Me.picBordaEscalaDetalhe.Location = New System.Drawing.Point(18, 0)
        Me.picBordaEscalaDetalhe.Name = "picBordaEscalaDetalhe"
        Me.picBordaEscalaDetalhe.Size = New System.Drawing.Size(209, 13)
        Me.picBordaEscalaDetalhe.TabIndex = 17
        Me.picBordaEscalaDetalhe.TabStop = False
        'picEscalaDetalhe
        Me.picEscalaDetalhe.AutoRedraw = True
        Me.picEscalaDetalhe.AutoSize = True
        Me.picEscalaDetalhe.BackColor = System.Drawing.SystemColors.Control
        Me.picEscalaDetalhe.BorderStyle = VBLibrary.VB6BorderStyleConstants.FixedSingle
        Me.picEscalaDetalhe.Enabled = False
        Me.picEscalaDetalhe.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picEscalaDetalhe.ForeColor = System.Drawing.SystemColors.Control
        Me.picEscalaDetalhe.Location = New System.Drawing.Point(12, 0)
        Me.picEscalaDetalhe.Name = "picEscalaDetalhe"
        Me.picEscalaDetalhe.Size = New System.Drawing.Size(77, 13)
        Me.picEscalaDetalhe.TabIndex = 18
        'picBordaDetalhe
        Me.picBordaDetalhe.BackColor = System.Drawing.SystemColors.Control
        Me.picBordaDetalhe.BorderStyle = VBLibrary.VB6BorderStyleConstants.FixedSingle
        Me.picBordaDetalhe.Controls.Add(Me.picDetalhe)
        Me.picBordaDetalhe.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picBordaDetalhe.ForeColor = System.Drawing.SystemColors.Control
        Me.picBordaDetalhe.Location = New System.Drawing.Point(16, 18)
        Me.picBordaDetalhe.Name = "picBordaDetalhe"
        Me.picBordaDetalhe.Size = New System.Drawing.Size(529, 46)
        Me.picBordaDetalhe.TabIndex = 19
        Me.picBordaDetalhe.TabStop = False
        'picDetalhe
        Me.picDetalhe.BackColor = System.Drawing.Color.White
        Me.picDetalhe.BorderStyle = VBLibrary.VB6BorderStyleConstants.FixedSingle
        Me.picDetalhe.Controls.Add(Me.lblnmCampoDetalhe)
        Me.picDetalhe.Controls.Add(Me.lbldsCampoDetalhe_000)
        Me.picDetalhe.Controls.Add(Me.lblRepeticoesDetalhe_000)
        Me.picDetalhe.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picDetalhe.ForeColor = System.Drawing.SystemColors.Control
        Me.picDetalhe.HelpContextID = 112350
        Me.picDetalhe.Location = New System.Drawing.Point(0, 8)
        Me.picDetalhe.Name = "picDetalhe"
        Me.picDetalhe.Size = New System.Drawing.Size(537, 29)
        Me.picDetalhe.TabIndex = 21
        Me.picDetalhe.TabStop = False
        'lbldsCampoDetalhe_000
        Me.lbldsCampoDetalhe_000.Alignment = VBLibrary.Threed.Constants_Alignment.sse3DAlignCenterCenter
        Me.lbldsCampoDetalhe_000.BackColor = System.Drawing.Color.LightYellow
        Me.lbldsCampoDetalhe_000.BackStyle = VBLibrary.Threed.Constants_BackStyle.sse3DBackStyleTransparent
        Me.lbldsCampoDetalhe_000.BorderStyle = VBLibrary.VB6BorderStyleConstants.FixedSingle
        Me.lbldsCampoDetalhe_000.FloodColor = System.Drawing.Color.Black
        Me.lbldsCampoDetalhe_000.FloodType = VBLibrary.Threed.Constants_FloodType.sse3DFloodTypeNone
        Me.lbldsCampoDetalhe_000.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbldsCampoDetalhe_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbldsCampoDetalhe_000.Location = New System.Drawing.Point(0, 1)
        Me.lbldsCampoDetalhe_000.Name = "lbldsCampoDetalhe_000"
        Me.lbldsCampoDetalhe_000.PictureBackgroundStyle = VBLibrary.Threed.Constants_PictureBackgroundStyle.sse3DPictureBackgroundTile
        Me.lbldsCampoDetalhe_000.Size = New System.Drawing.Size(11, 15)
        Me.lbldsCampoDetalhe_000.TabIndex = 22
        Me.lbldsCampoDetalhe_000.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lbldsCampoDetalhe_000.Visible = False
        'lblnmCampoDetalhe
        Me.lblnmCampoDetalhe.Alignment = VBLibrary.Threed.Constants_Alignment.sse3DAlignCenterCenter
        Me.lblnmCampoDetalhe.AutoSize = True
        Me.lblnmCampoDetalhe.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.lblnmCampoDetalhe.BackStyle = VBLibrary.Threed.Constants_BackStyle.sse3DBackStyleTransparent
        Me.lblnmCampoDetalhe.BorderStyle = VBLibrary.VB6BorderStyleConstants.FixedSingle
        Me.lblnmCampoDetalhe.FloodType = VBLibrary.Threed.Constants_FloodType.sse3DFloodTypeNone
        Me.lblnmCampoDetalhe.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblnmCampoDetalhe.ForeColor = System.Drawing.Color.White
        Me.lblnmCampoDetalhe.Location = New System.Drawing.Point(13, 0)
        Me.lblnmCampoDetalhe.Name = "lblnmCampoDetalhe"
        Me.lblnmCampoDetalhe.PictureBackgroundStyle = VBLibrary.Threed.Constants_PictureBackgroundStyle.sse3DPictureBackgroundTile
        Me.lblnmCampoDetalhe.Size = New System.Drawing.Size(2, 15)
        Me.lblnmCampoDetalhe.TabIndex = 23
        Me.lblnmCampoDetalhe.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblnmCampoDetalhe.Visible = False
        'lblRepeticoesDetalhe_000
        Me.lblRepeticoesDetalhe_000.Alignment = VBLibrary.Threed.Constants_Alignment.sse3DAlignCenterCenter
        Me.lblRepeticoesDetalhe_000.BackColor = System.Drawing.Color.White
        Me.lblRepeticoesDetalhe_000.BackStyle = VBLibrary.Threed.Constants_BackStyle.sse3DBackStyleTransparent
        Me.lblRepeticoesDetalhe_000.BorderStyle = VBLibrary.VB6BorderStyleConstants.FixedSingle
        Me.lblRepeticoesDetalhe_000.FloodType = VBLibrary.Threed.Constants_FloodType.sse3DFloodTypeNone
        Me.lblRepeticoesDetalhe_000.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRepeticoesDetalhe_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblRepeticoesDetalhe_000.Location = New System.Drawing.Point(25, 0)
        Me.lblRepeticoesDetalhe_000.Name = "lblRepeticoesDetalhe_000"
        Me.lblRepeticoesDetalhe_000.PictureBackgroundStyle = VBLibrary.Threed.Constants_PictureBackgroundStyle.sse3DPictureBackgroundTile
        Me.lblRepeticoesDetalhe_000.Size = New System.Drawing.Size(11, 15)
        Me.lblRepeticoesDetalhe_000.TabIndex = 37
        Me.lblRepeticoesDetalhe_000.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblRepeticoesDetalhe_000.Visible = False
        'hsbDetalhe
        Me.hsbDetalhe.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.hsbDetalhe.LargeChange = CType(100, Short)
        Me.hsbDetalhe.Location = New System.Drawing.Point(4, 84)
        Me.hsbDetalhe.Maximum = 32767
        Me.hsbDetalhe.Minimum = 1
        Me.hsbDetalhe.Name = "hsbDetalhe"
        Me.hsbDetalhe.Size = New System.Drawing.Size(525, 17)
        Me.hsbDetalhe.SmallChange = CType(10, Short)
        Me.hsbDetalhe.TabIndex = 24
        Me.hsbDetalhe.TabStop = True
        Me.hsbDetalhe.Value = CType(1, Short)
        Me.hsbDetalhe.Visible = False
        'picBordaEscalaDetalheV
        Me.picBordaEscalaDetalheV.AutoRedraw = True
        Me.picBordaEscalaDetalheV.BackColor = System.Drawing.SystemColors.Control
        Me.picBordaEscalaDetalheV.BorderStyle = VBLibrary.VB6BorderStyleConstants.FixedSingle
        Me.picBordaEscalaDetalheV.Controls.Add(Me.picEscalaDetalheV)
        Me.picBordaEscalaDetalheV.Enabled = False
        Me.picBordaEscalaDetalheV.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picBordaEscalaDetalheV.ForeColor = System.Drawing.SystemColors.Control
        Me.picBordaEscalaDetalheV.Location = New System.Drawing.Point(0, 0)
        Me.picBordaEscalaDetalheV.Name = "picBordaEscalaDetalheV"
        Me.picBordaEscalaDetalheV.Size = New System.Drawing.Size(13, 105)
        Me.picBordaEscalaDetalheV.TabIndex = 8
        Me.picBordaEscalaDetalheV.TabStop = False
        'picEscalaDetalheV
        Me.picEscalaDetalheV.AutoRedraw = True
        Me.picEscalaDetalheV.BackColor = System.Drawing.SystemColors.Control
        Me.picEscalaDetalheV.BorderStyle = VBLibrary.VB6BorderStyleConstants.FixedSingle
        Me.picEscalaDetalheV.Enabled = False
        Me.picEscalaDetalheV.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picEscalaDetalheV.ForeColor = System.Drawing.SystemColors.Control
        Me.picEscalaDetalheV.Location = New System.Drawing.Point(0, 0)
        Me.picEscalaDetalheV.Name = "picEscalaDetalheV"
        Me.picEscalaDetalheV.Size = New System.Drawing.Size(9, 45)
        Me.picEscalaDetalheV.TabIndex = 8
        'lbldsSubDivida
        Me.lbldsSubDivida.BackColor = System.Drawing.SystemColors.Control
        Me.lbldsSubDivida.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.lbldsSubDivida.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbldsSubDivida.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbldsSubDivida.Location = New System.Drawing.Point(140, 92)
        Me.lbldsSubDivida.Name = "lbldsSubDivida"
        Me.lbldsSubDivida.Size = New System.Drawing.Size(141, 13)
        Me.lbldsSubDivida.TabIndex = 25
        'picTabs_TabPage1
        Me.picTabs_TabPage1.BackColor = System.Drawing.SystemColors.Control
        Me.picTabs_TabPage1.Controls.Add(Me.panPagina3)
        Me.picTabs_TabPage1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picTabs_TabPage1.Location = New System.Drawing.Point(4, 24)
        Me.picTabs_TabPage1.Name = "picTabs_TabPage1"
        Me.picTabs_TabPage1.Size = New System.Drawing.Size(597, 139)
        Me.picTabs_TabPage1.TabIndex = 1
        Me.picTabs_TabPage1.Text = "Detalhe"
        'panPagina3
        Me.panPagina3.BackColor = System.Drawing.SystemColors.Control
        Me.panPagina3.BorderStyle = VBLibrary.VB6BorderStyleConstants.None
        Me.panPagina3.Controls.Add(Me.picBordaGeralTrailer)
        Me.panPagina3.Controls.Add(Me.Label2)
        Me.panPagina3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.panPagina3.ForeColor = System.Drawing.SystemColors.Control
        Me.panPagina3.Location = New System.Drawing.Point(4, 4)
        Me.panPagina3.Name = "panPagina3"
        Me.panPagina3.Size = New System.Drawing.Size(589, 153)
        Me.panPagina3.TabIndex = 42
        'picBordaGeralTrailer
        Me.picBordaGeralTrailer.AutoRedraw = True
        Me.picBordaGeralTrailer.BackColor = System.Drawing.SystemColors.Control
        Me.picBordaGeralTrailer.BorderStyle = VBLibrary.VB6BorderStyleConstants.FixedSingle
        Me.picBordaGeralTrailer.Controls.Add(Me.vsbScrollTrailer)
        Me.picBordaGeralTrailer.Controls.Add(Me.picBordaTrailer)
        Me.picBordaGeralTrailer.Controls.Add(Me.picBordaEscalaTrailer)
        Me.picBordaGeralTrailer.Controls.Add(Me.hsbTrailer)
        Me.picBordaGeralTrailer.Controls.Add(Me.picBordaEscalaTrailerV)
        Me.picBordaGeralTrailer.Enabled = False
        Me.picBordaGeralTrailer.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picBordaGeralTrailer.ForeColor = System.Drawing.SystemColors.Control
        Me.picBordaGeralTrailer.Location = New System.Drawing.Point(6, 6)
        Me.picBordaGeralTrailer.Name = "picBordaGeralTrailer"
        Me.picBordaGeralTrailer.Size = New System.Drawing.Size(581, 133)
        Me.picBordaGeralTrailer.TabIndex = 9
        Me.picBordaGeralTrailer.TabStop = False
        'vsbScrollTrailer
        Me.vsbScrollTrailer.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.vsbScrollTrailer.HelpContextID = 99524
        Me.vsbScrollTrailer.LargeChange = CType(100, Short)
        Me.vsbScrollTrailer.Location = New System.Drawing.Point(550, 12)
        Me.vsbScrollTrailer.Maximum = 32767
        Me.vsbScrollTrailer.Name = "vsbScrollTrailer"
        Me.vsbScrollTrailer.Size = New System.Drawing.Size(16, 61)
        Me.vsbScrollTrailer.SmallChange = CType(30, Short)
        Me.vsbScrollTrailer.TabIndex = 9
        Me.vsbScrollTrailer.TabStop = True
        Me.vsbScrollTrailer.Value = CType(1, Short)
        'picBordaTrailer
        Me.picBordaTrailer.BackColor = System.Drawing.SystemColors.Control
        Me.picBordaTrailer.BorderStyle = VBLibrary.VB6BorderStyleConstants.FixedSingle
        Me.picBordaTrailer.Controls.Add(Me.picTrailer)
        Me.picBordaTrailer.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picBordaTrailer.ForeColor = System.Drawing.SystemColors.Control
        Me.picBordaTrailer.Location = New System.Drawing.Point(0, 18)
        Me.picBordaTrailer.Name = "picBordaTrailer"
        Me.picBordaTrailer.Size = New System.Drawing.Size(549, 46)
        Me.picBordaTrailer.TabIndex = 49
        Me.picBordaTrailer.TabStop = False
        'picTrailer
        Me.picTrailer.BackColor = System.Drawing.Color.White
        Me.picTrailer.BorderStyle = VBLibrary.VB6BorderStyleConstants.FixedSingle
        Me.picTrailer.Controls.Add(Me.lblnmCampoTrailer)
        Me.picTrailer.Controls.Add(Me.lbldsCampoTrailer_000)
        Me.picTrailer.Controls.Add(Me.lblRepeticoesTrailer_000)
        Me.picTrailer.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picTrailer.ForeColor = System.Drawing.SystemColors.Control
        Me.picTrailer.HelpContextID = 112349
        Me.picTrailer.Location = New System.Drawing.Point(18, 6)
        Me.picTrailer.Name = "picTrailer"
        Me.picTrailer.Size = New System.Drawing.Size(561, 29)
        Me.picTrailer.TabIndex = 38
        Me.picTrailer.TabStop = False
        'lbldsCampoTrailer_000
        Me.lbldsCampoTrailer_000.Alignment = VBLibrary.Threed.Constants_Alignment.sse3DAlignCenterCenter
        Me.lbldsCampoTrailer_000.BackColor = System.Drawing.Color.LightYellow
        Me.lbldsCampoTrailer_000.BackStyle = VBLibrary.Threed.Constants_BackStyle.sse3DBackStyleTransparent
        Me.lbldsCampoTrailer_000.BorderStyle = VBLibrary.VB6BorderStyleConstants.FixedSingle
        Me.lbldsCampoTrailer_000.FloodType = VBLibrary.Threed.Constants_FloodType.sse3DFloodTypeNone
        Me.lbldsCampoTrailer_000.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbldsCampoTrailer_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbldsCampoTrailer_000.Location = New System.Drawing.Point(0, 0)
        Me.lbldsCampoTrailer_000.Name = "lbldsCampoTrailer_000"
        Me.lbldsCampoTrailer_000.PictureBackgroundStyle = VBLibrary.Threed.Constants_PictureBackgroundStyle.sse3DPictureBackgroundTile
        Me.lbldsCampoTrailer_000.Size = New System.Drawing.Size(11, 15)
        Me.lbldsCampoTrailer_000.TabIndex = 38
        Me.lbldsCampoTrailer_000.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lbldsCampoTrailer_000.Visible = False
        'lblnmCampoTrailer
        Me.lblnmCampoTrailer.Alignment = VBLibrary.Threed.Constants_Alignment.sse3DAlignCenterCenter
        Me.lblnmCampoTrailer.AutoSize = True
        Me.lblnmCampoTrailer.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.lblnmCampoTrailer.BackStyle = VBLibrary.Threed.Constants_BackStyle.sse3DBackStyleTransparent
        Me.lblnmCampoTrailer.BorderStyle = VBLibrary.VB6BorderStyleConstants.FixedSingle
        Me.lblnmCampoTrailer.FloodType = VBLibrary.Threed.Constants_FloodType.sse3DFloodTypeNone
        Me.lblnmCampoTrailer.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblnmCampoTrailer.ForeColor = System.Drawing.Color.White
        Me.lblnmCampoTrailer.Location = New System.Drawing.Point(13, 1)
        Me.lblnmCampoTrailer.Name = "lblnmCampoTrailer"
        Me.lblnmCampoTrailer.PictureBackgroundStyle = VBLibrary.Threed.Constants_PictureBackgroundStyle.sse3DPictureBackgroundTile
        Me.lblnmCampoTrailer.Size = New System.Drawing.Size(2, 15)
        Me.lblnmCampoTrailer.TabIndex = 51
        Me.lblnmCampoTrailer.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblnmCampoTrailer.Visible = False
        'lblRepeticoesTrailer_000
        Me.lblRepeticoesTrailer_000.Alignment = VBLibrary.Threed.Constants_Alignment.sse3DAlignCenterCenter
        Me.lblRepeticoesTrailer_000.BackColor = System.Drawing.Color.White
        Me.lblRepeticoesTrailer_000.BackStyle = VBLibrary.Threed.Constants_BackStyle.sse3DBackStyleTransparent
        Me.lblRepeticoesTrailer_000.BorderStyle = VBLibrary.VB6BorderStyleConstants.FixedSingle
        Me.lblRepeticoesTrailer_000.FloodType = VBLibrary.Threed.Constants_FloodType.sse3DFloodTypeNone
        Me.lblRepeticoesTrailer_000.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRepeticoesTrailer_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblRepeticoesTrailer_000.Location = New System.Drawing.Point(25, 1)
        Me.lblRepeticoesTrailer_000.Name = "lblRepeticoesTrailer_000"
        Me.lblRepeticoesTrailer_000.PictureBackgroundStyle = VBLibrary.Threed.Constants_PictureBackgroundStyle.sse3DPictureBackgroundTile
        Me.lblRepeticoesTrailer_000.Size = New System.Drawing.Size(11, 15)
        Me.lblRepeticoesTrailer_000.TabIndex = 52
        Me.lblRepeticoesTrailer_000.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblRepeticoesTrailer_000.Visible = False
        'picBordaEscalaTrailer
        Me.picBordaEscalaTrailer.AutoRedraw = True
        Me.picBordaEscalaTrailer.BackColor = System.Drawing.SystemColors.Control
        Me.picBordaEscalaTrailer.BorderStyle = VBLibrary.VB6BorderStyleConstants.FixedSingle
        Me.picBordaEscalaTrailer.Controls.Add(Me.picEscalaTrailer)
        Me.picBordaEscalaTrailer.Enabled = False
        Me.picBordaEscalaTrailer.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picBordaEscalaTrailer.ForeColor = System.Drawing.SystemColors.Control
        Me.picBordaEscalaTrailer.Location = New System.Drawing.Point(20, 2)
        Me.picBordaEscalaTrailer.Name = "picBordaEscalaTrailer"
        Me.picBordaEscalaTrailer.Size = New System.Drawing.Size(209, 13)
        Me.picBordaEscalaTrailer.TabIndex = 47
        Me.picBordaEscalaTrailer.TabStop = False
        'picEscalaTrailer
        Me.picEscalaTrailer.AutoRedraw = True
        Me.picEscalaTrailer.BackColor = System.Drawing.SystemColors.Control
        Me.picEscalaTrailer.BorderStyle = VBLibrary.VB6BorderStyleConstants.FixedSingle
        Me.picEscalaTrailer.Enabled = False
        Me.picEscalaTrailer.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picEscalaTrailer.ForeColor = System.Drawing.SystemColors.Control
        Me.picEscalaTrailer.Location = New System.Drawing.Point(11, 0)
        Me.picEscalaTrailer.Name = "picEscalaTrailer"
        Me.picEscalaTrailer.Size = New System.Drawing.Size(77, 13)
        Me.picEscalaTrailer.TabIndex = 48
        'hsbTrailer
        Me.hsbTrailer.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.hsbTrailer.LargeChange = CType(100, Short)
        Me.hsbTrailer.Location = New System.Drawing.Point(8, 84)
        Me.hsbTrailer.Maximum = 32767
        Me.hsbTrailer.Minimum = 1
        Me.hsbTrailer.Name = "hsbTrailer"
        Me.hsbTrailer.Size = New System.Drawing.Size(525, 17)
        Me.hsbTrailer.SmallChange = CType(10, Short)
        Me.hsbTrailer.TabIndex = 46
        Me.hsbTrailer.TabStop = True
        Me.hsbTrailer.Value = CType(1, Short)
        Me.hsbTrailer.Visible = False
        'picBordaEscalaTrailerV
        Me.picBordaEscalaTrailerV.AutoRedraw = True
        Me.picBordaEscalaTrailerV.BackColor = System.Drawing.SystemColors.Control
        Me.picBordaEscalaTrailerV.BorderStyle = VBLibrary.VB6BorderStyleConstants.FixedSingle
        Me.picBordaEscalaTrailerV.Controls.Add(Me.picEscalaTrailerV)
        Me.picBordaEscalaTrailerV.Enabled = False
        Me.picBordaEscalaTrailerV.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picBordaEscalaTrailerV.ForeColor = System.Drawing.SystemColors.Control
        Me.picBordaEscalaTrailerV.Location = New System.Drawing.Point(0, 0)
        Me.picBordaEscalaTrailerV.Name = "picBordaEscalaTrailerV"
        Me.picBordaEscalaTrailerV.Size = New System.Drawing.Size(13, 105)
        Me.picBordaEscalaTrailerV.TabIndex = 44
        Me.picBordaEscalaTrailerV.TabStop = False
        'picEscalaTrailerV
        Me.picEscalaTrailerV.AutoRedraw = True
        Me.picEscalaTrailerV.BackColor = System.Drawing.SystemColors.Control
        Me.picEscalaTrailerV.BorderStyle = VBLibrary.VB6BorderStyleConstants.FixedSingle
        Me.picEscalaTrailerV.Enabled = False
        Me.picEscalaTrailerV.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picEscalaTrailerV.ForeColor = System.Drawing.SystemColors.Control
        Me.picEscalaTrailerV.Location = New System.Drawing.Point(0, 0)
        Me.picEscalaTrailerV.Name = "picEscalaTrailerV"
        Me.picEscalaTrailerV.Size = New System.Drawing.Size(9, 45)
        Me.picEscalaTrailerV.TabIndex = 45
        'Label2
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(140, 92)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(141, 13)
        Me.Label2.TabIndex = 53
        'picTabs_TabPage2
        Me.picTabs_TabPage2.BackColor = System.Drawing.SystemColors.Control
        Me.picTabs_TabPage2.Controls.Add(Me.panPagina1)
        Me.picTabs_TabPage2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picTabs_TabPage2.Location = New System.Drawing.Point(4, 24)
        Me.picTabs_TabPage2.Name = "picTabs_TabPage2"
        Me.picTabs_TabPage2.Size = New System.Drawing.Size(597, 139)
        Me.picTabs_TabPage2.TabIndex = 2
        Me.picTabs_TabPage2.Text = "Trailer"
        'panPagina1
        Me.panPagina1.BackColor = System.Drawing.SystemColors.Control
        Me.panPagina1.BorderStyle = VBLibrary.VB6BorderStyleConstants.None
        Me.panPagina1.Controls.Add(Me.picBordaGeralHeader)
        Me.panPagina1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.panPagina1.ForeColor = System.Drawing.SystemColors.Control
        Me.panPagina1.Location = New System.Drawing.Point(4, 4)
        Me.panPagina1.Name = "panPagina1"
        Me.panPagina1.Size = New System.Drawing.Size(593, 153)
        Me.panPagina1.TabIndex = 30
        'picBordaGeralHeader
        Me.picBordaGeralHeader.BackColor = System.Drawing.SystemColors.Control
        Me.picBordaGeralHeader.BorderStyle = VBLibrary.VB6BorderStyleConstants.FixedSingle
        Me.picBordaGeralHeader.Controls.Add(Me.hsbHeader)
        Me.picBordaGeralHeader.Controls.Add(Me.picBordaEscalaHeader)
        Me.picBordaGeralHeader.Controls.Add(Me.picBordaHeader)
        Me.picBordaGeralHeader.Controls.Add(Me.picBordaEscalaHeaderV)
        Me.picBordaGeralHeader.Controls.Add(Me.vsbScrollHeader)
        Me.picBordaGeralHeader.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picBordaGeralHeader.ForeColor = System.Drawing.SystemColors.Control
        Me.picBordaGeralHeader.Location = New System.Drawing.Point(4, 4)
        Me.picBordaGeralHeader.Name = "picBordaGeralHeader"
        Me.picBordaGeralHeader.Size = New System.Drawing.Size(581, 127)
        Me.picBordaGeralHeader.TabIndex = 31
        'hsbHeader
        Me.hsbHeader.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.hsbHeader.LargeChange = CType(100, Short)
        Me.hsbHeader.Location = New System.Drawing.Point(8, 88)
        Me.hsbHeader.Maximum = 32767
        Me.hsbHeader.Minimum = 1
        Me.hsbHeader.Name = "hsbHeader"
        Me.hsbHeader.Size = New System.Drawing.Size(526, 17)
        Me.hsbHeader.SmallChange = CType(10, Short)
        Me.hsbHeader.TabIndex = 41
        Me.hsbHeader.TabStop = True
        Me.hsbHeader.Value = CType(1, Short)
        Me.hsbHeader.Visible = False
        'picBordaEscalaHeader
        Me.picBordaEscalaHeader.AutoRedraw = True
        Me.picBordaEscalaHeader.BackColor = System.Drawing.SystemColors.Control
        Me.picBordaEscalaHeader.BorderStyle = VBLibrary.VB6BorderStyleConstants.FixedSingle
        Me.picBordaEscalaHeader.Controls.Add(Me.picEscalaHeader)
        Me.picBordaEscalaHeader.Enabled = False
        Me.picBordaEscalaHeader.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picBordaEscalaHeader.ForeColor = System.Drawing.SystemColors.Control
        Me.picBordaEscalaHeader.Location = New System.Drawing.Point(24, 0)
        Me.picBordaEscalaHeader.Name = "picBordaEscalaHeader"
        Me.picBordaEscalaHeader.Size = New System.Drawing.Size(209, 13)
        Me.picBordaEscalaHeader.TabIndex = 39
        Me.picBordaEscalaHeader.TabStop = False
        'picEscalaHeader
        Me.picEscalaHeader.AutoRedraw = True
        Me.picEscalaHeader.BackColor = System.Drawing.SystemColors.Control
        Me.picEscalaHeader.BorderStyle = VBLibrary.VB6BorderStyleConstants.FixedSingle
        Me.picEscalaHeader.Enabled = False
        Me.picEscalaHeader.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picEscalaHeader.ForeColor = System.Drawing.SystemColors.Control
        Me.picEscalaHeader.Location = New System.Drawing.Point(10, 0)
        Me.picEscalaHeader.Name = "picEscalaHeader"
        Me.picEscalaHeader.ScaleHeight = 135.0!
        Me.picEscalaHeader.ScaleMode = VBLibrary.VBRUN.ScaleModeConstants.vbUser
        Me.picEscalaHeader.ScaleWidth = 1095.0!
        Me.picEscalaHeader.Size = New System.Drawing.Size(77, 13)
        Me.picEscalaHeader.TabIndex = 40
        'picBordaHeader
        Me.picBordaHeader.BackColor = System.Drawing.SystemColors.Control
        Me.picBordaHeader.BorderStyle = VBLibrary.VB6BorderStyleConstants.FixedSingle
        Me.picBordaHeader.Controls.Add(Me.picHeader)
        Me.picBordaHeader.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picBordaHeader.ForeColor = System.Drawing.SystemColors.Control
        Me.picBordaHeader.Location = New System.Drawing.Point(22, 14)
        Me.picBordaHeader.Name = "picBordaHeader"
        Me.picBordaHeader.Size = New System.Drawing.Size(523, 46)
        Me.picBordaHeader.TabIndex = 35
        Me.picBordaHeader.TabStop = False
        'picHeader
        Me.picHeader.BackColor = System.Drawing.Color.White
        Me.picHeader.BorderStyle = VBLibrary.VB6BorderStyleConstants.FixedSingle
        Me.picHeader.Controls.Add(Me.lblnmCampoHeader)
        Me.picHeader.Controls.Add(Me.lbldsCampoHeader_000)
        Me.picHeader.Controls.Add(Me.lblRepeticoesHeader_000)
        Me.picHeader.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picHeader.ForeColor = System.Drawing.SystemColors.Control
        Me.picHeader.HelpContextID = 112348
        Me.picHeader.Location = New System.Drawing.Point(4, 6)
        Me.picHeader.Name = "picHeader"
        Me.picHeader.Size = New System.Drawing.Size(559, 29)
        Me.picHeader.TabIndex = 10
        Me.picHeader.TabStop = False
        'lbldsCampoHeader_000
        Me.lbldsCampoHeader_000.Alignment = VBLibrary.Threed.Constants_Alignment.sse3DAlignCenterCenter
        Me.lbldsCampoHeader_000.BackColor = System.Drawing.Color.LightYellow
        Me.lbldsCampoHeader_000.BackStyle = VBLibrary.Threed.Constants_BackStyle.sse3DBackStyleTransparent
        Me.lbldsCampoHeader_000.FloodType = VBLibrary.Threed.Constants_FloodType.sse3DFloodTypeNone
        Me.lbldsCampoHeader_000.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbldsCampoHeader_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbldsCampoHeader_000.Location = New System.Drawing.Point(0, 0)
        Me.lbldsCampoHeader_000.Name = "lbldsCampoHeader_000"
        Me.lbldsCampoHeader_000.PictureBackgroundStyle = VBLibrary.Threed.Constants_PictureBackgroundStyle.sse3DPictureBackgroundTile
        Me.lbldsCampoHeader_000.Size = New System.Drawing.Size(11, 15)
        Me.lbldsCampoHeader_000.TabIndex = 10
        Me.lbldsCampoHeader_000.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lbldsCampoHeader_000.Visible = False
        'lblnmCampoHeader
        Me.lblnmCampoHeader.Alignment = VBLibrary.Threed.Constants_Alignment.sse3DAlignCenterCenter
        Me.lblnmCampoHeader.AutoSize = True
        Me.lblnmCampoHeader.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.lblnmCampoHeader.BackStyle = VBLibrary.Threed.Constants_BackStyle.sse3DBackStyleTransparent
        Me.lblnmCampoHeader.BorderStyle = VBLibrary.VB6BorderStyleConstants.FixedSingle
        Me.lblnmCampoHeader.FloodType = VBLibrary.Threed.Constants_FloodType.sse3DFloodTypeNone
        Me.lblnmCampoHeader.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblnmCampoHeader.ForeColor = System.Drawing.Color.White
        Me.lblnmCampoHeader.Location = New System.Drawing.Point(14, 1)
        Me.lblnmCampoHeader.Name = "lblnmCampoHeader"
        Me.lblnmCampoHeader.PictureBackgroundStyle = VBLibrary.Threed.Constants_PictureBackgroundStyle.sse3DPictureBackgroundTile
        Me.lblnmCampoHeader.Size = New System.Drawing.Size(2, 15)
        Me.lblnmCampoHeader.TabIndex = 11
        Me.lblnmCampoHeader.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblnmCampoHeader.Visible = False
        'lblRepeticoesHeader_000
        Me.lblRepeticoesHeader_000.Alignment = VBLibrary.Threed.Constants_Alignment.sse3DAlignCenterCenter
        Me.lblRepeticoesHeader_000.BackColor = System.Drawing.Color.White
        Me.lblRepeticoesHeader_000.BackStyle = VBLibrary.Threed.Constants_BackStyle.sse3DBackStyleTransparent
        Me.lblRepeticoesHeader_000.BorderStyle = VBLibrary.VB6BorderStyleConstants.FixedSingle
        Me.lblRepeticoesHeader_000.FloodType = VBLibrary.Threed.Constants_FloodType.sse3DFloodTypeNone
        Me.lblRepeticoesHeader_000.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRepeticoesHeader_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblRepeticoesHeader_000.Location = New System.Drawing.Point(27, 1)
        Me.lblRepeticoesHeader_000.Name = "lblRepeticoesHeader_000"
        Me.lblRepeticoesHeader_000.PictureBackgroundStyle = VBLibrary.Threed.Constants_PictureBackgroundStyle.sse3DPictureBackgroundTile
        Me.lblRepeticoesHeader_000.Size = New System.Drawing.Size(11, 15)
        Me.lblRepeticoesHeader_000.TabIndex = 12
        Me.lblRepeticoesHeader_000.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblRepeticoesHeader_000.Visible = False
        'picBordaEscalaHeaderV
        Me.picBordaEscalaHeaderV.AutoRedraw = True
        Me.picBordaEscalaHeaderV.BackColor = System.Drawing.SystemColors.Control
        Me.picBordaEscalaHeaderV.BorderStyle = VBLibrary.VB6BorderStyleConstants.FixedSingle
        Me.picBordaEscalaHeaderV.Controls.Add(Me.picEscalaHeaderV)
        Me.picBordaEscalaHeaderV.Enabled = False
        Me.picBordaEscalaHeaderV.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picBordaEscalaHeaderV.ForeColor = System.Drawing.SystemColors.Control
        Me.picBordaEscalaHeaderV.Location = New System.Drawing.Point(2, 6)
        Me.picBordaEscalaHeaderV.Name = "picBordaEscalaHeaderV"
        Me.picBordaEscalaHeaderV.Size = New System.Drawing.Size(13, 105)
        Me.picBordaEscalaHeaderV.TabIndex = 33
        Me.picBordaEscalaHeaderV.TabStop = False
        'picEscalaHeaderV
        Me.picEscalaHeaderV.AutoRedraw = True
        Me.picEscalaHeaderV.BackColor = System.Drawing.SystemColors.Control
        Me.picEscalaHeaderV.BorderStyle = VBLibrary.VB6BorderStyleConstants.FixedSingle
        Me.picEscalaHeaderV.Enabled = False
        Me.picEscalaHeaderV.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picEscalaHeaderV.ForeColor = System.Drawing.SystemColors.Control
        Me.picEscalaHeaderV.Location = New System.Drawing.Point(0, 0)
        Me.picEscalaHeaderV.Name = "picEscalaHeaderV"
        Me.picEscalaHeaderV.Size = New System.Drawing.Size(9, 45)
        Me.picEscalaHeaderV.TabIndex = 34
        'vsbScrollHeader
        Me.vsbScrollHeader.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.vsbScrollHeader.HelpContextID = 99524
        Me.vsbScrollHeader.LargeChange = CType(100, Short)
        Me.vsbScrollHeader.Location = New System.Drawing.Point(550, 12)
        Me.vsbScrollHeader.Maximum = 32767
        Me.vsbScrollHeader.Name = "vsbScrollHeader"
        Me.vsbScrollHeader.Size = New System.Drawing.Size(16, 61)
        Me.vsbScrollHeader.SmallChange = CType(30, Short)
        Me.vsbScrollHeader.TabIndex = 32
        Me.vsbScrollHeader.TabStop = True
        Me.vsbScrollHeader.Value = CType(1, Short)
        'cmdTrailer
        Me.cmdTrailer.BackColor = System.Drawing.SystemColors.Control
        Me.cmdTrailer.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdTrailer.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdTrailer.HelpContextID = 2
        Me.cmdTrailer.Location = New System.Drawing.Point(156, 285)
        Me.cmdTrailer.Name = "cmdTrailer"
        Me.cmdTrailer.Size = New System.Drawing.Size(33, 17)
        Me.cmdTrailer.TabIndex = 28
        Me.cmdTrailer.TabStop = False
        Me.cmdTrailer.Text = "&T"
        Me.cmdTrailer.UseVisualStyleBackColor = False
        Me.cmdTrailer.Visible = False
        'txtNrRegistrosTrailer
        Me.txtNrRegistrosTrailer.Caption = "Qt. de Registros Trailer:"
        Me.txtNrRegistrosTrailer.ConsiderNullAsZero = False
        Me.txtNrRegistrosTrailer.DataType = SUControls.SUMaskDataType.mskInteger
        Me.txtNrRegistrosTrailer.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNrRegistrosTrailer.HelpContextID = 112347
        Me.txtNrRegistrosTrailer.KeyPreview = True
        Me.txtNrRegistrosTrailer.Location = New System.Drawing.Point(468, 145)
        Me.txtNrRegistrosTrailer.Mask = "#0"
        Me.txtNrRegistrosTrailer.Name = "txtNrRegistrosTrailer"
        Me.txtNrRegistrosTrailer.Scrollbars = SUControls.SUMaskScrollbars.mskNoScrollbar
        Me.txtNrRegistrosTrailer.Size = New System.Drawing.Size(141, 21)
        Me.txtNrRegistrosTrailer.TabIndex = 6
        'txtNrRegistrosDetalhe
        Me.txtNrRegistrosDetalhe.Caption = "Qt. de Registros Detalhe:"
        Me.txtNrRegistrosDetalhe.ConsiderNullAsZero = False
        Me.txtNrRegistrosDetalhe.DataType = SUControls.SUMaskDataType.mskInteger
        Me.txtNrRegistrosDetalhe.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNrRegistrosDetalhe.HelpContextID = 112346
        Me.txtNrRegistrosDetalhe.KeyPreview = True
        Me.txtNrRegistrosDetalhe.Location = New System.Drawing.Point(232, 144)
        Me.txtNrRegistrosDetalhe.Mask = "#0"
        Me.txtNrRegistrosDetalhe.Name = "txtNrRegistrosDetalhe"
        Me.txtNrRegistrosDetalhe.Scrollbars = SUControls.SUMaskScrollbars.mskNoScrollbar
        Me.txtNrRegistrosDetalhe.Size = New System.Drawing.Size(149, 21)
        Me.txtNrRegistrosDetalhe.TabIndex = 5
        'txtNrRegistrosHeader
        Me.txtNrRegistrosHeader.Caption = "Qt. de Registros Header:"
        Me.txtNrRegistrosHeader.ConsiderNullAsZero = False
        Me.txtNrRegistrosHeader.DataType = SUControls.SUMaskDataType.mskInteger
        Me.txtNrRegistrosHeader.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNrRegistrosHeader.HelpContextID = 112345
        Me.txtNrRegistrosHeader.KeyPreview = True
        Me.txtNrRegistrosHeader.Location = New System.Drawing.Point(30, 145)
        Me.txtNrRegistrosHeader.Mask = "#0"
        Me.txtNrRegistrosHeader.Name = "txtNrRegistrosHeader"
        Me.txtNrRegistrosHeader.Scrollbars = SUControls.SUMaskScrollbars.mskNoScrollbar
        Me.txtNrRegistrosHeader.Size = New System.Drawing.Size(149, 21)
        Me.txtNrRegistrosHeader.TabIndex = 4
        'txtdsArquivo
        Me.txtdsArquivo.ConsiderNullAsZero = False
        Me.txtdsArquivo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtdsArquivo.HelpContextID = 112344
        Me.txtdsArquivo.KeyPreview = True
        Me.txtdsArquivo.Location = New System.Drawing.Point(158, 119)
        Me.txtdsArquivo.MaxLength = 132
        Me.txtdsArquivo.Name = "txtdsArquivo"
        Me.txtdsArquivo.Size = New System.Drawing.Size(221, 21)
        Me.txtdsArquivo.TabIndex = 3
        'txtNrTamanhoRegistro
        Me.txtNrTamanhoRegistro.ConsiderNullAsZero = False
        Me.txtNrTamanhoRegistro.DataType = SUControls.SUMaskDataType.mskInteger
        Me.txtNrTamanhoRegistro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNrTamanhoRegistro.HelpContextID = 112343
        Me.txtNrTamanhoRegistro.KeyPreview = True
        Me.txtNrTamanhoRegistro.Location = New System.Drawing.Point(158, 93)
        Me.txtNrTamanhoRegistro.Mask = "###0"
        Me.txtNrTamanhoRegistro.Name = "txtNrTamanhoRegistro"
        Me.txtNrTamanhoRegistro.Scrollbars = SUControls.SUMaskScrollbars.mskNoScrollbar
        Me.txtNrTamanhoRegistro.Size = New System.Drawing.Size(47, 21)
        Me.txtNrTamanhoRegistro.TabIndex = 2
        'txtdsFormatacao
        Me.txtdsFormatacao.ConsiderNullAsZero = False
        Me.txtdsFormatacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtdsFormatacao.HelpContextID = 112342
        Me.txtdsFormatacao.KeyPreview = True
        Me.txtdsFormatacao.Location = New System.Drawing.Point(158, 67)
        Me.txtdsFormatacao.MaxLength = 132
        Me.txtdsFormatacao.Name = "txtdsFormatacao"
        Me.txtdsFormatacao.Size = New System.Drawing.Size(221, 21)
        Me.txtdsFormatacao.TabIndex = 1
        'cmdHeader
        Me.cmdHeader.BackColor = System.Drawing.SystemColors.Control
        Me.cmdHeader.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdHeader.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdHeader.HelpContextID = 1
        Me.cmdHeader.Location = New System.Drawing.Point(84, 285)
        Me.cmdHeader.Name = "cmdHeader"
        Me.cmdHeader.Size = New System.Drawing.Size(33, 17)
        Me.cmdHeader.TabIndex = 16
        Me.cmdHeader.TabStop = False
        Me.cmdHeader.Text = "&H"
        Me.cmdHeader.UseVisualStyleBackColor = False
        Me.cmdHeader.Visible = False
        'cmdDetalhe
        Me.cmdDetalhe.BackColor = System.Drawing.SystemColors.Control
        Me.cmdDetalhe.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDetalhe.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdDetalhe.HelpContextID = 2
        Me.cmdDetalhe.Location = New System.Drawing.Point(120, 285)
        Me.cmdDetalhe.Name = "cmdDetalhe"
        Me.cmdDetalhe.Size = New System.Drawing.Size(33, 17)
        Me.cmdDetalhe.TabIndex = 15
        Me.cmdDetalhe.TabStop = False
        Me.cmdDetalhe.Text = "&D"
        Me.cmdDetalhe.UseVisualStyleBackColor = False
        Me.cmdDetalhe.Visible = False
        'mskCdFormatacao
        Me.mskCdFormatacao.ConsiderNullAsZero = False
        Me.mskCdFormatacao.DataType = SUControls.SUMaskDataType.mskInteger
        Me.mskCdFormatacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdFormatacao.HelpButton = True
        Me.mskCdFormatacao.HelpContextID = 112341
        Me.mskCdFormatacao.KeyPreview = True
        Me.mskCdFormatacao.Location = New System.Drawing.Point(158, 43)
        Me.mskCdFormatacao.Mask = "##"
        Me.mskCdFormatacao.Name = "mskCdFormatacao"
        Me.mskCdFormatacao.Scrollbars = SUControls.SUMaskScrollbars.mskNoScrollbar
        Me.mskCdFormatacao.Size = New System.Drawing.Size(48, 20)
        Me.mskCdFormatacao.TabIndex = 0
        'sbbButtonBar
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton1.AccessKey = "G"
        SuButtonBarButton1.[Default] = True
        SuButtonBarButton1.Enabled = False
        SuButtonBarButton1.Text = "Grava"
        SuButtonBarButton2.AccessKey = "E"
        SuButtonBarButton2.CausesValidation = False
        SuButtonBarButton2.[Default] = True
        SuButtonBarButton2.Enabled = False
        SuButtonBarButton2.Text = "Exclui"
        SuButtonBarButton3.AccessKey = "I"
        SuButtonBarButton3.[Default] = True
        SuButtonBarButton3.Enabled = False
        SuButtonBarButton3.Text = "Imprime"
        SuButtonBarButton4.AccessKey = "C"
        SuButtonBarButton4.Picture = CType(resources.GetObject("SuButtonBarButton4.Picture"), System.Drawing.Image)
        SuButtonBarButton4.Text = "Copia"
        SuButtonBarButton5.AccessKey = "L"
        SuButtonBarButton5.CausesValidation = False
        SuButtonBarButton5.[Default] = True
        SuButtonBarButton5.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton3)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton4)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton5)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(613, 39)
        Me.sbbButtonBar.TabIndex = 13
        'lblBanco_003
        Me.lblBanco_003.BackColor = System.Drawing.SystemColors.Control
        Me.lblBanco_003.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.lblBanco_003.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBanco_003.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblBanco_003.Location = New System.Drawing.Point(8, 121)
        Me.lblBanco_003.Name = "lblBanco_003"
        Me.lblBanco_003.Size = New System.Drawing.Size(140, 19)
        Me.lblBanco_003.TabIndex = 27
        Me.lblBanco_003.Text = "Nome do Arquivo:"
        Me.lblBanco_003.TextAlign = System.Drawing.ContentAlignment.TopRight
        'lblBanco_002
        Me.lblBanco_002.BackColor = System.Drawing.SystemColors.Control
        Me.lblBanco_002.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.lblBanco_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBanco_002.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblBanco_002.Location = New System.Drawing.Point(8, 95)
        Me.lblBanco_002.Name = "lblBanco_002"
        Me.lblBanco_002.Size = New System.Drawing.Size(140, 17)
        Me.lblBanco_002.TabIndex = 26
        Me.lblBanco_002.Text = "Tamanho do Registro:"
        Me.lblBanco_002.TextAlign = System.Drawing.ContentAlignment.TopRight
        'lblBanco_001
        Me.lblBanco_001.BackColor = System.Drawing.SystemColors.Control
        Me.lblBanco_001.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.lblBanco_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBanco_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblBanco_001.Location = New System.Drawing.Point(8, 69)
        Me.lblBanco_001.Name = "lblBanco_001"
        Me.lblBanco_001.Size = New System.Drawing.Size(140, 19)
        Me.lblBanco_001.TabIndex = 20
        Me.lblBanco_001.Text = "Descrição:"
        Me.lblBanco_001.TextAlign = System.Drawing.ContentAlignment.TopRight
        'lblBanco_000
        Me.lblBanco_000.BackColor = System.Drawing.SystemColors.Control
        Me.lblBanco_000.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.lblBanco_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBanco_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblBanco_000.Location = New System.Drawing.Point(28, 45)
        Me.lblBanco_000.Name = "lblBanco_000"
        Me.lblBanco_000.Size = New System.Drawing.Size(120, 13)
        Me.lblBanco_000.TabIndex = 14
        Me.lblBanco_000.Text = "Código:"
        Me.lblBanco_000.TextAlign = System.Drawing.ContentAlignment.TopRight
        'frmFormatacaoArquivoDirf
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.FixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(613, 348)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.picTabs)
        Me.Controls.Add(Me.cmdTrailer)
        Me.Controls.Add(Me.txtNrRegistrosTrailer)
        Me.Controls.Add(Me.txtNrRegistrosDetalhe)
        Me.Controls.Add(Me.txtNrRegistrosHeader)
        Me.Controls.Add(Me.txtdsArquivo)
        Me.Controls.Add(Me.txtNrTamanhoRegistro)
        Me.Controls.Add(Me.txtdsFormatacao)
        Me.Controls.Add(Me.cmdHeader)
        Me.Controls.Add(Me.cmdDetalhe)
        Me.Controls.Add(Me.mskCdFormatacao)
        Me.Controls.Add(Me.lblBanco_003)
        Me.Controls.Add(Me.lblBanco_002)
        Me.Controls.Add(Me.lblBanco_001)
        Me.Controls.Add(Me.lblBanco_000)
        Me.HelpContextID = 112340
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(54, 108)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmFormatacaoArquivoDirf"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Formatação do Arquivo da DIRF"
        CType(Me.picTabs, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picTabs.ResumeLayout(False)
        Me.picTabs_TabPage0.ResumeLayout(False)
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
        Me.picDetalhe.PerformLayout()
        CType(Me.picBordaEscalaDetalheV, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picBordaEscalaDetalheV.ResumeLayout(False)
        CType(Me.picEscalaDetalheV, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picTabs_TabPage1.ResumeLayout(False)
        CType(Me.panPagina3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panPagina3.ResumeLayout(False)
        CType(Me.picBordaGeralTrailer, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picBordaGeralTrailer.ResumeLayout(False)
        CType(Me.picBordaTrailer, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picBordaTrailer.ResumeLayout(False)
        CType(Me.picTrailer, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picTrailer.ResumeLayout(False)
        Me.picTrailer.PerformLayout()
        CType(Me.picBordaEscalaTrailer, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picBordaEscalaTrailer.ResumeLayout(False)
        CType(Me.picEscalaTrailer, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picBordaEscalaTrailerV, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picBordaEscalaTrailerV.ResumeLayout(False)
        CType(Me.picEscalaTrailerV, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picTabs_TabPage2.ResumeLayout(False)
        CType(Me.panPagina1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panPagina1.ResumeLayout(False)
        CType(Me.picBordaGeralHeader, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picBordaGeralHeader.ResumeLayout(False)
        CType(Me.picBordaEscalaHeader, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picBordaEscalaHeader.ResumeLayout(False)
        CType(Me.picEscalaHeader, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picBordaHeader, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picBordaHeader.ResumeLayout(False)
        CType(Me.picHeader, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picHeader.ResumeLayout(False)
        Me.picHeader.PerformLayout()
        CType(Me.picBordaEscalaHeaderV, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picBordaEscalaHeaderV.ResumeLayout(False)
        CType(Me.picEscalaHeaderV, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNrRegistrosTrailer, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNrRegistrosDetalhe, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNrRegistrosHeader, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtdsArquivo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNrTamanhoRegistro, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtdsFormatacao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCdFormatacao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
