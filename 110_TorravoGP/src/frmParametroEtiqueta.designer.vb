Partial Class frmParametroEtiqueta
    Inherits Torravo.GP.frmBase

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
    Me.components = New System.ComponentModel.Container()
    Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
    Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
    Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmParametroEtiqueta))
    Dim SuButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
    Me.txtnmRelatorio = New SUControls.SUMask()
    Me.picPrincipal = New SUControls.SUTab()
    Me.picPrincipal_TabPage0 = New System.Windows.Forms.TabPage()
    Me.panPagina1 = New SUControls.SUPictureBox()
    Me.fraTamanhoEtiqueta = New SUControls.SUFrame()
    Me.mskNumeroVias = New SUControls.SUMask()
    Me.msknrLinhaEtiqueta = New SUControls.SUMask()
    Me.msknrColunaEtiqueta = New SUControls.SUMask()
    Me.msknrOcorrenciaEtiqueta = New SUControls.SUMask()
    Me.Label1 = New SUControls.SULabel()
    Me.lblLinhas = New SUControls.SULabel()
    Me.lblColunas = New SUControls.SULabel()
    Me.lblOcorrencias = New SUControls.SULabel()
    Me.fraEspacoEntreEtiqueta = New SUControls.SUFrame()
    Me.cboTipoImpressao = New SUControls.SUComboBox()
    Me.msknrLinhaEntreEtiqueta = New SUControls.SUMask()
    Me.msknrColunaEntreEtiqueta = New SUControls.SUMask()
    Me.Label2 = New SUControls.SULabel()
    Me.picPrincipal_TabPage1 = New System.Windows.Forms.TabPage()
    Me.panPagina2 = New SUControls.SUPictureBox()
    Me.lblAjudaTeclasTeclado = New SUControls.SULabel()
    Me.Label3 = New System.Windows.Forms.Label()
    Me.picImagemTeclado = New System.Windows.Forms.PictureBox()
    Me.hsbScroll = New System.Windows.Forms.HScrollBar()
    Me.vsbScroll = New System.Windows.Forms.VScrollBar()
    Me.picBordaGeral = New SUControls.SUPictureBox()
    Me.picBordaEtiqueta = New SUControls.SUPictureBox()
    Me.picEtiqueta = New SUControls.SUPictureBox()
    Me.lblnmCampo = New SUControls.SUSSPanel()
    Me.lbldsCampo_000 = New SUControls.SUSSPanel()
    Me.picBordaEscalaH = New SUControls.SUPictureBox()
    Me.picEscalaH = New SUControls.SUPictureBox()
    Me.picBordaEscalaV = New SUControls.SUPictureBox()
    Me.picEscalaV = New SUControls.SUPictureBox()
    Me.lblDetalhe = New SUControls.SULabel()
    Me.lbldsSubDivida = New SUControls.SULabel()
    Me.mskcdRelatorio = New SUControls.SUMask()
    Me.sbbButtonBar = New SUControls.SUButtonBar()
    CType(Me.txtnmRelatorio, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.picPrincipal, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.picPrincipal.SuspendLayout()
    Me.picPrincipal_TabPage0.SuspendLayout()
    CType(Me.panPagina1, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.panPagina1.SuspendLayout()
    Me.fraTamanhoEtiqueta.SuspendLayout()
    CType(Me.mskNumeroVias, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.msknrLinhaEtiqueta, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.msknrColunaEtiqueta, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.msknrOcorrenciaEtiqueta, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.fraEspacoEntreEtiqueta.SuspendLayout()
    CType(Me.msknrLinhaEntreEtiqueta, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.msknrColunaEntreEtiqueta, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.picPrincipal_TabPage1.SuspendLayout()
    CType(Me.panPagina2, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.panPagina2.SuspendLayout()
    CType(Me.picImagemTeclado, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.picBordaGeral, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.picBordaGeral.SuspendLayout()
    CType(Me.picBordaEtiqueta, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.picBordaEtiqueta.SuspendLayout()
    CType(Me.picEtiqueta, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.picEtiqueta.SuspendLayout()
    CType(Me.picBordaEscalaH, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.picBordaEscalaH.SuspendLayout()
    CType(Me.picEscalaH, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.picBordaEscalaV, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.picBordaEscalaV.SuspendLayout()
    CType(Me.picEscalaV, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.mskcdRelatorio, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.SuspendLayout()
    '
    'txtnmRelatorio
    '
    Me.txtnmRelatorio.Caption = "Descrição:"
    Me.txtnmRelatorio.ConsiderNullAsZero = False
    Me.txtnmRelatorio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.txtnmRelatorio.KeyPreview = True
    Me.txtnmRelatorio.Location = New System.Drawing.Point(52, 71)
    Me.txtnmRelatorio.MaxLength = 50
    Me.txtnmRelatorio.Name = "txtnmRelatorio"
    Me.txtnmRelatorio.Size = New System.Drawing.Size(377, 20)
    Me.txtnmRelatorio.TabIndex = 1
    '
    'picPrincipal
    '
    Me.picPrincipal.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
    Me.picPrincipal.Controls.Add(Me.picPrincipal_TabPage0)
    Me.picPrincipal.Controls.Add(Me.picPrincipal_TabPage1)
    Me.picPrincipal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.picPrincipal.ItemSize = New System.Drawing.Size(62, 20)
    Me.picPrincipal.Location = New System.Drawing.Point(14, 103)
    Me.picPrincipal.Multiline = True
    Me.picPrincipal.Name = "picPrincipal"
    Me.picPrincipal.SelectedIndex = 0
    Me.picPrincipal.ShowToolTips = True
    Me.picPrincipal.Size = New System.Drawing.Size(601, 261)
    Me.picPrincipal.SizeMode = System.Windows.Forms.TabSizeMode.FillToRight
    Me.picPrincipal.Tab = 0
    Me.picPrincipal.TabCaptionAlignment = System.Drawing.StringAlignment.Center
    Me.picPrincipal.TabIndex = 22
    Me.picPrincipal.TabMaxWidth = 0!
    Me.picPrincipal.TabStop = False
    '
    'picPrincipal_TabPage0
    '
    Me.picPrincipal_TabPage0.BackColor = System.Drawing.SystemColors.Control
    Me.picPrincipal_TabPage0.Controls.Add(Me.panPagina1)
    Me.picPrincipal_TabPage0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.picPrincipal_TabPage0.Location = New System.Drawing.Point(4, 24)
    Me.picPrincipal_TabPage0.Name = "picPrincipal_TabPage0"
    Me.picPrincipal_TabPage0.Size = New System.Drawing.Size(593, 233)
    Me.picPrincipal_TabPage0.TabIndex = 0
    Me.picPrincipal_TabPage0.Text = "Parametrização"
    '
    'panPagina1
    '
    Me.panPagina1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
    Me.panPagina1.BackColor = System.Drawing.SystemColors.Control
    Me.panPagina1.BorderStyle = VBLibrary.VB6BorderStyleConstants.cc0None
    Me.panPagina1.Controls.Add(Me.fraTamanhoEtiqueta)
    Me.panPagina1.Controls.Add(Me.fraEspacoEntreEtiqueta)
    Me.panPagina1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.panPagina1.ForeColor = System.Drawing.SystemColors.Control
    Me.panPagina1.Location = New System.Drawing.Point(4, 4)
    Me.panPagina1.Name = "panPagina1"
    Me.panPagina1.Size = New System.Drawing.Size(586, 226)
    Me.panPagina1.TabIndex = 19
    '
    'fraTamanhoEtiqueta
    '
    Me.fraTamanhoEtiqueta.BackColor = System.Drawing.SystemColors.Control
    Me.fraTamanhoEtiqueta.Controls.Add(Me.mskNumeroVias)
    Me.fraTamanhoEtiqueta.Controls.Add(Me.msknrLinhaEtiqueta)
    Me.fraTamanhoEtiqueta.Controls.Add(Me.msknrColunaEtiqueta)
    Me.fraTamanhoEtiqueta.Controls.Add(Me.msknrOcorrenciaEtiqueta)
    Me.fraTamanhoEtiqueta.Controls.Add(Me.Label1)
    Me.fraTamanhoEtiqueta.Controls.Add(Me.lblLinhas)
    Me.fraTamanhoEtiqueta.Controls.Add(Me.lblColunas)
    Me.fraTamanhoEtiqueta.Controls.Add(Me.lblOcorrencias)
    Me.fraTamanhoEtiqueta.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.fraTamanhoEtiqueta.ForeColor = System.Drawing.SystemColors.ControlText
    Me.fraTamanhoEtiqueta.Location = New System.Drawing.Point(8, 16)
    Me.fraTamanhoEtiqueta.Name = "fraTamanhoEtiqueta"
    Me.fraTamanhoEtiqueta.Size = New System.Drawing.Size(281, 161)
    Me.fraTamanhoEtiqueta.TabIndex = 2
    Me.fraTamanhoEtiqueta.TabStop = False
    Me.fraTamanhoEtiqueta.Text = "Tamanho da Etiqueta/Cartão Ponto "
    '
    'mskNumeroVias
    '
    Me.mskNumeroVias.Alignment = SUControls.SUMaskAlignment.Left
    Me.mskNumeroVias.ConsiderNullAsZero = False
    Me.mskNumeroVias.DataType = SUControls.SUMaskDataType.Numeric
    Me.mskNumeroVias.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.mskNumeroVias.KeyPreview = True
    Me.mskNumeroVias.Location = New System.Drawing.Point(161, 120)
    Me.mskNumeroVias.Mask = "#0"
    Me.mskNumeroVias.Name = "mskNumeroVias"
    Me.mskNumeroVias.Scrollbars = SUControls.SUMaskScrollbars.None
    Me.mskNumeroVias.Size = New System.Drawing.Size(29, 20)
    Me.mskNumeroVias.TabIndex = 5
    '
    'msknrLinhaEtiqueta
    '
    Me.msknrLinhaEtiqueta.Alignment = SUControls.SUMaskAlignment.Left
    Me.msknrLinhaEtiqueta.ConsiderNullAsZero = False
    Me.msknrLinhaEtiqueta.DataType = SUControls.SUMaskDataType.Numeric
    Me.msknrLinhaEtiqueta.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.msknrLinhaEtiqueta.KeyPreview = True
    Me.msknrLinhaEtiqueta.Location = New System.Drawing.Point(161, 24)
    Me.msknrLinhaEtiqueta.Mask = "#0"
    Me.msknrLinhaEtiqueta.Name = "msknrLinhaEtiqueta"
    Me.msknrLinhaEtiqueta.Scrollbars = SUControls.SUMaskScrollbars.None
    Me.msknrLinhaEtiqueta.Size = New System.Drawing.Size(29, 20)
    Me.msknrLinhaEtiqueta.TabIndex = 2
    '
    'msknrColunaEtiqueta
    '
    Me.msknrColunaEtiqueta.Alignment = SUControls.SUMaskAlignment.Left
    Me.msknrColunaEtiqueta.ConsiderNullAsZero = False
    Me.msknrColunaEtiqueta.DataType = SUControls.SUMaskDataType.Numeric
    Me.msknrColunaEtiqueta.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.msknrColunaEtiqueta.KeyPreview = True
    Me.msknrColunaEtiqueta.Location = New System.Drawing.Point(161, 56)
    Me.msknrColunaEtiqueta.Mask = "##0"
    Me.msknrColunaEtiqueta.Name = "msknrColunaEtiqueta"
    Me.msknrColunaEtiqueta.Scrollbars = SUControls.SUMaskScrollbars.None
    Me.msknrColunaEtiqueta.Size = New System.Drawing.Size(29, 20)
    Me.msknrColunaEtiqueta.TabIndex = 3
    '
    'msknrOcorrenciaEtiqueta
    '
    Me.msknrOcorrenciaEtiqueta.Alignment = SUControls.SUMaskAlignment.Left
    Me.msknrOcorrenciaEtiqueta.ConsiderNullAsZero = False
    Me.msknrOcorrenciaEtiqueta.DataType = SUControls.SUMaskDataType.Numeric
    Me.msknrOcorrenciaEtiqueta.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.msknrOcorrenciaEtiqueta.KeyPreview = True
    Me.msknrOcorrenciaEtiqueta.Location = New System.Drawing.Point(161, 88)
    Me.msknrOcorrenciaEtiqueta.Mask = "#0"
    Me.msknrOcorrenciaEtiqueta.Name = "msknrOcorrenciaEtiqueta"
    Me.msknrOcorrenciaEtiqueta.Scrollbars = SUControls.SUMaskScrollbars.None
    Me.msknrOcorrenciaEtiqueta.Size = New System.Drawing.Size(29, 20)
    Me.msknrOcorrenciaEtiqueta.TabIndex = 4
    '
    'Label1
    '
    Me.Label1.BackColor = System.Drawing.SystemColors.Control
    Me.Label1.BackStyle = VBLibrary.VB6BackStyleConstants.cc0Transparent
    Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
    Me.Label1.Location = New System.Drawing.Point(16, 124)
    Me.Label1.Name = "Label1"
    Me.Label1.Size = New System.Drawing.Size(139, 13)
    Me.Label1.TabIndex = 11
    Me.Label1.Text = "Número de Vias:"
    Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopRight
    '
    'lblLinhas
    '
    Me.lblLinhas.BackColor = System.Drawing.SystemColors.Control
    Me.lblLinhas.BackStyle = VBLibrary.VB6BackStyleConstants.cc0Transparent
    Me.lblLinhas.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.lblLinhas.ForeColor = System.Drawing.SystemColors.ControlText
    Me.lblLinhas.Location = New System.Drawing.Point(28, 28)
    Me.lblLinhas.Name = "lblLinhas"
    Me.lblLinhas.Size = New System.Drawing.Size(127, 13)
    Me.lblLinhas.TabIndex = 24
    Me.lblLinhas.Text = "Número de Linhas:"
    Me.lblLinhas.TextAlign = System.Drawing.ContentAlignment.TopRight
    '
    'lblColunas
    '
    Me.lblColunas.BackColor = System.Drawing.SystemColors.Control
    Me.lblColunas.BackStyle = VBLibrary.VB6BackStyleConstants.cc0Transparent
    Me.lblColunas.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.lblColunas.ForeColor = System.Drawing.SystemColors.ControlText
    Me.lblColunas.Location = New System.Drawing.Point(20, 60)
    Me.lblColunas.Name = "lblColunas"
    Me.lblColunas.Size = New System.Drawing.Size(135, 13)
    Me.lblColunas.TabIndex = 25
    Me.lblColunas.Text = "Número de Caracteres:"
    Me.lblColunas.TextAlign = System.Drawing.ContentAlignment.TopRight
    '
    'lblOcorrencias
    '
    Me.lblOcorrencias.BackColor = System.Drawing.SystemColors.Control
    Me.lblOcorrencias.BackStyle = VBLibrary.VB6BackStyleConstants.cc0Transparent
    Me.lblOcorrencias.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.lblOcorrencias.ForeColor = System.Drawing.SystemColors.ControlText
    Me.lblOcorrencias.Location = New System.Drawing.Point(16, 92)
    Me.lblOcorrencias.Name = "lblOcorrencias"
    Me.lblOcorrencias.Size = New System.Drawing.Size(139, 13)
    Me.lblOcorrencias.TabIndex = 26
    Me.lblOcorrencias.Text = "Quantidade por Linha:"
    Me.lblOcorrencias.TextAlign = System.Drawing.ContentAlignment.TopRight
    '
    'fraEspacoEntreEtiqueta
    '
    Me.fraEspacoEntreEtiqueta.BackColor = System.Drawing.SystemColors.Control
    Me.fraEspacoEntreEtiqueta.Controls.Add(Me.cboTipoImpressao)
    Me.fraEspacoEntreEtiqueta.Controls.Add(Me.msknrLinhaEntreEtiqueta)
    Me.fraEspacoEntreEtiqueta.Controls.Add(Me.msknrColunaEntreEtiqueta)
    Me.fraEspacoEntreEtiqueta.Controls.Add(Me.Label2)
    Me.fraEspacoEntreEtiqueta.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.fraEspacoEntreEtiqueta.ForeColor = System.Drawing.SystemColors.ControlText
    Me.fraEspacoEntreEtiqueta.Location = New System.Drawing.Point(298, 16)
    Me.fraEspacoEntreEtiqueta.Name = "fraEspacoEntreEtiqueta"
    Me.fraEspacoEntreEtiqueta.Size = New System.Drawing.Size(281, 161)
    Me.fraEspacoEntreEtiqueta.TabIndex = 6
    Me.fraEspacoEntreEtiqueta.TabStop = False
    Me.fraEspacoEntreEtiqueta.Text = " Espaçamento "
    '
    'cboTipoImpressao
    '
    Me.cboTipoImpressao.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
    Me.cboTipoImpressao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.cboTipoImpressao.Location = New System.Drawing.Point(180, 112)
    Me.cboTipoImpressao.Name = "cboTipoImpressao"
    Me.cboTipoImpressao.Size = New System.Drawing.Size(85, 21)
    Me.cboTipoImpressao.Style = VBLibrary.VBRUN.ComboBoxConstants.cc2DropdownList
    Me.cboTipoImpressao.TabIndex = 8
    '
    'msknrLinhaEntreEtiqueta
    '
    Me.msknrLinhaEntreEtiqueta.Alignment = SUControls.SUMaskAlignment.Left
    Me.msknrLinhaEntreEtiqueta.Caption = "Linhas Entre Etiquetas/Cartão Ponto:"
    Me.msknrLinhaEntreEtiqueta.ConsiderNullAsZero = False
    Me.msknrLinhaEntreEtiqueta.DataType = SUControls.SUMaskDataType.Numeric
    Me.msknrLinhaEntreEtiqueta.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.msknrLinhaEntreEtiqueta.KeyPreview = True
    Me.msknrLinhaEntreEtiqueta.Location = New System.Drawing.Point(56, 48)
    Me.msknrLinhaEntreEtiqueta.Mask = "#0"
    Me.msknrLinhaEntreEtiqueta.Name = "msknrLinhaEntreEtiqueta"
    Me.msknrLinhaEntreEtiqueta.Scrollbars = SUControls.SUMaskScrollbars.None
    Me.msknrLinhaEntreEtiqueta.Size = New System.Drawing.Size(209, 20)
    Me.msknrLinhaEntreEtiqueta.TabIndex = 6
    '
    'msknrColunaEntreEtiqueta
    '
    Me.msknrColunaEntreEtiqueta.Alignment = SUControls.SUMaskAlignment.Left
    Me.msknrColunaEntreEtiqueta.Caption = "Colunas Entre Etiquetas/Cartão Ponto:"
    Me.msknrColunaEntreEtiqueta.ConsiderNullAsZero = False
    Me.msknrColunaEntreEtiqueta.DataType = SUControls.SUMaskDataType.Numeric
    Me.msknrColunaEntreEtiqueta.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.msknrColunaEntreEtiqueta.KeyPreview = True
    Me.msknrColunaEntreEtiqueta.Location = New System.Drawing.Point(48, 80)
    Me.msknrColunaEntreEtiqueta.Mask = "#0"
    Me.msknrColunaEntreEtiqueta.Name = "msknrColunaEntreEtiqueta"
    Me.msknrColunaEntreEtiqueta.Scrollbars = SUControls.SUMaskScrollbars.None
    Me.msknrColunaEntreEtiqueta.Size = New System.Drawing.Size(217, 20)
    Me.msknrColunaEntreEtiqueta.TabIndex = 7
    '
    'Label2
    '
    Me.Label2.BackColor = System.Drawing.SystemColors.Control
    Me.Label2.BackStyle = VBLibrary.VB6BackStyleConstants.cc0Transparent
    Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
    Me.Label2.Location = New System.Drawing.Point(40, 116)
    Me.Label2.Name = "Label2"
    Me.Label2.Size = New System.Drawing.Size(129, 13)
    Me.Label2.TabIndex = 12
    Me.Label2.Text = "Tipo de Impressão:"
    Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopRight
    '
    'picPrincipal_TabPage1
    '
    Me.picPrincipal_TabPage1.BackColor = System.Drawing.SystemColors.Control
    Me.picPrincipal_TabPage1.Controls.Add(Me.panPagina2)
    Me.picPrincipal_TabPage1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.picPrincipal_TabPage1.Location = New System.Drawing.Point(4, 24)
    Me.picPrincipal_TabPage1.Name = "picPrincipal_TabPage1"
    Me.picPrincipal_TabPage1.Size = New System.Drawing.Size(593, 233)
    Me.picPrincipal_TabPage1.TabIndex = 1
    Me.picPrincipal_TabPage1.Text = "Definição"
    '
    'panPagina2
    '
    Me.panPagina2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
    Me.panPagina2.BackColor = System.Drawing.SystemColors.Control
    Me.panPagina2.BorderStyle = VBLibrary.VB6BorderStyleConstants.cc0None
    Me.panPagina2.Controls.Add(Me.lblAjudaTeclasTeclado)
    Me.panPagina2.Controls.Add(Me.Label3)
    Me.panPagina2.Controls.Add(Me.picImagemTeclado)
    Me.panPagina2.Controls.Add(Me.hsbScroll)
    Me.panPagina2.Controls.Add(Me.vsbScroll)
    Me.panPagina2.Controls.Add(Me.picBordaGeral)
    Me.panPagina2.Controls.Add(Me.lblDetalhe)
    Me.panPagina2.Controls.Add(Me.lbldsSubDivida)
    Me.panPagina2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.panPagina2.ForeColor = System.Drawing.SystemColors.Control
    Me.panPagina2.Location = New System.Drawing.Point(4, 4)
    Me.panPagina2.Name = "panPagina2"
    Me.panPagina2.Size = New System.Drawing.Size(589, 226)
    Me.panPagina2.TabIndex = 13
    '
    'lblAjudaTeclasTeclado
    '
    Me.lblAjudaTeclasTeclado.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
    Me.lblAjudaTeclasTeclado.BackColor = System.Drawing.SystemColors.Control
    Me.lblAjudaTeclasTeclado.BackStyle = VBLibrary.VB6BackStyleConstants.cc0Transparent
    Me.lblAjudaTeclasTeclado.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.lblAjudaTeclasTeclado.ForeColor = System.Drawing.SystemColors.ControlText
    Me.lblAjudaTeclasTeclado.Location = New System.Drawing.Point(43, 192)
    Me.lblAjudaTeclasTeclado.Name = "lblAjudaTeclasTeclado"
    Me.lblAjudaTeclasTeclado.Size = New System.Drawing.Size(364, 31)
    Me.lblAjudaTeclasTeclado.TabIndex = 26
    Me.lblAjudaTeclasTeclado.Text = "Utilize as setas de navegação para movimentar o campo a ser formatado."
    Me.lblAjudaTeclasTeclado.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
    '
    'Label3
    '
    Me.Label3.AutoSize = True
    Me.Label3.Location = New System.Drawing.Point(54, 192)
    Me.Label3.Name = "Label3"
    Me.Label3.Size = New System.Drawing.Size(353, 13)
    Me.Label3.TabIndex = 25
    Me.Label3.Text = "Utilize as setas de navegação para movimentar o campo a ser formatado."
    '
    'picImagemTeclado
    '
    Me.picImagemTeclado.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
    Me.picImagemTeclado.Image = My.Resources.Resources.keyboardArrows32x32
    Me.picImagemTeclado.Location = New System.Drawing.Point(7, 191)
    Me.picImagemTeclado.Name = "picImagemTeclado"
    Me.picImagemTeclado.Size = New System.Drawing.Size(32, 32)
    Me.picImagemTeclado.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
    Me.picImagemTeclado.TabIndex = 24
    Me.picImagemTeclado.TabStop = False
    '
    'hsbScroll
    '
    Me.hsbScroll.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.hsbScroll.Location = New System.Drawing.Point(7, 171)
    Me.hsbScroll.Name = "hsbScroll"
    Me.hsbScroll.Size = New System.Drawing.Size(553, 17)
    Me.hsbScroll.TabIndex = 23
    '
    'vsbScroll
    '
    Me.vsbScroll.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.vsbScroll.Location = New System.Drawing.Point(560, 16)
    Me.vsbScroll.Name = "vsbScroll"
    Me.vsbScroll.Size = New System.Drawing.Size(17, 152)
    Me.vsbScroll.TabIndex = 22
    '
    'picBordaGeral
    '
    Me.picBordaGeral.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
    Me.picBordaGeral.AutoRedraw = True
    Me.picBordaGeral.BackColor = System.Drawing.SystemColors.Control
    Me.picBordaGeral.BorderStyle = VBLibrary.VB6BorderStyleConstants.cc1Fixed_Single
    Me.picBordaGeral.Controls.Add(Me.picBordaEtiqueta)
    Me.picBordaGeral.Controls.Add(Me.picBordaEscalaH)
    Me.picBordaGeral.Controls.Add(Me.picBordaEscalaV)
    Me.picBordaGeral.Enabled = False
    Me.picBordaGeral.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.picBordaGeral.ForeColor = System.Drawing.SystemColors.Control
    Me.picBordaGeral.Location = New System.Drawing.Point(7, 16)
    Me.picBordaGeral.Name = "picBordaGeral"
    Me.picBordaGeral.Size = New System.Drawing.Size(553, 152)
    Me.picBordaGeral.TabIndex = 14
    Me.picBordaGeral.TabStop = False
    '
    'picBordaEtiqueta
    '
    Me.picBordaEtiqueta.BackColor = System.Drawing.SystemColors.Control
    Me.picBordaEtiqueta.BorderStyle = VBLibrary.VB6BorderStyleConstants.cc1Fixed_Single
    Me.picBordaEtiqueta.Controls.Add(Me.picEtiqueta)
    Me.picBordaEtiqueta.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.picBordaEtiqueta.ForeColor = System.Drawing.SystemColors.Control
    Me.picBordaEtiqueta.Location = New System.Drawing.Point(18, 20)
    Me.picBordaEtiqueta.Name = "picBordaEtiqueta"
    Me.picBordaEtiqueta.Size = New System.Drawing.Size(504, 73)
    Me.picBordaEtiqueta.TabIndex = 9
    Me.picBordaEtiqueta.TabStop = False
    '
    'picEtiqueta
    '
    Me.picEtiqueta.BackColor = System.Drawing.Color.White
    Me.picEtiqueta.BorderStyle = VBLibrary.VB6BorderStyleConstants.cc1Fixed_Single
    Me.picEtiqueta.Controls.Add(Me.lblnmCampo)
    Me.picEtiqueta.Controls.Add(Me.lbldsCampo_000)
    Me.picEtiqueta.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.picEtiqueta.ForeColor = System.Drawing.SystemColors.Control
    Me.picEtiqueta.Location = New System.Drawing.Point(1, 12)
    Me.picEtiqueta.Name = "picEtiqueta"
    Me.picEtiqueta.Size = New System.Drawing.Size(485, 62)
    Me.picEtiqueta.TabIndex = 15
    Me.picEtiqueta.TabStop = False
    '
    'lblnmCampo
    '
    Me.lblnmCampo.Alignment = VBLibrary.Threed.Constants_Alignment.cc3CenterMiddle
    Me.lblnmCampo.BackColor = System.Drawing.SystemColors.ActiveCaption
    Me.lblnmCampo.BorderStyle = VBLibrary.VB6BorderStyleConstants.cc1Fixed_Single
    Me.lblnmCampo.FlatStyle = System.Windows.Forms.FlatStyle.System
    Me.lblnmCampo.FloodType = VBLibrary.Threed.Constants_FloodType.cc3None
    Me.lblnmCampo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.lblnmCampo.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
    Me.lblnmCampo.Location = New System.Drawing.Point(46, 0)
    Me.lblnmCampo.Name = "lblnmCampo"
    Me.lblnmCampo.PictureBackgroundStyle = VBLibrary.Threed.Constants_PictureBackgroundStyle.cc3BackgroundMasked
    Me.lblnmCampo.Size = New System.Drawing.Size(20, 15)
    Me.lblnmCampo.TabIndex = 15
    Me.lblnmCampo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
    Me.lblnmCampo.Visible = False
    '
    'lbldsCampo_000
    '
    Me.lbldsCampo_000.Alignment = VBLibrary.Threed.Constants_Alignment.cc3CenterMiddle
    Me.lbldsCampo_000.BackColor = System.Drawing.Color.LightYellow
    Me.lbldsCampo_000.BorderStyle = VBLibrary.VB6BorderStyleConstants.cc1Fixed_Single
    Me.lbldsCampo_000.FlatStyle = System.Windows.Forms.FlatStyle.System
    Me.lbldsCampo_000.FloodType = VBLibrary.Threed.Constants_FloodType.cc3None
    Me.lbldsCampo_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.lbldsCampo_000.ForeColor = System.Drawing.SystemColors.ControlText
    Me.lbldsCampo_000.Location = New System.Drawing.Point(16, -1)
    Me.lbldsCampo_000.Name = "lbldsCampo_000"
    Me.lbldsCampo_000.PictureBackgroundStyle = VBLibrary.Threed.Constants_PictureBackgroundStyle.cc3BackgroundMasked
    Me.lbldsCampo_000.Size = New System.Drawing.Size(20, 15)
    Me.lbldsCampo_000.TabIndex = 16
    Me.lbldsCampo_000.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
    Me.lbldsCampo_000.Visible = False
    '
    'picBordaEscalaH
    '
    Me.picBordaEscalaH.AutoRedraw = True
    Me.picBordaEscalaH.BackColor = System.Drawing.SystemColors.Control
    Me.picBordaEscalaH.BorderStyle = VBLibrary.VB6BorderStyleConstants.cc1Fixed_Single
    Me.picBordaEscalaH.Controls.Add(Me.picEscalaH)
    Me.picBordaEscalaH.Enabled = False
    Me.picBordaEscalaH.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.picBordaEscalaH.ForeColor = System.Drawing.SystemColors.Control
    Me.picBordaEscalaH.Location = New System.Drawing.Point(20, 0)
    Me.picBordaEscalaH.Name = "picBordaEscalaH"
    Me.picBordaEscalaH.Size = New System.Drawing.Size(502, 13)
    Me.picBordaEscalaH.TabIndex = 20
    Me.picBordaEscalaH.TabStop = False
    '
    'picEscalaH
    '
    Me.picEscalaH.AutoRedraw = True
    Me.picEscalaH.BackColor = System.Drawing.SystemColors.Control
    Me.picEscalaH.BorderStyle = VBLibrary.VB6BorderStyleConstants.cc1Fixed_Single
    Me.picEscalaH.Enabled = False
    Me.picEscalaH.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.picEscalaH.ForeColor = System.Drawing.SystemColors.Control
    Me.picEscalaH.Location = New System.Drawing.Point(0, 0)
    Me.picEscalaH.Name = "picEscalaH"
    Me.picEscalaH.Size = New System.Drawing.Size(77, 13)
    Me.picEscalaH.TabIndex = 20
    '
    'picBordaEscalaV
    '
    Me.picBordaEscalaV.AutoRedraw = True
    Me.picBordaEscalaV.BackColor = System.Drawing.SystemColors.Control
    Me.picBordaEscalaV.BorderStyle = VBLibrary.VB6BorderStyleConstants.cc1Fixed_Single
    Me.picBordaEscalaV.Controls.Add(Me.picEscalaV)
    Me.picBordaEscalaV.Enabled = False
    Me.picBordaEscalaV.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.picBordaEscalaV.ForeColor = System.Drawing.SystemColors.Control
    Me.picBordaEscalaV.Location = New System.Drawing.Point(0, 12)
    Me.picBordaEscalaV.Name = "picBordaEscalaV"
    Me.picBordaEscalaV.Size = New System.Drawing.Size(13, 129)
    Me.picBordaEscalaV.TabIndex = 30
    Me.picBordaEscalaV.TabStop = False
    '
    'picEscalaV
    '
    Me.picEscalaV.AutoRedraw = True
    Me.picEscalaV.BackColor = System.Drawing.SystemColors.Control
    Me.picEscalaV.BorderStyle = VBLibrary.VB6BorderStyleConstants.cc1Fixed_Single
    Me.picEscalaV.Enabled = False
    Me.picEscalaV.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.picEscalaV.ForeColor = System.Drawing.SystemColors.Control
    Me.picEscalaV.Location = New System.Drawing.Point(0, 0)
    Me.picEscalaV.Name = "picEscalaV"
    Me.picEscalaV.Size = New System.Drawing.Size(9, 45)
    Me.picEscalaV.TabIndex = 31
    '
    'lblDetalhe
    '
    Me.lblDetalhe.BackColor = System.Drawing.SystemColors.Control
    Me.lblDetalhe.BackStyle = VBLibrary.VB6BackStyleConstants.cc0Transparent
    Me.lblDetalhe.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.lblDetalhe.ForeColor = System.Drawing.SystemColors.ControlText
    Me.lblDetalhe.Location = New System.Drawing.Point(0, 0)
    Me.lblDetalhe.Name = "lblDetalhe"
    Me.lblDetalhe.Size = New System.Drawing.Size(137, 13)
    Me.lblDetalhe.TabIndex = 18
    Me.lblDetalhe.Text = "Etiqueta/Cartão Ponto:"
    '
    'lbldsSubDivida
    '
    Me.lbldsSubDivida.BackColor = System.Drawing.SystemColors.Control
    Me.lbldsSubDivida.BackStyle = VBLibrary.VB6BackStyleConstants.cc0Transparent
    Me.lbldsSubDivida.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.lbldsSubDivida.ForeColor = System.Drawing.SystemColors.ControlText
    Me.lbldsSubDivida.Location = New System.Drawing.Point(140, 92)
    Me.lbldsSubDivida.Name = "lbldsSubDivida"
    Me.lbldsSubDivida.Size = New System.Drawing.Size(141, 13)
    Me.lbldsSubDivida.TabIndex = 21
    '
    'mskcdRelatorio
    '
    Me.mskcdRelatorio.Alignment = SUControls.SUMaskAlignment.Left
    Me.mskcdRelatorio.Caption = "Código:"
    Me.mskcdRelatorio.ConsiderNullAsZero = False
    Me.mskcdRelatorio.DataType = SUControls.SUMaskDataType.Numeric
    Me.mskcdRelatorio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.mskcdRelatorio.HelpButton = True
    Me.mskcdRelatorio.KeyPreview = True
    Me.mskcdRelatorio.Location = New System.Drawing.Point(68, 47)
    Me.mskcdRelatorio.Mask = "#0"
    Me.mskcdRelatorio.Name = "mskcdRelatorio"
    Me.mskcdRelatorio.Scrollbars = SUControls.SUMaskScrollbars.None
    Me.mskcdRelatorio.Size = New System.Drawing.Size(88, 20)
    Me.mskcdRelatorio.TabIndex = 0
    '
    'sbbButtonBar
    '
    Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.cc1AlignTop
    Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
    SuButtonBarButton1.AccessKey = "G"
    SuButtonBarButton1.Default = True
    SuButtonBarButton1.Text = "Grava"
    SuButtonBarButton2.AccessKey = "E"
    SuButtonBarButton2.CausesValidation = False
    SuButtonBarButton2.Default = True
    SuButtonBarButton2.Text = "Exclui"
    SuButtonBarButton3.AccessKey = "C"
    SuButtonBarButton3.CausesValidation = False
    SuButtonBarButton3.Picture = CType(resources.GetObject("SuButtonBarButton3.Picture"), System.Drawing.Image)
    SuButtonBarButton3.Text = "Cópia"
    SuButtonBarButton4.AccessKey = "L"
    SuButtonBarButton4.CausesValidation = False
    SuButtonBarButton4.Default = True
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
    Me.sbbButtonBar.Size = New System.Drawing.Size(629, 39)
    Me.sbbButtonBar.TabIndex = 23
    '
    'frmParametroEtiqueta
    '
    Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.cc1FixedSingle
    Me.CancelButton = Me.sbbButtonBar
    Me.ClientSize = New System.Drawing.Size(629, 376)
    Me.Controls.Add(Me.sbbButtonBar)
    Me.Controls.Add(Me.txtnmRelatorio)
    Me.Controls.Add(Me.picPrincipal)
    Me.Controls.Add(Me.mskcdRelatorio)
    Me.HelpContextID = 99480
    Me.KeyPreview = True
    Me.Location = New System.Drawing.Point(276, 479)
    Me.MaxButton = False
    Me.MDIChild = True
    Me.Name = "frmParametroEtiqueta"
    Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
    Me.Text = "Etiqueta/Cartão Ponto"
    CType(Me.txtnmRelatorio, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.picPrincipal, System.ComponentModel.ISupportInitialize).EndInit()
    Me.picPrincipal.ResumeLayout(False)
    Me.picPrincipal_TabPage0.ResumeLayout(False)
    CType(Me.panPagina1, System.ComponentModel.ISupportInitialize).EndInit()
    Me.panPagina1.ResumeLayout(False)
    Me.fraTamanhoEtiqueta.ResumeLayout(False)
    CType(Me.mskNumeroVias, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.msknrLinhaEtiqueta, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.msknrColunaEtiqueta, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.msknrOcorrenciaEtiqueta, System.ComponentModel.ISupportInitialize).EndInit()
    Me.fraEspacoEntreEtiqueta.ResumeLayout(False)
    CType(Me.msknrLinhaEntreEtiqueta, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.msknrColunaEntreEtiqueta, System.ComponentModel.ISupportInitialize).EndInit()
    Me.picPrincipal_TabPage1.ResumeLayout(False)
    CType(Me.panPagina2, System.ComponentModel.ISupportInitialize).EndInit()
    Me.panPagina2.ResumeLayout(False)
    Me.panPagina2.PerformLayout()
    CType(Me.picImagemTeclado, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.picBordaGeral, System.ComponentModel.ISupportInitialize).EndInit()
    Me.picBordaGeral.ResumeLayout(False)
    CType(Me.picBordaEtiqueta, System.ComponentModel.ISupportInitialize).EndInit()
    Me.picBordaEtiqueta.ResumeLayout(False)
    CType(Me.picEtiqueta, System.ComponentModel.ISupportInitialize).EndInit()
    Me.picEtiqueta.ResumeLayout(False)
    CType(Me.picBordaEscalaH, System.ComponentModel.ISupportInitialize).EndInit()
    Me.picBordaEscalaH.ResumeLayout(False)
    CType(Me.picEscalaH, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.picBordaEscalaV, System.ComponentModel.ISupportInitialize).EndInit()
    Me.picBordaEscalaV.ResumeLayout(False)
    CType(Me.picEscalaV, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.mskcdRelatorio, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
    Me.ResumeLayout(False)

  End Sub
End Class
