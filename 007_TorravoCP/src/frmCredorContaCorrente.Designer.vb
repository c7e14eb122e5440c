<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCredorContaCorrente
    Inherits SUControls.SUForm

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        Me.ObjectIsInitializing = True
        InitializeComponent()
        lblCredor = New VBLibrary.VB6ControlArray(Of SUControls.SULabel)(New SUControls.SULabel() {lblCredor_001, lblCredor_000, lblCredor_002})
        lblDespesa = New VBLibrary.VB6ControlArray(Of SUControls.SULabel)(New SUControls.SULabel() {lblDespesa_000, lblDespesa_001, lblDespesa_002, lblDespesa_003})
        lblDataMovimento = New VBLibrary.VB6ControlArray(Of SUControls.SULabel)(New SUControls.SULabel() {lblDataMovimento_001, lblDataMovimento_000})
        lblCategoriaEmpenho = New VBLibrary.VB6ControlArray(Of SUControls.SULabel)(New SUControls.SULabel() {lblCategoriaEmpenho_001, lblCategoriaEmpenho_000})
        lblFonteRecurso = New VBLibrary.VB6ControlArray(Of SUControls.SULabel)(New SUControls.SULabel() {lblFonteRecurso_000, lblFonteRecurso_001})
        lblCodigoAplicacao = New VBLibrary.VB6ControlArray(Of SUControls.SULabel)(New SUControls.SULabel() {lblCodigoAplicacao_000, lblCodigoAplicacao_001})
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


    Public lblCredor As VBLibrary.VB6ControlArray(Of SUControls.SULabel)

    Public lblDespesa As VBLibrary.VB6ControlArray(Of SUControls.SULabel)

    Public lblDataMovimento As VBLibrary.VB6ControlArray(Of SUControls.SULabel)

    Public lblCategoriaEmpenho As VBLibrary.VB6ControlArray(Of SUControls.SULabel)

    Public lblFonteRecurso As VBLibrary.VB6ControlArray(Of SUControls.SULabel)

    Public lblCodigoAplicacao As VBLibrary.VB6ControlArray(Of SUControls.SULabel)
    'OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Me.fraCredorContaCorrente = New SUControls.SUFrame
        Me.mskCdCredor = New SUControls.SUMask
        Me.fraDefinicao = New SUControls.SUFrame
        Me.mskCLP = New SUControls.SUMask
        Me.sbbButtonBar = New SUControls.SUButtonBar
        Me.fraDocumento = New SUControls.SUFrame
        Me.lblSubEmp = New SUControls.SULabel
        Me.lblSubEmpenho = New SUControls.SULabel
        Me.Label10 = New SUControls.SULabel
        Me.lblNumeroDocumento = New SUControls.SULabel
        Me.lblDocumento = New SUControls.SULabel
        Me.lblUnidadeGestora = New SUControls.SULabel
        Me.lblCredor_001 = New SUControls.SULabel
        Me.lblCredor_000 = New SUControls.SULabel
        Me.lblCredor_002 = New SUControls.SULabel
        Me.lblDespesa_000 = New SUControls.SULabel
        Me.lblDespesa_001 = New SUControls.SULabel
        Me.lblDespesa_002 = New SUControls.SULabel
        Me.lblDespesa_003 = New SUControls.SULabel
        Me.lblDataMovimento_001 = New SUControls.SULabel
        Me.lblDataMovimento_000 = New SUControls.SULabel
        Me.lblCategoriaEmpenho_001 = New SUControls.SULabel
        Me.lblCategoriaEmpenho_000 = New SUControls.SULabel
        Me.lblFonteRecurso_000 = New SUControls.SULabel
        Me.lblFonteRecurso_001 = New SUControls.SULabel
        Me.lblCodigoAplicacao_000 = New SUControls.SULabel
        Me.lblCodigoAplicacao_001 = New SUControls.SULabel
        Me.fraCredorContaCorrente.SuspendLayout()
        CType(Me.mskCdCredor, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraDefinicao.SuspendLayout()
        CType(Me.mskCLP, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraDocumento.SuspendLayout()
        Me.SuspendLayout()
        '
        'fraCredorContaCorrente
        '
        Me.fraCredorContaCorrente.BackColor = System.Drawing.SystemColors.Control
        Me.fraCredorContaCorrente.Controls.Add(Me.mskCdCredor)
        Me.fraCredorContaCorrente.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraCredorContaCorrente.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraCredorContaCorrente.Location = New System.Drawing.Point(5, 200)
        Me.fraCredorContaCorrente.Name = "fraCredorContaCorrente"
        Me.fraCredorContaCorrente.Size = New System.Drawing.Size(841, 41)
        Me.fraCredorContaCorrente.TabIndex = 1
        Me.fraCredorContaCorrente.TabStop = False
        Me.fraCredorContaCorrente.Text = "Credor Conta Corrente "
        '
        'mskCdCredor
        '
        Me.mskCdCredor.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskCdCredor.Caption = "Credor:"
        Me.mskCdCredor.ConsiderNullAsZero = False
        Me.mskCdCredor.DataType = SUControls.SUMaskDataType.Numero
        Me.mskCdCredor.DescriptionLength = 38
        Me.mskCdCredor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdCredor.HelpButton = True
        Me.mskCdCredor.KeyPreview = True
        Me.mskCdCredor.Location = New System.Drawing.Point(52, 16)
        Me.mskCdCredor.Mask = "######"
        Me.mskCdCredor.Name = "mskCdCredor"
        Me.mskCdCredor.Scrollbars = SUControls.SUMaskScrollbars.Padrao
        Me.mskCdCredor.Size = New System.Drawing.Size(544, 20)
        Me.mskCdCredor.TabIndex = 1
        '
        'fraDefinicao
        '
        Me.fraDefinicao.BackColor = System.Drawing.SystemColors.Control
        Me.fraDefinicao.Controls.Add(Me.mskCLP)
        Me.fraDefinicao.Enabled = False
        Me.fraDefinicao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraDefinicao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraDefinicao.Location = New System.Drawing.Point(5, 45)
        Me.fraDefinicao.Name = "fraDefinicao"
        Me.fraDefinicao.Size = New System.Drawing.Size(841, 43)
        Me.fraDefinicao.TabIndex = 2
        Me.fraDefinicao.TabStop = False
        Me.fraDefinicao.Text = "CLP"
        '
        'mskCLP
        '
        Me.mskCLP.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskCLP.Caption = "Código:"
        Me.mskCLP.ConsiderNullAsZero = False
        Me.mskCLP.DataType = SUControls.SUMaskDataType.Numero
        Me.mskCLP.DescriptionLength = 38
        Me.mskCLP.Enabled = False
        Me.mskCLP.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCLP.KeyPreview = True
        Me.mskCLP.Location = New System.Drawing.Point(54, 16)
        Me.mskCLP.Mask = "######"
        Me.mskCLP.Name = "mskCLP"
        Me.mskCLP.Scrollbars = SUControls.SUMaskScrollbars.Padrao
        Me.mskCLP.Size = New System.Drawing.Size(532, 20)
        Me.mskCLP.TabIndex = 2
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SUButtonBarButton1.AccessKey = "G"
        SUButtonBarButton1.Default = True
        SUButtonBarButton1.Text = "Grava"
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton1)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(852, 39)
        Me.sbbButtonBar.TabIndex = 3
        '
        'fraDocumento
        '
        Me.fraDocumento.BackColor = System.Drawing.SystemColors.Control
        Me.fraDocumento.Controls.Add(Me.lblSubEmp)
        Me.fraDocumento.Controls.Add(Me.lblSubEmpenho)
        Me.fraDocumento.Controls.Add(Me.Label10)
        Me.fraDocumento.Controls.Add(Me.lblNumeroDocumento)
        Me.fraDocumento.Controls.Add(Me.lblDocumento)
        Me.fraDocumento.Controls.Add(Me.lblUnidadeGestora)
        Me.fraDocumento.Controls.Add(Me.lblCredor_001)
        Me.fraDocumento.Controls.Add(Me.lblCredor_000)
        Me.fraDocumento.Controls.Add(Me.lblCredor_002)
        Me.fraDocumento.Controls.Add(Me.lblDespesa_000)
        Me.fraDocumento.Controls.Add(Me.lblDespesa_001)
        Me.fraDocumento.Controls.Add(Me.lblDespesa_002)
        Me.fraDocumento.Controls.Add(Me.lblDespesa_003)
        Me.fraDocumento.Controls.Add(Me.lblDataMovimento_001)
        Me.fraDocumento.Controls.Add(Me.lblDataMovimento_000)
        Me.fraDocumento.Controls.Add(Me.lblCategoriaEmpenho_001)
        Me.fraDocumento.Controls.Add(Me.lblCategoriaEmpenho_000)
        Me.fraDocumento.Controls.Add(Me.lblFonteRecurso_000)
        Me.fraDocumento.Controls.Add(Me.lblFonteRecurso_001)
        Me.fraDocumento.Controls.Add(Me.lblCodigoAplicacao_000)
        Me.fraDocumento.Controls.Add(Me.lblCodigoAplicacao_001)
        Me.fraDocumento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraDocumento.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraDocumento.Location = New System.Drawing.Point(5, 93)
        Me.fraDocumento.Name = "fraDocumento"
        Me.fraDocumento.Size = New System.Drawing.Size(841, 101)
        Me.fraDocumento.TabIndex = 5
        Me.fraDocumento.TabStop = False
        Me.fraDocumento.Text = "Dados do Lançamento"
        '
        'lblSubEmp
        '
        Me.lblSubEmp.BackColor = System.Drawing.SystemColors.Control
        Me.lblSubEmp.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lblSubEmp.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSubEmp.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSubEmp.Location = New System.Drawing.Point(200, 31)
        Me.lblSubEmp.Name = "lblSubEmp"
        Me.lblSubEmp.Size = New System.Drawing.Size(73, 13)
        Me.lblSubEmp.TabIndex = 26
        Me.lblSubEmp.Text = "Subempenho:"
        Me.lblSubEmp.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.lblSubEmp.Visible = False
        '
        'lblSubEmpenho
        '
        Me.lblSubEmpenho.BackColor = System.Drawing.SystemColors.Highlight
        Me.lblSubEmpenho.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSubEmpenho.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSubEmpenho.Location = New System.Drawing.Point(279, 31)
        Me.lblSubEmpenho.Name = "lblSubEmpenho"
        Me.lblSubEmpenho.Size = New System.Drawing.Size(40, 13)
        Me.lblSubEmpenho.TabIndex = 25
        Me.lblSubEmpenho.Visible = False
        '
        'Label10
        '
        Me.Label10.BackColor = System.Drawing.SystemColors.Control
        Me.Label10.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label10.Location = New System.Drawing.Point(4, 16)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(90, 13)
        Me.Label10.TabIndex = 24
        Me.Label10.Text = "Unidade Gestora:"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblNumeroDocumento
        '
        Me.lblNumeroDocumento.BackColor = System.Drawing.SystemColors.Highlight
        Me.lblNumeroDocumento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNumeroDocumento.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblNumeroDocumento.Location = New System.Drawing.Point(97, 31)
        Me.lblNumeroDocumento.Name = "lblNumeroDocumento"
        Me.lblNumeroDocumento.Size = New System.Drawing.Size(104, 13)
        Me.lblNumeroDocumento.TabIndex = 23
        '
        'lblDocumento
        '
        Me.lblDocumento.BackColor = System.Drawing.SystemColors.Control
        Me.lblDocumento.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lblDocumento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDocumento.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDocumento.Location = New System.Drawing.Point(27, 31)
        Me.lblDocumento.Name = "lblDocumento"
        Me.lblDocumento.Size = New System.Drawing.Size(66, 13)
        Me.lblDocumento.TabIndex = 22
        Me.lblDocumento.Text = "Documento:"
        Me.lblDocumento.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblUnidadeGestora
        '
        Me.lblUnidadeGestora.BackColor = System.Drawing.SystemColors.Highlight
        Me.lblUnidadeGestora.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblUnidadeGestora.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblUnidadeGestora.Location = New System.Drawing.Point(97, 16)
        Me.lblUnidadeGestora.Name = "lblUnidadeGestora"
        Me.lblUnidadeGestora.Size = New System.Drawing.Size(276, 13)
        Me.lblUnidadeGestora.TabIndex = 21
        '
        'lblCredor_001
        '
        Me.lblCredor_001.BackColor = System.Drawing.SystemColors.Highlight
        Me.lblCredor_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCredor_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCredor_001.Location = New System.Drawing.Point(97, 63)
        Me.lblCredor_001.Name = "lblCredor_001"
        Me.lblCredor_001.Size = New System.Drawing.Size(39, 13)
        Me.lblCredor_001.TabIndex = 20
        '
        'lblCredor_000
        '
        Me.lblCredor_000.BackColor = System.Drawing.SystemColors.Control
        Me.lblCredor_000.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lblCredor_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCredor_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCredor_000.Location = New System.Drawing.Point(48, 63)
        Me.lblCredor_000.Name = "lblCredor_000"
        Me.lblCredor_000.Size = New System.Drawing.Size(44, 13)
        Me.lblCredor_000.TabIndex = 19
        Me.lblCredor_000.Text = "Credor:"
        Me.lblCredor_000.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblCredor_002
        '
        Me.lblCredor_002.BackColor = System.Drawing.SystemColors.Highlight
        Me.lblCredor_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCredor_002.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCredor_002.Location = New System.Drawing.Point(142, 63)
        Me.lblCredor_002.Name = "lblCredor_002"
        Me.lblCredor_002.Size = New System.Drawing.Size(297, 13)
        Me.lblCredor_002.TabIndex = 18
        '
        'lblDespesa_000
        '
        Me.lblDespesa_000.BackColor = System.Drawing.SystemColors.Control
        Me.lblDespesa_000.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lblDespesa_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDespesa_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDespesa_000.Location = New System.Drawing.Point(31, 47)
        Me.lblDespesa_000.Name = "lblDespesa_000"
        Me.lblDespesa_000.Size = New System.Drawing.Size(62, 13)
        Me.lblDespesa_000.TabIndex = 17
        Me.lblDespesa_000.Text = "Despesa:"
        Me.lblDespesa_000.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblDespesa_001
        '
        Me.lblDespesa_001.BackColor = System.Drawing.SystemColors.Highlight
        Me.lblDespesa_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDespesa_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDespesa_001.Location = New System.Drawing.Point(97, 47)
        Me.lblDespesa_001.Name = "lblDespesa_001"
        Me.lblDespesa_001.Size = New System.Drawing.Size(342, 13)
        Me.lblDespesa_001.TabIndex = 16
        '
        'lblDespesa_002
        '
        Me.lblDespesa_002.BackColor = System.Drawing.SystemColors.Control
        Me.lblDespesa_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDespesa_002.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDespesa_002.Location = New System.Drawing.Point(448, 47)
        Me.lblDespesa_002.Name = "lblDespesa_002"
        Me.lblDespesa_002.Size = New System.Drawing.Size(115, 14)
        Me.lblDespesa_002.TabIndex = 15
        Me.lblDespesa_002.Text = "Programa de Trabalho:"
        Me.lblDespesa_002.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblDespesa_003
        '
        Me.lblDespesa_003.BackColor = System.Drawing.SystemColors.Highlight
        Me.lblDespesa_003.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDespesa_003.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDespesa_003.Location = New System.Drawing.Point(566, 47)
        Me.lblDespesa_003.Name = "lblDespesa_003"
        Me.lblDespesa_003.Size = New System.Drawing.Size(297, 14)
        Me.lblDespesa_003.TabIndex = 14
        '
        'lblDataMovimento_001
        '
        Me.lblDataMovimento_001.BackColor = System.Drawing.SystemColors.Highlight
        Me.lblDataMovimento_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDataMovimento_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDataMovimento_001.Location = New System.Drawing.Point(566, 16)
        Me.lblDataMovimento_001.Name = "lblDataMovimento_001"
        Me.lblDataMovimento_001.Size = New System.Drawing.Size(297, 14)
        Me.lblDataMovimento_001.TabIndex = 13
        '
        'lblDataMovimento_000
        '
        Me.lblDataMovimento_000.BackColor = System.Drawing.SystemColors.Control
        Me.lblDataMovimento_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDataMovimento_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDataMovimento_000.Location = New System.Drawing.Point(437, 16)
        Me.lblDataMovimento_000.Name = "lblDataMovimento_000"
        Me.lblDataMovimento_000.Size = New System.Drawing.Size(127, 14)
        Me.lblDataMovimento_000.TabIndex = 12
        Me.lblDataMovimento_000.Text = "Data de Movimento:"
        Me.lblDataMovimento_000.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblCategoriaEmpenho_001
        '
        Me.lblCategoriaEmpenho_001.BackColor = System.Drawing.SystemColors.Highlight
        Me.lblCategoriaEmpenho_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCategoriaEmpenho_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCategoriaEmpenho_001.Location = New System.Drawing.Point(566, 31)
        Me.lblCategoriaEmpenho_001.Name = "lblCategoriaEmpenho_001"
        Me.lblCategoriaEmpenho_001.Size = New System.Drawing.Size(297, 14)
        Me.lblCategoriaEmpenho_001.TabIndex = 11
        '
        'lblCategoriaEmpenho_000
        '
        Me.lblCategoriaEmpenho_000.BackColor = System.Drawing.SystemColors.Control
        Me.lblCategoriaEmpenho_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCategoriaEmpenho_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCategoriaEmpenho_000.Location = New System.Drawing.Point(436, 31)
        Me.lblCategoriaEmpenho_000.Name = "lblCategoriaEmpenho_000"
        Me.lblCategoriaEmpenho_000.Size = New System.Drawing.Size(127, 14)
        Me.lblCategoriaEmpenho_000.TabIndex = 10
        Me.lblCategoriaEmpenho_000.Text = "Categoria do Empenho:"
        Me.lblCategoriaEmpenho_000.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblFonteRecurso_000
        '
        Me.lblFonteRecurso_000.BackColor = System.Drawing.SystemColors.Control
        Me.lblFonteRecurso_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFonteRecurso_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblFonteRecurso_000.Location = New System.Drawing.Point(-2, 79)
        Me.lblFonteRecurso_000.Name = "lblFonteRecurso_000"
        Me.lblFonteRecurso_000.Size = New System.Drawing.Size(95, 14)
        Me.lblFonteRecurso_000.TabIndex = 9
        Me.lblFonteRecurso_000.Text = "Fonte de Recurso:"
        Me.lblFonteRecurso_000.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblFonteRecurso_001
        '
        Me.lblFonteRecurso_001.BackColor = System.Drawing.SystemColors.Highlight
        Me.lblFonteRecurso_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFonteRecurso_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblFonteRecurso_001.Location = New System.Drawing.Point(97, 79)
        Me.lblFonteRecurso_001.Name = "lblFonteRecurso_001"
        Me.lblFonteRecurso_001.Size = New System.Drawing.Size(342, 14)
        Me.lblFonteRecurso_001.TabIndex = 8
        '
        'lblCodigoAplicacao_000
        '
        Me.lblCodigoAplicacao_000.BackColor = System.Drawing.SystemColors.Control
        Me.lblCodigoAplicacao_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCodigoAplicacao_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCodigoAplicacao_000.Location = New System.Drawing.Point(445, 79)
        Me.lblCodigoAplicacao_000.Name = "lblCodigoAplicacao_000"
        Me.lblCodigoAplicacao_000.Size = New System.Drawing.Size(118, 14)
        Me.lblCodigoAplicacao_000.TabIndex = 7
        Me.lblCodigoAplicacao_000.Text = "Código de Aplicação:"
        Me.lblCodigoAplicacao_000.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblCodigoAplicacao_001
        '
        Me.lblCodigoAplicacao_001.BackColor = System.Drawing.SystemColors.Highlight
        Me.lblCodigoAplicacao_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCodigoAplicacao_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCodigoAplicacao_001.Location = New System.Drawing.Point(566, 79)
        Me.lblCodigoAplicacao_001.Name = "lblCodigoAplicacao_001"
        Me.lblCodigoAplicacao_001.Size = New System.Drawing.Size(297, 14)
        Me.lblCodigoAplicacao_001.TabIndex = 6
        '
        'frmCredorContaCorrente
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(852, 253)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.fraCredorContaCorrente)
        Me.Controls.Add(Me.fraDefinicao)
        Me.Controls.Add(Me.fraDocumento)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(0, 1)
        Me.MaxButton = False
        Me.MinButton = False
        Me.MinimizeBox = False
        Me.Name = "frmCredorContaCorrente"
        Me.fraCredorContaCorrente.ResumeLayout(False)
        CType(Me.mskCdCredor, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraDefinicao.ResumeLayout(False)
        CType(Me.mskCLP, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraDocumento.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Public WithEvents fraCredorContaCorrente As SUControls.SUFrame
    Public WithEvents mskCdCredor As SUControls.SUMask
    Public WithEvents fraDefinicao As SUControls.SUFrame
    Public WithEvents mskCLP As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents fraDocumento As SUControls.SUFrame
    Public WithEvents lblSubEmp As SUControls.SULabel
    Public WithEvents lblSubEmpenho As SUControls.SULabel
    Public WithEvents Label10 As SUControls.SULabel
    Public WithEvents lblNumeroDocumento As SUControls.SULabel
    Public WithEvents lblDocumento As SUControls.SULabel
    Public WithEvents lblUnidadeGestora As SUControls.SULabel
    Public WithEvents lblCredor_001 As SUControls.SULabel
    Public WithEvents lblCredor_000 As SUControls.SULabel
    Public WithEvents lblCredor_002 As SUControls.SULabel
    Public WithEvents lblDespesa_000 As SUControls.SULabel
    Public WithEvents lblDespesa_001 As SUControls.SULabel
    Public WithEvents lblDespesa_002 As SUControls.SULabel
    Public WithEvents lblDespesa_003 As SUControls.SULabel
    Public WithEvents lblDataMovimento_001 As SUControls.SULabel
    Public WithEvents lblDataMovimento_000 As SUControls.SULabel
    Public WithEvents lblCategoriaEmpenho_001 As SUControls.SULabel
    Public WithEvents lblCategoriaEmpenho_000 As SUControls.SULabel
    Public WithEvents lblFonteRecurso_000 As SUControls.SULabel
    Public WithEvents lblFonteRecurso_001 As SUControls.SULabel
    Public WithEvents lblCodigoAplicacao_000 As SUControls.SULabel
    Public WithEvents lblCodigoAplicacao_001 As SUControls.SULabel
End Class
