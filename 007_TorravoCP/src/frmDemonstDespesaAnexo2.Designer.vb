Partial Class frmDemonstDespesaAnexo2
    Inherits SUControls.SUForm

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Public WithEvents fraListar As SUControls.SUFrame
    Public WithEvents chkIntra As SUControls.SUCheckBox
    Public WithEvents Frame3D2 As SUControls.SUFrame
    Public WithEvents mskNrPaginaInicial As SUControls.SUMask
    Public WithEvents Label1 As SUControls.SULabel
    Public WithEvents Frame3D4 As SUControls.SUFrame
    Public WithEvents mskcdUG As SUControls.SUMask
    Public WithEvents fraPeriodo As SUControls.SUFrame
    Public WithEvents mskDtMesInicial As SUControls.SUMask
    Public WithEvents mskDtMesFinal As SUControls.SUMask
    Public WithEvents SpndtMesInicial As VBLibrary.VB6UpDown
    Public WithEvents SpndtMesFinal As VBLibrary.VB6UpDown
    Public WithEvents lblDsMesExtenso As SUControls.SULabel
    Public WithEvents lblMesInicial As SUControls.SULabel
    Public WithEvents lblMesFinal As SUControls.SULabel
    Public WithEvents Frame3D1 As SUControls.SUFrame
    Public WithEvents optOpcaoRelatorio_001 As SUControls.SUOptionButton
    Public WithEvents optOpcaoRelatorio_004 As SUControls.SUOptionButton
    Public WithEvents optOpcaoRelatorio_003 As SUControls.SUOptionButton
    Public WithEvents optOpcaoRelatorio_002 As SUControls.SUOptionButton
    Public WithEvents optOpcaoRelatorio_000 As SUControls.SUOptionButton
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDemonstDespesaAnexo2))
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.fraListar = New SUControls.SUFrame()
        Me.chkIntra = New SUControls.SUCheckBox()
        Me.Frame3D2 = New SUControls.SUFrame()
        Me.mskNrPaginaInicial = New SUControls.SUMask()
        Me.Label1 = New SUControls.SULabel()
        Me.Frame3D4 = New SUControls.SUFrame()
        Me.mskcdUG = New SUControls.SUMask()
        Me.fraPeriodo = New SUControls.SUFrame()
        Me.mskDtMesInicial = New SUControls.SUMask()
        Me.mskDtMesFinal = New SUControls.SUMask()
        Me.SpndtMesInicial = New VBLibrary.VB6UpDown()
        Me.SpndtMesFinal = New VBLibrary.VB6UpDown()
        Me.lblDsMesExtenso = New SUControls.SULabel()
        Me.lblMesInicial = New SUControls.SULabel()
        Me.lblMesFinal = New SUControls.SULabel()
        Me.Frame3D1 = New SUControls.SUFrame()
        Me.optOpcaoRelatorio_001 = New SUControls.SUOptionButton()
        Me.optOpcaoRelatorio_004 = New SUControls.SUOptionButton()
        Me.optOpcaoRelatorio_003 = New SUControls.SUOptionButton()
        Me.optOpcaoRelatorio_002 = New SUControls.SUOptionButton()
        Me.optOpcaoRelatorio_000 = New SUControls.SUOptionButton()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.fraListar.SuspendLayout()
        Me.Frame3D2.SuspendLayout()
        CType(Me.mskNrPaginaInicial, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame3D4.SuspendLayout()
        CType(Me.mskcdUG, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraPeriodo.SuspendLayout()
        CType(Me.mskDtMesInicial, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtMesFinal, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SpndtMesInicial, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SpndtMesFinal, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame3D1.SuspendLayout()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'fraListar
        '
        Me.fraListar.BackColor = System.Drawing.SystemColors.Control
        Me.fraListar.Controls.Add(Me.chkIntra)
        Me.fraListar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraListar.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraListar.Location = New System.Drawing.Point(8, 284)
        Me.fraListar.Name = "fraListar"
        Me.fraListar.Size = New System.Drawing.Size(389, 45)
        Me.fraListar.TabIndex = 10
        Me.fraListar.TabStop = False
        Me.fraListar.Text = "Listar"
        '
        'chkIntra
        '
        Me.chkIntra.BackColor = System.Drawing.SystemColors.Control
        Me.chkIntra.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkIntra.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkIntra.Location = New System.Drawing.Point(28, 20)
        Me.chkIntra.Name = "chkIntra"
        Me.chkIntra.Size = New System.Drawing.Size(247, 18)
        Me.chkIntra.TabIndex = 10
        Me.chkIntra.Text = "Des&pesas Intra-orçamentárias"
        Me.chkIntra.UseVisualStyleBackColor = False
        '
        'Frame3D2
        '
        Me.Frame3D2.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3D2.Controls.Add(Me.mskNrPaginaInicial)
        Me.Frame3D2.Controls.Add(Me.Label1)
        Me.Frame3D2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3D2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3D2.Location = New System.Drawing.Point(8, 232)
        Me.Frame3D2.Name = "Frame3D2"
        Me.Frame3D2.Size = New System.Drawing.Size(393, 45)
        Me.Frame3D2.TabIndex = 8
        Me.Frame3D2.TabStop = False
        Me.Frame3D2.Text = "Número da Página"
        '
        'mskNrPaginaInicial
        '
        Me.mskNrPaginaInicial.Alignment = SUControls.SUMaskAlignment.Leading
        Me.mskNrPaginaInicial.ConsiderNullAsZero = False
        Me.mskNrPaginaInicial.DataType = SUControls.SUMaskDataType.NumericAndLetters
        Me.mskNrPaginaInicial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskNrPaginaInicial.KeyPreview = True
        Me.mskNrPaginaInicial.Location = New System.Drawing.Point(136, 20)
        Me.mskNrPaginaInicial.Mask = "######"
        Me.mskNrPaginaInicial.Name = "mskNrPaginaInicial"
        Me.mskNrPaginaInicial.Required = True
        Me.mskNrPaginaInicial.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskNrPaginaInicial.Size = New System.Drawing.Size(53, 20)
        Me.mskNrPaginaInicial.TabIndex = 9
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(64, 23)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(69, 13)
        Me.Label1.TabIndex = 11
        Me.Label1.Text = "Inicial:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Frame3D4
        '
        Me.Frame3D4.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3D4.Controls.Add(Me.mskcdUG)
        Me.Frame3D4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3D4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3D4.Location = New System.Drawing.Point(8, 172)
        Me.Frame3D4.Name = "Frame3D4"
        Me.Frame3D4.Size = New System.Drawing.Size(393, 53)
        Me.Frame3D4.TabIndex = 7
        Me.Frame3D4.TabStop = False
        Me.Frame3D4.Text = "Unidade Gestora"
        '
        'mskcdUG
        '
        Me.mskcdUG.Alignment = SUControls.SUMaskAlignment.Leading
        Me.mskcdUG.Caption = "Código:"
        Me.mskcdUG.ConsiderNullAsZero = False
        Me.mskcdUG.DataType = SUControls.SUMaskDataType.NumericAndLetters
        Me.mskcdUG.DescriptionLength = 25
        Me.mskcdUG.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdUG.HelpButton = True
        Me.mskcdUG.KeyPreview = True
        Me.mskcdUG.Location = New System.Drawing.Point(8, 24)
        Me.mskcdUG.Mask = "0000"
        Me.mskcdUG.Name = "mskcdUG"
        Me.mskcdUG.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskcdUG.Size = New System.Drawing.Size(379, 20)
        Me.mskcdUG.TabIndex = 7
        '
        'fraPeriodo
        '
        Me.fraPeriodo.BackColor = System.Drawing.SystemColors.Control
        Me.fraPeriodo.Controls.Add(Me.mskDtMesInicial)
        Me.fraPeriodo.Controls.Add(Me.mskDtMesFinal)
        Me.fraPeriodo.Controls.Add(Me.SpndtMesInicial)
        Me.fraPeriodo.Controls.Add(Me.SpndtMesFinal)
        Me.fraPeriodo.Controls.Add(Me.lblDsMesExtenso)
        Me.fraPeriodo.Controls.Add(Me.lblMesInicial)
        Me.fraPeriodo.Controls.Add(Me.lblMesFinal)
        Me.fraPeriodo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraPeriodo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraPeriodo.Location = New System.Drawing.Point(168, 47)
        Me.fraPeriodo.Name = "fraPeriodo"
        Me.fraPeriodo.Size = New System.Drawing.Size(233, 69)
        Me.fraPeriodo.TabIndex = 5
        Me.fraPeriodo.TabStop = False
        Me.fraPeriodo.Text = "Período"
        '
        'mskDtMesInicial
        '
        Me.mskDtMesInicial.Alignment = SUControls.SUMaskAlignment.Leading
        Me.mskDtMesInicial.ConsiderNullAsZero = False
        Me.mskDtMesInicial.DataType = SUControls.SUMaskDataType.NumericAndLetters
        Me.mskDtMesInicial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtMesInicial.KeyPreview = True
        Me.mskDtMesInicial.Location = New System.Drawing.Point(64, 20)
        Me.mskDtMesInicial.Mask = "##"
        Me.mskDtMesInicial.Name = "mskDtMesInicial"
        Me.mskDtMesInicial.Required = True
        Me.mskDtMesInicial.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskDtMesInicial.Size = New System.Drawing.Size(21, 20)
        Me.mskDtMesInicial.TabIndex = 5
        '
        'mskDtMesFinal
        '
        Me.mskDtMesFinal.Alignment = SUControls.SUMaskAlignment.Leading
        Me.mskDtMesFinal.ConsiderNullAsZero = False
        Me.mskDtMesFinal.DataType = SUControls.SUMaskDataType.NumericAndLetters
        Me.mskDtMesFinal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtMesFinal.KeyPreview = True
        Me.mskDtMesFinal.Location = New System.Drawing.Point(64, 44)
        Me.mskDtMesFinal.Mask = "##"
        Me.mskDtMesFinal.Name = "mskDtMesFinal"
        Me.mskDtMesFinal.Required = True
        Me.mskDtMesFinal.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskDtMesFinal.Size = New System.Drawing.Size(21, 20)
        Me.mskDtMesFinal.TabIndex = 6
        '
        'SpndtMesInicial
        '
        Me.SpndtMesInicial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SpndtMesInicial.Location = New System.Drawing.Point(84, 20)
        Me.SpndtMesInicial.Name = "SpndtMesInicial"
        Me.SpndtMesInicial.Size = New System.Drawing.Size(13, 19)
        Me.SpndtMesInicial.TabIndex = 12
        Me.SpndtMesInicial.TabStop = False
        '
        'SpndtMesFinal
        '
        Me.SpndtMesFinal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SpndtMesFinal.Location = New System.Drawing.Point(84, 44)
        Me.SpndtMesFinal.Name = "SpndtMesFinal"
        Me.SpndtMesFinal.Size = New System.Drawing.Size(13, 19)
        Me.SpndtMesFinal.TabIndex = 13
        Me.SpndtMesFinal.TabStop = False
        '
        'lblDsMesExtenso
        '
        Me.lblDsMesExtenso.BackColor = System.Drawing.SystemColors.Control
        Me.lblDsMesExtenso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDsMesExtenso.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDsMesExtenso.Location = New System.Drawing.Point(104, 44)
        Me.lblDsMesExtenso.Name = "lblDsMesExtenso"
        Me.lblDsMesExtenso.Size = New System.Drawing.Size(121, 13)
        Me.lblDsMesExtenso.TabIndex = 14
        '
        'lblMesInicial
        '
        Me.lblMesInicial.BackColor = System.Drawing.SystemColors.Control
        Me.lblMesInicial.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.lblMesInicial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMesInicial.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblMesInicial.Location = New System.Drawing.Point(4, 23)
        Me.lblMesInicial.Name = "lblMesInicial"
        Me.lblMesInicial.Size = New System.Drawing.Size(61, 13)
        Me.lblMesInicial.TabIndex = 15
        Me.lblMesInicial.Text = "Mês Inicial:"
        Me.lblMesInicial.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblMesFinal
        '
        Me.lblMesFinal.BackColor = System.Drawing.SystemColors.Control
        Me.lblMesFinal.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.lblMesFinal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMesFinal.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblMesFinal.Location = New System.Drawing.Point(8, 47)
        Me.lblMesFinal.Name = "lblMesFinal"
        Me.lblMesFinal.Size = New System.Drawing.Size(57, 13)
        Me.lblMesFinal.TabIndex = 16
        Me.lblMesFinal.Text = "Mês Final:"
        Me.lblMesFinal.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Frame3D1
        '
        Me.Frame3D1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3D1.Controls.Add(Me.optOpcaoRelatorio_001)
        Me.Frame3D1.Controls.Add(Me.optOpcaoRelatorio_004)
        Me.Frame3D1.Controls.Add(Me.optOpcaoRelatorio_003)
        Me.Frame3D1.Controls.Add(Me.optOpcaoRelatorio_002)
        Me.Frame3D1.Controls.Add(Me.optOpcaoRelatorio_000)
        Me.Frame3D1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3D1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3D1.Location = New System.Drawing.Point(8, 48)
        Me.Frame3D1.Name = "Frame3D1"
        Me.Frame3D1.Size = New System.Drawing.Size(153, 117)
        Me.Frame3D1.TabIndex = 0
        Me.Frame3D1.TabStop = False
        Me.Frame3D1.Text = "Opção"
        '
        'optOpcaoRelatorio_001
        '
        Me.optOpcaoRelatorio_001.BackColor = System.Drawing.SystemColors.Control
        Me.optOpcaoRelatorio_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optOpcaoRelatorio_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optOpcaoRelatorio_001.Location = New System.Drawing.Point(16, 36)
        Me.optOpcaoRelatorio_001.Name = "optOpcaoRelatorio_001"
        Me.optOpcaoRelatorio_001.Size = New System.Drawing.Size(129, 18)
        Me.optOpcaoRelatorio_001.TabIndex = 1
        Me.optOpcaoRelatorio_001.TabStop = True
        Me.optOpcaoRelatorio_001.Text = "Orçamento A&tualizado"
        Me.optOpcaoRelatorio_001.UseVisualStyleBackColor = False
        '
        'optOpcaoRelatorio_004
        '
        Me.optOpcaoRelatorio_004.BackColor = System.Drawing.SystemColors.Control
        Me.optOpcaoRelatorio_004.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optOpcaoRelatorio_004.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optOpcaoRelatorio_004.Location = New System.Drawing.Point(16, 96)
        Me.optOpcaoRelatorio_004.Name = "optOpcaoRelatorio_004"
        Me.optOpcaoRelatorio_004.Size = New System.Drawing.Size(92, 18)
        Me.optOpcaoRelatorio_004.TabIndex = 4
        Me.optOpcaoRelatorio_004.TabStop = True
        Me.optOpcaoRelatorio_004.Text = "&Saldos"
        Me.optOpcaoRelatorio_004.UseVisualStyleBackColor = False
        '
        'optOpcaoRelatorio_003
        '
        Me.optOpcaoRelatorio_003.BackColor = System.Drawing.SystemColors.Control
        Me.optOpcaoRelatorio_003.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optOpcaoRelatorio_003.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optOpcaoRelatorio_003.Location = New System.Drawing.Point(16, 76)
        Me.optOpcaoRelatorio_003.Name = "optOpcaoRelatorio_003"
        Me.optOpcaoRelatorio_003.Size = New System.Drawing.Size(108, 18)
        Me.optOpcaoRelatorio_003.TabIndex = 3
        Me.optOpcaoRelatorio_003.TabStop = True
        Me.optOpcaoRelatorio_003.Text = "&Despesa Paga"
        Me.optOpcaoRelatorio_003.UseVisualStyleBackColor = False
        '
        'optOpcaoRelatorio_002
        '
        Me.optOpcaoRelatorio_002.BackColor = System.Drawing.SystemColors.Control
        Me.optOpcaoRelatorio_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optOpcaoRelatorio_002.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optOpcaoRelatorio_002.Location = New System.Drawing.Point(16, 56)
        Me.optOpcaoRelatorio_002.Name = "optOpcaoRelatorio_002"
        Me.optOpcaoRelatorio_002.Size = New System.Drawing.Size(90, 18)
        Me.optOpcaoRelatorio_002.TabIndex = 2
        Me.optOpcaoRelatorio_002.TabStop = True
        Me.optOpcaoRelatorio_002.Text = "&Balanço"
        Me.optOpcaoRelatorio_002.UseVisualStyleBackColor = False
        '
        'optOpcaoRelatorio_000
        '
        Me.optOpcaoRelatorio_000.BackColor = System.Drawing.SystemColors.Control
        Me.optOpcaoRelatorio_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optOpcaoRelatorio_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optOpcaoRelatorio_000.Location = New System.Drawing.Point(16, 16)
        Me.optOpcaoRelatorio_000.Name = "optOpcaoRelatorio_000"
        Me.optOpcaoRelatorio_000.Size = New System.Drawing.Size(90, 18)
        Me.optOpcaoRelatorio_000.TabIndex = 0
        Me.optOpcaoRelatorio_000.TabStop = True
        Me.optOpcaoRelatorio_000.Text = "&Orçamento"
        Me.optOpcaoRelatorio_000.UseVisualStyleBackColor = False
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton1.AccessKey = "I"
        SuButtonBarButton1.Default = True
        SuButtonBarButton1.Text = "Imprime"
        SuButtonBarButton2.AccessKey = "C"
        SuButtonBarButton2.Picture = CType(resources.GetObject("SuButtonBarButton2.Picture"), System.Drawing.Image)
        SuButtonBarButton2.Text = "Configura"
        SuButtonBarButton3.AccessKey = "L"
        SuButtonBarButton3.CausesValidation = False
        SuButtonBarButton3.Default = True
        SuButtonBarButton3.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton3)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(409, 39)
        Me.sbbButtonBar.TabIndex = 20
        '
        'frmDemonstDespesaAnexo2
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(409, 337)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.fraListar)
        Me.Controls.Add(Me.Frame3D2)
        Me.Controls.Add(Me.Frame3D4)
        Me.Controls.Add(Me.fraPeriodo)
        Me.Controls.Add(Me.Frame3D1)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(380, 142)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmDemonstDespesaAnexo2"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Anexo 2 - Demonstração da Despesa"
        Me.fraListar.ResumeLayout(False)
        Me.Frame3D2.ResumeLayout(False)
        CType(Me.mskNrPaginaInicial, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame3D4.ResumeLayout(False)
        CType(Me.mskcdUG, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraPeriodo.ResumeLayout(False)
        CType(Me.mskDtMesInicial, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtMesFinal, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SpndtMesInicial, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SpndtMesFinal, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame3D1.ResumeLayout(False)
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
