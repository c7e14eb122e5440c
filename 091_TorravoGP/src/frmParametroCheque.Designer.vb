<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmParametroCheque
    Inherits frmBase

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        Me.ObjectIsInitializing = True
        Me.InitializeComponent()
        Me.lbldsCampo = New VBLibrary.VB6ControlArray(Of SUControls.SUSSPanel)(New SUControls.SUSSPanel() {Me.lbldsCampo_000})
        Me.ObjectIsInitializing = False
    End Sub

    'Descartar substituições de formulário para limpar a lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Exigido pelo Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado utilizando o Windows Form Designer.  
    'Não o modifique utilizando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.txtnmRelatorio = New SUControls.SUMask()
        Me.picPrincipal = New SUControls.SUTab()
        Me.picPrincipal_TabPage0 = New System.Windows.Forms.TabPage()
        Me.panPagina1 = New SUControls.SUPictureBox()
        Me.fraTamanhoCheque = New SUControls.SUFrame()
        Me.mskNumeroVias = New SUControls.SUMask()
        Me.msknrLinhaCheque = New SUControls.SUMask()
        Me.msknrColunaCheque = New SUControls.SUMask()
        Me.msknrOcorrenciaCheque = New SUControls.SUMask()
        Me.fraEspacoEntreEtiqueta = New SUControls.SUFrame()
        Me.cboTipoImpressao = New SUControls.SUComboBox()
        Me.msknrLinhaEntreCheque = New SUControls.SUMask()
        Me.msknrColunaEntreCheque = New SUControls.SUMask()
        Me.Label2 = New SUControls.SULabel()
        Me.ocxTabAssist1 = New SUControls.SUTabAssist()
        Me.picPrincipal_TabPage1 = New System.Windows.Forms.TabPage()
        Me.lblAjudaTeclasTeclado = New SUControls.SULabel()
        Me.picImagemTeclado = New System.Windows.Forms.PictureBox()
        Me.panPagina2 = New SUControls.SUPictureBox()
        Me.hsbScroll = New System.Windows.Forms.HScrollBar()
        Me.vsbScroll = New System.Windows.Forms.VScrollBar()
        Me.picBordaGeral = New SUControls.SUPictureBox()
        Me.picBordaCheque = New SUControls.SUPictureBox()
        Me.picCheque = New SUControls.SUPictureBox()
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
        Me.fraTamanhoCheque.SuspendLayout()
        CType(Me.mskNumeroVias, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.msknrLinhaCheque, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.msknrColunaCheque, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.msknrOcorrenciaCheque, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraEspacoEntreEtiqueta.SuspendLayout()
        CType(Me.msknrLinhaEntreCheque, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.msknrColunaEntreCheque, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picPrincipal_TabPage1.SuspendLayout()
        CType(Me.picImagemTeclado, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.panPagina2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panPagina2.SuspendLayout()
        CType(Me.picBordaGeral, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picBordaGeral.SuspendLayout()
        CType(Me.picBordaCheque, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picBordaCheque.SuspendLayout()
        CType(Me.picCheque, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picCheque.SuspendLayout()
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
        Me.txtnmRelatorio.Caption = "Nome do Cheque:"
        Me.txtnmRelatorio.ConsiderNullAsZero = False
        Me.txtnmRelatorio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtnmRelatorio.KeyPreview = True
        Me.txtnmRelatorio.Location = New System.Drawing.Point(32, 71)
        Me.txtnmRelatorio.MaxLength = 30
        Me.txtnmRelatorio.Name = "txtnmRelatorio"
        Me.txtnmRelatorio.Size = New System.Drawing.Size(397, 20)
        Me.txtnmRelatorio.TabIndex = 2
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
        Me.picPrincipal.Location = New System.Drawing.Point(8, 99)
        Me.picPrincipal.Multiline = True
        Me.picPrincipal.Name = "picPrincipal"
        Me.picPrincipal.SelectedIndex = 0
        Me.picPrincipal.ShowToolTips = True
        Me.picPrincipal.Size = New System.Drawing.Size(611, 280)
        Me.picPrincipal.SizeMode = System.Windows.Forms.TabSizeMode.FillToRight
        Me.picPrincipal.Tab = 0
        Me.picPrincipal.TabCaptionAlignment = System.Drawing.StringAlignment.Center
        Me.picPrincipal.TabIndex = 3
        Me.picPrincipal.TabMaxWidth = 0.0!
        Me.picPrincipal.TabStop = False
        '
        'picPrincipal_TabPage0
        '
        Me.picPrincipal_TabPage0.BackColor = System.Drawing.SystemColors.Control
        Me.picPrincipal_TabPage0.Controls.Add(Me.panPagina1)
        Me.picPrincipal_TabPage0.Controls.Add(Me.ocxTabAssist1)
        Me.picPrincipal_TabPage0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picPrincipal_TabPage0.Location = New System.Drawing.Point(4, 24)
        Me.picPrincipal_TabPage0.Name = "picPrincipal_TabPage0"
        Me.picPrincipal_TabPage0.Size = New System.Drawing.Size(603, 252)
        Me.picPrincipal_TabPage0.TabIndex = 0
        Me.picPrincipal_TabPage0.Text = "Parametrização"
        '
        'panPagina1
        '
        Me.panPagina1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.panPagina1.BackColor = System.Drawing.SystemColors.Control
        Me.panPagina1.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbBSNone
        Me.panPagina1.Controls.Add(Me.fraTamanhoCheque)
        Me.panPagina1.Controls.Add(Me.fraEspacoEntreEtiqueta)
        Me.panPagina1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.panPagina1.ForeColor = System.Drawing.SystemColors.Control
        Me.panPagina1.Location = New System.Drawing.Point(4, 4)
        Me.panPagina1.Name = "panPagina1"
        Me.panPagina1.Size = New System.Drawing.Size(593, 224)
        Me.panPagina1.TabIndex = 1
        '
        'fraTamanhoCheque
        '
        Me.fraTamanhoCheque.BackColor = System.Drawing.SystemColors.Control
        Me.fraTamanhoCheque.Controls.Add(Me.mskNumeroVias)
        Me.fraTamanhoCheque.Controls.Add(Me.msknrLinhaCheque)
        Me.fraTamanhoCheque.Controls.Add(Me.msknrColunaCheque)
        Me.fraTamanhoCheque.Controls.Add(Me.msknrOcorrenciaCheque)
        Me.fraTamanhoCheque.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraTamanhoCheque.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraTamanhoCheque.Location = New System.Drawing.Point(24, 20)
        Me.fraTamanhoCheque.Name = "fraTamanhoCheque"
        Me.fraTamanhoCheque.Size = New System.Drawing.Size(241, 161)
        Me.fraTamanhoCheque.TabIndex = 4
        Me.fraTamanhoCheque.TabStop = False
        Me.fraTamanhoCheque.Text = "Tamanho do Cheque"
        '
        'mskNumeroVias
        '
        Me.mskNumeroVias.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskNumeroVias.Caption = "Número de Vias:"
        Me.mskNumeroVias.ConsiderNullAsZero = False
        Me.mskNumeroVias.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskNumeroVias.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskNumeroVias.KeyPreview = True
        Me.mskNumeroVias.Location = New System.Drawing.Point(88, 120)
        Me.mskNumeroVias.Mask = "#0"
        Me.mskNumeroVias.Name = "mskNumeroVias"
        Me.mskNumeroVias.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskNumeroVias.Size = New System.Drawing.Size(117, 20)
        Me.mskNumeroVias.TabIndex = 8
        '
        'msknrLinhaCheque
        '
        Me.msknrLinhaCheque.Alignment = SUControls.SUMaskAlignment.Right
        Me.msknrLinhaCheque.Caption = "Número de Linhas:"
        Me.msknrLinhaCheque.ConsiderNullAsZero = False
        Me.msknrLinhaCheque.DataType = SUControls.SUMaskDataType.Numeric
        Me.msknrLinhaCheque.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.msknrLinhaCheque.KeyPreview = True
        Me.msknrLinhaCheque.Location = New System.Drawing.Point(76, 24)
        Me.msknrLinhaCheque.Mask = "##0"
        Me.msknrLinhaCheque.Name = "msknrLinhaCheque"
        Me.msknrLinhaCheque.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.msknrLinhaCheque.Size = New System.Drawing.Size(129, 20)
        Me.msknrLinhaCheque.TabIndex = 5
        '
        'msknrColunaCheque
        '
        Me.msknrColunaCheque.Alignment = SUControls.SUMaskAlignment.Right
        Me.msknrColunaCheque.Caption = "Número de Caracteres:"
        Me.msknrColunaCheque.ConsiderNullAsZero = False
        Me.msknrColunaCheque.DataType = SUControls.SUMaskDataType.Numeric
        Me.msknrColunaCheque.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.msknrColunaCheque.KeyPreview = True
        Me.msknrColunaCheque.Location = New System.Drawing.Point(56, 56)
        Me.msknrColunaCheque.Mask = "##0"
        Me.msknrColunaCheque.Name = "msknrColunaCheque"
        Me.msknrColunaCheque.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.msknrColunaCheque.Size = New System.Drawing.Size(149, 20)
        Me.msknrColunaCheque.TabIndex = 6
        '
        'msknrOcorrenciaCheque
        '
        Me.msknrOcorrenciaCheque.Alignment = SUControls.SUMaskAlignment.Right
        Me.msknrOcorrenciaCheque.Caption = "Número de Cheques por Linha:"
        Me.msknrOcorrenciaCheque.ConsiderNullAsZero = False
        Me.msknrOcorrenciaCheque.DataType = SUControls.SUMaskDataType.Numeric
        Me.msknrOcorrenciaCheque.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.msknrOcorrenciaCheque.KeyPreview = True
        Me.msknrOcorrenciaCheque.Location = New System.Drawing.Point(20, 88)
        Me.msknrOcorrenciaCheque.Mask = "##0"
        Me.msknrOcorrenciaCheque.Name = "msknrOcorrenciaCheque"
        Me.msknrOcorrenciaCheque.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.msknrOcorrenciaCheque.Size = New System.Drawing.Size(185, 20)
        Me.msknrOcorrenciaCheque.TabIndex = 7
        '
        'fraEspacoEntreEtiqueta
        '
        Me.fraEspacoEntreEtiqueta.BackColor = System.Drawing.SystemColors.Control
        Me.fraEspacoEntreEtiqueta.Controls.Add(Me.cboTipoImpressao)
        Me.fraEspacoEntreEtiqueta.Controls.Add(Me.msknrLinhaEntreCheque)
        Me.fraEspacoEntreEtiqueta.Controls.Add(Me.msknrColunaEntreCheque)
        Me.fraEspacoEntreEtiqueta.Controls.Add(Me.Label2)
        Me.fraEspacoEntreEtiqueta.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraEspacoEntreEtiqueta.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraEspacoEntreEtiqueta.Location = New System.Drawing.Point(312, 20)
        Me.fraEspacoEntreEtiqueta.Name = "fraEspacoEntreEtiqueta"
        Me.fraEspacoEntreEtiqueta.Size = New System.Drawing.Size(253, 161)
        Me.fraEspacoEntreEtiqueta.TabIndex = 9
        Me.fraEspacoEntreEtiqueta.TabStop = False
        Me.fraEspacoEntreEtiqueta.Text = "Espaço entre Cheques e Linhas "
        '
        'cboTipoImpressao
        '
        Me.cboTipoImpressao.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTipoImpressao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboTipoImpressao.Location = New System.Drawing.Point(156, 112)
        Me.cboTipoImpressao.Name = "cboTipoImpressao"
        Me.cboTipoImpressao.Size = New System.Drawing.Size(85, 21)
        Me.cboTipoImpressao.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboTipoImpressao.TabIndex = 12
        '
        'msknrLinhaEntreCheque
        '
        Me.msknrLinhaEntreCheque.Alignment = SUControls.SUMaskAlignment.Right
        Me.msknrLinhaEntreCheque.Caption = "Linhas Entre Cheques:"
        Me.msknrLinhaEntreCheque.ConsiderNullAsZero = False
        Me.msknrLinhaEntreCheque.DataType = SUControls.SUMaskDataType.Numeric
        Me.msknrLinhaEntreCheque.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.msknrLinhaEntreCheque.KeyPreview = True
        Me.msknrLinhaEntreCheque.Location = New System.Drawing.Point(40, 48)
        Me.msknrLinhaEntreCheque.Mask = "#0"
        Me.msknrLinhaEntreCheque.Name = "msknrLinhaEntreCheque"
        Me.msknrLinhaEntreCheque.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.msknrLinhaEntreCheque.Size = New System.Drawing.Size(141, 20)
        Me.msknrLinhaEntreCheque.TabIndex = 10
        '
        'msknrColunaEntreCheque
        '
        Me.msknrColunaEntreCheque.Alignment = SUControls.SUMaskAlignment.Right
        Me.msknrColunaEntreCheque.Caption = "Colunas Entre Cheques:"
        Me.msknrColunaEntreCheque.ConsiderNullAsZero = False
        Me.msknrColunaEntreCheque.DataType = SUControls.SUMaskDataType.Numeric
        Me.msknrColunaEntreCheque.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.msknrColunaEntreCheque.KeyPreview = True
        Me.msknrColunaEntreCheque.Location = New System.Drawing.Point(32, 80)
        Me.msknrColunaEntreCheque.Mask = "#0"
        Me.msknrColunaEntreCheque.Name = "msknrColunaEntreCheque"
        Me.msknrColunaEntreCheque.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.msknrColunaEntreCheque.Size = New System.Drawing.Size(149, 20)
        Me.msknrColunaEntreCheque.TabIndex = 11
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(24, 116)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(129, 13)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Tipo de Impressão:"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'ocxTabAssist1
        '
        Me.ocxTabAssist1.BackColor = System.Drawing.SystemColors.ControlDark
        Me.ocxTabAssist1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ocxTabAssist1.Location = New System.Drawing.Point(508, 234)
        Me.ocxTabAssist1.Name = "ocxTabAssist1"
        Me.ocxTabAssist1.Size = New System.Drawing.Size(73, 13)
        Me.ocxTabAssist1.TabIndex = 9
        Me.ocxTabAssist1.TabObject = "picPrincipal"
        Me.ocxTabAssist1.TabPage = CType(0, Short)
        '
        'picPrincipal_TabPage1
        '
        Me.picPrincipal_TabPage1.BackColor = System.Drawing.SystemColors.Control
        Me.picPrincipal_TabPage1.Controls.Add(Me.lblAjudaTeclasTeclado)
        Me.picPrincipal_TabPage1.Controls.Add(Me.picImagemTeclado)
        Me.picPrincipal_TabPage1.Controls.Add(Me.panPagina2)
        Me.picPrincipal_TabPage1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picPrincipal_TabPage1.Location = New System.Drawing.Point(4, 24)
        Me.picPrincipal_TabPage1.Name = "picPrincipal_TabPage1"
        Me.picPrincipal_TabPage1.Size = New System.Drawing.Size(603, 252)
        Me.picPrincipal_TabPage1.TabIndex = 1
        Me.picPrincipal_TabPage1.Text = "Definição"
        '
        'lblAjudaTeclasTeclado
        '
        Me.lblAjudaTeclasTeclado.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblAjudaTeclasTeclado.BackColor = System.Drawing.SystemColors.Control
        Me.lblAjudaTeclasTeclado.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lblAjudaTeclasTeclado.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAjudaTeclasTeclado.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblAjudaTeclasTeclado.Location = New System.Drawing.Point(52, 217)
        Me.lblAjudaTeclasTeclado.Name = "lblAjudaTeclasTeclado"
        Me.lblAjudaTeclasTeclado.Size = New System.Drawing.Size(364, 31)
        Me.lblAjudaTeclasTeclado.TabIndex = 36
        Me.lblAjudaTeclasTeclado.Text = "Utilize as setas de navegação para movimentar o campo a ser formatado."
        Me.lblAjudaTeclasTeclado.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'picImagemTeclado
        '
        Me.picImagemTeclado.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.picImagemTeclado.Image = My.Resources.Resources.keyboardArrows32x32
        Me.picImagemTeclado.Location = New System.Drawing.Point(16, 216)
        Me.picImagemTeclado.Name = "picImagemTeclado"
        Me.picImagemTeclado.Size = New System.Drawing.Size(32, 32)
        Me.picImagemTeclado.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picImagemTeclado.TabIndex = 35
        Me.picImagemTeclado.TabStop = False
        '
        'panPagina2
        '
        Me.panPagina2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.panPagina2.BackColor = System.Drawing.SystemColors.Control
        Me.panPagina2.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbBSNone
        Me.panPagina2.Controls.Add(Me.hsbScroll)
        Me.panPagina2.Controls.Add(Me.vsbScroll)
        Me.panPagina2.Controls.Add(Me.picBordaGeral)
        Me.panPagina2.Controls.Add(Me.lblDetalhe)
        Me.panPagina2.Controls.Add(Me.lbldsSubDivida)
        Me.panPagina2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.panPagina2.ForeColor = System.Drawing.SystemColors.Control
        Me.panPagina2.Location = New System.Drawing.Point(4, 4)
        Me.panPagina2.Name = "panPagina2"
        Me.panPagina2.Size = New System.Drawing.Size(601, 208)
        Me.panPagina2.TabIndex = 13
        '
        'hsbScroll
        '
        Me.hsbScroll.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.hsbScroll.Location = New System.Drawing.Point(16, 191)
        Me.hsbScroll.Name = "hsbScroll"
        Me.hsbScroll.Size = New System.Drawing.Size(558, 17)
        Me.hsbScroll.TabIndex = 28
        '
        'vsbScroll
        '
        Me.vsbScroll.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.vsbScroll.Location = New System.Drawing.Point(577, 16)
        Me.vsbScroll.Name = "vsbScroll"
        Me.vsbScroll.Size = New System.Drawing.Size(17, 171)
        Me.vsbScroll.TabIndex = 27
        '
        'picBordaGeral
        '
        Me.picBordaGeral.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.picBordaGeral.AutoRedraw = True
        Me.picBordaGeral.BackColor = System.Drawing.SystemColors.Control
        Me.picBordaGeral.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbFixedSingle
        Me.picBordaGeral.Controls.Add(Me.picBordaCheque)
        Me.picBordaGeral.Controls.Add(Me.picBordaEscalaH)
        Me.picBordaGeral.Controls.Add(Me.picBordaEscalaV)
        Me.picBordaGeral.Enabled = False
        Me.picBordaGeral.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picBordaGeral.ForeColor = System.Drawing.SystemColors.Control
        Me.picBordaGeral.Location = New System.Drawing.Point(16, 16)
        Me.picBordaGeral.Name = "picBordaGeral"
        Me.picBordaGeral.Size = New System.Drawing.Size(558, 171)
        Me.picBordaGeral.TabIndex = 14
        Me.picBordaGeral.TabStop = False
        '
        'picBordaCheque
        '
        Me.picBordaCheque.BackColor = System.Drawing.SystemColors.Control
        Me.picBordaCheque.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbFixedSingle
        Me.picBordaCheque.Controls.Add(Me.picCheque)
        Me.picBordaCheque.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picBordaCheque.ForeColor = System.Drawing.SystemColors.Control
        Me.picBordaCheque.Location = New System.Drawing.Point(16, 16)
        Me.picBordaCheque.Name = "picBordaCheque"
        Me.picBordaCheque.Size = New System.Drawing.Size(294, 87)
        Me.picBordaCheque.TabIndex = 10
        Me.picBordaCheque.TabStop = False
        '
        'picCheque
        '
        Me.picCheque.BackColor = System.Drawing.Color.White
        Me.picCheque.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbFixedSingle
        Me.picCheque.Controls.Add(Me.lblnmCampo)
        Me.picCheque.Controls.Add(Me.lbldsCampo_000)
        Me.picCheque.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picCheque.ForeColor = System.Drawing.SystemColors.Control
        Me.picCheque.Location = New System.Drawing.Point(0, 8)
        Me.picCheque.Name = "picCheque"
        Me.picCheque.Size = New System.Drawing.Size(270, 62)
        Me.picCheque.TabIndex = 16
        Me.picCheque.TabStop = False
        '
        'lblnmCampo
        '
        Me.lblnmCampo.Alignment = VBLibrary.Threed.Constants_Alignment.ssCenterMiddle
        Me.lblnmCampo.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.lblnmCampo.BackStyle = VBLibrary.Threed.Constants_BackStyle.ssTransparent
        Me.lblnmCampo.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbFixedSingle
        Me.lblnmCampo.FloodType = VBLibrary.Threed.Constants_FloodType.ssNone
        Me.lblnmCampo.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblnmCampo.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.lblnmCampo.Location = New System.Drawing.Point(74, 4)
        Me.lblnmCampo.Name = "lblnmCampo"
        Me.lblnmCampo.PictureBackgroundStyle = VBLibrary.Threed.Constants_PictureBackgroundStyle.ssStretch
        Me.lblnmCampo.Size = New System.Drawing.Size(20, 15)
        Me.lblnmCampo.TabIndex = 17
        Me.lblnmCampo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblnmCampo.Visible = False
        '
        'lbldsCampo_000
        '
        Me.lbldsCampo_000.Alignment = VBLibrary.Threed.Constants_Alignment.ssCenterMiddle
        Me.lbldsCampo_000.BackColor = System.Drawing.Color.LightYellow
        Me.lbldsCampo_000.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbFixedSingle
        Me.lbldsCampo_000.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lbldsCampo_000.FloodType = VBLibrary.Threed.Constants_FloodType.ssNone
        Me.lbldsCampo_000.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbldsCampo_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbldsCampo_000.Location = New System.Drawing.Point(13, 4)
        Me.lbldsCampo_000.Name = "lbldsCampo_000"
        Me.lbldsCampo_000.PictureBackgroundStyle = VBLibrary.Threed.Constants_PictureBackgroundStyle.ssStretch
        Me.lbldsCampo_000.Size = New System.Drawing.Size(20, 15)
        Me.lbldsCampo_000.TabIndex = 16
        Me.lbldsCampo_000.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lbldsCampo_000.Visible = False
        '
        'picBordaEscalaH
        '
        Me.picBordaEscalaH.AutoRedraw = True
        Me.picBordaEscalaH.BackColor = System.Drawing.SystemColors.Control
        Me.picBordaEscalaH.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbFixedSingle
        Me.picBordaEscalaH.Controls.Add(Me.picEscalaH)
        Me.picBordaEscalaH.Enabled = False
        Me.picBordaEscalaH.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picBordaEscalaH.ForeColor = System.Drawing.SystemColors.Control
        Me.picBordaEscalaH.Location = New System.Drawing.Point(20, 0)
        Me.picBordaEscalaH.Name = "picBordaEscalaH"
        Me.picBordaEscalaH.Size = New System.Drawing.Size(209, 13)
        Me.picBordaEscalaH.TabIndex = 21
        Me.picBordaEscalaH.TabStop = False
        '
        'picEscalaH
        '
        Me.picEscalaH.AutoRedraw = True
        Me.picEscalaH.BackColor = System.Drawing.SystemColors.Control
        Me.picEscalaH.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbFixedSingle
        Me.picEscalaH.Enabled = False
        Me.picEscalaH.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picEscalaH.ForeColor = System.Drawing.SystemColors.Control
        Me.picEscalaH.Location = New System.Drawing.Point(0, 0)
        Me.picEscalaH.Name = "picEscalaH"
        Me.picEscalaH.Size = New System.Drawing.Size(77, 13)
        Me.picEscalaH.TabIndex = 22
        '
        'picBordaEscalaV
        '
        Me.picBordaEscalaV.AutoRedraw = True
        Me.picBordaEscalaV.BackColor = System.Drawing.SystemColors.Control
        Me.picBordaEscalaV.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbFixedSingle
        Me.picBordaEscalaV.Controls.Add(Me.picEscalaV)
        Me.picBordaEscalaV.Enabled = False
        Me.picBordaEscalaV.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picBordaEscalaV.ForeColor = System.Drawing.SystemColors.Control
        Me.picBordaEscalaV.Location = New System.Drawing.Point(0, 12)
        Me.picBordaEscalaV.Name = "picBordaEscalaV"
        Me.picBordaEscalaV.Size = New System.Drawing.Size(13, 105)
        Me.picBordaEscalaV.TabIndex = 24
        Me.picBordaEscalaV.TabStop = False
        '
        'picEscalaV
        '
        Me.picEscalaV.AutoRedraw = True
        Me.picEscalaV.BackColor = System.Drawing.SystemColors.Control
        Me.picEscalaV.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbFixedSingle
        Me.picEscalaV.Enabled = False
        Me.picEscalaV.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picEscalaV.ForeColor = System.Drawing.SystemColors.Control
        Me.picEscalaV.Location = New System.Drawing.Point(0, 0)
        Me.picEscalaV.Name = "picEscalaV"
        Me.picEscalaV.Size = New System.Drawing.Size(9, 45)
        Me.picEscalaV.TabIndex = 25
        '
        'lblDetalhe
        '
        Me.lblDetalhe.BackColor = System.Drawing.SystemColors.Control
        Me.lblDetalhe.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lblDetalhe.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDetalhe.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDetalhe.Location = New System.Drawing.Point(4, -1)
        Me.lblDetalhe.Name = "lblDetalhe"
        Me.lblDetalhe.Size = New System.Drawing.Size(102, 13)
        Me.lblDetalhe.TabIndex = 19
        Me.lblDetalhe.Text = "Cheque:"
        '
        'lbldsSubDivida
        '
        Me.lbldsSubDivida.BackColor = System.Drawing.SystemColors.Control
        Me.lbldsSubDivida.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lbldsSubDivida.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbldsSubDivida.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbldsSubDivida.Location = New System.Drawing.Point(140, 92)
        Me.lbldsSubDivida.Name = "lbldsSubDivida"
        Me.lbldsSubDivida.Size = New System.Drawing.Size(141, 13)
        Me.lbldsSubDivida.TabIndex = 26
        '
        'mskcdRelatorio
        '
        Me.mskcdRelatorio.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskcdRelatorio.Caption = "Código do Cheque:"
        Me.mskcdRelatorio.ConsiderNullAsZero = False
        Me.mskcdRelatorio.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskcdRelatorio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdRelatorio.HelpButton = True
        Me.mskcdRelatorio.KeyPreview = True
        Me.mskcdRelatorio.Location = New System.Drawing.Point(28, 47)
        Me.mskcdRelatorio.Mask = "#"
        Me.mskcdRelatorio.Name = "mskcdRelatorio"
        Me.mskcdRelatorio.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskcdRelatorio.Size = New System.Drawing.Size(144, 20)
        Me.mskcdRelatorio.TabIndex = 1
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SUButtonBarButton1.AccessKey = "G"
        SUButtonBarButton1.Default = True
        SUButtonBarButton1.Text = "Grava"
        SUButtonBarButton2.AccessKey = "E"
        SUButtonBarButton2.CausesValidation = False
        SUButtonBarButton2.Default = True
        SUButtonBarButton2.Text = "Exclui"
        SUButtonBarButton3.AccessKey = "L"
        SUButtonBarButton3.CausesValidation = False
        SUButtonBarButton3.Default = True
        SUButtonBarButton3.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton3)
        Me.sbbButtonBar.ClosingMessage = False
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(623, 39)
        Me.sbbButtonBar.TabIndex = 0
        '
        'frmParametroCheque
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(623, 382)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.txtnmRelatorio)
        Me.Controls.Add(Me.picPrincipal)
        Me.Controls.Add(Me.mskcdRelatorio)
        Me.HelpContextID = 99530
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(213, 433)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmParametroCheque"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Cheque de Pagamento"
        CType(Me.txtnmRelatorio, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picPrincipal, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picPrincipal.ResumeLayout(False)
        Me.picPrincipal_TabPage0.ResumeLayout(False)
        CType(Me.panPagina1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panPagina1.ResumeLayout(False)
        Me.fraTamanhoCheque.ResumeLayout(False)
        CType(Me.mskNumeroVias, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.msknrLinhaCheque, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.msknrColunaCheque, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.msknrOcorrenciaCheque, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraEspacoEntreEtiqueta.ResumeLayout(False)
        CType(Me.msknrLinhaEntreCheque, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.msknrColunaEntreCheque, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picPrincipal_TabPage1.ResumeLayout(False)
        Me.picPrincipal_TabPage1.PerformLayout()
        CType(Me.picImagemTeclado, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.panPagina2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panPagina2.ResumeLayout(False)
        CType(Me.picBordaGeral, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picBordaGeral.ResumeLayout(False)
        CType(Me.picBordaCheque, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picBordaCheque.ResumeLayout(False)
        CType(Me.picCheque, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picCheque.ResumeLayout(False)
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
    Public lbldsCampo As VBLibrary.VB6ControlArray(Of SUControls.SUSSPanel)
    Public WithEvents txtnmRelatorio As SUControls.SUMask
    Public WithEvents picPrincipal As SUControls.SUTab
    Public WithEvents picPrincipal_TabPage0 As System.Windows.Forms.TabPage
    Public WithEvents panPagina1 As SUControls.SUPictureBox
    Public WithEvents fraTamanhoCheque As SUControls.SUFrame
    Public WithEvents mskNumeroVias As SUControls.SUMask
    Public WithEvents msknrLinhaCheque As SUControls.SUMask
    Public WithEvents msknrColunaCheque As SUControls.SUMask
    Public WithEvents msknrOcorrenciaCheque As SUControls.SUMask
    Public WithEvents fraEspacoEntreEtiqueta As SUControls.SUFrame
    Public WithEvents cboTipoImpressao As SUControls.SUComboBox
    Public WithEvents msknrLinhaEntreCheque As SUControls.SUMask
    Public WithEvents msknrColunaEntreCheque As SUControls.SUMask
    Public WithEvents Label2 As SUControls.SULabel
    Public WithEvents ocxTabAssist1 As SUControls.SUTabAssist
    Public WithEvents picPrincipal_TabPage1 As System.Windows.Forms.TabPage
    Public WithEvents panPagina2 As SUControls.SUPictureBox
    Public WithEvents picBordaGeral As SUControls.SUPictureBox
    Public WithEvents picBordaCheque As SUControls.SUPictureBox
    Public WithEvents picCheque As SUControls.SUPictureBox
    Public WithEvents lbldsCampo_000 As SUControls.SUSSPanel
    Public WithEvents lblnmCampo As SUControls.SUSSPanel
    Public WithEvents picBordaEscalaH As SUControls.SUPictureBox
    Public WithEvents picEscalaH As SUControls.SUPictureBox
    Public WithEvents picBordaEscalaV As SUControls.SUPictureBox
    Public WithEvents picEscalaV As SUControls.SUPictureBox
    Public WithEvents lblDetalhe As SUControls.SULabel
    Public WithEvents lbldsSubDivida As SUControls.SULabel
    Public WithEvents mskcdRelatorio As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Friend WithEvents hsbScroll As HScrollBar
    Friend WithEvents vsbScroll As VScrollBar
    Public WithEvents lblAjudaTeclasTeclado As SUControls.SULabel
    Friend WithEvents picImagemTeclado As PictureBox
End Class
