<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmConsultaRazaoContrato
    Inherits SUControls.SUForm

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        Frame3D1 = New VBLibrary.VB6ControlArray(Of SUControls.SUFrame)(New SUControls.SUFrame() {Frame3D1_000, Frame3D1_001})
        Label = New VBLibrary.VB6ControlArray(Of SUControls.SULabel)(New SUControls.SULabel() {Label_002, Label_001, Label_000})
        lblTtInscritosProcessados = New VBLibrary.VB6ControlArray(Of SUControls.SULabel)(New SUControls.SULabel() {lblTtInscritosProcessados_000})
        MyBase.ObjectIsInitializing = False
    End Sub

    'Descrição Resumida: Libera os recursos usados pelo formulário.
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

    'Descrição Resumida: Obrigatório para o Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Public Frame3D1 As VBLibrary.VB6ControlArray(Of SUControls.SUFrame)
    Public Label As VBLibrary.VB6ControlArray(Of SUControls.SULabel)
    Public lblTtInscritosProcessados As VBLibrary.VB6ControlArray(Of SUControls.SULabel)

    Public WithEvents Frame3D1_000 As SUControls.SUFrame
    Public WithEvents spnAnoContrato As VBLibrary.VB6UpDown
    Public WithEvents mskDtAnoContrato As SUControls.SUMask
    Public WithEvents txtNrContrato As SUControls.SUMask
    Public WithEvents txtNrContratoSuperior As SUControls.SUMask
    Public WithEvents mskcdUG As SUControls.SUMask
    Public WithEvents lbldsUnidadeGestora As SUControls.SULabel
    Public WithEvents SSTab1 As SUControls.SUSSTab
    Public WithEvents SSTab1_TabPage0 As System.Windows.Forms.TabPage
    Public WithEvents pnlTermoAditivo As SUControls.SUPictureBox
    Public WithEvents Label_002 As SUControls.SULabel
    Public WithEvents lblDtTerminoTermo As SUControls.SULabel
    Public WithEvents lbldtAssinaturaTermo As SUControls.SULabel
    Public WithEvents Label4 As SUControls.SULabel
    Public WithEvents lblDsTermoAditivo As SUControls.SULabel
    Public WithEvents Label1 As SUControls.SULabel
    Public WithEvents Label_001 As SUControls.SULabel
    Public WithEvents lblDtTermino As SUControls.SULabel
    Public WithEvents Label_000 As SUControls.SULabel
    Public WithEvents lblvlGarantia As SUControls.SULabel
    Public WithEvents lblnroConvenio As SUControls.SULabel
    Public WithEvents lblAnoProcesso As SUControls.SULabel
    Public WithEvents lblmskDepartamento As SUControls.SULabel
    Public WithEvents lbldtVigencia As SUControls.SULabel
    Public WithEvents lblvlContrato As SUControls.SULabel
    Public WithEvents Label3 As SUControls.SULabel
    Public WithEvents lblNmCredor As SUControls.SULabel
    Public WithEvents Label14 As SUControls.SULabel
    Public WithEvents Label8 As SUControls.SULabel
    Public WithEvents lblData As SUControls.SULabel
    Public WithEvents lbldtAssinatura As SUControls.SULabel
    Public WithEvents lblConcessao As SUControls.SULabel
    Public WithEvents lbldtRescisao As SUControls.SULabel
    Public WithEvents lblFonteRecurso As SUControls.SULabel
    Public WithEvents lbldsObjeto As SUControls.SULabel
    Public WithEvents lblNrProcesso As SUControls.SULabel
    Public WithEvents lblDsTipoContratacao As SUControls.SULabel
    Public WithEvents lblOrgao As SUControls.SULabel
    Public WithEvents lblNroProcesso As SUControls.SULabel
    Public WithEvents SSTab1_TabPage1 As System.Windows.Forms.TabPage
    Public WithEvents trgContrato As SUControls.SUGrid
    Public WithEvents fraValores As SUControls.SUFrame
    Public WithEvents lblVlSaldoAtual As SUControls.SULabel
    Public WithEvents lblLiquidado As SUControls.SULabel
    Public WithEvents lblVlDebitos As SUControls.SULabel
    Public WithEvents lblAnulado As SUControls.SULabel
    Public WithEvents lblVlSaldoAnterior As SUControls.SULabel
    Public WithEvents Label12 As SUControls.SULabel
    Public WithEvents lblTtInscritosProcessados_000 As SUControls.SULabel
    Public WithEvents lblvlCreditos As SUControls.SULabel
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents Frame3D1_001 As SUControls.SUFrame
    Public WithEvents mskdtFinal As SUControls.SUMask
    Public WithEvents mskdtInicial As SUControls.SUMask

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SuGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SuGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridVListItem1 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn4 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn5 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn6 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn7 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn8 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn9 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn10 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.Frame3D1_000 = New SUControls.SUFrame()
        Me.spnAnoContrato = New VBLibrary.VB6UpDown()
        Me.mskDtAnoContrato = New SUControls.SUMask()
        Me.txtNrContrato = New SUControls.SUMask()
        Me.txtNrContratoSuperior = New SUControls.SUMask()
        Me.mskcdUG = New SUControls.SUMask()
        Me.lbldsUnidadeGestora = New SUControls.SULabel()
        Me.SSTab1 = New SUControls.SUSSTab()
        Me.SSTab1_TabPage0 = New System.Windows.Forms.TabPage()
        Me.pnlTermoAditivo = New SUControls.SUPictureBox()
        Me.Label_002 = New SUControls.SULabel()
        Me.lblDtTerminoTermo = New SUControls.SULabel()
        Me.lbldtAssinaturaTermo = New SUControls.SULabel()
        Me.Label4 = New SUControls.SULabel()
        Me.lblDsTermoAditivo = New SUControls.SULabel()
        Me.Label1 = New SUControls.SULabel()
        Me.Label_001 = New SUControls.SULabel()
        Me.lblDtTermino = New SUControls.SULabel()
        Me.Label_000 = New SUControls.SULabel()
        Me.lblvlGarantia = New SUControls.SULabel()
        Me.lblnroConvenio = New SUControls.SULabel()
        Me.lblAnoProcesso = New SUControls.SULabel()
        Me.lblmskDepartamento = New SUControls.SULabel()
        Me.lbldtVigencia = New SUControls.SULabel()
        Me.lblvlContrato = New SUControls.SULabel()
        Me.Label3 = New SUControls.SULabel()
        Me.lblNmCredor = New SUControls.SULabel()
        Me.Label14 = New SUControls.SULabel()
        Me.Label8 = New SUControls.SULabel()
        Me.lblData = New SUControls.SULabel()
        Me.lbldtAssinatura = New SUControls.SULabel()
        Me.lblConcessao = New SUControls.SULabel()
        Me.lbldtRescisao = New SUControls.SULabel()
        Me.lblFonteRecurso = New SUControls.SULabel()
        Me.lbldsObjeto = New SUControls.SULabel()
        Me.lblNrProcesso = New SUControls.SULabel()
        Me.lblDsTipoContratacao = New SUControls.SULabel()
        Me.lblOrgao = New SUControls.SULabel()
        Me.lblNroProcesso = New SUControls.SULabel()
        Me.SSTab1_TabPage1 = New System.Windows.Forms.TabPage()
        Me.trgContrato = New SUControls.SUGrid()
        Me.fraValores = New SUControls.SUFrame()
        Me.lblVlSaldoAtual = New SUControls.SULabel()
        Me.lblLiquidado = New SUControls.SULabel()
        Me.lblVlDebitos = New SUControls.SULabel()
        Me.lblAnulado = New SUControls.SULabel()
        Me.lblVlSaldoAnterior = New SUControls.SULabel()
        Me.Label12 = New SUControls.SULabel()
        Me.lblTtInscritosProcessados_000 = New SUControls.SULabel()
        Me.lblvlCreditos = New SUControls.SULabel()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.Frame3D1_001 = New SUControls.SUFrame()
        Me.mskdtFinal = New SUControls.SUMask()
        Me.mskdtInicial = New SUControls.SUMask()
        Me.Frame3D1_000.SuspendLayout()
        CType(Me.spnAnoContrato, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtAnoContrato, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNrContrato, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNrContratoSuperior, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdUG, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SSTab1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SSTab1.SuspendLayout()
        Me.SSTab1_TabPage0.SuspendLayout()
        CType(Me.pnlTermoAditivo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlTermoAditivo.SuspendLayout()
        Me.SSTab1_TabPage1.SuspendLayout()
        CType(Me.trgContrato, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraValores.SuspendLayout()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame3D1_001.SuspendLayout()
        CType(Me.mskdtFinal, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdtInicial, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Frame3D1_000
        '
        Me.Frame3D1_000.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3D1_000.Controls.Add(Me.spnAnoContrato)
        Me.Frame3D1_000.Controls.Add(Me.mskDtAnoContrato)
        Me.Frame3D1_000.Controls.Add(Me.txtNrContrato)
        Me.Frame3D1_000.Controls.Add(Me.txtNrContratoSuperior)
        Me.Frame3D1_000.Controls.Add(Me.mskcdUG)
        Me.Frame3D1_000.Controls.Add(Me.lbldsUnidadeGestora)
        Me.Frame3D1_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3D1_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3D1_000.Location = New System.Drawing.Point(8, 37)
        Me.Frame3D1_000.Name = "Frame3D1_000"
        Me.Frame3D1_000.Size = New System.Drawing.Size(761, 73)
        Me.Frame3D1_000.TabIndex = 0
        Me.Frame3D1_000.TabStop = False
        Me.Frame3D1_000.Text = "Contrato"
        '
        'spnAnoContrato
        '
        Me.spnAnoContrato.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.spnAnoContrato.Location = New System.Drawing.Point(138, 44)
        Me.spnAnoContrato.Name = "spnAnoContrato"
        Me.spnAnoContrato.Size = New System.Drawing.Size(13, 19)
        Me.spnAnoContrato.TabIndex = 39
        Me.spnAnoContrato.TabStop = False
        '
        'mskDtAnoContrato
        '
        Me.mskDtAnoContrato.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskDtAnoContrato.Caption = "Ano:"
        Me.mskDtAnoContrato.ConsiderNullAsZero = False
        Me.mskDtAnoContrato.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskDtAnoContrato.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtAnoContrato.KeyPreview = True
        Me.mskDtAnoContrato.Location = New System.Drawing.Point(68, 44)
        Me.mskDtAnoContrato.Mask = "####"
        Me.mskDtAnoContrato.Name = "mskDtAnoContrato"
        Me.mskDtAnoContrato.Scrollbars = SUControls.SUMaskScrollbars.Automatic
        Me.mskDtAnoContrato.Size = New System.Drawing.Size(69, 20)
        Me.mskDtAnoContrato.TabIndex = 1
        '
        'txtNrContrato
        '
        Me.txtNrContrato.Caption = "Nº Contrato:"
        Me.txtNrContrato.ConsiderNullAsZero = False
        Me.txtNrContrato.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNrContrato.HelpButton = True
        Me.txtNrContrato.KeyPreview = True
        Me.txtNrContrato.Location = New System.Drawing.Point(196, 44)
        Me.txtNrContrato.MaxLength = 12
        Me.txtNrContrato.Name = "txtNrContrato"
        Me.txtNrContrato.Size = New System.Drawing.Size(229, 20)
        Me.txtNrContrato.StringCase = SUControls.SUMaskStringCase.UpperCase
        Me.txtNrContrato.TabIndex = 2
        '
        'txtNrContratoSuperior
        '
        Me.txtNrContratoSuperior.Alignment = SUControls.SUMaskAlignment.Right
        Me.txtNrContratoSuperior.Caption = "Termo Aditivo Nº:"
        Me.txtNrContratoSuperior.ConsiderNullAsZero = False
        Me.txtNrContratoSuperior.DataType = SUControls.SUMaskDataType.Numeric
        Me.txtNrContratoSuperior.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNrContratoSuperior.HelpButton = True
        Me.txtNrContratoSuperior.KeyPreview = True
        Me.txtNrContratoSuperior.Location = New System.Drawing.Point(476, 44)
        Me.txtNrContratoSuperior.Mask = "############"
        Me.txtNrContratoSuperior.Name = "txtNrContratoSuperior"
        Me.txtNrContratoSuperior.Size = New System.Drawing.Size(249, 20)
        Me.txtNrContratoSuperior.TabIndex = 3
        '
        'mskcdUG
        '
        Me.mskcdUG.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskcdUG.Caption = "Unidade Gestora:"
        Me.mskcdUG.ConsiderNullAsZero = False
        Me.mskcdUG.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskcdUG.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdUG.HelpButton = True
        Me.mskcdUG.KeyPreview = True
        Me.mskcdUG.Location = New System.Drawing.Point(8, 20)
        Me.mskcdUG.Mask = "0000"
        Me.mskcdUG.Name = "mskcdUG"
        Me.mskcdUG.Scrollbars = SUControls.SUMaskScrollbars.Automatic
        Me.mskcdUG.Size = New System.Drawing.Size(148, 20)
        Me.mskcdUG.TabIndex = 0
        '
        'lbldsUnidadeGestora
        '
        Me.lbldsUnidadeGestora.BackColor = System.Drawing.SystemColors.Control
        Me.lbldsUnidadeGestora.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbldsUnidadeGestora.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbldsUnidadeGestora.Location = New System.Drawing.Point(160, 20)
        Me.lbldsUnidadeGestora.Name = "lbldsUnidadeGestora"
        Me.lbldsUnidadeGestora.Size = New System.Drawing.Size(573, 13)
        Me.lbldsUnidadeGestora.TabIndex = 40
        '
        'SSTab1
        '
        Me.SSTab1.Controls.Add(Me.SSTab1_TabPage0)
        Me.SSTab1.Controls.Add(Me.SSTab1_TabPage1)
        Me.SSTab1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SSTab1.ItemSize = New System.Drawing.Size(62, 20)
        Me.SSTab1.Location = New System.Drawing.Point(4, 164)
        Me.SSTab1.Multiline = True
        Me.SSTab1.Name = "SSTab1"
        Me.SSTab1.SelectedIndex = 0
        Me.SSTab1.ShowToolTips = True
        Me.SSTab1.Size = New System.Drawing.Size(769, 377)
        Me.SSTab1.SizeMode = System.Windows.Forms.TabSizeMode.FillToRight
        Me.SSTab1.Tab = CType(0, Short)
        Me.SSTab1.TabCaptionAlignment = System.Drawing.StringAlignment.Center
        Me.SSTab1.TabIndex = 6
        Me.SSTab1.TabMaxWidth = 0.0!
        Me.SSTab1.TabStop = False
        '
        'SSTab1_TabPage0
        '
        Me.SSTab1_TabPage0.BackColor = System.Drawing.SystemColors.Control
        Me.SSTab1_TabPage0.Controls.Add(Me.pnlTermoAditivo)
        Me.SSTab1_TabPage0.Controls.Add(Me.lblDtTermino)
        Me.SSTab1_TabPage0.Controls.Add(Me.Label_000)
        Me.SSTab1_TabPage0.Controls.Add(Me.lblvlGarantia)
        Me.SSTab1_TabPage0.Controls.Add(Me.lblnroConvenio)
        Me.SSTab1_TabPage0.Controls.Add(Me.lblAnoProcesso)
        Me.SSTab1_TabPage0.Controls.Add(Me.lblmskDepartamento)
        Me.SSTab1_TabPage0.Controls.Add(Me.lbldtVigencia)
        Me.SSTab1_TabPage0.Controls.Add(Me.lblvlContrato)
        Me.SSTab1_TabPage0.Controls.Add(Me.Label3)
        Me.SSTab1_TabPage0.Controls.Add(Me.lblNmCredor)
        Me.SSTab1_TabPage0.Controls.Add(Me.Label14)
        Me.SSTab1_TabPage0.Controls.Add(Me.Label8)
        Me.SSTab1_TabPage0.Controls.Add(Me.lblData)
        Me.SSTab1_TabPage0.Controls.Add(Me.lbldtAssinatura)
        Me.SSTab1_TabPage0.Controls.Add(Me.lblConcessao)
        Me.SSTab1_TabPage0.Controls.Add(Me.lbldtRescisao)
        Me.SSTab1_TabPage0.Controls.Add(Me.lblFonteRecurso)
        Me.SSTab1_TabPage0.Controls.Add(Me.lbldsObjeto)
        Me.SSTab1_TabPage0.Controls.Add(Me.lblNrProcesso)
        Me.SSTab1_TabPage0.Controls.Add(Me.lblDsTipoContratacao)
        Me.SSTab1_TabPage0.Controls.Add(Me.lblOrgao)
        Me.SSTab1_TabPage0.Controls.Add(Me.lblNroProcesso)
        Me.SSTab1_TabPage0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SSTab1_TabPage0.Location = New System.Drawing.Point(4, 24)
        Me.SSTab1_TabPage0.Name = "SSTab1_TabPage0"
        Me.SSTab1_TabPage0.Size = New System.Drawing.Size(761, 349)
        Me.SSTab1_TabPage0.TabIndex = 0
        Me.SSTab1_TabPage0.Text = "Dados Cadastrais"
        '
        'pnlTermoAditivo
        '
        Me.pnlTermoAditivo.BackColor = System.Drawing.Color.FromArgb(240, 240, 240)
        Me.pnlTermoAditivo.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbBSNone
        Me.pnlTermoAditivo.Controls.Add(Me.Label_002)
        Me.pnlTermoAditivo.Controls.Add(Me.lblDtTerminoTermo)
        Me.pnlTermoAditivo.Controls.Add(Me.lbldtAssinaturaTermo)
        Me.pnlTermoAditivo.Controls.Add(Me.Label4)
        Me.pnlTermoAditivo.Controls.Add(Me.lblDsTermoAditivo)
        Me.pnlTermoAditivo.Controls.Add(Me.Label1)
        Me.pnlTermoAditivo.Controls.Add(Me.Label_001)
        Me.pnlTermoAditivo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnlTermoAditivo.ForeColor = System.Drawing.SystemColors.Control
        Me.pnlTermoAditivo.Location = New System.Drawing.Point(12, 256)
        Me.pnlTermoAditivo.Name = "pnlTermoAditivo"
        Me.pnlTermoAditivo.Size = New System.Drawing.Size(745, 89)
        Me.pnlTermoAditivo.TabIndex = 44
        Me.pnlTermoAditivo.Visible = False
        '
        'Label_002
        '
        Me.Label_002.BackColor = System.Drawing.SystemColors.Control
        Me.Label_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_002.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label_002.Location = New System.Drawing.Point(356, 68)
        Me.Label_002.Name = "Label_002"
        Me.Label_002.Size = New System.Drawing.Size(89, 13)
        Me.Label_002.TabIndex = 51
        Me.Label_002.Text = "Data de Término:"
        '
        'lblDtTerminoTermo
        '
        Me.lblDtTerminoTermo.BackColor = System.Drawing.Color.FromArgb(255, 255, 192)
        Me.lblDtTerminoTermo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDtTerminoTermo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDtTerminoTermo.Location = New System.Drawing.Point(446, 68)
        Me.lblDtTerminoTermo.Name = "lblDtTerminoTermo"
        Me.lblDtTerminoTermo.Size = New System.Drawing.Size(81, 13)
        Me.lblDtTerminoTermo.TabIndex = 50
        '
        'lbldtAssinaturaTermo
        '
        Me.lbldtAssinaturaTermo.BackColor = System.Drawing.Color.FromArgb(255, 255, 192)
        Me.lbldtAssinaturaTermo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbldtAssinaturaTermo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbldtAssinaturaTermo.Location = New System.Drawing.Point(116, 68)
        Me.lbldtAssinaturaTermo.Name = "lbldtAssinaturaTermo"
        Me.lbldtAssinaturaTermo.Size = New System.Drawing.Size(81, 13)
        Me.lbldtAssinaturaTermo.TabIndex = 49
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.SystemColors.Control
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(14, 68)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(100, 13)
        Me.Label4.TabIndex = 48
        Me.Label4.Text = "Data da Assinatura:"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblDsTermoAditivo
        '
        Me.lblDsTermoAditivo.BackColor = System.Drawing.Color.FromArgb(255, 255, 192)
        Me.lblDsTermoAditivo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDsTermoAditivo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDsTermoAditivo.Location = New System.Drawing.Point(116, 20)
        Me.lblDsTermoAditivo.Name = "lblDsTermoAditivo"
        Me.lblDsTermoAditivo.Size = New System.Drawing.Size(622, 41)
        Me.lblDsTermoAditivo.TabIndex = 47
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(55, 20)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(60, 13)
        Me.Label1.TabIndex = 46
        Me.Label1.Text = "Descrição:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label_001
        '
        Me.Label_001.BackColor = System.Drawing.SystemColors.Control
        Me.Label_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label_001.Location = New System.Drawing.Point(296, 4)
        Me.Label_001.Name = "Label_001"
        Me.Label_001.Size = New System.Drawing.Size(133, 13)
        Me.Label_001.TabIndex = 45
        Me.Label_001.Text = "Termo Aditivo do Contrato"
        '
        'lblDtTermino
        '
        Me.lblDtTermino.BackColor = System.Drawing.Color.FromArgb(255, 255, 192)
        Me.lblDtTermino.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDtTermino.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDtTermino.Location = New System.Drawing.Point(127, 236)
        Me.lblDtTermino.Name = "lblDtTermino"
        Me.lblDtTermino.Size = New System.Drawing.Size(81, 13)
        Me.lblDtTermino.TabIndex = 43
        '
        'Label_000
        '
        Me.Label_000.BackColor = System.Drawing.SystemColors.Control
        Me.Label_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label_000.Location = New System.Drawing.Point(37, 236)
        Me.Label_000.Name = "Label_000"
        Me.Label_000.Size = New System.Drawing.Size(89, 13)
        Me.Label_000.TabIndex = 42
        Me.Label_000.Text = "Data de Término:"
        Me.Label_000.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblvlGarantia
        '
        Me.lblvlGarantia.BackColor = System.Drawing.Color.FromArgb(255, 255, 192)
        Me.lblvlGarantia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblvlGarantia.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblvlGarantia.Location = New System.Drawing.Point(524, 160)
        Me.lblvlGarantia.Name = "lblvlGarantia"
        Me.lblvlGarantia.Size = New System.Drawing.Size(161, 13)
        Me.lblvlGarantia.TabIndex = 27
        '
        'lblnroConvenio
        '
        Me.lblnroConvenio.BackColor = System.Drawing.SystemColors.Control
        Me.lblnroConvenio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblnroConvenio.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblnroConvenio.Location = New System.Drawing.Point(407, 160)
        Me.lblnroConvenio.Name = "lblnroConvenio"
        Me.lblnroConvenio.Size = New System.Drawing.Size(110, 12)
        Me.lblnroConvenio.TabIndex = 26
        Me.lblnroConvenio.Text = "Valor da Garantia:"
        Me.lblnroConvenio.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblAnoProcesso
        '
        Me.lblAnoProcesso.BackColor = System.Drawing.Color.FromArgb(255, 255, 192)
        Me.lblAnoProcesso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAnoProcesso.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblAnoProcesso.Location = New System.Drawing.Point(127, 51)
        Me.lblAnoProcesso.Name = "lblAnoProcesso"
        Me.lblAnoProcesso.Size = New System.Drawing.Size(56, 13)
        Me.lblAnoProcesso.TabIndex = 25
        '
        'lblmskDepartamento
        '
        Me.lblmskDepartamento.BackColor = System.Drawing.SystemColors.Control
        Me.lblmskDepartamento.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lblmskDepartamento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblmskDepartamento.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblmskDepartamento.Location = New System.Drawing.Point(15, 51)
        Me.lblmskDepartamento.Name = "lblmskDepartamento"
        Me.lblmskDepartamento.Size = New System.Drawing.Size(109, 13)
        Me.lblmskDepartamento.TabIndex = 24
        Me.lblmskDepartamento.Text = "Ano do Processo:"
        Me.lblmskDepartamento.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lbldtVigencia
        '
        Me.lbldtVigencia.BackColor = System.Drawing.Color.FromArgb(255, 255, 192)
        Me.lbldtVigencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbldtVigencia.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbldtVigencia.Location = New System.Drawing.Point(127, 197)
        Me.lbldtVigencia.Name = "lbldtVigencia"
        Me.lbldtVigencia.Size = New System.Drawing.Size(81, 13)
        Me.lbldtVigencia.TabIndex = 23
        '
        'lblvlContrato
        '
        Me.lblvlContrato.BackColor = System.Drawing.Color.FromArgb(255, 255, 192)
        Me.lblvlContrato.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblvlContrato.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblvlContrato.Location = New System.Drawing.Point(127, 160)
        Me.lblvlContrato.Name = "lblvlContrato"
        Me.lblvlContrato.Size = New System.Drawing.Size(161, 13)
        Me.lblvlContrato.TabIndex = 22
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(29, 197)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(96, 13)
        Me.Label3.TabIndex = 21
        Me.Label3.Text = "Início da Vigência:"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblNmCredor
        '
        Me.lblNmCredor.BackColor = System.Drawing.Color.FromArgb(255, 255, 192)
        Me.lblNmCredor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNmCredor.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblNmCredor.Location = New System.Drawing.Point(127, 31)
        Me.lblNmCredor.Name = "lblNmCredor"
        Me.lblNmCredor.Size = New System.Drawing.Size(600, 13)
        Me.lblNmCredor.TabIndex = 20
        '
        'Label14
        '
        Me.Label14.BackColor = System.Drawing.SystemColors.Control
        Me.Label14.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label14.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label14.Location = New System.Drawing.Point(1, 160)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(123, 13)
        Me.Label14.TabIndex = 19
        Me.Label14.Text = "Valor Inicial do Contrato:"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.SystemColors.Control
        Me.Label8.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label8.Location = New System.Drawing.Point(35, 31)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(89, 13)
        Me.Label8.TabIndex = 18
        Me.Label8.Text = "Credor:"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblData
        '
        Me.lblData.BackColor = System.Drawing.SystemColors.Control
        Me.lblData.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblData.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblData.Location = New System.Drawing.Point(19, 179)
        Me.lblData.Name = "lblData"
        Me.lblData.Size = New System.Drawing.Size(105, 13)
        Me.lblData.TabIndex = 17
        Me.lblData.Text = "Data da Assinatura:"
        Me.lblData.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lbldtAssinatura
        '
        Me.lbldtAssinatura.BackColor = System.Drawing.Color.FromArgb(255, 255, 192)
        Me.lbldtAssinatura.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbldtAssinatura.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbldtAssinatura.Location = New System.Drawing.Point(127, 179)
        Me.lbldtAssinatura.Name = "lbldtAssinatura"
        Me.lbldtAssinatura.Size = New System.Drawing.Size(81, 13)
        Me.lbldtAssinatura.TabIndex = 16
        '
        'lblConcessao
        '
        Me.lblConcessao.BackColor = System.Drawing.SystemColors.Control
        Me.lblConcessao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblConcessao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblConcessao.Location = New System.Drawing.Point(26, 215)
        Me.lblConcessao.Name = "lblConcessao"
        Me.lblConcessao.Size = New System.Drawing.Size(97, 13)
        Me.lblConcessao.TabIndex = 15
        Me.lblConcessao.Text = "Data da Rescisão:"
        Me.lblConcessao.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lbldtRescisao
        '
        Me.lbldtRescisao.BackColor = System.Drawing.Color.FromArgb(255, 255, 192)
        Me.lbldtRescisao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbldtRescisao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbldtRescisao.Location = New System.Drawing.Point(127, 215)
        Me.lbldtRescisao.Name = "lbldtRescisao"
        Me.lbldtRescisao.Size = New System.Drawing.Size(81, 13)
        Me.lbldtRescisao.TabIndex = 14
        '
        'lblFonteRecurso
        '
        Me.lblFonteRecurso.BackColor = System.Drawing.SystemColors.Control
        Me.lblFonteRecurso.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lblFonteRecurso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFonteRecurso.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblFonteRecurso.Location = New System.Drawing.Point(19, 89)
        Me.lblFonteRecurso.Name = "lblFonteRecurso"
        Me.lblFonteRecurso.Size = New System.Drawing.Size(105, 13)
        Me.lblFonteRecurso.TabIndex = 13
        Me.lblFonteRecurso.Text = "Descrição:"
        Me.lblFonteRecurso.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lbldsObjeto
        '
        Me.lbldsObjeto.BackColor = System.Drawing.Color.FromArgb(255, 255, 192)
        Me.lbldsObjeto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbldsObjeto.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbldsObjeto.Location = New System.Drawing.Point(127, 89)
        Me.lbldsObjeto.Name = "lbldsObjeto"
        Me.lbldsObjeto.Size = New System.Drawing.Size(630, 65)
        Me.lbldsObjeto.TabIndex = 12
        '
        'lblNrProcesso
        '
        Me.lblNrProcesso.BackColor = System.Drawing.Color.FromArgb(255, 255, 192)
        Me.lblNrProcesso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNrProcesso.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblNrProcesso.Location = New System.Drawing.Point(127, 70)
        Me.lblNrProcesso.Name = "lblNrProcesso"
        Me.lblNrProcesso.Size = New System.Drawing.Size(144, 13)
        Me.lblNrProcesso.TabIndex = 11
        '
        'lblDsTipoContratacao
        '
        Me.lblDsTipoContratacao.BackColor = System.Drawing.Color.FromArgb(255, 255, 192)
        Me.lblDsTipoContratacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDsTipoContratacao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDsTipoContratacao.Location = New System.Drawing.Point(127, 12)
        Me.lblDsTipoContratacao.Name = "lblDsTipoContratacao"
        Me.lblDsTipoContratacao.Size = New System.Drawing.Size(600, 13)
        Me.lblDsTipoContratacao.TabIndex = 10
        '
        'lblOrgao
        '
        Me.lblOrgao.BackColor = System.Drawing.SystemColors.Control
        Me.lblOrgao.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lblOrgao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOrgao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblOrgao.Location = New System.Drawing.Point(17, 12)
        Me.lblOrgao.Name = "lblOrgao"
        Me.lblOrgao.Size = New System.Drawing.Size(107, 13)
        Me.lblOrgao.TabIndex = 9
        Me.lblOrgao.Text = "Tipo de Contratação:"
        Me.lblOrgao.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblNroProcesso
        '
        Me.lblNroProcesso.BackColor = System.Drawing.SystemColors.Control
        Me.lblNroProcesso.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lblNroProcesso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNroProcesso.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblNroProcesso.Location = New System.Drawing.Point(15, 70)
        Me.lblNroProcesso.Name = "lblNroProcesso"
        Me.lblNroProcesso.Size = New System.Drawing.Size(109, 13)
        Me.lblNroProcesso.TabIndex = 8
        Me.lblNroProcesso.Text = "Número do Processo:"
        Me.lblNroProcesso.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'SSTab1_TabPage1
        '
        Me.SSTab1_TabPage1.BackColor = System.Drawing.SystemColors.Control
        Me.SSTab1_TabPage1.Controls.Add(Me.trgContrato)
        Me.SSTab1_TabPage1.Controls.Add(Me.fraValores)
        Me.SSTab1_TabPage1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SSTab1_TabPage1.Location = New System.Drawing.Point(4, 24)
        Me.SSTab1_TabPage1.Name = "SSTab1_TabPage1"
        Me.SSTab1_TabPage1.Size = New System.Drawing.Size(761, 349)
        Me.SSTab1_TabPage1.TabIndex = 1
        Me.SSTab1_TabPage1.Text = "Movimentação"
        '
        'trgContrato
        '
        Me.trgContrato.AutoRedraw = True
        Me.trgContrato.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgContrato.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgContrato.KeyPreview = True
        SuGridColumn1.Alignment = SUControls.SUGridAlignment.Right
        SuGridColumn1.ColumnType = SUControls.SUGridColumnType.Normal
        SuGridColumn1.DataType = SUControls.SUGridColumnDataType.Numeric
        SuGridColumn1.Field = "nrSequencia"
        SuGridColumn1.Header = "Lançamento"
        SuGridColumn1.HeaderAlign = SUControls.SUGridAlignment.Left
        SuGridColumn1.Length = 0
        SuGridColumn1.Mask = "##########"
        SuGridColumn1.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn1.VListStyle = 0
        SuGridColumn1.Width = 10
        SuGridColumn1.ZeroIsValid = False
        SuGridColumn2.Alignment = SUControls.SUGridAlignment.Left
        SuGridColumn2.ColumnType = SUControls.SUGridColumnType.Normal
        SuGridColumn2.DataType = SUControls.SUGridColumnDataType.Date
        SuGridColumn2.Field = "dtMovimento"
        SuGridColumn2.Header = "Data"
        SuGridColumn2.HeaderAlign = SUControls.SUGridAlignment.Left
        SuGridColumn2.Length = 0
        SuGridColumn2.Mask = "DD/MM/YYYY"
        SuGridColumn2.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridVListItem1.Data = "D"
        SuGridVListItem1.Text = "S"
        SuGridColumn2.VList.Add(SuGridVListItem1)
        SuGridColumn2.VListDefault = 1
        SuGridColumn2.VListStyle = 0
        SuGridColumn2.Width = 12
        SuGridColumn2.ZeroIsValid = False
        SuGridColumn3.ColumnType = SUControls.SUGridColumnType.Normal
        SuGridColumn3.Expression = "IIF(cdTipoMovimento = 460 OR cdTipoMovimento = 464,""D"",""C"")"
        SuGridColumn3.Field = "idTipoValor"
        SuGridColumn3.Header = "D/C"
        SuGridColumn3.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn3.VListStyle = 0
        SuGridColumn3.Width = 4
        SuGridColumn3.ZeroIsValid = False
        SuGridColumn4.Alignment = SUControls.SUGridAlignment.Left
        SuGridColumn4.ColumnType = SUControls.SUGridColumnType.Normal
        SuGridColumn4.Field = "dsHistoricoTela"
        SuGridColumn4.Header = "Histórico"
        SuGridColumn4.HeaderAlign = SUControls.SUGridAlignment.Left
        SuGridColumn4.Length = 0
        SuGridColumn4.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn4.ToolTipType = SUControls.SUGridToolTipType.Automatic
        SuGridColumn4.VListStyle = 0
        SuGridColumn4.Width = 20
        SuGridColumn4.ZeroIsValid = False
        SuGridColumn5.Alignment = SUControls.SUGridAlignment.Left
        SuGridColumn5.ColumnType = SUControls.SUGridColumnType.Normal
        SuGridColumn5.Field = "DsComplHistorico"
        SuGridColumn5.Header = "Complemento Histórico"
        SuGridColumn5.HeaderAlign = SUControls.SUGridAlignment.Left
        SuGridColumn5.Length = 0
        SuGridColumn5.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn5.ToolTipType = SUControls.SUGridToolTipType.Automatic
        SuGridColumn5.VListStyle = 0
        SuGridColumn5.Width = 30
        SuGridColumn5.ZeroIsValid = False
        SuGridColumn6.Alignment = SUControls.SUGridAlignment.Left
        SuGridColumn6.ColumnType = SUControls.SUGridColumnType.Normal
        SuGridColumn6.Field = "idTipo"
        SuGridColumn6.Header = "Tipo"
        SuGridColumn6.HeaderAlign = SUControls.SUGridAlignment.Left
        SuGridColumn6.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn6.VListStyle = 0
        SuGridColumn6.Width = 7
        SuGridColumn6.ZeroIsValid = False
        SuGridColumn7.Alignment = SUControls.SUGridAlignment.Left
        SuGridColumn7.ColumnType = SUControls.SUGridColumnType.Calculated
        SuGridColumn7.Expression = "iif(dtAnoEmissao <> 0,Str(dtAnoEmissao) & ""/"","""") & IIf(nrEmpenho <> ""000000"", nrEmpenho,"""")"
        SuGridColumn7.Header = "Empenho"
        SuGridColumn7.HeaderAlign = SUControls.SUGridAlignment.Left
        SuGridColumn7.Length = 0
        SuGridColumn7.Mask = "@@@@@@@@@@@"
        SuGridColumn7.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn7.VListStyle = 0
        SuGridColumn7.Width = 12
        SuGridColumn7.ZeroIsValid = False
        SuGridColumn8.ColumnType = SUControls.SUGridColumnType.Calculated
        SuGridColumn8.Expression = "iif(nrSequenciaSubempenho > 0,string(4 - len(trim(str(nrSequenciaSubempenho))),""0"") & trim(Str$(nrSequenciaSubempenho)),"""")"
        SuGridColumn8.Header = "Sub"
        SuGridColumn8.Length = 0
        SuGridColumn8.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn8.VListStyle = 0
        SuGridColumn8.Width = 5
        SuGridColumn8.ZeroIsValid = False
        SuGridColumn9.ColumnType = SUControls.SUGridColumnType.Normal
        SuGridColumn9.DataType = SUControls.SUGridColumnDataType.Numeric
        SuGridColumn9.Field = "nrTermoAditivo"
        SuGridColumn9.Header = "Termo"
        SuGridColumn9.Length = 0
        SuGridColumn9.Mask = "#####"
        SuGridColumn9.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn9.ToolTipType = SUControls.SUGridToolTipType.Automatic
        SuGridColumn9.VListStyle = 0
        SuGridColumn9.Width = 8
        SuGridColumn9.ZeroIsValid = False
        SuGridColumn10.Alignment = SUControls.SUGridAlignment.Right
        SuGridColumn10.ColumnType = SUControls.SUGridColumnType.Normal
        SuGridColumn10.DataType = SUControls.SUGridColumnDataType.Numeric
        SuGridColumn10.Field = "vlMovimento"
        SuGridColumn10.Header = "Valor"
        SuGridColumn10.HeaderAlign = SUControls.SUGridAlignment.Right
        SuGridColumn10.Length = 0
        SuGridColumn10.Mask = "#,###,###,##0.00"
        SuGridColumn10.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn10.VListStyle = 0
        SuGridColumn10.Width = 12
        SuGridColumn10.ZeroIsValid = False
        SuGridLayout1.Columns.Add(SuGridColumn1)
        SuGridLayout1.Columns.Add(SuGridColumn2)
        SuGridLayout1.Columns.Add(SuGridColumn3)
        SuGridLayout1.Columns.Add(SuGridColumn4)
        SuGridLayout1.Columns.Add(SuGridColumn5)
        SuGridLayout1.Columns.Add(SuGridColumn6)
        SuGridLayout1.Columns.Add(SuGridColumn7)
        SuGridLayout1.Columns.Add(SuGridColumn8)
        SuGridLayout1.Columns.Add(SuGridColumn9)
        SuGridLayout1.Columns.Add(SuGridColumn10)
        Me.trgContrato.Layouts.Add(SuGridLayout1)
        Me.trgContrato.LineInsertType = SUControls.SUGridLineInsertType.None
        Me.trgContrato.Location = New System.Drawing.Point(8, 100)
        Me.trgContrato.Name = "trgContrato"
        Me.trgContrato.RemoveEmptyRowOnExit = True
        Me.trgContrato.Size = New System.Drawing.Size(753, 232)
        Me.trgContrato.TabIndex = 37
        Me.trgContrato.TabStop = False
        '
        'fraValores
        '
        Me.fraValores.BackColor = System.Drawing.SystemColors.Control
        Me.fraValores.Controls.Add(Me.lblVlSaldoAtual)
        Me.fraValores.Controls.Add(Me.lblLiquidado)
        Me.fraValores.Controls.Add(Me.lblVlDebitos)
        Me.fraValores.Controls.Add(Me.lblAnulado)
        Me.fraValores.Controls.Add(Me.lblVlSaldoAnterior)
        Me.fraValores.Controls.Add(Me.Label12)
        Me.fraValores.Controls.Add(Me.lblTtInscritosProcessados_000)
        Me.fraValores.Controls.Add(Me.lblvlCreditos)
        Me.fraValores.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraValores.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraValores.Location = New System.Drawing.Point(8, 4)
        Me.fraValores.Name = "fraValores"
        Me.fraValores.Size = New System.Drawing.Size(753, 85)
        Me.fraValores.TabIndex = 28
        Me.fraValores.TabStop = False
        '
        'lblVlSaldoAtual
        '
        Me.lblVlSaldoAtual.BackColor = System.Drawing.Color.FromArgb(255, 255, 192)
        Me.lblVlSaldoAtual.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVlSaldoAtual.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblVlSaldoAtual.Location = New System.Drawing.Point(138, 66)
        Me.lblVlSaldoAtual.Name = "lblVlSaldoAtual"
        Me.lblVlSaldoAtual.Size = New System.Drawing.Size(117, 13)
        Me.lblVlSaldoAtual.TabIndex = 36
        Me.lblVlSaldoAtual.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblLiquidado
        '
        Me.lblLiquidado.BackColor = System.Drawing.SystemColors.Control
        Me.lblLiquidado.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lblLiquidado.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLiquidado.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblLiquidado.Location = New System.Drawing.Point(26, 66)
        Me.lblLiquidado.Name = "lblLiquidado"
        Me.lblLiquidado.Size = New System.Drawing.Size(105, 11)
        Me.lblLiquidado.TabIndex = 35
        Me.lblLiquidado.Text = "Saldo Atual:"
        Me.lblLiquidado.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblVlDebitos
        '
        Me.lblVlDebitos.BackColor = System.Drawing.Color.FromArgb(255, 255, 192)
        Me.lblVlDebitos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVlDebitos.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblVlDebitos.Location = New System.Drawing.Point(138, 29)
        Me.lblVlDebitos.Name = "lblVlDebitos"
        Me.lblVlDebitos.Size = New System.Drawing.Size(117, 13)
        Me.lblVlDebitos.TabIndex = 34
        Me.lblVlDebitos.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblAnulado
        '
        Me.lblAnulado.BackColor = System.Drawing.SystemColors.Control
        Me.lblAnulado.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lblAnulado.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAnulado.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblAnulado.Location = New System.Drawing.Point(56, 29)
        Me.lblAnulado.Name = "lblAnulado"
        Me.lblAnulado.Size = New System.Drawing.Size(77, 13)
        Me.lblAnulado.TabIndex = 33
        Me.lblAnulado.Text = "Débitos:"
        Me.lblAnulado.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblVlSaldoAnterior
        '
        Me.lblVlSaldoAnterior.BackColor = System.Drawing.Color.FromArgb(255, 255, 192)
        Me.lblVlSaldoAnterior.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVlSaldoAnterior.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblVlSaldoAnterior.Location = New System.Drawing.Point(138, 10)
        Me.lblVlSaldoAnterior.Name = "lblVlSaldoAnterior"
        Me.lblVlSaldoAnterior.Size = New System.Drawing.Size(117, 13)
        Me.lblVlSaldoAnterior.TabIndex = 32
        Me.lblVlSaldoAnterior.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label12
        '
        Me.Label12.BackColor = System.Drawing.SystemColors.Control
        Me.Label12.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label12.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label12.Location = New System.Drawing.Point(16, 10)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(117, 13)
        Me.Label12.TabIndex = 31
        Me.Label12.Text = "Saldo Anterior:"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblTtInscritosProcessados_000
        '
        Me.lblTtInscritosProcessados_000.BackColor = System.Drawing.SystemColors.Control
        Me.lblTtInscritosProcessados_000.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lblTtInscritosProcessados_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTtInscritosProcessados_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTtInscritosProcessados_000.Location = New System.Drawing.Point(8, 47)
        Me.lblTtInscritosProcessados_000.Name = "lblTtInscritosProcessados_000"
        Me.lblTtInscritosProcessados_000.Size = New System.Drawing.Size(125, 13)
        Me.lblTtInscritosProcessados_000.TabIndex = 30
        Me.lblTtInscritosProcessados_000.Text = "Créditos:"
        Me.lblTtInscritosProcessados_000.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblvlCreditos
        '
        Me.lblvlCreditos.BackColor = System.Drawing.Color.FromArgb(255, 255, 192)
        Me.lblvlCreditos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblvlCreditos.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblvlCreditos.Location = New System.Drawing.Point(138, 47)
        Me.lblvlCreditos.Name = "lblvlCreditos"
        Me.lblvlCreditos.Size = New System.Drawing.Size(117, 13)
        Me.lblvlCreditos.TabIndex = 29
        Me.lblvlCreditos.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton1.AccessKey = "C"
        SuButtonBarButton1.Default = True
        SuButtonBarButton1.Text = "Consulta"
        SuButtonBarButton2.AccessKey = "L"
        SuButtonBarButton2.CausesValidation = False
        SuButtonBarButton2.Default = True
        SuButtonBarButton2.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton2)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(778, 39)
        Me.sbbButtonBar.TabIndex = 7
        '
        'Frame3D1_001
        '
        Me.Frame3D1_001.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3D1_001.Controls.Add(Me.mskdtFinal)
        Me.Frame3D1_001.Controls.Add(Me.mskdtInicial)
        Me.Frame3D1_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3D1_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3D1_001.Location = New System.Drawing.Point(8, 108)
        Me.Frame3D1_001.Name = "Frame3D1_001"
        Me.Frame3D1_001.Size = New System.Drawing.Size(761, 49)
        Me.Frame3D1_001.TabIndex = 4
        Me.Frame3D1_001.TabStop = False
        Me.Frame3D1_001.Text = "Período"
        '
        'mskdtFinal
        '
        Me.mskdtFinal.Caption = "Data Final:"
        Me.mskdtFinal.ConsiderNullAsZero = False
        Me.mskdtFinal.DataType = SUControls.SUMaskDataType.Date
        Me.mskdtFinal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtFinal.HelpButton = True
        Me.mskdtFinal.KeyPreview = True
        Me.mskdtFinal.Location = New System.Drawing.Point(284, 20)
        Me.mskdtFinal.Mask = "DD/MM/YYYY"
        Me.mskdtFinal.Name = "mskdtFinal"
        Me.mskdtFinal.Scrollbars = SUControls.SUMaskScrollbars.Automatic
        Me.mskdtFinal.Size = New System.Drawing.Size(164, 20)
        Me.mskdtFinal.TabIndex = 5
        Me.mskdtFinal.Version = SUControls.SUMaskButton.Calendar
        '
        'mskdtInicial
        '
        Me.mskdtInicial.Caption = "Data Inicial:"
        Me.mskdtInicial.ConsiderNullAsZero = False
        Me.mskdtInicial.DataType = SUControls.SUMaskDataType.Date
        Me.mskdtInicial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtInicial.HelpButton = True
        Me.mskdtInicial.KeyPreview = True
        Me.mskdtInicial.Location = New System.Drawing.Point(36, 20)
        Me.mskdtInicial.Mask = "DD/MM/YYYY"
        Me.mskdtInicial.Name = "mskdtInicial"
        Me.mskdtInicial.Scrollbars = SUControls.SUMaskScrollbars.Automatic
        Me.mskdtInicial.Size = New System.Drawing.Size(168, 20)
        Me.mskdtInicial.TabIndex = 4
        Me.mskdtInicial.Version = SUControls.SUMaskButton.Calendar
        '
        'frmConsultaRazaoContrato
        '
        Me.AcceptButton = Me.sbbButtonBar
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(778, 548)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.Frame3D1_000)
        Me.Controls.Add(Me.SSTab1)
        Me.Controls.Add(Me.Frame3D1_001)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(154, 107)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmConsultaRazaoContrato"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Razão de Contrato"
        Me.Frame3D1_000.ResumeLayout(False)
        CType(Me.spnAnoContrato, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtAnoContrato, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNrContrato, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNrContratoSuperior, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdUG, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SSTab1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SSTab1.ResumeLayout(False)
        Me.SSTab1_TabPage0.ResumeLayout(False)
        CType(Me.pnlTermoAditivo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlTermoAditivo.ResumeLayout(False)
        Me.SSTab1_TabPage1.ResumeLayout(False)
        CType(Me.trgContrato, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraValores.ResumeLayout(False)
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame3D1_001.ResumeLayout(False)
        CType(Me.mskdtFinal, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdtInicial, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
