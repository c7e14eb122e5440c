Imports SUControls
Imports VBLibrary
Partial Class frmFormatacaoArquivo
    Inherits GP.frmBase

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim sSuButtonBarButton18 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim sSuButtonBarButton19 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim sSuButtonBarButton20 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim sSuButtonBarButton21 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmFormatacaoArquivo))
        Dim sSuButtonBarButton22 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Me.picTabs = New SUControls.SUTab
        Me.picTabs_TabPage0 = New System.Windows.Forms.TabPage
        Me.panPagina1 = New SUControls.SUPictureBox
        Me.lblAjudaTeclasTeclado = New SUControls.SULabel
        Me.picImagemTeclado = New System.Windows.Forms.PictureBox
        Me.vsbHeader = New System.Windows.Forms.VScrollBar
        Me.hsbHeader = New System.Windows.Forms.HScrollBar
        Me.picBordaGeralHeader = New SUControls.SUPictureBox
        Me.picBordaEscalaHeader = New SUControls.SUPictureBox
        Me.picEscalaHeader = New SUControls.SUPictureBox
        Me.picBordaHeader = New SUControls.SUPictureBox
        Me.picHeader = New SUControls.SUPictureBox
        Me.lblnmCampoHeader = New SUControls.SUSSPanel
        Me.lbldsCampoHeader_000 = New SUControls.SUSSPanel
        Me.lblRepeticoesHeader_000 = New SUControls.SUSSPanel
        Me.picBordaEscalaHeaderV = New SUControls.SUPictureBox
        Me.picEscalaHeaderV = New SUControls.SUPictureBox
        Me.picTabs_TabPage1 = New System.Windows.Forms.TabPage
        Me.panPagina2 = New SUControls.SUPictureBox
        Me.SuLabel1 = New SUControls.SULabel
        Me.PictureBox2 = New System.Windows.Forms.PictureBox
        Me.vsbDetalhe = New System.Windows.Forms.VScrollBar
        Me.hsbDetalhe = New System.Windows.Forms.HScrollBar
        Me.picBordaGeralDetalhe = New SUControls.SUPictureBox
        Me.picBordaEscalaDetalhe = New SUControls.SUPictureBox
        Me.picEscalaDetalhe = New SUControls.SUPictureBox
        Me.picBordaDetalhe = New SUControls.SUPictureBox
        Me.picDetalhe = New SUControls.SUPictureBox
        Me.lblnmCampoDetalhe = New SUControls.SUSSPanel
        Me.lbldsCampoDetalhe_000 = New SUControls.SUSSPanel
        Me.lblRepeticoesDetalhe_000 = New SUControls.SUSSPanel
        Me.picBordaEscalaDetalheV = New SUControls.SUPictureBox
        Me.picEscalaDetalheV = New SUControls.SUPictureBox
        Me.lbldsSubDivida = New SUControls.SULabel
        Me.picTabs_TabPage2 = New System.Windows.Forms.TabPage
        Me.panPagina3 = New SUControls.SUPictureBox
        Me.SuLabel2 = New SUControls.SULabel
        Me.PictureBox3 = New System.Windows.Forms.PictureBox
        Me.hsbTrailer = New System.Windows.Forms.HScrollBar
        Me.vsbTrailer = New System.Windows.Forms.VScrollBar
        Me.picBordaGeralTrailer = New SUControls.SUPictureBox
        Me.picBordaTrailer = New SUControls.SUPictureBox
        Me.picTrailer = New SUControls.SUPictureBox
        Me.lblnmCampoTrailer = New SUControls.SUSSPanel
        Me.lbldsCampoTrailer_000 = New SUControls.SUSSPanel
        Me.lblRepeticoesTrailer_000 = New SUControls.SUSSPanel
        Me.picBordaEscalaTrailer = New SUControls.SUPictureBox
        Me.picEscalaTrailer = New SUControls.SUPictureBox
        Me.picBordaEscalaTrailerV = New SUControls.SUPictureBox
        Me.picEscalaTrailerV = New SUControls.SUPictureBox
        Me.Label2 = New SUControls.SULabel
        Me.txtNrRegistrosTrailer = New SUControls.SUMask
        Me.txtNrRegistrosDetalhe = New SUControls.SUMask
        Me.txtNrRegistrosHeader = New SUControls.SUMask
        Me.txtdsArquivo = New SUControls.SUMask
        Me.txtNrTamanhoRegistro = New SUControls.SUMask
        Me.txtdsFormatacao = New SUControls.SUMask
        Me.mskCdFormatacao = New SUControls.SUMask
        Me.sbbButtonBar = New SUControls.SUButtonBar
        Me.lblBanco_006 = New SUControls.SULabel
        Me.lblBanco_005 = New SUControls.SULabel
        Me.lblBanco_004 = New SUControls.SULabel
        Me.lblBanco_003 = New SUControls.SULabel
        Me.lblBanco_002 = New SUControls.SULabel
        Me.lblBanco_001 = New SUControls.SULabel
        Me.lblBanco_000 = New SUControls.SULabel
        CType(Me.picTabs, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picTabs.SuspendLayout()
        Me.picTabs_TabPage0.SuspendLayout()
        CType(Me.panPagina1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panPagina1.SuspendLayout()
        CType(Me.picImagemTeclado, System.ComponentModel.ISupportInitialize).BeginInit()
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
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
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
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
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
        Me.picTabs.Location = New System.Drawing.Point(7, 169)
        Me.picTabs.Multiline = True
        Me.picTabs.Name = "picTabs"
        Me.picTabs.SelectedIndex = 0
        Me.picTabs.ShowToolTips = True
        Me.picTabs.Size = New System.Drawing.Size(613, 184)
        Me.picTabs.SizeMode = System.Windows.Forms.TabSizeMode.FillToRight
        Me.picTabs.Tab = CType(0, Short)
        Me.picTabs.TabCaptionAlignment = System.Drawing.StringAlignment.Center
        Me.picTabs.TabIndex = 29
        Me.picTabs.TabMaxWidth = 0.0!
        '
        'picTabs_TabPage0
        '
        Me.picTabs_TabPage0.BackColor = System.Drawing.SystemColors.Control
        Me.picTabs_TabPage0.Controls.Add(Me.panPagina1)
        Me.picTabs_TabPage0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picTabs_TabPage0.Location = New System.Drawing.Point(4, 24)
        Me.picTabs_TabPage0.Name = "picTabs_TabPage0"
        Me.picTabs_TabPage0.Size = New System.Drawing.Size(605, 156)
        Me.picTabs_TabPage0.TabIndex = 0
        Me.picTabs_TabPage0.Text = "Header"
        '
        'panPagina1
        '
        Me.panPagina1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.panPagina1.BackColor = System.Drawing.SystemColors.Control
        Me.panPagina1.BorderStyle = VBLibrary.VB6BorderStyleConstants.VB6None
        Me.panPagina1.Controls.Add(Me.lblAjudaTeclasTeclado)
        Me.panPagina1.Controls.Add(Me.picImagemTeclado)
        Me.panPagina1.Controls.Add(Me.vsbHeader)
        Me.panPagina1.Controls.Add(Me.hsbHeader)
        Me.panPagina1.Controls.Add(Me.picBordaGeralHeader)
        Me.panPagina1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.panPagina1.ForeColor = System.Drawing.SystemColors.Control
        Me.panPagina1.Location = New System.Drawing.Point(4, 4)
        Me.panPagina1.Name = "panPagina1"
        Me.panPagina1.Size = New System.Drawing.Size(598, 152)
        Me.panPagina1.TabIndex = 30
        '
        'lblAjudaTeclasTeclado
        '
        Me.lblAjudaTeclasTeclado.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblAjudaTeclasTeclado.BackColor = System.Drawing.SystemColors.Control
        Me.lblAjudaTeclasTeclado.BackStyle = VBLibrary.VB6BackStyleConstants.VB6Transparent
        Me.lblAjudaTeclasTeclado.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAjudaTeclasTeclado.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblAjudaTeclasTeclado.Location = New System.Drawing.Point(42, 113)
        Me.lblAjudaTeclasTeclado.Name = "lblAjudaTeclasTeclado"
        Me.lblAjudaTeclasTeclado.Size = New System.Drawing.Size(364, 31)
        Me.lblAjudaTeclasTeclado.TabIndex = 34
        Me.lblAjudaTeclasTeclado.Text = "Utilize as setas de navegação para movimentar o campo a ser formatado."
        Me.lblAjudaTeclasTeclado.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'picImagemTeclado
        '
        Me.picImagemTeclado.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.picImagemTeclado.Image = My.Resources.Resources.keyboardArrows32x32
        Me.picImagemTeclado.Location = New System.Drawing.Point(6, 112)
        Me.picImagemTeclado.Name = "picImagemTeclado"
        Me.picImagemTeclado.Size = New System.Drawing.Size(32, 32)
        Me.picImagemTeclado.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picImagemTeclado.TabIndex = 33
        Me.picImagemTeclado.TabStop = False
        '
        'vsbHeader
        '
        Me.vsbHeader.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.vsbHeader.Location = New System.Drawing.Point(570, 6)
        Me.vsbHeader.Name = "vsbHeader"
        Me.vsbHeader.Size = New System.Drawing.Size(17, 86)
        Me.vsbHeader.TabIndex = 31
        '
        'hsbHeader
        '
        Me.hsbHeader.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.hsbHeader.Location = New System.Drawing.Point(6, 92)
        Me.hsbHeader.Name = "hsbHeader"
        Me.hsbHeader.Size = New System.Drawing.Size(564, 17)
        Me.hsbHeader.TabIndex = 32
        '
        'picBordaGeralHeader
        '
        Me.picBordaGeralHeader.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.picBordaGeralHeader.BackColor = System.Drawing.SystemColors.Control
        Me.picBordaGeralHeader.BorderStyle = VBLibrary.VB6BorderStyleConstants.VB6FixedSingle
        Me.picBordaGeralHeader.Controls.Add(Me.picBordaEscalaHeader)
        Me.picBordaGeralHeader.Controls.Add(Me.picBordaHeader)
        Me.picBordaGeralHeader.Controls.Add(Me.picBordaEscalaHeaderV)
        Me.picBordaGeralHeader.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picBordaGeralHeader.ForeColor = System.Drawing.SystemColors.Control
        Me.picBordaGeralHeader.Location = New System.Drawing.Point(6, 6)
        Me.picBordaGeralHeader.Name = "picBordaGeralHeader"
        Me.picBordaGeralHeader.Size = New System.Drawing.Size(564, 83)
        Me.picBordaGeralHeader.TabIndex = 31
        '
        'picBordaEscalaHeader
        '
        Me.picBordaEscalaHeader.AutoRedraw = True
        Me.picBordaEscalaHeader.BackColor = System.Drawing.SystemColors.Control
        Me.picBordaEscalaHeader.BorderStyle = VBLibrary.VB6BorderStyleConstants.VB6FixedSingle
        Me.picBordaEscalaHeader.Controls.Add(Me.picEscalaHeader)
        Me.picBordaEscalaHeader.Enabled = False
        Me.picBordaEscalaHeader.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picBordaEscalaHeader.ForeColor = System.Drawing.SystemColors.Control
        Me.picBordaEscalaHeader.Location = New System.Drawing.Point(24, 0)
        Me.picBordaEscalaHeader.Name = "picBordaEscalaHeader"
        Me.picBordaEscalaHeader.Size = New System.Drawing.Size(209, 13)
        Me.picBordaEscalaHeader.TabIndex = 39
        Me.picBordaEscalaHeader.TabStop = False
        '
        'picEscalaHeader
        '
        Me.picEscalaHeader.AutoRedraw = True
        Me.picEscalaHeader.AutoSize = True
        Me.picEscalaHeader.BackColor = System.Drawing.SystemColors.Control
        Me.picEscalaHeader.BorderStyle = VBLibrary.VB6BorderStyleConstants.VB6FixedSingle
        Me.picEscalaHeader.Enabled = False
        Me.picEscalaHeader.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picEscalaHeader.ForeColor = System.Drawing.SystemColors.Control
        Me.picEscalaHeader.Location = New System.Drawing.Point(18, -2)
        Me.picEscalaHeader.Name = "picEscalaHeader"
        Me.picEscalaHeader.Size = New System.Drawing.Size(77, 13)
        Me.picEscalaHeader.TabIndex = 33
        '
        'picBordaHeader
        '
        Me.picBordaHeader.BackColor = System.Drawing.SystemColors.Control
        Me.picBordaHeader.BorderStyle = VBLibrary.VB6BorderStyleConstants.VB6FixedSingle
        Me.picBordaHeader.Controls.Add(Me.picHeader)
        Me.picBordaHeader.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picBordaHeader.ForeColor = System.Drawing.SystemColors.Control
        Me.picBordaHeader.Location = New System.Drawing.Point(17, 18)
        Me.picBordaHeader.Name = "picBordaHeader"
        Me.picBordaHeader.Size = New System.Drawing.Size(532, 46)
        Me.picBordaHeader.TabIndex = 35
        Me.picBordaHeader.TabStop = False
        '
        'picHeader
        '
        Me.picHeader.BackColor = System.Drawing.Color.White
        Me.picHeader.BorderStyle = VBLibrary.VB6BorderStyleConstants.VB6FixedSingle
        Me.picHeader.Controls.Add(Me.lblnmCampoHeader)
        Me.picHeader.Controls.Add(Me.lbldsCampoHeader_000)
        Me.picHeader.Controls.Add(Me.lblRepeticoesHeader_000)
        Me.picHeader.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picHeader.ForeColor = System.Drawing.SystemColors.Control
        Me.picHeader.Location = New System.Drawing.Point(11, 7)
        Me.picHeader.Name = "picHeader"
        Me.picHeader.Size = New System.Drawing.Size(504, 29)
        Me.picHeader.TabIndex = 10
        Me.picHeader.TabStop = False
        '
        'lblnmCampoHeader
        '
        Me.lblnmCampoHeader.Alignment = VBLibrary.Threed.Constants_Alignment.VB6App
        Me.lblnmCampoHeader.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.lblnmCampoHeader.BorderStyle = VBLibrary.VB6BorderStyleConstants.VB6FixedSingle
        Me.lblnmCampoHeader.FloodType = VBLibrary.Threed.Constants_FloodType.VB6None
        Me.lblnmCampoHeader.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblnmCampoHeader.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.lblnmCampoHeader.Location = New System.Drawing.Point(69, 5)
        Me.lblnmCampoHeader.Name = "lblnmCampoHeader"
        Me.lblnmCampoHeader.PictureBackgroundStyle = VBLibrary.Threed.Constants_PictureBackgroundStyle.VB6Tiled
        Me.lblnmCampoHeader.Size = New System.Drawing.Size(20, 15)
        Me.lblnmCampoHeader.TabIndex = 11
        Me.lblnmCampoHeader.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblnmCampoHeader.Visible = False
        '
        'lbldsCampoHeader_000
        '
        Me.lbldsCampoHeader_000.Alignment = VBLibrary.Threed.Constants_Alignment.VB6App
        Me.lbldsCampoHeader_000.BackColor = System.Drawing.Color.LightYellow
        Me.lbldsCampoHeader_000.BorderStyle = VBLibrary.VB6BorderStyleConstants.VB6FixedSingle
        Me.lbldsCampoHeader_000.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lbldsCampoHeader_000.FloodType = VBLibrary.Threed.Constants_FloodType.VB6None
        Me.lbldsCampoHeader_000.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbldsCampoHeader_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbldsCampoHeader_000.Location = New System.Drawing.Point(27, 5)
        Me.lbldsCampoHeader_000.Margin = New System.Windows.Forms.Padding(0)
        Me.lbldsCampoHeader_000.Name = "lbldsCampoHeader_000"
        Me.lbldsCampoHeader_000.PictureBackgroundStyle = VBLibrary.Threed.Constants_PictureBackgroundStyle.VB6Tiled
        Me.lbldsCampoHeader_000.Size = New System.Drawing.Size(20, 16)
        Me.lbldsCampoHeader_000.TabIndex = 10
        Me.lbldsCampoHeader_000.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lbldsCampoHeader_000.Visible = False
        '
        'lblRepeticoesHeader_000
        '
        Me.lblRepeticoesHeader_000.Alignment = VBLibrary.Threed.Constants_Alignment.VB6App
        Me.lblRepeticoesHeader_000.BackColor = System.Drawing.Color.White
        Me.lblRepeticoesHeader_000.BorderStyle = VBLibrary.VB6BorderStyleConstants.VB6FixedSingle
        Me.lblRepeticoesHeader_000.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblRepeticoesHeader_000.FloodType = VBLibrary.Threed.Constants_FloodType.VB6None
        Me.lblRepeticoesHeader_000.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRepeticoesHeader_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblRepeticoesHeader_000.Location = New System.Drawing.Point(103, 5)
        Me.lblRepeticoesHeader_000.Margin = New System.Windows.Forms.Padding(0)
        Me.lblRepeticoesHeader_000.Name = "lblRepeticoesHeader_000"
        Me.lblRepeticoesHeader_000.PictureBackgroundStyle = VBLibrary.Threed.Constants_PictureBackgroundStyle.VB6Tiled
        Me.lblRepeticoesHeader_000.Size = New System.Drawing.Size(20, 15)
        Me.lblRepeticoesHeader_000.TabIndex = 12
        Me.lblRepeticoesHeader_000.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblRepeticoesHeader_000.Visible = False
        '
        'picBordaEscalaHeaderV
        '
        Me.picBordaEscalaHeaderV.AutoRedraw = True
        Me.picBordaEscalaHeaderV.BackColor = System.Drawing.SystemColors.Control
        Me.picBordaEscalaHeaderV.BorderStyle = VBLibrary.VB6BorderStyleConstants.VB6FixedSingle
        Me.picBordaEscalaHeaderV.Controls.Add(Me.picEscalaHeaderV)
        Me.picBordaEscalaHeaderV.Enabled = False
        Me.picBordaEscalaHeaderV.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picBordaEscalaHeaderV.ForeColor = System.Drawing.SystemColors.Control
        Me.picBordaEscalaHeaderV.Location = New System.Drawing.Point(2, 6)
        Me.picBordaEscalaHeaderV.Name = "picBordaEscalaHeaderV"
        Me.picBordaEscalaHeaderV.Size = New System.Drawing.Size(13, 58)
        Me.picBordaEscalaHeaderV.TabIndex = 33
        Me.picBordaEscalaHeaderV.TabStop = False
        '
        'picEscalaHeaderV
        '
        Me.picEscalaHeaderV.AutoRedraw = True
        Me.picEscalaHeaderV.BackColor = System.Drawing.SystemColors.Control
        Me.picEscalaHeaderV.BorderStyle = VBLibrary.VB6BorderStyleConstants.VB6FixedSingle
        Me.picEscalaHeaderV.Enabled = False
        Me.picEscalaHeaderV.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picEscalaHeaderV.ForeColor = System.Drawing.SystemColors.Control
        Me.picEscalaHeaderV.Location = New System.Drawing.Point(0, 0)
        Me.picEscalaHeaderV.Name = "picEscalaHeaderV"
        Me.picEscalaHeaderV.Size = New System.Drawing.Size(9, 45)
        Me.picEscalaHeaderV.TabIndex = 34
        '
        'picTabs_TabPage1
        '
        Me.picTabs_TabPage1.BackColor = System.Drawing.SystemColors.Control
        Me.picTabs_TabPage1.Controls.Add(Me.panPagina2)
        Me.picTabs_TabPage1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picTabs_TabPage1.Location = New System.Drawing.Point(4, 24)
        Me.picTabs_TabPage1.Name = "picTabs_TabPage1"
        Me.picTabs_TabPage1.Size = New System.Drawing.Size(605, 156)
        Me.picTabs_TabPage1.TabIndex = 1
        Me.picTabs_TabPage1.Text = "Detalhe"
        '
        'panPagina2
        '
        Me.panPagina2.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.panPagina2.BackColor = System.Drawing.SystemColors.Control
        Me.panPagina2.BorderStyle = VBLibrary.VB6BorderStyleConstants.VB6None
        Me.panPagina2.Controls.Add(Me.SuLabel1)
        Me.panPagina2.Controls.Add(Me.PictureBox2)
        Me.panPagina2.Controls.Add(Me.vsbDetalhe)
        Me.panPagina2.Controls.Add(Me.hsbDetalhe)
        Me.panPagina2.Controls.Add(Me.picBordaGeralDetalhe)
        Me.panPagina2.Controls.Add(Me.lbldsSubDivida)
        Me.panPagina2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.panPagina2.ForeColor = System.Drawing.SystemColors.Control
        Me.panPagina2.Location = New System.Drawing.Point(4, 4)
        Me.panPagina2.Name = "panPagina2"
        Me.panPagina2.Size = New System.Drawing.Size(598, 152)
        Me.panPagina2.TabIndex = 54
        '
        'SuLabel1
        '
        Me.SuLabel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.SuLabel1.BackColor = System.Drawing.SystemColors.Control
        Me.SuLabel1.BackStyle = VBLibrary.VB6BackStyleConstants.VB6Transparent
        Me.SuLabel1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SuLabel1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.SuLabel1.Location = New System.Drawing.Point(42, 113)
        Me.SuLabel1.Name = "SuLabel1"
        Me.SuLabel1.Size = New System.Drawing.Size(364, 31)
        Me.SuLabel1.TabIndex = 33
        Me.SuLabel1.Text = "Utilize as setas de navegação para movimentar o campo a ser formatado."
        Me.SuLabel1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'PictureBox2
        '
        Me.PictureBox2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.PictureBox2.Image = My.Resources.Resources.keyboardArrows32x32
        Me.PictureBox2.Location = New System.Drawing.Point(6, 112)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(32, 32)
        Me.PictureBox2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox2.TabIndex = 32
        Me.PictureBox2.TabStop = False
        '
        'vsbDetalhe
        '
        Me.vsbDetalhe.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.vsbDetalhe.Location = New System.Drawing.Point(573, 6)
        Me.vsbDetalhe.Name = "vsbDetalhe"
        Me.vsbDetalhe.Size = New System.Drawing.Size(17, 80)
        Me.vsbDetalhe.TabIndex = 31
        '
        'hsbDetalhe
        '
        Me.hsbDetalhe.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.hsbDetalhe.Location = New System.Drawing.Point(6, 92)
        Me.hsbDetalhe.Name = "hsbDetalhe"
        Me.hsbDetalhe.Size = New System.Drawing.Size(564, 17)
        Me.hsbDetalhe.TabIndex = 30
        '
        'picBordaGeralDetalhe
        '
        Me.picBordaGeralDetalhe.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.picBordaGeralDetalhe.AutoRedraw = True
        Me.picBordaGeralDetalhe.BackColor = System.Drawing.SystemColors.Control
        Me.picBordaGeralDetalhe.BorderStyle = VBLibrary.VB6BorderStyleConstants.VB6FixedSingle
        Me.picBordaGeralDetalhe.Controls.Add(Me.picBordaEscalaDetalhe)
        Me.picBordaGeralDetalhe.Controls.Add(Me.picBordaDetalhe)
        Me.picBordaGeralDetalhe.Controls.Add(Me.picBordaEscalaDetalheV)
        Me.picBordaGeralDetalhe.Enabled = False
        Me.picBordaGeralDetalhe.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picBordaGeralDetalhe.ForeColor = System.Drawing.SystemColors.Control
        Me.picBordaGeralDetalhe.Location = New System.Drawing.Point(6, 6)
        Me.picBordaGeralDetalhe.Name = "picBordaGeralDetalhe"
        Me.picBordaGeralDetalhe.Size = New System.Drawing.Size(564, 83)
        Me.picBordaGeralDetalhe.TabIndex = 7
        Me.picBordaGeralDetalhe.TabStop = False
        '
        'picBordaEscalaDetalhe
        '
        Me.picBordaEscalaDetalhe.AutoRedraw = True
        Me.picBordaEscalaDetalhe.BackColor = System.Drawing.SystemColors.Control
        Me.picBordaEscalaDetalhe.BorderStyle = VBLibrary.VB6BorderStyleConstants.VB6FixedSingle
        Me.picBordaEscalaDetalhe.Controls.Add(Me.picEscalaDetalhe)
        Me.picBordaEscalaDetalhe.Enabled = False
        Me.picBordaEscalaDetalhe.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picBordaEscalaDetalhe.ForeColor = System.Drawing.SystemColors.Control
        Me.picBordaEscalaDetalhe.Location = New System.Drawing.Point(18, 0)
        Me.picBordaEscalaDetalhe.Name = "picBordaEscalaDetalhe"
        Me.picBordaEscalaDetalhe.Size = New System.Drawing.Size(209, 13)
        Me.picBordaEscalaDetalhe.TabIndex = 17
        Me.picBordaEscalaDetalhe.TabStop = False
        '
        'picEscalaDetalhe
        '
        Me.picEscalaDetalhe.AutoRedraw = True
        Me.picEscalaDetalhe.AutoSize = True
        Me.picEscalaDetalhe.BackColor = System.Drawing.SystemColors.Control
        Me.picEscalaDetalhe.BorderStyle = VBLibrary.VB6BorderStyleConstants.VB6FixedSingle
        Me.picEscalaDetalhe.Enabled = False
        Me.picEscalaDetalhe.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picEscalaDetalhe.ForeColor = System.Drawing.SystemColors.Control
        Me.picEscalaDetalhe.Location = New System.Drawing.Point(12, 0)
        Me.picEscalaDetalhe.Name = "picEscalaDetalhe"
        Me.picEscalaDetalhe.Size = New System.Drawing.Size(77, 13)
        Me.picEscalaDetalhe.TabIndex = 18
        '
        'picBordaDetalhe
        '
        Me.picBordaDetalhe.BackColor = System.Drawing.SystemColors.Control
        Me.picBordaDetalhe.BorderStyle = VBLibrary.VB6BorderStyleConstants.VB6FixedSingle
        Me.picBordaDetalhe.Controls.Add(Me.picDetalhe)
        Me.picBordaDetalhe.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picBordaDetalhe.ForeColor = System.Drawing.SystemColors.Control
        Me.picBordaDetalhe.Location = New System.Drawing.Point(17, 18)
        Me.picBordaDetalhe.Name = "picBordaDetalhe"
        Me.picBordaDetalhe.Size = New System.Drawing.Size(532, 46)
        Me.picBordaDetalhe.TabIndex = 19
        Me.picBordaDetalhe.TabStop = False
        '
        'picDetalhe
        '
        Me.picDetalhe.BackColor = System.Drawing.Color.White
        Me.picDetalhe.BorderStyle = VBLibrary.VB6BorderStyleConstants.VB6FixedSingle
        Me.picDetalhe.Controls.Add(Me.lblnmCampoDetalhe)
        Me.picDetalhe.Controls.Add(Me.lbldsCampoDetalhe_000)
        Me.picDetalhe.Controls.Add(Me.lblRepeticoesDetalhe_000)
        Me.picDetalhe.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picDetalhe.ForeColor = System.Drawing.SystemColors.Control
        Me.picDetalhe.Location = New System.Drawing.Point(11, 7)
        Me.picDetalhe.Name = "picDetalhe"
        Me.picDetalhe.Size = New System.Drawing.Size(504, 29)
        Me.picDetalhe.TabIndex = 21
        Me.picDetalhe.TabStop = False
        '
        'lblnmCampoDetalhe
        '
        Me.lblnmCampoDetalhe.Alignment = VBLibrary.Threed.Constants_Alignment.VB6App
        Me.lblnmCampoDetalhe.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.lblnmCampoDetalhe.BorderStyle = VBLibrary.VB6BorderStyleConstants.VB6FixedSingle
        Me.lblnmCampoDetalhe.FloodType = VBLibrary.Threed.Constants_FloodType.VB6None
        Me.lblnmCampoDetalhe.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblnmCampoDetalhe.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.lblnmCampoDetalhe.Location = New System.Drawing.Point(57, 4)
        Me.lblnmCampoDetalhe.Name = "lblnmCampoDetalhe"
        Me.lblnmCampoDetalhe.PictureBackgroundStyle = VBLibrary.Threed.Constants_PictureBackgroundStyle.VB6Tiled
        Me.lblnmCampoDetalhe.Size = New System.Drawing.Size(20, 18)
        Me.lblnmCampoDetalhe.TabIndex = 23
        Me.lblnmCampoDetalhe.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblnmCampoDetalhe.Visible = False
        '
        'lbldsCampoDetalhe_000
        '
        Me.lbldsCampoDetalhe_000.Alignment = VBLibrary.Threed.Constants_Alignment.VB6App
        Me.lbldsCampoDetalhe_000.BackColor = System.Drawing.Color.LightYellow
        Me.lbldsCampoDetalhe_000.BorderStyle = VBLibrary.VB6BorderStyleConstants.VB6FixedSingle
        Me.lbldsCampoDetalhe_000.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lbldsCampoDetalhe_000.FloodColor = System.Drawing.Color.Black
        Me.lbldsCampoDetalhe_000.FloodType = VBLibrary.Threed.Constants_FloodType.VB6None
        Me.lbldsCampoDetalhe_000.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbldsCampoDetalhe_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbldsCampoDetalhe_000.Location = New System.Drawing.Point(26, 4)
        Me.lbldsCampoDetalhe_000.Name = "lbldsCampoDetalhe_000"
        Me.lbldsCampoDetalhe_000.PictureBackgroundStyle = VBLibrary.Threed.Constants_PictureBackgroundStyle.VB6Tiled
        Me.lbldsCampoDetalhe_000.Size = New System.Drawing.Size(20, 15)
        Me.lbldsCampoDetalhe_000.TabIndex = 22
        Me.lbldsCampoDetalhe_000.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lbldsCampoDetalhe_000.Visible = False
        '
        'lblRepeticoesDetalhe_000
        '
        Me.lblRepeticoesDetalhe_000.Alignment = VBLibrary.Threed.Constants_Alignment.VB6App
        Me.lblRepeticoesDetalhe_000.BackColor = System.Drawing.Color.White
        Me.lblRepeticoesDetalhe_000.BorderStyle = VBLibrary.VB6BorderStyleConstants.VB6FixedSingle
        Me.lblRepeticoesDetalhe_000.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblRepeticoesDetalhe_000.FloodType = VBLibrary.Threed.Constants_FloodType.VB6None
        Me.lblRepeticoesDetalhe_000.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRepeticoesDetalhe_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblRepeticoesDetalhe_000.Location = New System.Drawing.Point(92, 4)
        Me.lblRepeticoesDetalhe_000.Name = "lblRepeticoesDetalhe_000"
        Me.lblRepeticoesDetalhe_000.PictureBackgroundStyle = VBLibrary.Threed.Constants_PictureBackgroundStyle.VB6Tiled
        Me.lblRepeticoesDetalhe_000.Size = New System.Drawing.Size(20, 15)
        Me.lblRepeticoesDetalhe_000.TabIndex = 37
        Me.lblRepeticoesDetalhe_000.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblRepeticoesDetalhe_000.Visible = False
        '
        'picBordaEscalaDetalheV
        '
        Me.picBordaEscalaDetalheV.AutoRedraw = True
        Me.picBordaEscalaDetalheV.BackColor = System.Drawing.SystemColors.Control
        Me.picBordaEscalaDetalheV.BorderStyle = VBLibrary.VB6BorderStyleConstants.VB6FixedSingle
        Me.picBordaEscalaDetalheV.Controls.Add(Me.picEscalaDetalheV)
        Me.picBordaEscalaDetalheV.Enabled = False
        Me.picBordaEscalaDetalheV.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picBordaEscalaDetalheV.ForeColor = System.Drawing.SystemColors.Control
        Me.picBordaEscalaDetalheV.Location = New System.Drawing.Point(0, 0)
        Me.picBordaEscalaDetalheV.Name = "picBordaEscalaDetalheV"
        Me.picBordaEscalaDetalheV.Size = New System.Drawing.Size(13, 64)
        Me.picBordaEscalaDetalheV.TabIndex = 8
        Me.picBordaEscalaDetalheV.TabStop = False
        '
        'picEscalaDetalheV
        '
        Me.picEscalaDetalheV.AutoRedraw = True
        Me.picEscalaDetalheV.BackColor = System.Drawing.SystemColors.Control
        Me.picEscalaDetalheV.BorderStyle = VBLibrary.VB6BorderStyleConstants.VB6FixedSingle
        Me.picEscalaDetalheV.Enabled = False
        Me.picEscalaDetalheV.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picEscalaDetalheV.ForeColor = System.Drawing.SystemColors.Control
        Me.picEscalaDetalheV.Location = New System.Drawing.Point(0, 0)
        Me.picEscalaDetalheV.Name = "picEscalaDetalheV"
        Me.picEscalaDetalheV.Size = New System.Drawing.Size(9, 45)
        Me.picEscalaDetalheV.TabIndex = 8
        '
        'lbldsSubDivida
        '
        Me.lbldsSubDivida.BackColor = System.Drawing.SystemColors.Control
        Me.lbldsSubDivida.BackStyle = VBLibrary.VB6BackStyleConstants.VB6Transparent
        Me.lbldsSubDivida.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbldsSubDivida.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbldsSubDivida.Location = New System.Drawing.Point(140, 92)
        Me.lbldsSubDivida.Name = "lbldsSubDivida"
        Me.lbldsSubDivida.Size = New System.Drawing.Size(141, 13)
        Me.lbldsSubDivida.TabIndex = 25
        '
        'picTabs_TabPage2
        '
        Me.picTabs_TabPage2.BackColor = System.Drawing.SystemColors.Control
        Me.picTabs_TabPage2.Controls.Add(Me.panPagina3)
        Me.picTabs_TabPage2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picTabs_TabPage2.Location = New System.Drawing.Point(4, 24)
        Me.picTabs_TabPage2.Name = "picTabs_TabPage2"
        Me.picTabs_TabPage2.Size = New System.Drawing.Size(605, 156)
        Me.picTabs_TabPage2.TabIndex = 2
        Me.picTabs_TabPage2.Text = "Trailer"
        '
        'panPagina3
        '
        Me.panPagina3.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.panPagina3.BackColor = System.Drawing.SystemColors.Control
        Me.panPagina3.BorderStyle = VBLibrary.VB6BorderStyleConstants.VB6None
        Me.panPagina3.Controls.Add(Me.SuLabel2)
        Me.panPagina3.Controls.Add(Me.PictureBox3)
        Me.panPagina3.Controls.Add(Me.hsbTrailer)
        Me.panPagina3.Controls.Add(Me.vsbTrailer)
        Me.panPagina3.Controls.Add(Me.picBordaGeralTrailer)
        Me.panPagina3.Controls.Add(Me.Label2)
        Me.panPagina3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.panPagina3.ForeColor = System.Drawing.SystemColors.Control
        Me.panPagina3.Location = New System.Drawing.Point(4, 4)
        Me.panPagina3.Name = "panPagina3"
        Me.panPagina3.Size = New System.Drawing.Size(598, 152)
        Me.panPagina3.TabIndex = 42
        '
        'SuLabel2
        '
        Me.SuLabel2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.SuLabel2.BackColor = System.Drawing.SystemColors.Control
        Me.SuLabel2.BackStyle = VBLibrary.VB6BackStyleConstants.VB6Transparent
        Me.SuLabel2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SuLabel2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.SuLabel2.Location = New System.Drawing.Point(42, 113)
        Me.SuLabel2.Name = "SuLabel2"
        Me.SuLabel2.Size = New System.Drawing.Size(364, 31)
        Me.SuLabel2.TabIndex = 57
        Me.SuLabel2.Text = "Utilize as setas de navegação para movimentar o campo a ser formatado."
        Me.SuLabel2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'PictureBox3
        '
        Me.PictureBox3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.PictureBox3.Image = My.Resources.Resources.keyboardArrows32x32
        Me.PictureBox3.Location = New System.Drawing.Point(6, 112)
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.Size = New System.Drawing.Size(32, 32)
        Me.PictureBox3.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox3.TabIndex = 56
        Me.PictureBox3.TabStop = False
        '
        'hsbTrailer
        '
        Me.hsbTrailer.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.hsbTrailer.Location = New System.Drawing.Point(6, 92)
        Me.hsbTrailer.Name = "hsbTrailer"
        Me.hsbTrailer.Size = New System.Drawing.Size(564, 17)
        Me.hsbTrailer.TabIndex = 55
        '
        'vsbTrailer
        '
        Me.vsbTrailer.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.vsbTrailer.Location = New System.Drawing.Point(573, 6)
        Me.vsbTrailer.Name = "vsbTrailer"
        Me.vsbTrailer.Size = New System.Drawing.Size(17, 83)
        Me.vsbTrailer.TabIndex = 54
        '
        'picBordaGeralTrailer
        '
        Me.picBordaGeralTrailer.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.picBordaGeralTrailer.AutoRedraw = True
        Me.picBordaGeralTrailer.BackColor = System.Drawing.SystemColors.Control
        Me.picBordaGeralTrailer.BorderStyle = VBLibrary.VB6BorderStyleConstants.VB6FixedSingle
        Me.picBordaGeralTrailer.Controls.Add(Me.picBordaTrailer)
        Me.picBordaGeralTrailer.Controls.Add(Me.picBordaEscalaTrailer)
        Me.picBordaGeralTrailer.Controls.Add(Me.picBordaEscalaTrailerV)
        Me.picBordaGeralTrailer.Enabled = False
        Me.picBordaGeralTrailer.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picBordaGeralTrailer.ForeColor = System.Drawing.SystemColors.Control
        Me.picBordaGeralTrailer.Location = New System.Drawing.Point(6, 6)
        Me.picBordaGeralTrailer.Name = "picBordaGeralTrailer"
        Me.picBordaGeralTrailer.Size = New System.Drawing.Size(564, 83)
        Me.picBordaGeralTrailer.TabIndex = 9
        Me.picBordaGeralTrailer.TabStop = False
        '
        'picBordaTrailer
        '
        Me.picBordaTrailer.BackColor = System.Drawing.SystemColors.Control
        Me.picBordaTrailer.BorderStyle = VBLibrary.VB6BorderStyleConstants.VB6FixedSingle
        Me.picBordaTrailer.Controls.Add(Me.picTrailer)
        Me.picBordaTrailer.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picBordaTrailer.ForeColor = System.Drawing.SystemColors.Control
        Me.picBordaTrailer.Location = New System.Drawing.Point(17, 18)
        Me.picBordaTrailer.Name = "picBordaTrailer"
        Me.picBordaTrailer.Size = New System.Drawing.Size(532, 46)
        Me.picBordaTrailer.TabIndex = 49
        Me.picBordaTrailer.TabStop = False
        '
        'picTrailer
        '
        Me.picTrailer.BackColor = System.Drawing.Color.White
        Me.picTrailer.BorderStyle = VBLibrary.VB6BorderStyleConstants.VB6FixedSingle
        Me.picTrailer.Controls.Add(Me.lblnmCampoTrailer)
        Me.picTrailer.Controls.Add(Me.lbldsCampoTrailer_000)
        Me.picTrailer.Controls.Add(Me.lblRepeticoesTrailer_000)
        Me.picTrailer.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picTrailer.ForeColor = System.Drawing.SystemColors.Control
        Me.picTrailer.Location = New System.Drawing.Point(11, 7)
        Me.picTrailer.Name = "picTrailer"
        Me.picTrailer.Size = New System.Drawing.Size(504, 29)
        Me.picTrailer.TabIndex = 38
        Me.picTrailer.TabStop = False
        '
        'lblnmCampoTrailer
        '
        Me.lblnmCampoTrailer.Alignment = VBLibrary.Threed.Constants_Alignment.VB6App
        Me.lblnmCampoTrailer.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.lblnmCampoTrailer.BorderStyle = VBLibrary.VB6BorderStyleConstants.VB6FixedSingle
        Me.lblnmCampoTrailer.FloodType = VBLibrary.Threed.Constants_FloodType.VB6None
        Me.lblnmCampoTrailer.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblnmCampoTrailer.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.lblnmCampoTrailer.Location = New System.Drawing.Point(74, 5)
        Me.lblnmCampoTrailer.Name = "lblnmCampoTrailer"
        Me.lblnmCampoTrailer.PictureBackgroundStyle = VBLibrary.Threed.Constants_PictureBackgroundStyle.VB6Tiled
        Me.lblnmCampoTrailer.Size = New System.Drawing.Size(20, 15)
        Me.lblnmCampoTrailer.TabIndex = 51
        Me.lblnmCampoTrailer.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblnmCampoTrailer.Visible = False
        '
        'lbldsCampoTrailer_000
        '
        Me.lbldsCampoTrailer_000.Alignment = VBLibrary.Threed.Constants_Alignment.VB6App
        Me.lbldsCampoTrailer_000.BackColor = System.Drawing.Color.LightYellow
        Me.lbldsCampoTrailer_000.BorderStyle = VBLibrary.VB6BorderStyleConstants.VB6FixedSingle
        Me.lbldsCampoTrailer_000.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lbldsCampoTrailer_000.FloodType = VBLibrary.Threed.Constants_FloodType.VB6None
        Me.lbldsCampoTrailer_000.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbldsCampoTrailer_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbldsCampoTrailer_000.Location = New System.Drawing.Point(43, 5)
        Me.lbldsCampoTrailer_000.Name = "lbldsCampoTrailer_000"
        Me.lbldsCampoTrailer_000.PictureBackgroundStyle = VBLibrary.Threed.Constants_PictureBackgroundStyle.VB6Tiled
        Me.lbldsCampoTrailer_000.Size = New System.Drawing.Size(20, 15)
        Me.lbldsCampoTrailer_000.TabIndex = 38
        Me.lbldsCampoTrailer_000.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lbldsCampoTrailer_000.Visible = False
        '
        'lblRepeticoesTrailer_000
        '
        Me.lblRepeticoesTrailer_000.Alignment = VBLibrary.Threed.Constants_Alignment.VB6App
        Me.lblRepeticoesTrailer_000.BackColor = System.Drawing.Color.White
        Me.lblRepeticoesTrailer_000.BorderStyle = VBLibrary.VB6BorderStyleConstants.VB6FixedSingle
        Me.lblRepeticoesTrailer_000.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblRepeticoesTrailer_000.FloodType = VBLibrary.Threed.Constants_FloodType.VB6None
        Me.lblRepeticoesTrailer_000.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRepeticoesTrailer_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblRepeticoesTrailer_000.Location = New System.Drawing.Point(103, 5)
        Me.lblRepeticoesTrailer_000.Name = "lblRepeticoesTrailer_000"
        Me.lblRepeticoesTrailer_000.PictureBackgroundStyle = VBLibrary.Threed.Constants_PictureBackgroundStyle.VB6Tiled
        Me.lblRepeticoesTrailer_000.Size = New System.Drawing.Size(20, 15)
        Me.lblRepeticoesTrailer_000.TabIndex = 52
        Me.lblRepeticoesTrailer_000.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblRepeticoesTrailer_000.Visible = False
        '
        'picBordaEscalaTrailer
        '
        Me.picBordaEscalaTrailer.AutoRedraw = True
        Me.picBordaEscalaTrailer.BackColor = System.Drawing.SystemColors.Control
        Me.picBordaEscalaTrailer.BorderStyle = VBLibrary.VB6BorderStyleConstants.VB6FixedSingle
        Me.picBordaEscalaTrailer.Controls.Add(Me.picEscalaTrailer)
        Me.picBordaEscalaTrailer.Enabled = False
        Me.picBordaEscalaTrailer.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picBordaEscalaTrailer.ForeColor = System.Drawing.SystemColors.Control
        Me.picBordaEscalaTrailer.Location = New System.Drawing.Point(20, 2)
        Me.picBordaEscalaTrailer.Name = "picBordaEscalaTrailer"
        Me.picBordaEscalaTrailer.Size = New System.Drawing.Size(209, 13)
        Me.picBordaEscalaTrailer.TabIndex = 47
        Me.picBordaEscalaTrailer.TabStop = False
        '
        'picEscalaTrailer
        '
        Me.picEscalaTrailer.AutoRedraw = True
        Me.picEscalaTrailer.BackColor = System.Drawing.SystemColors.Control
        Me.picEscalaTrailer.BorderStyle = VBLibrary.VB6BorderStyleConstants.VB6FixedSingle
        Me.picEscalaTrailer.Enabled = False
        Me.picEscalaTrailer.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picEscalaTrailer.ForeColor = System.Drawing.SystemColors.Control
        Me.picEscalaTrailer.Location = New System.Drawing.Point(11, 0)
        Me.picEscalaTrailer.Name = "picEscalaTrailer"
        Me.picEscalaTrailer.Size = New System.Drawing.Size(77, 13)
        Me.picEscalaTrailer.TabIndex = 48
        '
        'picBordaEscalaTrailerV
        '
        Me.picBordaEscalaTrailerV.AutoRedraw = True
        Me.picBordaEscalaTrailerV.BackColor = System.Drawing.SystemColors.Control
        Me.picBordaEscalaTrailerV.BorderStyle = VBLibrary.VB6BorderStyleConstants.VB6FixedSingle
        Me.picBordaEscalaTrailerV.Controls.Add(Me.picEscalaTrailerV)
        Me.picBordaEscalaTrailerV.Enabled = False
        Me.picBordaEscalaTrailerV.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picBordaEscalaTrailerV.ForeColor = System.Drawing.SystemColors.Control
        Me.picBordaEscalaTrailerV.Location = New System.Drawing.Point(0, 0)
        Me.picBordaEscalaTrailerV.Name = "picBordaEscalaTrailerV"
        Me.picBordaEscalaTrailerV.Size = New System.Drawing.Size(13, 64)
        Me.picBordaEscalaTrailerV.TabIndex = 44
        Me.picBordaEscalaTrailerV.TabStop = False
        '
        'picEscalaTrailerV
        '
        Me.picEscalaTrailerV.AutoRedraw = True
        Me.picEscalaTrailerV.BackColor = System.Drawing.SystemColors.Control
        Me.picEscalaTrailerV.BorderStyle = VBLibrary.VB6BorderStyleConstants.VB6FixedSingle
        Me.picEscalaTrailerV.Enabled = False
        Me.picEscalaTrailerV.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picEscalaTrailerV.ForeColor = System.Drawing.SystemColors.Control
        Me.picEscalaTrailerV.Location = New System.Drawing.Point(0, 0)
        Me.picEscalaTrailerV.Name = "picEscalaTrailerV"
        Me.picEscalaTrailerV.Size = New System.Drawing.Size(9, 45)
        Me.picEscalaTrailerV.TabIndex = 45
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.BackStyle = VBLibrary.VB6BackStyleConstants.VB6Transparent
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(140, 92)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(141, 13)
        Me.Label2.TabIndex = 53
        '
        'txtNrRegistrosTrailer
        '
        Me.txtNrRegistrosTrailer.Alignment = SUControls.SUMaskAlignment.Right
        Me.txtNrRegistrosTrailer.ConsiderNullAsZero = False
        Me.txtNrRegistrosTrailer.DataType = SUControls.SUMaskDataType.Number
        Me.txtNrRegistrosTrailer.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNrRegistrosTrailer.KeyPreview = True
        Me.txtNrRegistrosTrailer.Location = New System.Drawing.Point(543, 145)
        Me.txtNrRegistrosTrailer.Mask = "#0"
        Me.txtNrRegistrosTrailer.Name = "txtNrRegistrosTrailer"
        Me.txtNrRegistrosTrailer.Scrollbars = SUControls.SUMaskScrollbars.leftBar
        Me.txtNrRegistrosTrailer.Size = New System.Drawing.Size(21, 21)
        Me.txtNrRegistrosTrailer.TabIndex = 6
        '
        'txtNrRegistrosDetalhe
        '
        Me.txtNrRegistrosDetalhe.Alignment = SUControls.SUMaskAlignment.Right
        Me.txtNrRegistrosDetalhe.ConsiderNullAsZero = False
        Me.txtNrRegistrosDetalhe.DataType = SUControls.SUMaskDataType.Number
        Me.txtNrRegistrosDetalhe.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNrRegistrosDetalhe.KeyPreview = True
        Me.txtNrRegistrosDetalhe.Location = New System.Drawing.Point(358, 145)
        Me.txtNrRegistrosDetalhe.Mask = "#0"
        Me.txtNrRegistrosDetalhe.Name = "txtNrRegistrosDetalhe"
        Me.txtNrRegistrosDetalhe.Scrollbars = SUControls.SUMaskScrollbars.leftBar
        Me.txtNrRegistrosDetalhe.Size = New System.Drawing.Size(21, 21)
        Me.txtNrRegistrosDetalhe.TabIndex = 5
        '
        'txtNrRegistrosHeader
        '
        Me.txtNrRegistrosHeader.Alignment = SUControls.SUMaskAlignment.Right
        Me.txtNrRegistrosHeader.ConsiderNullAsZero = False
        Me.txtNrRegistrosHeader.DataType = SUControls.SUMaskDataType.Number
        Me.txtNrRegistrosHeader.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNrRegistrosHeader.KeyPreview = True
        Me.txtNrRegistrosHeader.Location = New System.Drawing.Point(158, 145)
        Me.txtNrRegistrosHeader.Mask = "#0"
        Me.txtNrRegistrosHeader.Name = "txtNrRegistrosHeader"
        Me.txtNrRegistrosHeader.Scrollbars = SUControls.SUMaskScrollbars.leftBar
        Me.txtNrRegistrosHeader.Size = New System.Drawing.Size(21, 21)
        Me.txtNrRegistrosHeader.TabIndex = 4
        '
        'txtdsArquivo
        '
        Me.txtdsArquivo.ConsiderNullAsZero = False
        Me.txtdsArquivo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtdsArquivo.KeyPreview = True
        Me.txtdsArquivo.Location = New System.Drawing.Point(158, 119)
        Me.txtdsArquivo.MaxLength = 50
        Me.txtdsArquivo.Name = "txtdsArquivo"
        Me.txtdsArquivo.Size = New System.Drawing.Size(221, 21)
        Me.txtdsArquivo.TabIndex = 3
        '
        'txtNrTamanhoRegistro
        '
        Me.txtNrTamanhoRegistro.Alignment = SUControls.SUMaskAlignment.Right
        Me.txtNrTamanhoRegistro.ConsiderNullAsZero = False
        Me.txtNrTamanhoRegistro.DataType = SUControls.SUMaskDataType.Number
        Me.txtNrTamanhoRegistro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNrTamanhoRegistro.KeyPreview = True
        Me.txtNrTamanhoRegistro.Location = New System.Drawing.Point(158, 93)
        Me.txtNrTamanhoRegistro.Mask = "###0"
        Me.txtNrTamanhoRegistro.Name = "txtNrTamanhoRegistro"
        Me.txtNrTamanhoRegistro.Scrollbars = SUControls.SUMaskScrollbars.leftBar
        Me.txtNrTamanhoRegistro.Size = New System.Drawing.Size(47, 21)
        Me.txtNrTamanhoRegistro.TabIndex = 2
        '
        'txtdsFormatacao
        '
        Me.txtdsFormatacao.ConsiderNullAsZero = False
        Me.txtdsFormatacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtdsFormatacao.KeyPreview = True
        Me.txtdsFormatacao.Location = New System.Drawing.Point(158, 67)
        Me.txtdsFormatacao.MaxLength = 30
        Me.txtdsFormatacao.Name = "txtdsFormatacao"
        Me.txtdsFormatacao.Size = New System.Drawing.Size(221, 21)
        Me.txtdsFormatacao.TabIndex = 1
        '
        'mskCdFormatacao
        '
        Me.mskCdFormatacao.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskCdFormatacao.ConsiderNullAsZero = False
        Me.mskCdFormatacao.DataType = SUControls.SUMaskDataType.Number
        Me.mskCdFormatacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdFormatacao.HelpButton = True
        Me.mskCdFormatacao.KeyPreview = True
        Me.mskCdFormatacao.Location = New System.Drawing.Point(158, 43)
        Me.mskCdFormatacao.Mask = "##0"
        Me.mskCdFormatacao.Name = "mskCdFormatacao"
        Me.mskCdFormatacao.Scrollbars = SUControls.SUMaskScrollbars.leftBar
        Me.mskCdFormatacao.Size = New System.Drawing.Size(48, 20)
        Me.mskCdFormatacao.TabIndex = 0
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        sSuButtonBarButton18.AccessKey = "G"
        sSuButtonBarButton18.Default = True
        sSuButtonBarButton18.Text = "Grava"
        sSuButtonBarButton19.AccessKey = "E"
        sSuButtonBarButton19.CausesValidation = False
        sSuButtonBarButton19.Default = True
        sSuButtonBarButton19.Text = "Exclui"
        sSuButtonBarButton20.AccessKey = "I"
        sSuButtonBarButton20.Default = True
        sSuButtonBarButton20.Enabled = False
        sSuButtonBarButton20.Text = "Imprime"
        sSuButtonBarButton21.AccessKey = "C"
        sSuButtonBarButton21.Picture = CType(resources.GetObject("SuButtonBarButton9.Picture"), System.Drawing.Image)
        sSuButtonBarButton21.Text = "Copia"
        sSuButtonBarButton22.AccessKey = "L"
        sSuButtonBarButton22.CausesValidation = False
        sSuButtonBarButton22.Default = True
        sSuButtonBarButton22.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(sSuButtonBarButton18)
        Me.sbbButtonBar.Buttons.Add(sSuButtonBarButton19)
        Me.sbbButtonBar.Buttons.Add(sSuButtonBarButton20)
        Me.sbbButtonBar.Buttons.Add(sSuButtonBarButton21)
        Me.sbbButtonBar.Buttons.Add(sSuButtonBarButton22)
        Me.sbbButtonBar.ClosingMessage = False
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(627, 39)
        Me.sbbButtonBar.TabIndex = 13
        '
        'lblBanco_006
        '
        Me.lblBanco_006.BackColor = System.Drawing.SystemColors.Control
        Me.lblBanco_006.BackStyle = VBLibrary.VB6BackStyleConstants.VB6Transparent
        Me.lblBanco_006.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBanco_006.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblBanco_006.Location = New System.Drawing.Point(392, 147)
        Me.lblBanco_006.Name = "lblBanco_006"
        Me.lblBanco_006.Size = New System.Drawing.Size(145, 21)
        Me.lblBanco_006.TabIndex = 14
        Me.lblBanco_006.Text = "Quant. Registros Trailer:"
        Me.lblBanco_006.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblBanco_005
        '
        Me.lblBanco_005.BackColor = System.Drawing.SystemColors.Control
        Me.lblBanco_005.BackStyle = VBLibrary.VB6BackStyleConstants.VB6Transparent
        Me.lblBanco_005.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBanco_005.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblBanco_005.Location = New System.Drawing.Point(200, 147)
        Me.lblBanco_005.Name = "lblBanco_005"
        Me.lblBanco_005.Size = New System.Drawing.Size(153, 17)
        Me.lblBanco_005.TabIndex = 15
        Me.lblBanco_005.Text = "Quant. Registros Detalhe:"
        Me.lblBanco_005.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblBanco_004
        '
        Me.lblBanco_004.BackColor = System.Drawing.SystemColors.Control
        Me.lblBanco_004.BackStyle = VBLibrary.VB6BackStyleConstants.VB6Transparent
        Me.lblBanco_004.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBanco_004.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblBanco_004.Location = New System.Drawing.Point(4, 145)
        Me.lblBanco_004.Name = "lblBanco_004"
        Me.lblBanco_004.Size = New System.Drawing.Size(145, 17)
        Me.lblBanco_004.TabIndex = 28
        Me.lblBanco_004.Text = "Quant. Registros Header:"
        Me.lblBanco_004.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblBanco_003
        '
        Me.lblBanco_003.BackColor = System.Drawing.SystemColors.Control
        Me.lblBanco_003.BackStyle = VBLibrary.VB6BackStyleConstants.VB6Transparent
        Me.lblBanco_003.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBanco_003.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblBanco_003.Location = New System.Drawing.Point(8, 121)
        Me.lblBanco_003.Name = "lblBanco_003"
        Me.lblBanco_003.Size = New System.Drawing.Size(140, 19)
        Me.lblBanco_003.TabIndex = 27
        Me.lblBanco_003.Text = "Arquivo:"
        Me.lblBanco_003.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblBanco_002
        '
        Me.lblBanco_002.BackColor = System.Drawing.SystemColors.Control
        Me.lblBanco_002.BackStyle = VBLibrary.VB6BackStyleConstants.VB6Transparent
        Me.lblBanco_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBanco_002.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblBanco_002.Location = New System.Drawing.Point(8, 95)
        Me.lblBanco_002.Name = "lblBanco_002"
        Me.lblBanco_002.Size = New System.Drawing.Size(140, 17)
        Me.lblBanco_002.TabIndex = 26
        Me.lblBanco_002.Text = "Tamanho Registro:"
        Me.lblBanco_002.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblBanco_001
        '
        Me.lblBanco_001.BackColor = System.Drawing.SystemColors.Control
        Me.lblBanco_001.BackStyle = VBLibrary.VB6BackStyleConstants.VB6Transparent
        Me.lblBanco_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBanco_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblBanco_001.Location = New System.Drawing.Point(8, 69)
        Me.lblBanco_001.Name = "lblBanco_001"
        Me.lblBanco_001.Size = New System.Drawing.Size(140, 19)
        Me.lblBanco_001.TabIndex = 20
        Me.lblBanco_001.Text = "Descrição:"
        Me.lblBanco_001.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblBanco_000
        '
        Me.lblBanco_000.BackColor = System.Drawing.SystemColors.Control
        Me.lblBanco_000.BackStyle = VBLibrary.VB6BackStyleConstants.VB6Transparent
        Me.lblBanco_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBanco_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblBanco_000.Location = New System.Drawing.Point(27, 45)
        Me.lblBanco_000.Name = "lblBanco_000"
        Me.lblBanco_000.Size = New System.Drawing.Size(120, 13)
        Me.lblBanco_000.TabIndex = 16
        Me.lblBanco_000.Text = "Código:"
        Me.lblBanco_000.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'frmFormatacaoArquivo
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.FixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(627, 363)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.picTabs)
        Me.Controls.Add(Me.txtNrRegistrosTrailer)
        Me.Controls.Add(Me.txtNrRegistrosDetalhe)
        Me.Controls.Add(Me.txtNrRegistrosHeader)
        Me.Controls.Add(Me.txtdsArquivo)
        Me.Controls.Add(Me.txtNrTamanhoRegistro)
        Me.Controls.Add(Me.txtdsFormatacao)
        Me.Controls.Add(Me.mskCdFormatacao)
        Me.Controls.Add(Me.lblBanco_006)
        Me.Controls.Add(Me.lblBanco_005)
        Me.Controls.Add(Me.lblBanco_004)
        Me.Controls.Add(Me.lblBanco_003)
        Me.Controls.Add(Me.lblBanco_002)
        Me.Controls.Add(Me.lblBanco_001)
        Me.Controls.Add(Me.lblBanco_000)
        Me.HelpContextID = 112340
        Me.HelpFile = Torravo.GP.frmBase.HelpFiles.Modulo_CalculoPagamento
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(305, 212)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmFormatacaoArquivo"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Formatação do Arquivo Bancário de Exportação"
        CType(Me.picTabs, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picTabs.ResumeLayout(False)
        Me.picTabs_TabPage0.ResumeLayout(False)
        CType(Me.panPagina1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panPagina1.ResumeLayout(False)
        Me.panPagina1.PerformLayout()
        CType(Me.picImagemTeclado, System.ComponentModel.ISupportInitialize).EndInit()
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
        Me.panPagina2.PerformLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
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
        Me.panPagina3.PerformLayout()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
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
        Me.ResumeLayout(False)

    End Sub
End Class
