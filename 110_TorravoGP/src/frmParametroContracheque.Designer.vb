Partial Class frmParametroContracheque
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmParametroContracheque))
        Dim SuButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton5 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.cmdAchaArquivo = New SUControls.SUCommonDialog()
        Me.mskcdMensagemAni = New SUControls.SUMask()
        Me.mskcdMensagemGeral = New SUControls.SUMask()
        Me.txtnmRelatorio = New SUControls.SUMask()
        Me.picPrincipal = New SUControls.SUTab()
        Me.picPrincipal_TabPage0 = New System.Windows.Forms.TabPage()
        Me.panPagina1 = New SUControls.SUPictureBox()
        Me.chkInverteVerso = New SUControls.SUCheckBox()
        Me.ocxTabAssist1 = New SUControls.SUTabAssist()
        Me.cboTipoContracheque = New SUControls.SUComboBox()
        Me.optViaAbaixo = New SUControls.SUOptionButton()
        Me.optViaLado = New SUControls.SUOptionButton()
        Me.cboTipoImpressao = New SUControls.SUComboBox()
        Me.msknrLinhaCcheque = New SUControls.SUMask()
        Me.msknrColunaCcheque = New SUControls.SUMask()
        Me.msknrOcorrContracheque = New SUControls.SUMask()
        Me.mskNrContrachequePagina = New SUControls.SUMask()
        Me.msknrColunaEntreCcheque = New SUControls.SUMask()
        Me.mskNumeroVias = New SUControls.SUMask()
        Me.txtFigura = New SUControls.SUMask()
        Me.msknrLinhaEntreCCheque = New SUControls.SUMask()
        Me.mskLinhasInicioFrente = New SUControls.SUMask()
        Me.mskLinhasInicioVerso = New SUControls.SUMask()
        Me.msknrLinhaEntreCChequeVerso = New SUControls.SUMask()
        Me.Label5 = New SUControls.SULabel()
        Me.lblTipoImpressao = New SUControls.SULabel()
        Me.picPrincipal_TabPage1 = New System.Windows.Forms.TabPage()
        Me.panPagina2 = New SUControls.SUPictureBox()
        Me.lblAjudaTeclasTeclado = New SUControls.SULabel()
        Me.picImagemTeclado = New System.Windows.Forms.PictureBox()
        Me.hsbScroll = New System.Windows.Forms.HScrollBar()
        Me.vsbScroll = New System.Windows.Forms.VScrollBar()
        Me.picBordaGeral = New SUControls.SUPictureBox()
        Me.picBordaContracheque = New SUControls.SUPictureBox()
        Me.picContracheque = New SUControls.SUPictureBox()
        Me.lblnmCampo = New SUControls.SUSSPanel()
        Me.lbldsCampo_000 = New SUControls.SUSSPanel()
        Me.lblRepeticoes_000 = New SUControls.SUSSPanel()
        Me.picBordaEscalaH = New SUControls.SUPictureBox()
        Me.picEscalaH = New SUControls.SUPictureBox()
        Me.picBordaEscalaV = New SUControls.SUPictureBox()
        Me.picEscalaV = New SUControls.SUPictureBox()
        Me.lbldsSubDivida = New SUControls.SULabel()
        Me.picPrincipal_TabPage2 = New System.Windows.Forms.TabPage()
        Me.panPagina3 = New SUControls.SUPictureBox()
        Me.SuLabel1 = New SUControls.SULabel()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.vsbScrollVerso = New System.Windows.Forms.VScrollBar()
        Me.hsbScrollVerso = New System.Windows.Forms.HScrollBar()
        Me.picBordaGeralVerso = New SUControls.SUPictureBox()
        Me.picBordaEscalaVVerso = New SUControls.SUPictureBox()
        Me.picEscalaVVerso = New SUControls.SUPictureBox()
        Me.picBordaEscalaHVerso = New SUControls.SUPictureBox()
        Me.picEscalaHVerso = New SUControls.SUPictureBox()
        Me.picBordaContrachequeVerso = New SUControls.SUPictureBox()
        Me.picContrachequeVerso = New SUControls.SUPictureBox()
        Me.lblnmCampoVerso = New SUControls.SUSSPanel()
        Me.lbldsCampoVerso_000 = New SUControls.SUSSPanel()
        Me.lblRepeticoesVerso_000 = New SUControls.SUSSPanel()
        Me.Label3 = New SUControls.SULabel()
        Me.mskcdRelatorio = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.lblMensagemAniversario = New SUControls.SULabel()
        Me.lblMensagemGeral = New SUControls.SULabel()
        CType(Me.mskcdMensagemAni, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdMensagemGeral, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtnmRelatorio, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picPrincipal, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picPrincipal.SuspendLayout()
        Me.picPrincipal_TabPage0.SuspendLayout()
        CType(Me.panPagina1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panPagina1.SuspendLayout()
        CType(Me.msknrLinhaCcheque, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.msknrColunaCcheque, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.msknrOcorrContracheque, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskNrContrachequePagina, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.msknrColunaEntreCcheque, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskNumeroVias, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtFigura, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.msknrLinhaEntreCCheque, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskLinhasInicioFrente, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskLinhasInicioVerso, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.msknrLinhaEntreCChequeVerso, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picPrincipal_TabPage1.SuspendLayout()
        CType(Me.panPagina2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panPagina2.SuspendLayout()
        CType(Me.picImagemTeclado, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picBordaGeral, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picBordaGeral.SuspendLayout()
        CType(Me.picBordaContracheque, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picBordaContracheque.SuspendLayout()
        CType(Me.picContracheque, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picContracheque.SuspendLayout()
        CType(Me.picBordaEscalaH, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picBordaEscalaH.SuspendLayout()
        CType(Me.picEscalaH, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picBordaEscalaV, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picBordaEscalaV.SuspendLayout()
        CType(Me.picEscalaV, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picPrincipal_TabPage2.SuspendLayout()
        CType(Me.panPagina3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panPagina3.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picBordaGeralVerso, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picBordaGeralVerso.SuspendLayout()
        CType(Me.picBordaEscalaVVerso, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picBordaEscalaVVerso.SuspendLayout()
        CType(Me.picEscalaVVerso, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picBordaEscalaHVerso, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picBordaEscalaHVerso.SuspendLayout()
        CType(Me.picEscalaHVerso, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picBordaContrachequeVerso, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picBordaContrachequeVerso.SuspendLayout()
        CType(Me.picContrachequeVerso, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picContrachequeVerso.SuspendLayout()
        CType(Me.mskcdRelatorio, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmdAchaArquivo
        '
        Me.cmdAchaArquivo.ColorDialog = Nothing
        Me.cmdAchaArquivo.DefaultExt = "*.txt"
        Me.cmdAchaArquivo.FontDialog = Nothing
        Me.cmdAchaArquivo.FontSize = 8.0!
        Me.cmdAchaArquivo.Name = "cmdAchaArquivo"
        Me.cmdAchaArquivo.Name6 = "cmdAchaArquivo"
        Me.cmdAchaArquivo.OpenFileDialog = Nothing
        Me.cmdAchaArquivo.ParentForm = Me
        Me.cmdAchaArquivo.PrintDialog = Nothing
        Me.cmdAchaArquivo.SaveFileDialog = Nothing
        '
        'mskcdMensagemAni
        '
        Me.mskcdMensagemAni.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskcdMensagemAni.Caption = "Mensagem de Aniversário:"
        Me.mskcdMensagemAni.ConsiderNullAsZero = False
        Me.mskcdMensagemAni.DataType = SUControls.SUMaskDataType.Integer
        Me.mskcdMensagemAni.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdMensagemAni.HelpButton = True
        Me.mskcdMensagemAni.KeyPreview = True
        Me.mskcdMensagemAni.Location = New System.Drawing.Point(40, 108)
        Me.mskcdMensagemAni.Mask = "##"
        Me.mskcdMensagemAni.Name = "mskcdMensagemAni"
        Me.mskcdMensagemAni.Scrollbars = SUControls.SUMaskScrollbars.System
        Me.mskcdMensagemAni.Size = New System.Drawing.Size(190, 20)
        Me.mskcdMensagemAni.TabIndex = 5
        '
        'mskcdMensagemGeral
        '
        Me.mskcdMensagemGeral.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskcdMensagemGeral.Caption = "Mensagem Geral:"
        Me.mskcdMensagemGeral.ConsiderNullAsZero = False
        Me.mskcdMensagemGeral.DataType = SUControls.SUMaskDataType.Integer
        Me.mskcdMensagemGeral.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdMensagemGeral.HelpButton = True
        Me.mskcdMensagemGeral.KeyPreview = True
        Me.mskcdMensagemGeral.Location = New System.Drawing.Point(84, 85)
        Me.mskcdMensagemGeral.Mask = "##"
        Me.mskcdMensagemGeral.Name = "mskcdMensagemGeral"
        Me.mskcdMensagemGeral.Scrollbars = SUControls.SUMaskScrollbars.System
        Me.mskcdMensagemGeral.Size = New System.Drawing.Size(146, 20)
        Me.mskcdMensagemGeral.TabIndex = 3
        '
        'txtnmRelatorio
        '
        Me.txtnmRelatorio.Caption = "Nome do Contracheque:"
        Me.txtnmRelatorio.ConsiderNullAsZero = False
        Me.txtnmRelatorio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtnmRelatorio.KeyPreview = True
        Me.txtnmRelatorio.Location = New System.Drawing.Point(52, 62)
        Me.txtnmRelatorio.MaxLength = 50
        Me.txtnmRelatorio.Name = "txtnmRelatorio"
        Me.txtnmRelatorio.Size = New System.Drawing.Size(570, 20)
        Me.txtnmRelatorio.TabIndex = 2
        '
        'picPrincipal
        '
        Me.picPrincipal.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.picPrincipal.Controls.Add(Me.picPrincipal_TabPage0)
        Me.picPrincipal.Controls.Add(Me.picPrincipal_TabPage1)
        Me.picPrincipal.Controls.Add(Me.picPrincipal_TabPage2)
        Me.picPrincipal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picPrincipal.ItemSize = New System.Drawing.Size(62, 20)
        Me.picPrincipal.Location = New System.Drawing.Point(9, 130)
        Me.picPrincipal.Multiline = True
        Me.picPrincipal.Name = "picPrincipal"
        Me.picPrincipal.SelectedIndex = 0
        Me.picPrincipal.ShowToolTips = True
        Me.picPrincipal.Size = New System.Drawing.Size(813, 461)
        Me.picPrincipal.SizeMode = System.Windows.Forms.TabSizeMode.FillToRight
        Me.picPrincipal.Tab = CType(0, Short)
        Me.picPrincipal.TabCaptionAlignment = System.Drawing.StringAlignment.Center
        Me.picPrincipal.TabIndex = 7
        Me.picPrincipal.TabMaxWidth = 0.0!
        Me.picPrincipal.TabStop = False
        '
        'picPrincipal_TabPage0
        '
        Me.picPrincipal_TabPage0.BackColor = System.Drawing.SystemColors.Control
        Me.picPrincipal_TabPage0.Controls.Add(Me.panPagina1)
        Me.picPrincipal_TabPage0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picPrincipal_TabPage0.Location = New System.Drawing.Point(4, 24)
        Me.picPrincipal_TabPage0.Name = "picPrincipal_TabPage0"
        Me.picPrincipal_TabPage0.Size = New System.Drawing.Size(805, 433)
        Me.picPrincipal_TabPage0.TabIndex = 0
        Me.picPrincipal_TabPage0.Text = "Parametrização"
        '
        'panPagina1
        '
        Me.panPagina1.BackColor = System.Drawing.SystemColors.Control
        Me.panPagina1.BorderStyle = VBLibrary.VB6BorderStyleConstants.VB6None
        Me.panPagina1.Controls.Add(Me.chkInverteVerso)
        Me.panPagina1.Controls.Add(Me.ocxTabAssist1)
        Me.panPagina1.Controls.Add(Me.cboTipoContracheque)
        Me.panPagina1.Controls.Add(Me.optViaAbaixo)
        Me.panPagina1.Controls.Add(Me.optViaLado)
        Me.panPagina1.Controls.Add(Me.cboTipoImpressao)
        Me.panPagina1.Controls.Add(Me.msknrLinhaCcheque)
        Me.panPagina1.Controls.Add(Me.msknrColunaCcheque)
        Me.panPagina1.Controls.Add(Me.msknrOcorrContracheque)
        Me.panPagina1.Controls.Add(Me.mskNrContrachequePagina)
        Me.panPagina1.Controls.Add(Me.msknrColunaEntreCcheque)
        Me.panPagina1.Controls.Add(Me.mskNumeroVias)
        Me.panPagina1.Controls.Add(Me.txtFigura)
        Me.panPagina1.Controls.Add(Me.msknrLinhaEntreCCheque)
        Me.panPagina1.Controls.Add(Me.mskLinhasInicioFrente)
        Me.panPagina1.Controls.Add(Me.mskLinhasInicioVerso)
        Me.panPagina1.Controls.Add(Me.msknrLinhaEntreCChequeVerso)
        Me.panPagina1.Controls.Add(Me.Label5)
        Me.panPagina1.Controls.Add(Me.lblTipoImpressao)
        Me.panPagina1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.panPagina1.ForeColor = System.Drawing.SystemColors.Control
        Me.panPagina1.Location = New System.Drawing.Point(4, 4)
        Me.panPagina1.Name = "panPagina1"
        Me.panPagina1.Size = New System.Drawing.Size(798, 306)
        Me.panPagina1.TabIndex = 0
        '
        'chkInverteVerso
        '
        Me.chkInverteVerso.BackColor = System.Drawing.SystemColors.Control
        Me.chkInverteVerso.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkInverteVerso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkInverteVerso.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkInverteVerso.Location = New System.Drawing.Point(101, 199)
        Me.chkInverteVerso.Name = "chkInverteVerso"
        Me.chkInverteVerso.Size = New System.Drawing.Size(94, 18)
        Me.chkInverteVerso.TabIndex = 8
        Me.chkInverteVerso.Text = "Inverte &Verso"
        Me.chkInverteVerso.UseVisualStyleBackColor = False
        '
        'ocxTabAssist1
        '
        Me.ocxTabAssist1.BackColor = System.Drawing.SystemColors.ControlDark
        Me.ocxTabAssist1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ocxTabAssist1.Location = New System.Drawing.Point(595, 249)
        Me.ocxTabAssist1.Name = "ocxTabAssist1"
        Me.ocxTabAssist1.Size = New System.Drawing.Size(73, 13)
        Me.ocxTabAssist1.TabIndex = 20
        Me.ocxTabAssist1.TabObject = "picPrincipal"
        Me.ocxTabAssist1.TabPage = CType(0, Short)
        '
        'cboTipoContracheque
        '
        Me.cboTipoContracheque.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTipoContracheque.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboTipoContracheque.Location = New System.Drawing.Point(182, 27)
        Me.cboTipoContracheque.Name = "cboTipoContracheque"
        Me.cboTipoContracheque.Size = New System.Drawing.Size(197, 21)
        Me.cboTipoContracheque.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropDownList
        Me.cboTipoContracheque.TabIndex = 1
        '
        'optViaAbaixo
        '
        Me.optViaAbaixo.BackColor = System.Drawing.SystemColors.Control
        Me.optViaAbaixo.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.optViaAbaixo.Checked = True
        Me.optViaAbaixo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optViaAbaixo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optViaAbaixo.Location = New System.Drawing.Point(112, 116)
        Me.optViaAbaixo.Name = "optViaAbaixo"
        Me.optViaAbaixo.Size = New System.Drawing.Size(85, 18)
        Me.optViaAbaixo.TabIndex = 5
        Me.optViaAbaixo.TabStop = True
        Me.optViaAbaixo.Text = "Via Abaixo:"
        Me.optViaAbaixo.UseVisualStyleBackColor = False
        '
        'optViaLado
        '
        Me.optViaLado.BackColor = System.Drawing.SystemColors.Control
        Me.optViaLado.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.optViaLado.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optViaLado.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optViaLado.Location = New System.Drawing.Point(84, 142)
        Me.optViaLado.Name = "optViaLado"
        Me.optViaLado.Size = New System.Drawing.Size(113, 18)
        Me.optViaLado.TabIndex = 6
        Me.optViaLado.TabStop = True
        Me.optViaLado.Text = "Via Lado a Lado:"
        Me.optViaLado.UseVisualStyleBackColor = False
        '
        'cboTipoImpressao
        '
        Me.cboTipoImpressao.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTipoImpressao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboTipoImpressao.Location = New System.Drawing.Point(182, 57)
        Me.cboTipoImpressao.Name = "cboTipoImpressao"
        Me.cboTipoImpressao.Size = New System.Drawing.Size(105, 21)
        Me.cboTipoImpressao.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropDownList
        Me.cboTipoImpressao.TabIndex = 3
        '
        'msknrLinhaCcheque
        '
        Me.msknrLinhaCcheque.Alignment = SUControls.SUMaskAlignment.Left
        Me.msknrLinhaCcheque.Caption = "Número de Linhas:"
        Me.msknrLinhaCcheque.ConsiderNullAsZero = False
        Me.msknrLinhaCcheque.DataType = SUControls.SUMaskDataType.Integer
        Me.msknrLinhaCcheque.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.msknrLinhaCcheque.KeyPreview = True
        Me.msknrLinhaCcheque.Location = New System.Drawing.Point(537, 24)
        Me.msknrLinhaCcheque.Mask = "#0"
        Me.msknrLinhaCcheque.Name = "msknrLinhaCcheque"
        Me.msknrLinhaCcheque.Scrollbars = SUControls.SUMaskScrollbars.System
        Me.msknrLinhaCcheque.Size = New System.Drawing.Size(131, 20)
        Me.msknrLinhaCcheque.TabIndex = 9
        '
        'msknrColunaCcheque
        '
        Me.msknrColunaCcheque.Alignment = SUControls.SUMaskAlignment.Left
        Me.msknrColunaCcheque.Caption = "Número de Caracteres:"
        Me.msknrColunaCcheque.ConsiderNullAsZero = False
        Me.msknrColunaCcheque.DataType = SUControls.SUMaskDataType.Integer
        Me.msknrColunaCcheque.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.msknrColunaCcheque.KeyPreview = True
        Me.msknrColunaCcheque.Location = New System.Drawing.Point(518, 49)
        Me.msknrColunaCcheque.Mask = "##0"
        Me.msknrColunaCcheque.Name = "msknrColunaCcheque"
        Me.msknrColunaCcheque.Scrollbars = SUControls.SUMaskScrollbars.System
        Me.msknrColunaCcheque.Size = New System.Drawing.Size(150, 20)
        Me.msknrColunaCcheque.TabIndex = 10
        '
        'msknrOcorrContracheque
        '
        Me.msknrOcorrContracheque.Alignment = SUControls.SUMaskAlignment.Left
        Me.msknrOcorrContracheque.Caption = "Número de Contracheques na Horizontal:"
        Me.msknrOcorrContracheque.ConsiderNullAsZero = False
        Me.msknrOcorrContracheque.DataType = SUControls.SUMaskDataType.Integer
        Me.msknrOcorrContracheque.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.msknrOcorrContracheque.KeyPreview = True
        Me.msknrOcorrContracheque.Location = New System.Drawing.Point(435, 99)
        Me.msknrOcorrContracheque.Mask = "#0"
        Me.msknrOcorrContracheque.Name = "msknrOcorrContracheque"
        Me.msknrOcorrContracheque.Scrollbars = SUControls.SUMaskScrollbars.System
        Me.msknrOcorrContracheque.Size = New System.Drawing.Size(233, 20)
        Me.msknrOcorrContracheque.TabIndex = 12
        '
        'mskNrContrachequePagina
        '
        Me.mskNrContrachequePagina.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskNrContrachequePagina.Caption = "Número de Contracheques na Vertical:"
        Me.mskNrContrachequePagina.ConsiderNullAsZero = False
        Me.mskNrContrachequePagina.DataType = SUControls.SUMaskDataType.Integer
        Me.mskNrContrachequePagina.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskNrContrachequePagina.KeyPreview = True
        Me.mskNrContrachequePagina.Location = New System.Drawing.Point(447, 124)
        Me.mskNrContrachequePagina.Mask = "#0"
        Me.mskNrContrachequePagina.Name = "mskNrContrachequePagina"
        Me.mskNrContrachequePagina.Scrollbars = SUControls.SUMaskScrollbars.System
        Me.mskNrContrachequePagina.Size = New System.Drawing.Size(221, 20)
        Me.mskNrContrachequePagina.TabIndex = 13
        '
        'msknrColunaEntreCcheque
        '
        Me.msknrColunaEntreCcheque.Alignment = SUControls.SUMaskAlignment.Left
        Me.msknrColunaEntreCcheque.Caption = "Colunas entre Contracheques:"
        Me.msknrColunaEntreCcheque.ConsiderNullAsZero = False
        Me.msknrColunaEntreCcheque.DataType = SUControls.SUMaskDataType.Integer
        Me.msknrColunaEntreCcheque.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.msknrColunaEntreCcheque.KeyPreview = True
        Me.msknrColunaEntreCcheque.Location = New System.Drawing.Point(486, 74)
        Me.msknrColunaEntreCcheque.Mask = "#0"
        Me.msknrColunaEntreCcheque.Name = "msknrColunaEntreCcheque"
        Me.msknrColunaEntreCcheque.Scrollbars = SUControls.SUMaskScrollbars.System
        Me.msknrColunaEntreCcheque.Size = New System.Drawing.Size(182, 20)
        Me.msknrColunaEntreCcheque.TabIndex = 11
        '
        'mskNumeroVias
        '
        Me.mskNumeroVias.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskNumeroVias.Caption = "Número de Vias:"
        Me.mskNumeroVias.ConsiderNullAsZero = False
        Me.mskNumeroVias.DataType = SUControls.SUMaskDataType.Integer
        Me.mskNumeroVias.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskNumeroVias.KeyPreview = True
        Me.mskNumeroVias.Location = New System.Drawing.Point(94, 86)
        Me.mskNumeroVias.Mask = "#0"
        Me.mskNumeroVias.Name = "mskNumeroVias"
        Me.mskNumeroVias.Scrollbars = SUControls.SUMaskScrollbars.System
        Me.mskNumeroVias.Size = New System.Drawing.Size(118, 20)
        Me.mskNumeroVias.TabIndex = 4
        '
        'txtFigura
        '
        Me.txtFigura.Caption = "Figura da Frente:"
        Me.txtFigura.ConsiderNullAsZero = False
        Me.txtFigura.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFigura.HelpButton = True
        Me.txtFigura.KeyPreview = True
        Me.txtFigura.Location = New System.Drawing.Point(94, 168)
        Me.txtFigura.MaxLength = 200
        Me.txtFigura.Name = "txtFigura"
        Me.txtFigura.Size = New System.Drawing.Size(259, 20)
        Me.txtFigura.TabIndex = 7
        '
        'msknrLinhaEntreCCheque
        '
        Me.msknrLinhaEntreCCheque.Alignment = SUControls.SUMaskAlignment.Left
        Me.msknrLinhaEntreCCheque.Caption = "Linhas entre Contracheques da Frente:"
        Me.msknrLinhaEntreCCheque.ConsiderNullAsZero = False
        Me.msknrLinhaEntreCCheque.DataType = SUControls.SUMaskDataType.Integer
        Me.msknrLinhaEntreCCheque.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.msknrLinhaEntreCCheque.KeyPreview = True
        Me.msknrLinhaEntreCCheque.Location = New System.Drawing.Point(447, 149)
        Me.msknrLinhaEntreCCheque.Mask = "#0"
        Me.msknrLinhaEntreCCheque.Name = "msknrLinhaEntreCCheque"
        Me.msknrLinhaEntreCCheque.Scrollbars = SUControls.SUMaskScrollbars.System
        Me.msknrLinhaEntreCCheque.Size = New System.Drawing.Size(221, 20)
        Me.msknrLinhaEntreCCheque.TabIndex = 14
        '
        'mskLinhasInicioFrente
        '
        Me.mskLinhasInicioFrente.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskLinhasInicioFrente.Caption = "Linhas no início da página da Frente:"
        Me.mskLinhasInicioFrente.ConsiderNullAsZero = False
        Me.mskLinhasInicioFrente.DataType = SUControls.SUMaskDataType.Integer
        Me.mskLinhasInicioFrente.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskLinhasInicioFrente.KeyPreview = True
        Me.mskLinhasInicioFrente.Location = New System.Drawing.Point(456, 199)
        Me.mskLinhasInicioFrente.Mask = "#0"
        Me.mskLinhasInicioFrente.Name = "mskLinhasInicioFrente"
        Me.mskLinhasInicioFrente.Scrollbars = SUControls.SUMaskScrollbars.System
        Me.mskLinhasInicioFrente.Size = New System.Drawing.Size(212, 20)
        Me.mskLinhasInicioFrente.TabIndex = 16
        '
        'mskLinhasInicioVerso
        '
        Me.mskLinhasInicioVerso.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskLinhasInicioVerso.Caption = "Linhas no início da página do Verso:"
        Me.mskLinhasInicioVerso.ConsiderNullAsZero = False
        Me.mskLinhasInicioVerso.DataType = SUControls.SUMaskDataType.Integer
        Me.mskLinhasInicioVerso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskLinhasInicioVerso.KeyPreview = True
        Me.mskLinhasInicioVerso.Location = New System.Drawing.Point(456, 224)
        Me.mskLinhasInicioVerso.Mask = "#0"
        Me.mskLinhasInicioVerso.Name = "mskLinhasInicioVerso"
        Me.mskLinhasInicioVerso.Scrollbars = SUControls.SUMaskScrollbars.System
        Me.mskLinhasInicioVerso.Size = New System.Drawing.Size(212, 20)
        Me.mskLinhasInicioVerso.TabIndex = 17
        '
        'msknrLinhaEntreCChequeVerso
        '
        Me.msknrLinhaEntreCChequeVerso.Alignment = SUControls.SUMaskAlignment.Left
        Me.msknrLinhaEntreCChequeVerso.Caption = "Linhas entre Contracheques do Verso:"
        Me.msknrLinhaEntreCChequeVerso.ConsiderNullAsZero = False
        Me.msknrLinhaEntreCChequeVerso.DataType = SUControls.SUMaskDataType.Integer
        Me.msknrLinhaEntreCChequeVerso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.msknrLinhaEntreCChequeVerso.KeyPreview = True
        Me.msknrLinhaEntreCChequeVerso.Location = New System.Drawing.Point(448, 174)
        Me.msknrLinhaEntreCChequeVerso.Mask = "#0"
        Me.msknrLinhaEntreCChequeVerso.Name = "msknrLinhaEntreCChequeVerso"
        Me.msknrLinhaEntreCChequeVerso.Scrollbars = SUControls.SUMaskScrollbars.System
        Me.msknrLinhaEntreCChequeVerso.Size = New System.Drawing.Size(220, 20)
        Me.msknrLinhaEntreCChequeVerso.TabIndex = 15
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.SystemColors.Control
        Me.Label5.BackStyle = VBLibrary.VB6BackStyleConstants.VB6Transparent
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label5.Location = New System.Drawing.Point(55, 31)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(125, 13)
        Me.Label5.TabIndex = 0
        Me.Label5.Text = "Tipo de Contracheque:"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblTipoImpressao
        '
        Me.lblTipoImpressao.BackColor = System.Drawing.SystemColors.Control
        Me.lblTipoImpressao.BackStyle = VBLibrary.VB6BackStyleConstants.VB6Transparent
        Me.lblTipoImpressao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTipoImpressao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTipoImpressao.Location = New System.Drawing.Point(54, 61)
        Me.lblTipoImpressao.Name = "lblTipoImpressao"
        Me.lblTipoImpressao.Size = New System.Drawing.Size(125, 13)
        Me.lblTipoImpressao.TabIndex = 2
        Me.lblTipoImpressao.Text = "Tipo de Impressão:"
        Me.lblTipoImpressao.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'picPrincipal_TabPage1
        '
        Me.picPrincipal_TabPage1.BackColor = System.Drawing.SystemColors.Control
        Me.picPrincipal_TabPage1.Controls.Add(Me.panPagina2)
        Me.picPrincipal_TabPage1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picPrincipal_TabPage1.Location = New System.Drawing.Point(4, 24)
        Me.picPrincipal_TabPage1.Name = "picPrincipal_TabPage1"
        Me.picPrincipal_TabPage1.Size = New System.Drawing.Size(805, 433)
        Me.picPrincipal_TabPage1.TabIndex = 1
        Me.picPrincipal_TabPage1.Text = "Frente"
        '
        'panPagina2
        '
        Me.panPagina2.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.panPagina2.BackColor = System.Drawing.SystemColors.Control
        Me.panPagina2.BorderStyle = VBLibrary.VB6BorderStyleConstants.VB6None
        Me.panPagina2.Controls.Add(Me.lblAjudaTeclasTeclado)
        Me.panPagina2.Controls.Add(Me.picImagemTeclado)
        Me.panPagina2.Controls.Add(Me.hsbScroll)
        Me.panPagina2.Controls.Add(Me.vsbScroll)
        Me.panPagina2.Controls.Add(Me.picBordaGeral)
        Me.panPagina2.Controls.Add(Me.lbldsSubDivida)
        Me.panPagina2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.panPagina2.ForeColor = System.Drawing.SystemColors.Control
        Me.panPagina2.Location = New System.Drawing.Point(4, 4)
        Me.panPagina2.Name = "panPagina2"
        Me.panPagina2.Size = New System.Drawing.Size(798, 423)
        Me.panPagina2.TabIndex = 21
        '
        'lblAjudaTeclasTeclado
        '
        Me.lblAjudaTeclasTeclado.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblAjudaTeclasTeclado.BackColor = System.Drawing.SystemColors.Control
        Me.lblAjudaTeclasTeclado.BackStyle = VBLibrary.VB6BackStyleConstants.VB6Transparent
        Me.lblAjudaTeclasTeclado.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAjudaTeclasTeclado.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblAjudaTeclasTeclado.Location = New System.Drawing.Point(44, 392)
        Me.lblAjudaTeclasTeclado.Name = "lblAjudaTeclasTeclado"
        Me.lblAjudaTeclasTeclado.Size = New System.Drawing.Size(364, 31)
        Me.lblAjudaTeclasTeclado.TabIndex = 41
        Me.lblAjudaTeclasTeclado.Text = "Utilize as setas de navegação para movimentar o campo a ser formatado."
        Me.lblAjudaTeclasTeclado.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'picImagemTeclado
        '
        Me.picImagemTeclado.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.picImagemTeclado.Image = My.Resources.Resources.keyboardArrows32x32
        Me.picImagemTeclado.Location = New System.Drawing.Point(8, 391)
        Me.picImagemTeclado.Name = "picImagemTeclado"
        Me.picImagemTeclado.Size = New System.Drawing.Size(32, 32)
        Me.picImagemTeclado.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picImagemTeclado.TabIndex = 40
        Me.picImagemTeclado.TabStop = False
        '
        'hsbScroll
        '
        Me.hsbScroll.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.hsbScroll.Location = New System.Drawing.Point(8, 371)
        Me.hsbScroll.Name = "hsbScroll"
        Me.hsbScroll.Size = New System.Drawing.Size(770, 17)
        Me.hsbScroll.TabIndex = 39
        '
        'vsbScroll
        '
        Me.vsbScroll.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.vsbScroll.Location = New System.Drawing.Point(781, 17)
        Me.vsbScroll.Name = "vsbScroll"
        Me.vsbScroll.Size = New System.Drawing.Size(17, 371)
        Me.vsbScroll.TabIndex = 38
        '
        'picBordaGeral
        '
        Me.picBordaGeral.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.picBordaGeral.AutoRedraw = True
        Me.picBordaGeral.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.picBordaGeral.BorderStyle = VBLibrary.VB6BorderStyleConstants.VB6FixedSingle
        Me.picBordaGeral.Controls.Add(Me.picBordaContracheque)
        Me.picBordaGeral.Controls.Add(Me.picBordaEscalaH)
        Me.picBordaGeral.Controls.Add(Me.picBordaEscalaV)
        Me.picBordaGeral.Enabled = False
        Me.picBordaGeral.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picBordaGeral.ForeColor = System.Drawing.SystemColors.Control
        Me.picBordaGeral.Location = New System.Drawing.Point(8, 17)
        Me.picBordaGeral.Name = "picBordaGeral"
        Me.picBordaGeral.Size = New System.Drawing.Size(770, 351)
        Me.picBordaGeral.TabIndex = 37
        Me.picBordaGeral.TabStop = False
        '
        'picBordaContracheque
        '
        Me.picBordaContracheque.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.picBordaContracheque.BorderStyle = VBLibrary.VB6BorderStyleConstants.VB6FixedSingle
        Me.picBordaContracheque.Controls.Add(Me.picContracheque)
        Me.picBordaContracheque.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picBordaContracheque.ForeColor = System.Drawing.SystemColors.Control
        Me.picBordaContracheque.Location = New System.Drawing.Point(16, 16)
        Me.picBordaContracheque.Name = "picBordaContracheque"
        Me.picBordaContracheque.Size = New System.Drawing.Size(624, 105)
        Me.picBordaContracheque.TabIndex = 24
        Me.picBordaContracheque.TabStop = False
        '
        'picContracheque
        '
        Me.picContracheque.BackColor = System.Drawing.Color.White
        Me.picContracheque.BorderStyle = VBLibrary.VB6BorderStyleConstants.VB6FixedSingle
        Me.picContracheque.Controls.Add(Me.lblnmCampo)
        Me.picContracheque.Controls.Add(Me.lbldsCampo_000)
        Me.picContracheque.Controls.Add(Me.lblRepeticoes_000)
        Me.picContracheque.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picContracheque.ForeColor = System.Drawing.SystemColors.Control
        Me.picContracheque.Location = New System.Drawing.Point(0, 8)
        Me.picContracheque.Name = "picContracheque"
        Me.picContracheque.Size = New System.Drawing.Size(513, 62)
        Me.picContracheque.TabIndex = 23
        Me.picContracheque.TabStop = False
        '
        'lblnmCampo
        '
        Me.lblnmCampo.Alignment = VBLibrary.Threed.Constants_Alignment.Centered
        Me.lblnmCampo.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.lblnmCampo.BorderStyle = VBLibrary.VB6BorderStyleConstants.VB6FixedSingle
        Me.lblnmCampo.FloodType = VBLibrary.Threed.Constants_FloodType.None
        Me.lblnmCampo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblnmCampo.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.lblnmCampo.Location = New System.Drawing.Point(97, 2)
        Me.lblnmCampo.Name = "lblnmCampo"
        Me.lblnmCampo.PictureBackgroundStyle = VBLibrary.Threed.Constants_PictureBackgroundStyle.NotClipped
        Me.lblnmCampo.Size = New System.Drawing.Size(20, 15)
        Me.lblnmCampo.TabIndex = 27
        Me.lblnmCampo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblnmCampo.Visible = False
        '
        'lbldsCampo_000
        '
        Me.lbldsCampo_000.Alignment = VBLibrary.Threed.Constants_Alignment.Centered
        Me.lbldsCampo_000.BackColor = System.Drawing.Color.LightYellow
        Me.lbldsCampo_000.BorderStyle = VBLibrary.VB6BorderStyleConstants.VB6FixedSingle
        Me.lbldsCampo_000.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lbldsCampo_000.FloodType = VBLibrary.Threed.Constants_FloodType.None
        Me.lbldsCampo_000.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbldsCampo_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbldsCampo_000.Location = New System.Drawing.Point(59, 1)
        Me.lbldsCampo_000.Name = "lbldsCampo_000"
        Me.lbldsCampo_000.PictureBackgroundStyle = VBLibrary.Threed.Constants_PictureBackgroundStyle.NotClipped
        Me.lbldsCampo_000.Size = New System.Drawing.Size(20, 18)
        Me.lbldsCampo_000.TabIndex = 23
        Me.lbldsCampo_000.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lbldsCampo_000.Visible = False
        '
        'lblRepeticoes_000
        '
        Me.lblRepeticoes_000.Alignment = VBLibrary.Threed.Constants_Alignment.Centered
        Me.lblRepeticoes_000.BackColor = System.Drawing.Color.White
        Me.lblRepeticoes_000.BorderStyle = VBLibrary.VB6BorderStyleConstants.VB6FixedSingle
        Me.lblRepeticoes_000.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblRepeticoes_000.FloodType = VBLibrary.Threed.Constants_FloodType.None
        Me.lblRepeticoes_000.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRepeticoes_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblRepeticoes_000.Location = New System.Drawing.Point(130, 2)
        Me.lblRepeticoes_000.Name = "lblRepeticoes_000"
        Me.lblRepeticoes_000.PictureBackgroundStyle = VBLibrary.Threed.Constants_PictureBackgroundStyle.NotClipped
        Me.lblRepeticoes_000.Size = New System.Drawing.Size(20, 15)
        Me.lblRepeticoes_000.TabIndex = 29
        Me.lblRepeticoes_000.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblRepeticoes_000.Visible = False
        '
        'picBordaEscalaH
        '
        Me.picBordaEscalaH.AutoRedraw = True
        Me.picBordaEscalaH.BackColor = System.Drawing.SystemColors.Control
        Me.picBordaEscalaH.BorderStyle = VBLibrary.VB6BorderStyleConstants.VB6FixedSingle
        Me.picBordaEscalaH.Controls.Add(Me.picEscalaH)
        Me.picBordaEscalaH.Enabled = False
        Me.picBordaEscalaH.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picBordaEscalaH.ForeColor = System.Drawing.SystemColors.Control
        Me.picBordaEscalaH.Location = New System.Drawing.Point(20, 0)
        Me.picBordaEscalaH.Name = "picBordaEscalaH"
        Me.picBordaEscalaH.Size = New System.Drawing.Size(209, 13)
        Me.picBordaEscalaH.TabIndex = 30
        Me.picBordaEscalaH.TabStop = False
        '
        'picEscalaH
        '
        Me.picEscalaH.AutoRedraw = True
        Me.picEscalaH.BackColor = System.Drawing.SystemColors.Control
        Me.picEscalaH.BorderStyle = VBLibrary.VB6BorderStyleConstants.VB6FixedSingle
        Me.picEscalaH.Enabled = False
        Me.picEscalaH.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picEscalaH.ForeColor = System.Drawing.SystemColors.Control
        Me.picEscalaH.Location = New System.Drawing.Point(0, 0)
        Me.picEscalaH.Name = "picEscalaH"
        Me.picEscalaH.Size = New System.Drawing.Size(77, 13)
        Me.picEscalaH.TabIndex = 30
        '
        'picBordaEscalaV
        '
        Me.picBordaEscalaV.AutoRedraw = True
        Me.picBordaEscalaV.BackColor = System.Drawing.SystemColors.Control
        Me.picBordaEscalaV.BorderStyle = VBLibrary.VB6BorderStyleConstants.VB6FixedSingle
        Me.picBordaEscalaV.Controls.Add(Me.picEscalaV)
        Me.picBordaEscalaV.Enabled = False
        Me.picBordaEscalaV.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picBordaEscalaV.ForeColor = System.Drawing.SystemColors.Control
        Me.picBordaEscalaV.Location = New System.Drawing.Point(0, 12)
        Me.picBordaEscalaV.Name = "picBordaEscalaV"
        Me.picBordaEscalaV.Size = New System.Drawing.Size(13, 105)
        Me.picBordaEscalaV.TabIndex = 38
        Me.picBordaEscalaV.TabStop = False
        '
        'picEscalaV
        '
        Me.picEscalaV.AutoRedraw = True
        Me.picEscalaV.BackColor = System.Drawing.SystemColors.Control
        Me.picEscalaV.BorderStyle = VBLibrary.VB6BorderStyleConstants.VB6FixedSingle
        Me.picEscalaV.Enabled = False
        Me.picEscalaV.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picEscalaV.ForeColor = System.Drawing.SystemColors.Control
        Me.picEscalaV.Location = New System.Drawing.Point(0, 0)
        Me.picEscalaV.Name = "picEscalaV"
        Me.picEscalaV.Size = New System.Drawing.Size(9, 45)
        Me.picEscalaV.TabIndex = 39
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
        Me.lbldsSubDivida.TabIndex = 32
        '
        'picPrincipal_TabPage2
        '
        Me.picPrincipal_TabPage2.BackColor = System.Drawing.SystemColors.Control
        Me.picPrincipal_TabPage2.Controls.Add(Me.panPagina3)
        Me.picPrincipal_TabPage2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picPrincipal_TabPage2.Location = New System.Drawing.Point(4, 24)
        Me.picPrincipal_TabPage2.Name = "picPrincipal_TabPage2"
        Me.picPrincipal_TabPage2.Size = New System.Drawing.Size(805, 433)
        Me.picPrincipal_TabPage2.TabIndex = 2
        Me.picPrincipal_TabPage2.Text = "Verso"
        '
        'panPagina3
        '
        Me.panPagina3.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.panPagina3.BackColor = System.Drawing.SystemColors.Control
        Me.panPagina3.BorderStyle = VBLibrary.VB6BorderStyleConstants.VB6None
        Me.panPagina3.Controls.Add(Me.SuLabel1)
        Me.panPagina3.Controls.Add(Me.PictureBox1)
        Me.panPagina3.Controls.Add(Me.vsbScrollVerso)
        Me.panPagina3.Controls.Add(Me.hsbScrollVerso)
        Me.panPagina3.Controls.Add(Me.picBordaGeralVerso)
        Me.panPagina3.Controls.Add(Me.Label3)
        Me.panPagina3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.panPagina3.ForeColor = System.Drawing.SystemColors.Control
        Me.panPagina3.Location = New System.Drawing.Point(4, 4)
        Me.panPagina3.Name = "panPagina3"
        Me.panPagina3.Size = New System.Drawing.Size(798, 426)
        Me.panPagina3.TabIndex = 41
        '
        'SuLabel1
        '
        Me.SuLabel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.SuLabel1.BackColor = System.Drawing.SystemColors.Control
        Me.SuLabel1.BackStyle = VBLibrary.VB6BackStyleConstants.VB6Transparent
        Me.SuLabel1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SuLabel1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.SuLabel1.Location = New System.Drawing.Point(44, 392)
        Me.SuLabel1.Name = "SuLabel1"
        Me.SuLabel1.Size = New System.Drawing.Size(364, 31)
        Me.SuLabel1.TabIndex = 59
        Me.SuLabel1.Text = "Utilize as setas de navegação para movimentar o campo a ser formatado."
        Me.SuLabel1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'PictureBox1
        '
        Me.PictureBox1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.PictureBox1.Image = My.Resources.Resources.keyboardArrows32x32
        Me.PictureBox1.Location = New System.Drawing.Point(8, 391)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(32, 32)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox1.TabIndex = 58
        Me.PictureBox1.TabStop = False
        '
        'vsbScrollVerso
        '
        Me.vsbScrollVerso.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.vsbScrollVerso.Location = New System.Drawing.Point(781, 17)
        Me.vsbScrollVerso.Name = "vsbScrollVerso"
        Me.vsbScrollVerso.Size = New System.Drawing.Size(17, 371)
        Me.vsbScrollVerso.TabIndex = 57
        '
        'hsbScrollVerso
        '
        Me.hsbScrollVerso.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.hsbScrollVerso.Location = New System.Drawing.Point(8, 371)
        Me.hsbScrollVerso.Name = "hsbScrollVerso"
        Me.hsbScrollVerso.Size = New System.Drawing.Size(770, 17)
        Me.hsbScrollVerso.TabIndex = 56
        '
        'picBordaGeralVerso
        '
        Me.picBordaGeralVerso.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.picBordaGeralVerso.AutoRedraw = True
        Me.picBordaGeralVerso.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.picBordaGeralVerso.BorderStyle = VBLibrary.VB6BorderStyleConstants.VB6FixedSingle
        Me.picBordaGeralVerso.Controls.Add(Me.picBordaEscalaVVerso)
        Me.picBordaGeralVerso.Controls.Add(Me.picBordaEscalaHVerso)
        Me.picBordaGeralVerso.Controls.Add(Me.picBordaContrachequeVerso)
        Me.picBordaGeralVerso.Enabled = False
        Me.picBordaGeralVerso.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picBordaGeralVerso.ForeColor = System.Drawing.SystemColors.Control
        Me.picBordaGeralVerso.Location = New System.Drawing.Point(8, 17)
        Me.picBordaGeralVerso.Name = "picBordaGeralVerso"
        Me.picBordaGeralVerso.Size = New System.Drawing.Size(770, 351)
        Me.picBordaGeralVerso.TabIndex = 44
        Me.picBordaGeralVerso.TabStop = False
        '
        'picBordaEscalaVVerso
        '
        Me.picBordaEscalaVVerso.AutoRedraw = True
        Me.picBordaEscalaVVerso.BackColor = System.Drawing.SystemColors.Control
        Me.picBordaEscalaVVerso.BorderStyle = VBLibrary.VB6BorderStyleConstants.VB6FixedSingle
        Me.picBordaEscalaVVerso.Controls.Add(Me.picEscalaVVerso)
        Me.picBordaEscalaVVerso.Enabled = False
        Me.picBordaEscalaVVerso.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picBordaEscalaVVerso.ForeColor = System.Drawing.SystemColors.Control
        Me.picBordaEscalaVVerso.Location = New System.Drawing.Point(0, 12)
        Me.picBordaEscalaVVerso.Name = "picBordaEscalaVVerso"
        Me.picBordaEscalaVVerso.Size = New System.Drawing.Size(13, 105)
        Me.picBordaEscalaVVerso.TabIndex = 53
        Me.picBordaEscalaVVerso.TabStop = False
        '
        'picEscalaVVerso
        '
        Me.picEscalaVVerso.AutoRedraw = True
        Me.picEscalaVVerso.BackColor = System.Drawing.SystemColors.Control
        Me.picEscalaVVerso.BorderStyle = VBLibrary.VB6BorderStyleConstants.VB6FixedSingle
        Me.picEscalaVVerso.Enabled = False
        Me.picEscalaVVerso.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picEscalaVVerso.ForeColor = System.Drawing.SystemColors.Control
        Me.picEscalaVVerso.Location = New System.Drawing.Point(0, 0)
        Me.picEscalaVVerso.Name = "picEscalaVVerso"
        Me.picEscalaVVerso.Size = New System.Drawing.Size(9, 45)
        Me.picEscalaVVerso.TabIndex = 54
        '
        'picBordaEscalaHVerso
        '
        Me.picBordaEscalaHVerso.AutoRedraw = True
        Me.picBordaEscalaHVerso.BackColor = System.Drawing.SystemColors.Control
        Me.picBordaEscalaHVerso.BorderStyle = VBLibrary.VB6BorderStyleConstants.VB6FixedSingle
        Me.picBordaEscalaHVerso.Controls.Add(Me.picEscalaHVerso)
        Me.picBordaEscalaHVerso.Enabled = False
        Me.picBordaEscalaHVerso.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picBordaEscalaHVerso.ForeColor = System.Drawing.SystemColors.Control
        Me.picBordaEscalaHVerso.Location = New System.Drawing.Point(20, 0)
        Me.picBordaEscalaHVerso.Name = "picBordaEscalaHVerso"
        Me.picBordaEscalaHVerso.Size = New System.Drawing.Size(209, 13)
        Me.picBordaEscalaHVerso.TabIndex = 51
        Me.picBordaEscalaHVerso.TabStop = False
        '
        'picEscalaHVerso
        '
        Me.picEscalaHVerso.AutoRedraw = True
        Me.picEscalaHVerso.BackColor = System.Drawing.SystemColors.Control
        Me.picEscalaHVerso.BorderStyle = VBLibrary.VB6BorderStyleConstants.VB6FixedSingle
        Me.picEscalaHVerso.Enabled = False
        Me.picEscalaHVerso.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picEscalaHVerso.ForeColor = System.Drawing.SystemColors.Control
        Me.picEscalaHVerso.Location = New System.Drawing.Point(0, 0)
        Me.picEscalaHVerso.Name = "picEscalaHVerso"
        Me.picEscalaHVerso.Size = New System.Drawing.Size(77, 13)
        Me.picEscalaHVerso.TabIndex = 52
        '
        'picBordaContrachequeVerso
        '
        Me.picBordaContrachequeVerso.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.picBordaContrachequeVerso.BorderStyle = VBLibrary.VB6BorderStyleConstants.VB6FixedSingle
        Me.picBordaContrachequeVerso.Controls.Add(Me.picContrachequeVerso)
        Me.picBordaContrachequeVerso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picBordaContrachequeVerso.ForeColor = System.Drawing.SystemColors.Control
        Me.picBordaContrachequeVerso.Location = New System.Drawing.Point(16, 16)
        Me.picBordaContrachequeVerso.Name = "picBordaContrachequeVerso"
        Me.picBordaContrachequeVerso.Size = New System.Drawing.Size(624, 105)
        Me.picBordaContrachequeVerso.TabIndex = 45
        Me.picBordaContrachequeVerso.TabStop = False
        '
        'picContrachequeVerso
        '
        Me.picContrachequeVerso.BackColor = System.Drawing.Color.White
        Me.picContrachequeVerso.BorderStyle = VBLibrary.VB6BorderStyleConstants.VB6FixedSingle
        Me.picContrachequeVerso.Controls.Add(Me.lblnmCampoVerso)
        Me.picContrachequeVerso.Controls.Add(Me.lbldsCampoVerso_000)
        Me.picContrachequeVerso.Controls.Add(Me.lblRepeticoesVerso_000)
        Me.picContrachequeVerso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picContrachequeVerso.ForeColor = System.Drawing.SystemColors.Control
        Me.picContrachequeVerso.Location = New System.Drawing.Point(1, 8)
        Me.picContrachequeVerso.Name = "picContrachequeVerso"
        Me.picContrachequeVerso.Size = New System.Drawing.Size(513, 62)
        Me.picContrachequeVerso.TabIndex = 48
        Me.picContrachequeVerso.TabStop = False
        '
        'lblnmCampoVerso
        '
        Me.lblnmCampoVerso.Alignment = VBLibrary.Threed.Constants_Alignment.Centered
        Me.lblnmCampoVerso.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.lblnmCampoVerso.BorderStyle = VBLibrary.VB6BorderStyleConstants.VB6FixedSingle
        Me.lblnmCampoVerso.FloodType = VBLibrary.Threed.Constants_FloodType.None
        Me.lblnmCampoVerso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblnmCampoVerso.ForeColor = System.Drawing.Color.Black
        Me.lblnmCampoVerso.Location = New System.Drawing.Point(93, 2)
        Me.lblnmCampoVerso.Name = "lblnmCampoVerso"
        Me.lblnmCampoVerso.PictureBackgroundStyle = VBLibrary.Threed.Constants_PictureBackgroundStyle.NotClipped
        Me.lblnmCampoVerso.Size = New System.Drawing.Size(20, 15)
        Me.lblnmCampoVerso.TabIndex = 49
        Me.lblnmCampoVerso.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblnmCampoVerso.Visible = False
        '
        'lbldsCampoVerso_000
        '
        Me.lbldsCampoVerso_000.Alignment = VBLibrary.Threed.Constants_Alignment.Centered
        Me.lbldsCampoVerso_000.BackColor = System.Drawing.Color.LightYellow
        Me.lbldsCampoVerso_000.BorderStyle = VBLibrary.VB6BorderStyleConstants.VB6FixedSingle
        Me.lbldsCampoVerso_000.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lbldsCampoVerso_000.FloodType = VBLibrary.Threed.Constants_FloodType.None
        Me.lbldsCampoVerso_000.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbldsCampoVerso_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbldsCampoVerso_000.Location = New System.Drawing.Point(57, 0)
        Me.lbldsCampoVerso_000.Name = "lbldsCampoVerso_000"
        Me.lbldsCampoVerso_000.PictureBackgroundStyle = VBLibrary.Threed.Constants_PictureBackgroundStyle.NotClipped
        Me.lbldsCampoVerso_000.Size = New System.Drawing.Size(20, 18)
        Me.lbldsCampoVerso_000.TabIndex = 48
        Me.lbldsCampoVerso_000.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lbldsCampoVerso_000.Visible = False
        '
        'lblRepeticoesVerso_000
        '
        Me.lblRepeticoesVerso_000.Alignment = VBLibrary.Threed.Constants_Alignment.Centered
        Me.lblRepeticoesVerso_000.BackColor = System.Drawing.Color.White
        Me.lblRepeticoesVerso_000.BorderStyle = VBLibrary.VB6BorderStyleConstants.VB6FixedSingle
        Me.lblRepeticoesVerso_000.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblRepeticoesVerso_000.FloodType = VBLibrary.Threed.Constants_FloodType.None
        Me.lblRepeticoesVerso_000.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRepeticoesVerso_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblRepeticoesVerso_000.Location = New System.Drawing.Point(139, 0)
        Me.lblRepeticoesVerso_000.Name = "lblRepeticoesVerso_000"
        Me.lblRepeticoesVerso_000.PictureBackgroundStyle = VBLibrary.Threed.Constants_PictureBackgroundStyle.NotClipped
        Me.lblRepeticoesVerso_000.Size = New System.Drawing.Size(11, 15)
        Me.lblRepeticoesVerso_000.TabIndex = 50
        Me.lblRepeticoesVerso_000.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblRepeticoesVerso_000.Visible = False
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.BackStyle = VBLibrary.VB6BackStyleConstants.VB6Transparent
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(140, 92)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(141, 13)
        Me.Label3.TabIndex = 55
        '
        'mskcdRelatorio
        '
        Me.mskcdRelatorio.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskcdRelatorio.Caption = "Código do Contracheque:"
        Me.mskcdRelatorio.ConsiderNullAsZero = False
        Me.mskcdRelatorio.DataType = SUControls.SUMaskDataType.Integer
        Me.mskcdRelatorio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdRelatorio.HelpButton = True
        Me.mskcdRelatorio.KeyPreview = True
        Me.mskcdRelatorio.Location = New System.Drawing.Point(44, 39)
        Me.mskcdRelatorio.Mask = "###0"
        Me.mskcdRelatorio.Name = "mskcdRelatorio"
        Me.mskcdRelatorio.Scrollbars = SUControls.SUMaskScrollbars.System
        Me.mskcdRelatorio.Size = New System.Drawing.Size(186, 20)
        Me.mskcdRelatorio.TabIndex = 1
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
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
        SuButtonBarButton4.AccessKey = "T"
        SuButtonBarButton4.CausesValidation = False
        SuButtonBarButton4.Picture = CType(resources.GetObject("SuButtonBarButton4.Picture"), System.Drawing.Image)
        SuButtonBarButton4.Text = "Troca Layout"
        SuButtonBarButton5.AccessKey = "L"
        SuButtonBarButton5.CausesValidation = False
        SuButtonBarButton5.Default = True
        SuButtonBarButton5.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton3)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton4)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton5)
        Me.sbbButtonBar.ClosingMessage = False
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(834, 39)
        Me.sbbButtonBar.TabIndex = 0
        '
        'lblMensagemAniversario
        '
        Me.lblMensagemAniversario.BackColor = System.Drawing.SystemColors.Control
        Me.lblMensagemAniversario.BackStyle = VBLibrary.VB6BackStyleConstants.VB6Transparent
        Me.lblMensagemAniversario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMensagemAniversario.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblMensagemAniversario.Location = New System.Drawing.Point(237, 107)
        Me.lblMensagemAniversario.Name = "lblMensagemAniversario"
        Me.lblMensagemAniversario.Size = New System.Drawing.Size(385, 19)
        Me.lblMensagemAniversario.TabIndex = 6
        '
        'lblMensagemGeral
        '
        Me.lblMensagemGeral.BackColor = System.Drawing.SystemColors.Control
        Me.lblMensagemGeral.BackStyle = VBLibrary.VB6BackStyleConstants.VB6Transparent
        Me.lblMensagemGeral.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMensagemGeral.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblMensagemGeral.Location = New System.Drawing.Point(237, 84)
        Me.lblMensagemGeral.Name = "lblMensagemGeral"
        Me.lblMensagemGeral.Size = New System.Drawing.Size(384, 19)
        Me.lblMensagemGeral.TabIndex = 4
        '
        'frmParametroContracheque
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(834, 596)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.mskcdMensagemAni)
        Me.Controls.Add(Me.mskcdMensagemGeral)
        Me.Controls.Add(Me.txtnmRelatorio)
        Me.Controls.Add(Me.picPrincipal)
        Me.Controls.Add(Me.mskcdRelatorio)
        Me.Controls.Add(Me.lblMensagemAniversario)
        Me.Controls.Add(Me.lblMensagemGeral)
        Me.HelpContextID = 99510
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(99, 95)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmParametroContracheque"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Contracheque"
        CType(Me.mskcdMensagemAni, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdMensagemGeral, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtnmRelatorio, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picPrincipal, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picPrincipal.ResumeLayout(False)
        Me.picPrincipal_TabPage0.ResumeLayout(False)
        CType(Me.panPagina1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panPagina1.ResumeLayout(False)
        CType(Me.msknrLinhaCcheque, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.msknrColunaCcheque, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.msknrOcorrContracheque, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskNrContrachequePagina, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.msknrColunaEntreCcheque, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskNumeroVias, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtFigura, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.msknrLinhaEntreCCheque, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskLinhasInicioFrente, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskLinhasInicioVerso, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.msknrLinhaEntreCChequeVerso, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picPrincipal_TabPage1.ResumeLayout(False)
        CType(Me.panPagina2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panPagina2.ResumeLayout(False)
        Me.panPagina2.PerformLayout()
        CType(Me.picImagemTeclado, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picBordaGeral, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picBordaGeral.ResumeLayout(False)
        CType(Me.picBordaContracheque, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picBordaContracheque.ResumeLayout(False)
        CType(Me.picContracheque, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picContracheque.ResumeLayout(False)
        CType(Me.picBordaEscalaH, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picBordaEscalaH.ResumeLayout(False)
        CType(Me.picEscalaH, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picBordaEscalaV, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picBordaEscalaV.ResumeLayout(False)
        CType(Me.picEscalaV, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picPrincipal_TabPage2.ResumeLayout(False)
        CType(Me.panPagina3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panPagina3.ResumeLayout(False)
        Me.panPagina3.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picBordaGeralVerso, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picBordaGeralVerso.ResumeLayout(False)
        CType(Me.picBordaEscalaVVerso, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picBordaEscalaVVerso.ResumeLayout(False)
        CType(Me.picEscalaVVerso, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picBordaEscalaHVerso, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picBordaEscalaHVerso.ResumeLayout(False)
        CType(Me.picEscalaHVerso, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picBordaContrachequeVerso, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picBordaContrachequeVerso.ResumeLayout(False)
        CType(Me.picContrachequeVerso, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picContrachequeVerso.ResumeLayout(False)
        CType(Me.mskcdRelatorio, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
