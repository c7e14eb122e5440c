<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmParametrizacaoRelatorioRPPS
    Inherits frmBase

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

    Public WithEvents txtfoco As SUControls.SUTextBox
    Public WithEvents mskCdFundoPrevidencia As SUControls.SUMask
    Public WithEvents SSTab1 As SUControls.SUTab
    Public WithEvents SSTab1_TabPage0 As System.Windows.Forms.TabPage
    Public WithEvents ocxFraVerbasPassivoAtu As SUControls.SUFrame
    Public WithEvents mskcdVerbaPassivoAtuFolFer As SUControls.SUMask
    Public WithEvents mskcdVerbaPassivoAtu13Slr As SUControls.SUMask
    Public WithEvents fraOutros As SUControls.SUFrame
    Public WithEvents mskcdVerbaSFamilia As SUControls.SUMask
    Public WithEvents mskContribuicaoEmpresaRecuperacao As SUControls.SUMask
    Public mskcdVerba As VBLibrary.VB6ControlArray(Of SUControls.SUMask)
    Public Label1 As VBLibrary.VB6ControlArray(Of SUControls.SULabel)
    Public WithEvents frmContribRPPS As SUControls.SUFrame
    Public WithEvents mskcdVerba_005 As SUControls.SUMask
    Public WithEvents mskcdVerba_004 As SUControls.SUMask
    Public WithEvents mskcdVerba_003 As SUControls.SUMask
    Public WithEvents mskcdVerba_006 As SUControls.SUMask
    Public WithEvents mskcdVerba_007 As SUControls.SUMask
    Public WithEvents Label1_001 As SUControls.SULabel
    Public WithEvents Frame1 As SUControls.SUFrame
    Public WithEvents mskcdVerba_001 As SUControls.SUMask
    Public WithEvents mskcdVerba_000 As SUControls.SUMask
    Public WithEvents mskcdVerba_002 As SUControls.SUMask
    Public WithEvents SSTab1_TabPage1 As System.Windows.Forms.TabPage
    Public WithEvents tgrDescontosLegais As SUControls.SUGrid
    Public WithEvents SSTab1_TabPage2 As System.Windows.Forms.TabPage
    Public WithEvents trgSalarioMaternidade As SUControls.SUGrid
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmParametrizacaoRelatorioRPPS))
        Dim SUGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridLayout2 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn4 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.txtfoco = New SUControls.SUTextBox()
        Me.mskCdFundoPrevidencia = New SUControls.SUMask()
        Me.SSTab1 = New SUControls.SUTab()
        Me.SSTab1_TabPage0 = New System.Windows.Forms.TabPage()
        Me.ocxFraVerbasPassivoAtu = New SUControls.SUFrame()
        Me.mskcdVerbaPassivoAtuFolFer = New SUControls.SUMask()
        Me.mskcdVerbaPassivoAtu13Slr = New SUControls.SUMask()
        Me.fraOutros = New SUControls.SUFrame()
        Me.mskcdVerbaSFamilia = New SUControls.SUMask()
        Me.mskContribuicaoEmpresaRecuperacao = New SUControls.SUMask()
        Me.frmContribRPPS = New SUControls.SUFrame()
        Me.mskcdVerba_005 = New SUControls.SUMask()
        Me.mskcdVerba_004 = New SUControls.SUMask()
        Me.mskcdVerba_003 = New SUControls.SUMask()
        Me.mskcdVerba_006 = New SUControls.SUMask()
        Me.mskcdVerba_007 = New SUControls.SUMask()
        Me.Label1_001 = New SUControls.SULabel()
        Me.Frame1 = New SUControls.SUFrame()
        Me.mskcdVerba_001 = New SUControls.SUMask()
        Me.mskcdVerba_000 = New SUControls.SUMask()
        Me.mskcdVerba_002 = New SUControls.SUMask()
        Me.SSTab1_TabPage1 = New System.Windows.Forms.TabPage()
        Me.tgrDescontosLegais = New SUControls.SUGrid()
        Me.SSTab1_TabPage2 = New System.Windows.Forms.TabPage()
        Me.trgSalarioMaternidade = New SUControls.SUGrid()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        CType(Me.mskCdFundoPrevidencia, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SSTab1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SSTab1.SuspendLayout()
        Me.SSTab1_TabPage0.SuspendLayout()
        Me.ocxFraVerbasPassivoAtu.SuspendLayout()
        CType(Me.mskcdVerbaPassivoAtuFolFer, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdVerbaPassivoAtu13Slr, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraOutros.SuspendLayout()
        CType(Me.mskcdVerbaSFamilia, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskContribuicaoEmpresaRecuperacao, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.frmContribRPPS.SuspendLayout()
        CType(Me.mskcdVerba_005, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdVerba_004, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdVerba_003, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdVerba_006, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdVerba_007, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame1.SuspendLayout()
        CType(Me.mskcdVerba_001, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdVerba_000, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdVerba_002, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SSTab1_TabPage1.SuspendLayout()
        CType(Me.tgrDescontosLegais, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tgrDescontosLegais.SuspendLayout()
        Me.SSTab1_TabPage2.SuspendLayout()
        CType(Me.trgSalarioMaternidade, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.trgSalarioMaternidade.SuspendLayout()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.sbbButtonBar.SuspendLayout()
        Me.SuspendLayout()
        '
        'txtfoco
        '
        Me.txtfoco.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtfoco.Location = New System.Drawing.Point(544, 44)
        Me.txtfoco.Name = "txtfoco"
        Me.txtfoco.Size = New System.Drawing.Size(25, 19)
        Me.txtfoco.TabIndex = 2
        Me.txtfoco.Text = "Text1"
        '
        'mskCdFundoPrevidencia
        '
        Me.mskCdFundoPrevidencia.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskCdFundoPrevidencia.Caption = "Fundo de Previdência:"
        Me.mskCdFundoPrevidencia.ConsiderNullAsZero = False
        Me.mskCdFundoPrevidencia.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskCdFundoPrevidencia.DescriptionLength = 30
        Me.mskCdFundoPrevidencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdFundoPrevidencia.HelpButton = True
        Me.mskCdFundoPrevidencia.Location = New System.Drawing.Point(16, 40)
        Me.mskCdFundoPrevidencia.Mask = "###0"
        Me.mskCdFundoPrevidencia.Name = "mskCdFundoPrevidencia"
        Me.mskCdFundoPrevidencia.Size = New System.Drawing.Size(509, 19)
        Me.mskCdFundoPrevidencia.TabIndex = 1
        Me.mskCdFundoPrevidencia.Text = ""
        '
        'SSTab1
        '
        Me.SSTab1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SSTab1.Location = New System.Drawing.Point(4, 64)
        Me.SSTab1.Multiline = True
        Me.SSTab1.Name = "SSTab1"
        Me.SSTab1.ShowToolTips = True
        Me.SSTab1.Size = New System.Drawing.Size(569, 365)
        Me.SSTab1.SizeMode = System.Windows.Forms.TabSizeMode.FillToRight
        Me.SSTab1.Tab = 0
        Me.SSTab1.TabIndex = 3
        Me.SSTab1.TabStop = False
        Me.SSTab1.ItemSize = New System.Drawing.Size(62, 20)
        '
        'SSTab1_TabPage0
        '
        Me.SSTab1_TabPage0.BackColor = System.Drawing.SystemColors.Control
        Me.SSTab1_TabPage0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SSTab1_TabPage0.Name = "SSTab1_TabPage0"
        Me.SSTab1_TabPage0.Text = "Parametrização"
        '
        'ocxFraVerbasPassivoAtu
        '
        Me.ocxFraVerbasPassivoAtu.BackColor = System.Drawing.SystemColors.Control
        Me.ocxFraVerbasPassivoAtu.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ocxFraVerbasPassivoAtu.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ocxFraVerbasPassivoAtu.Location = New System.Drawing.Point(8, 196)
        Me.ocxFraVerbasPassivoAtu.Name = "ocxFraVerbasPassivoAtu"
        Me.ocxFraVerbasPassivoAtu.Size = New System.Drawing.Size(551, 73)
        Me.ocxFraVerbasPassivoAtu.TabIndex = 14
        Me.ocxFraVerbasPassivoAtu.Text = "Verbas do Passivo Atuarial (Parte da Empresa)"
        '
        'mskcdVerbaPassivoAtuFolFer
        '
        Me.mskcdVerbaPassivoAtuFolFer.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskcdVerbaPassivoAtuFolFer.Caption = "Folha+Férias:"
        Me.mskcdVerbaPassivoAtuFolFer.ConsiderNullAsZero = False
        Me.mskcdVerbaPassivoAtuFolFer.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskcdVerbaPassivoAtuFolFer.DescriptionLength = 25
        Me.mskcdVerbaPassivoAtuFolFer.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdVerbaPassivoAtuFolFer.HelpButton = True
        Me.mskcdVerbaPassivoAtuFolFer.Location = New System.Drawing.Point(128, 20)
        Me.mskcdVerbaPassivoAtuFolFer.Mask = "####"
        Me.mskcdVerbaPassivoAtuFolFer.Name = "mskcdVerbaPassivoAtuFolFer"
        Me.mskcdVerbaPassivoAtuFolFer.Size = New System.Drawing.Size(408, 19)
        Me.mskcdVerbaPassivoAtuFolFer.TabIndex = 15
        Me.mskcdVerbaPassivoAtuFolFer.Text = ""
        '
        'mskcdVerbaPassivoAtu13Slr
        '
        Me.mskcdVerbaPassivoAtu13Slr.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskcdVerbaPassivoAtu13Slr.Caption = "13º Salário:"
        Me.mskcdVerbaPassivoAtu13Slr.ConsiderNullAsZero = False
        Me.mskcdVerbaPassivoAtu13Slr.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskcdVerbaPassivoAtu13Slr.DescriptionLength = 25
        Me.mskcdVerbaPassivoAtu13Slr.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdVerbaPassivoAtu13Slr.HelpButton = True
        Me.mskcdVerbaPassivoAtu13Slr.Location = New System.Drawing.Point(136, 44)
        Me.mskcdVerbaPassivoAtu13Slr.Mask = "####"
        Me.mskcdVerbaPassivoAtu13Slr.Name = "mskcdVerbaPassivoAtu13Slr"
        Me.mskcdVerbaPassivoAtu13Slr.Size = New System.Drawing.Size(400, 19)
        Me.mskcdVerbaPassivoAtu13Slr.TabIndex = 16
        Me.mskcdVerbaPassivoAtu13Slr.Text = ""
        '
        'fraOutros
        '
        Me.fraOutros.BackColor = System.Drawing.SystemColors.Control
        Me.fraOutros.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraOutros.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraOutros.Location = New System.Drawing.Point(8, 268)
        Me.fraOutros.Name = "fraOutros"
        Me.fraOutros.Size = New System.Drawing.Size(551, 65)
        Me.fraOutros.TabIndex = 17
        '
        'mskcdVerbaSFamilia
        '
        Me.mskcdVerbaSFamilia.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskcdVerbaSFamilia.Caption = "Verba de Salário Família:"
        Me.mskcdVerbaSFamilia.ConsiderNullAsZero = False
        Me.mskcdVerbaSFamilia.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskcdVerbaSFamilia.DescriptionLength = 25
        Me.mskcdVerbaSFamilia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdVerbaSFamilia.HelpButton = True
        Me.mskcdVerbaSFamilia.Location = New System.Drawing.Point(72, 16)
        Me.mskcdVerbaSFamilia.Mask = "####"
        Me.mskcdVerbaSFamilia.Name = "mskcdVerbaSFamilia"
        Me.mskcdVerbaSFamilia.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskcdVerbaSFamilia.Size = New System.Drawing.Size(465, 19)
        Me.mskcdVerbaSFamilia.TabIndex = 18
        Me.mskcdVerbaSFamilia.Text = ""
        '
        'mskContribuicaoEmpresaRecuperacao
        '
        Me.mskContribuicaoEmpresaRecuperacao.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskContribuicaoEmpresaRecuperacao.Caption = "Verba Contrib. Empresa (Recuperação):"
        Me.mskContribuicaoEmpresaRecuperacao.ConsiderNullAsZero = False
        Me.mskContribuicaoEmpresaRecuperacao.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskContribuicaoEmpresaRecuperacao.DescriptionLength = 25
        Me.mskContribuicaoEmpresaRecuperacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskContribuicaoEmpresaRecuperacao.HelpButton = True
        Me.mskContribuicaoEmpresaRecuperacao.Location = New System.Drawing.Point(4, 40)
        Me.mskContribuicaoEmpresaRecuperacao.Mask = "####"
        Me.mskContribuicaoEmpresaRecuperacao.Name = "mskContribuicaoEmpresaRecuperacao"
        Me.mskContribuicaoEmpresaRecuperacao.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskContribuicaoEmpresaRecuperacao.Size = New System.Drawing.Size(533, 19)
        Me.mskContribuicaoEmpresaRecuperacao.TabIndex = 19
        Me.mskContribuicaoEmpresaRecuperacao.Text = ""
        '
        'frmContribRPPS
        '
        Me.frmContribRPPS.BackColor = System.Drawing.SystemColors.Control
        Me.frmContribRPPS.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frmContribRPPS.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frmContribRPPS.Location = New System.Drawing.Point(8, 104)
        Me.frmContribRPPS.Name = "frmContribRPPS"
        Me.frmContribRPPS.Size = New System.Drawing.Size(551, 90)
        Me.frmContribRPPS.TabIndex = 8
        Me.frmContribRPPS.Text = "Verbas de Desconto do Funcionário e Formadoras da Empresa "
        '
        'mskcdVerba_005
        '
        Me.mskcdVerba_005.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskcdVerba_005.Caption = "13º Salário:"
        Me.mskcdVerba_005.ConsiderNullAsZero = False
        Me.mskcdVerba_005.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskcdVerba_005.DescriptionLength = 14
        Me.mskcdVerba_005.Enabled = False
        Me.mskcdVerba_005.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdVerba_005.Location = New System.Drawing.Point(9, 64)
        Me.mskcdVerba_005.Mask = "####"
        Me.mskcdVerba_005.Name = "mskcdVerba_005"
        Me.mskcdVerba_005.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskcdVerba_005.Size = New System.Drawing.Size(261, 19)
        Me.mskcdVerba_005.TabIndex = 11
        Me.mskcdVerba_005.Text = ""
        '
        'mskcdVerba_004
        '
        Me.mskcdVerba_004.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskcdVerba_004.Caption = "Férias:"
        Me.mskcdVerba_004.ConsiderNullAsZero = False
        Me.mskcdVerba_004.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskcdVerba_004.DescriptionLength = 14
        Me.mskcdVerba_004.Enabled = False
        Me.mskcdVerba_004.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdVerba_004.HelpContextID = 401201
        Me.mskcdVerba_004.Location = New System.Drawing.Point(33, 40)
        Me.mskcdVerba_004.Mask = "####"
        Me.mskcdVerba_004.Name = "mskcdVerba_004"
        Me.mskcdVerba_004.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskcdVerba_004.Size = New System.Drawing.Size(237, 19)
        Me.mskcdVerba_004.TabIndex = 10
        Me.mskcdVerba_004.TabStop = False
        Me.mskcdVerba_004.Text = ""
        Me.mskcdVerba_004.Visible = False
        '
        'mskcdVerba_003
        '
        Me.mskcdVerba_003.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskcdVerba_003.Caption = "Folha:"
        Me.mskcdVerba_003.ConsiderNullAsZero = False
        Me.mskcdVerba_003.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskcdVerba_003.DescriptionLength = 14
        Me.mskcdVerba_003.Enabled = False
        Me.mskcdVerba_003.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdVerba_003.Location = New System.Drawing.Point(33, 16)
        Me.mskcdVerba_003.Mask = "####"
        Me.mskcdVerba_003.Name = "mskcdVerba_003"
        Me.mskcdVerba_003.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskcdVerba_003.Size = New System.Drawing.Size(237, 19)
        Me.mskcdVerba_003.TabIndex = 9
        Me.mskcdVerba_003.Text = ""
        '
        'mskcdVerba_006
        '
        Me.mskcdVerba_006.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskcdVerba_006.Caption = "Folha+Férias:"
        Me.mskcdVerba_006.ConsiderNullAsZero = False
        Me.mskcdVerba_006.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskcdVerba_006.DescriptionLength = 14
        Me.mskcdVerba_006.Enabled = False
        Me.mskcdVerba_006.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdVerba_006.Location = New System.Drawing.Point(276, 40)
        Me.mskcdVerba_006.Mask = "####"
        Me.mskcdVerba_006.Name = "mskcdVerba_006"
        Me.mskcdVerba_006.Size = New System.Drawing.Size(268, 19)
        Me.mskcdVerba_006.TabIndex = 12
        Me.mskcdVerba_006.Text = ""
        '
        'mskcdVerba_007
        '
        Me.mskcdVerba_007.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskcdVerba_007.Caption = "13º Salário:"
        Me.mskcdVerba_007.ConsiderNullAsZero = False
        Me.mskcdVerba_007.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskcdVerba_007.DescriptionLength = 14
        Me.mskcdVerba_007.Enabled = False
        Me.mskcdVerba_007.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdVerba_007.Location = New System.Drawing.Point(284, 63)
        Me.mskcdVerba_007.Mask = "####"
        Me.mskcdVerba_007.Name = "mskcdVerba_007"
        Me.mskcdVerba_007.Size = New System.Drawing.Size(260, 19)
        Me.mskcdVerba_007.TabIndex = 13
        Me.mskcdVerba_007.Text = ""
        '
        'Label1_001
        '
        Me.Label1_001.AutoSize = False
        Me.Label1_001.BackColor = System.Drawing.SystemColors.Control
        Me.Label1_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1_001.Location = New System.Drawing.Point(288, 19)
        Me.Label1_001.Name = "Label1_001"
        Me.Label1_001.Size = New System.Drawing.Size(105, 17)
        Me.Label1_001.TabIndex = 22
        Me.Label1_001.Text = "Parte da Empresa:"
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(8, 12)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Size = New System.Drawing.Size(551, 90)
        Me.Frame1.TabIndex = 4
        Me.Frame1.Text = "Verbas da Base de Cálculo"
        '
        'mskcdVerba_001
        '
        Me.mskcdVerba_001.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskcdVerba_001.Caption = "Férias:"
        Me.mskcdVerba_001.ConsiderNullAsZero = False
        Me.mskcdVerba_001.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskcdVerba_001.DescriptionLength = 14
        Me.mskcdVerba_001.Enabled = False
        Me.mskcdVerba_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdVerba_001.HelpContextID = 401201
        Me.mskcdVerba_001.Location = New System.Drawing.Point(33, 40)
        Me.mskcdVerba_001.Mask = "####"
        Me.mskcdVerba_001.Name = "mskcdVerba_001"
        Me.mskcdVerba_001.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskcdVerba_001.Size = New System.Drawing.Size(237, 19)
        Me.mskcdVerba_001.TabIndex = 6
        Me.mskcdVerba_001.TabStop = False
        Me.mskcdVerba_001.Text = ""
        Me.mskcdVerba_001.Visible = False
        '
        'mskcdVerba_000
        '
        Me.mskcdVerba_000.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskcdVerba_000.Caption = "Folha:"
        Me.mskcdVerba_000.ConsiderNullAsZero = False
        Me.mskcdVerba_000.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskcdVerba_000.DescriptionLength = 14
        Me.mskcdVerba_000.Enabled = False
        Me.mskcdVerba_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdVerba_000.Location = New System.Drawing.Point(33, 16)
        Me.mskcdVerba_000.Mask = "####"
        Me.mskcdVerba_000.Name = "mskcdVerba_000"
        Me.mskcdVerba_000.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskcdVerba_000.Size = New System.Drawing.Size(237, 19)
        Me.mskcdVerba_000.TabIndex = 5
        Me.mskcdVerba_000.Text = ""
        '
        'mskcdVerba_002
        '
        Me.mskcdVerba_002.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskcdVerba_002.Caption = "13º Salário:"
        Me.mskcdVerba_002.ConsiderNullAsZero = False
        Me.mskcdVerba_002.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskcdVerba_002.DescriptionLength = 14
        Me.mskcdVerba_002.Enabled = False
        Me.mskcdVerba_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdVerba_002.Location = New System.Drawing.Point(9, 64)
        Me.mskcdVerba_002.Mask = "####"
        Me.mskcdVerba_002.Name = "mskcdVerba_002"
        Me.mskcdVerba_002.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskcdVerba_002.Size = New System.Drawing.Size(261, 19)
        Me.mskcdVerba_002.TabIndex = 7
        Me.mskcdVerba_002.Text = ""
        '
        'SSTab1_TabPage1
        '
        Me.SSTab1_TabPage1.BackColor = System.Drawing.SystemColors.Control
        Me.SSTab1_TabPage1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SSTab1_TabPage1.Name = "SSTab1_TabPage1"
        Me.SSTab1_TabPage1.Text = "Verbas Descontos Legais"
        '
        'tgrDescontosLegais
        '
        Me.tgrDescontosLegais.Editable = True
        Me.tgrDescontosLegais.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tgrDescontosLegais.HeaderBackColor = System.Drawing.SystemColors.Control
        Me.tgrDescontosLegais.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.tgrDescontosLegais.Layouts.Add(SUGridLayout1)
        Me.tgrDescontosLegais.Location = New System.Drawing.Point(8, 12)
        Me.tgrDescontosLegais.MarqueeStyle = SUControls.SUGridMarqueeStyle.HeaderColumnAndDataCell
        Me.tgrDescontosLegais.Name = "tgrDescontosLegais"
        Me.tgrDescontosLegais.Size = New System.Drawing.Size(553, 322)
        Me.tgrDescontosLegais.TabIndex = 20
        SUGridLayout1.Columns.Add(SUGridColumn1)
        SUGridLayout1.Columns.Add(SUGridColumn2)
        SUGridColumn1.Alignment = SUControls.SUGridAlignment.Center
        SUGridColumn1.ColumnType = SUControls.SUGridColumnType.Field
        SUGridColumn1.DataType = SUControls.SUGridColumnDataType.Numeric
        SUGridColumn1.Editable = True
        SUGridColumn1.FetchAttributes = False
        SUGridColumn1.Field = "cdVerba"
        SUGridColumn1.FontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn1.Header = "Verba"
        SUGridColumn1.HeaderAlign = SUControls.SUGridAlignment.Center
        SUGridColumn1.HeaderFontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn1.HelpButton = False
        SUGridColumn1.HelpContextID = 0
        SUGridColumn1.LeaveIfEmpty = True
        SUGridColumn1.LeaveIfZero = True
        SUGridColumn1.Length = 0
        SUGridColumn1.Mask = "####"
        SUGridColumn1.Required = False
        SUGridColumn1.VListType = SUControls.SUGridVListType.ValueOnly
        SUGridColumn1.ValidateWithClick = True
        SUGridColumn1.Visible = True
        SUGridColumn1.Width = 12
        SUGridColumn2.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn2.ColumnType = SUControls.SUGridColumnType.Field
        SUGridColumn2.DataType = SUControls.SUGridColumnDataType.Char
        SUGridColumn2.Editable = False
        SUGridColumn2.FetchAttributes = False
        SUGridColumn2.Field = "dsVerba"
        SUGridColumn2.FontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn2.Header = "Descrição"
        SUGridColumn2.HeaderAlign = SUControls.SUGridAlignment.Left
        SUGridColumn2.HeaderFontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn2.HelpButton = False
        SUGridColumn2.HelpContextID = 0
        SUGridColumn2.LeaveIfEmpty = False
        SUGridColumn2.LeaveIfZero = False
        SUGridColumn2.Length = 0
        SUGridColumn2.Mask = ""
        SUGridColumn2.Required = False
        SUGridColumn2.VListType = SUControls.SUGridVListType.ValueOnly
        SUGridColumn2.Visible = True
        SUGridColumn2.Width = 41
        '
        'SSTab1_TabPage2
        '
        Me.SSTab1_TabPage2.BackColor = System.Drawing.SystemColors.Control
        Me.SSTab1_TabPage2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SSTab1_TabPage2.Name = "SSTab1_TabPage2"
        Me.SSTab1_TabPage2.Text = "Verbas Salário Maternidade"
        '
        'trgSalarioMaternidade
        '
        Me.trgSalarioMaternidade.Editable = True
        Me.trgSalarioMaternidade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgSalarioMaternidade.HeaderBackColor = System.Drawing.SystemColors.Control
        Me.trgSalarioMaternidade.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.trgSalarioMaternidade.Layouts.Add(SUGridLayout2)
        Me.trgSalarioMaternidade.Location = New System.Drawing.Point(8, 12)
        Me.trgSalarioMaternidade.MarqueeStyle = SUControls.SUGridMarqueeStyle.HeaderColumnAndDataCell
        Me.trgSalarioMaternidade.Name = "trgSalarioMaternidade"
        Me.trgSalarioMaternidade.Size = New System.Drawing.Size(553, 322)
        Me.trgSalarioMaternidade.TabIndex = 21
        SUGridLayout2.Columns.Add(SUGridColumn3)
        SUGridLayout2.Columns.Add(SUGridColumn4)
        SUGridColumn3.Alignment = SUControls.SUGridAlignment.Center
        SUGridColumn3.ColumnType = SUControls.SUGridColumnType.Field
        SUGridColumn3.DataType = SUControls.SUGridColumnDataType.Numeric
        SUGridColumn3.Editable = True
        SUGridColumn3.FetchAttributes = False
        SUGridColumn3.Field = "cdVerba"
        SUGridColumn3.FontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn3.Header = "Verba"
        SUGridColumn3.HeaderAlign = SUControls.SUGridAlignment.Center
        SUGridColumn3.HeaderFontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn3.HelpButton = False
        SUGridColumn3.HelpContextID = 0
        SUGridColumn3.LeaveIfEmpty = True
        SUGridColumn3.LeaveIfZero = True
        SUGridColumn3.Length = 0
        SUGridColumn3.Mask = "####"
        SUGridColumn3.Required = False
        SUGridColumn3.VListType = SUControls.SUGridVListType.ValueOnly
        SUGridColumn3.ValidateWithClick = True
        SUGridColumn3.Visible = True
        SUGridColumn3.Width = 12
        SUGridColumn4.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn4.ColumnType = SUControls.SUGridColumnType.Field
        SUGridColumn4.DataType = SUControls.SUGridColumnDataType.Char
        SUGridColumn4.Editable = False
        SUGridColumn4.FetchAttributes = False
        SUGridColumn4.Field = "dsVerba"
        SUGridColumn4.FontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn4.Header = "Descrição"
        SUGridColumn4.HeaderAlign = SUControls.SUGridAlignment.Left
        SUGridColumn4.HeaderFontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn4.HelpButton = False
        SUGridColumn4.HelpContextID = 0
        SUGridColumn4.LeaveIfEmpty = False
        SUGridColumn4.LeaveIfZero = False
        SUGridColumn4.Length = 0
        SUGridColumn4.Mask = ""
        SUGridColumn4.Required = False
        SUGridColumn4.VListType = SUControls.SUGridVListType.ValueOnly
        SUGridColumn4.Visible = True
        SUGridColumn4.Width = 41
        '
        'sbbButtonBar
        '
        Me.CancelButton = Me.sbbButtonBar
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton3)
        Me.sbbButtonBar.CausesValidation = False
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(577, 39)
        Me.sbbButtonBar.TabIndex = 0
        '
        'SUButtonBarButton1
        '
        SUButtonBarButton1.AccessKey = "G"
        SUButtonBarButton1.CausesValidation = True
        SUButtonBarButton1.[Default] = True
        SUButtonBarButton1.Enabled = True
        SUButtonBarButton1.Name = "sbbButtonBar_B01"
        SUButtonBarButton1.SeparatorAfter = False
        SUButtonBarButton1.Tag = ""
        SUButtonBarButton1.Text = "Grava"
        SUButtonBarButton1.Visible = True
        '
        'SUButtonBarButton2
        '
        SUButtonBarButton2.AccessKey = "E"
        SUButtonBarButton2.CausesValidation = False
        SUButtonBarButton2.[Default] = True
        SUButtonBarButton2.Enabled = True
        SUButtonBarButton2.Name = "sbbButtonBar_B02"
        SUButtonBarButton2.SeparatorAfter = False
        SUButtonBarButton2.Tag = ""
        SUButtonBarButton2.Text = "Exclui"
        SUButtonBarButton2.Visible = True
        '
        'SUButtonBarButton3
        '
        SUButtonBarButton3.AccessKey = "L"
        SUButtonBarButton3.CausesValidation = False
        SUButtonBarButton3.[Default] = True
        SUButtonBarButton3.Enabled = True
        SUButtonBarButton3.Name = "sbbButtonBar_B03"
        SUButtonBarButton3.SeparatorAfter = False
        SUButtonBarButton3.Tag = ""
        SUButtonBarButton3.Text = "Limpa"
        SUButtonBarButton3.Visible = True
        '
        'frmParametrizacaoRelatorioRPPS
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.ClientSize = New System.Drawing.Size(577, 431)
        Me.HelpContextID = 400000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(117, 215)
        Me.MDIChild = True
        Me.MaxButton = False
        Me.Name = "frmParametrizacaoRelatorioRPPS"
        Me.StartUpPosition = VBLibrary.VBRUN.StartUpPositionConstants.vbStartUpManual
        Me.Text = "Parametrização"
        Me.Controls.Add(Me.txtfoco)
        Me.Controls.Add(Me.mskCdFundoPrevidencia)
        Me.Controls.Add(Me.SSTab1)
        Me.SSTab1.Controls.Add(Me.SSTab1_TabPage0)
        Me.SSTab1_TabPage0.Controls.Add(Me.ocxFraVerbasPassivoAtu)
        Me.ocxFraVerbasPassivoAtu.Controls.Add(Me.mskcdVerbaPassivoAtuFolFer)
        Me.ocxFraVerbasPassivoAtu.Controls.Add(Me.mskcdVerbaPassivoAtu13Slr)
        Me.SSTab1_TabPage0.Controls.Add(Me.fraOutros)
        Me.fraOutros.Controls.Add(Me.mskcdVerbaSFamilia)
        Me.fraOutros.Controls.Add(Me.mskContribuicaoEmpresaRecuperacao)
        Me.SSTab1_TabPage0.Controls.Add(Me.frmContribRPPS)
        Me.frmContribRPPS.Controls.Add(Me.mskcdVerba_005)
        Me.frmContribRPPS.Controls.Add(Me.mskcdVerba_004)
        Me.frmContribRPPS.Controls.Add(Me.mskcdVerba_003)
        Me.frmContribRPPS.Controls.Add(Me.mskcdVerba_006)
        Me.frmContribRPPS.Controls.Add(Me.mskcdVerba_007)
        Me.frmContribRPPS.Controls.Add(Me.Label1_001)
        Me.SSTab1_TabPage0.Controls.Add(Me.Frame1)
        Me.Frame1.Controls.Add(Me.mskcdVerba_001)
        Me.Frame1.Controls.Add(Me.mskcdVerba_000)
        Me.Frame1.Controls.Add(Me.mskcdVerba_002)
        Me.SSTab1.Controls.Add(Me.SSTab1_TabPage1)
        Me.SSTab1_TabPage1.Controls.Add(Me.tgrDescontosLegais)
        Me.SSTab1.Controls.Add(Me.SSTab1_TabPage2)
        Me.SSTab1_TabPage2.Controls.Add(Me.trgSalarioMaternidade)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.SetChildIndex(Me.sbbButtonBar, 0)
        CType(Me.mskCdFundoPrevidencia, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SSTab1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SSTab1.ResumeLayout(False)
        Me.SSTab1_TabPage0.ResumeLayout(False)
        Me.ocxFraVerbasPassivoAtu.ResumeLayout(False)
        CType(Me.mskcdVerbaPassivoAtuFolFer, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdVerbaPassivoAtu13Slr, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraOutros.ResumeLayout(False)
        CType(Me.mskcdVerbaSFamilia, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskContribuicaoEmpresaRecuperacao, System.ComponentModel.ISupportInitialize).EndInit()
        Me.frmContribRPPS.ResumeLayout(False)
        CType(Me.mskcdVerba_005, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdVerba_004, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdVerba_003, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdVerba_006, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdVerba_007, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame1.ResumeLayout(False)
        CType(Me.mskcdVerba_001, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdVerba_000, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdVerba_002, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SSTab1_TabPage1.ResumeLayout(False)
        CType(Me.tgrDescontosLegais, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tgrDescontosLegais.ResumeLayout(False)
        Me.SSTab1_TabPage2.ResumeLayout(False)
        CType(Me.trgSalarioMaternidade, System.ComponentModel.ISupportInitialize).EndInit()
        Me.trgSalarioMaternidade.ResumeLayout(False)
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.sbbButtonBar.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
