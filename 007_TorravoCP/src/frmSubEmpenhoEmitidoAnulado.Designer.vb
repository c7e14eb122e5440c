<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSubEmpenhoEmitidoAnulado
#Region "Windows Form Designer generated code "
    <System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
        MyBase.New()
        InitializeComponents()
    End Sub
    <System.Diagnostics.DebuggerNonUserCode()> Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        'This call is required by the Windows Form Designer.
        InitializeComponent()
        optCategoriaEmpenho = New VBLibrary.VB6ControlArray(Of SUControls.SUOptionButton)(New SUControls.SUOptionButton() {Me.optCategoriaEmpenho_007, Me.optCategoriaEmpenho_006, Me.optCategoriaEmpenho_005, Me.optCategoriaEmpenho_004, Me.optCategoriaEmpenho_003, Me.optCategoriaEmpenho_001, Me.optCategoriaEmpenho_002, Me.optCategoriaEmpenho_000})
        MyBase.ObjectIsInitializing = False
    End Sub
    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing Then
                If Not IsNothing(components) Then
                    components.Dispose()
                End If
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    Public optCategoriaEmpenho As VBLibrary.VB6ControlArray(Of SUControls.SUOptionButton)
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSubEmpenhoEmitidoAnulado))
        Dim sbbButtonBar_B01 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim sbbButtonBar_B02 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim sbbButtonBar_B03 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.Frame3D3 = New SUControls.SUFrame()
        Me.mskcdUG = New SUControls.SUMask()
        Me.fraCategoriaEmpenho = New SUControls.SUFrame()
        Me.optCategoriaEmpenho_007 = New SUControls.SUOptionButton()
        Me.optCategoriaEmpenho_006 = New SUControls.SUOptionButton()
        Me.optCategoriaEmpenho_005 = New SUControls.SUOptionButton()
        Me.optCategoriaEmpenho_004 = New SUControls.SUOptionButton()
        Me.optCategoriaEmpenho_003 = New SUControls.SUOptionButton()
        Me.optCategoriaEmpenho_001 = New SUControls.SUOptionButton()
        Me.optCategoriaEmpenho_002 = New SUControls.SUOptionButton()
        Me.optCategoriaEmpenho_000 = New SUControls.SUOptionButton()
        Me.fraOrgaoUnidade = New SUControls.SUFrame()
        Me.mskcdUnidade = New SUControls.SUMask()
        Me.mskcdOrgao = New SUControls.SUMask()
        Me.mskcdDepartamento = New SUControls.SUMask()
        Me.lblmskDepartamento = New SUControls.SULabel()
        Me.lbldsDepartamento = New SUControls.SULabel()
        Me.lbldsUnidade = New SUControls.SULabel()
        Me.lbldsOrgao = New SUControls.SULabel()
        Me.txtTipoOpcao = New SUControls.SUMask()
        Me.fraDados = New SUControls.SUFrame()
        Me.mskdtInicial = New SUControls.SUMask()
        Me.mskdtFinal = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.Frame3D3.SuspendLayout()
        CType(Me.mskcdUG, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraCategoriaEmpenho.SuspendLayout()
        Me.fraOrgaoUnidade.SuspendLayout()
        CType(Me.mskcdUnidade, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdOrgao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdDepartamento, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTipoOpcao, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraDados.SuspendLayout()
        CType(Me.mskdtInicial, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdtFinal, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.sbbButtonBar.SuspendLayout()
        Me.SuspendLayout()
        '
        'Frame3D3
        '
        Me.Frame3D3.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3D3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3D3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3D3.Location = New System.Drawing.Point(8, 44)
        Me.Frame3D3.Name = "Frame3D3"
        Me.Frame3D3.Size = New System.Drawing.Size(445, 49)
        Me.Frame3D3.TabIndex = 0
        Me.Frame3D3.Text = "Unidade Gestora"
        '
        'mskcdUG
        '
        Me.mskcdUG.Caption = "Código:"
        Me.mskcdUG.ConsiderNullAsZero = False
        Me.mskcdUG.DataType = SUControls.SUMaskDataType.ConsiderAsString
        Me.mskcdUG.DescriptionLength = 26
        Me.mskcdUG.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdUG.HelpButton = True
        Me.mskcdUG.Location = New System.Drawing.Point(8, 20)
        Me.mskcdUG.Mask = "0000"
        Me.mskcdUG.Name = "mskcdUG"
        Me.mskcdUG.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskcdUG.Size = New System.Drawing.Size(393, 19)
        Me.mskcdUG.TabIndex = 0
        Me.mskcdUG.Text = ""
        '
        'fraCategoriaEmpenho
        '
        Me.fraCategoriaEmpenho.BackColor = System.Drawing.SystemColors.Control
        Me.fraCategoriaEmpenho.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraCategoriaEmpenho.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraCategoriaEmpenho.Location = New System.Drawing.Point(460, 100)
        Me.fraCategoriaEmpenho.Name = "fraCategoriaEmpenho"
        Me.fraCategoriaEmpenho.Size = New System.Drawing.Size(161, 157)
        Me.fraCategoriaEmpenho.TabIndex = 13
        Me.fraCategoriaEmpenho.Text = "Categoria de Empenho"
        Me.fraCategoriaEmpenho.Visible = False
        '
        'optCategoriaEmpenho_007
        '
        Me.optCategoriaEmpenho_007.BackColor = System.Drawing.SystemColors.Control
        Me.optCategoriaEmpenho_007.Caption = "&Todas as categorias"
        Me.optCategoriaEmpenho_007.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optCategoriaEmpenho_007.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optCategoriaEmpenho_007.Location = New System.Drawing.Point(16, 128)
        Me.optCategoriaEmpenho_007.Name = "optCategoriaEmpenho_007"
        Me.optCategoriaEmpenho_007.Size = New System.Drawing.Size(147, 18)
        Me.optCategoriaEmpenho_007.TabIndex = 13
        Me.optCategoriaEmpenho_007.TabStop = True
        Me.optCategoriaEmpenho_007.Value = True
        '
        'optCategoriaEmpenho_006
        '
        Me.optCategoriaEmpenho_006.BackColor = System.Drawing.SystemColors.Control
        Me.optCategoriaEmpenho_006.Caption = "&9-Outros"
        Me.optCategoriaEmpenho_006.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optCategoriaEmpenho_006.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optCategoriaEmpenho_006.Location = New System.Drawing.Point(16, 112)
        Me.optCategoriaEmpenho_006.Name = "optCategoriaEmpenho_006"
        Me.optCategoriaEmpenho_006.Size = New System.Drawing.Size(147, 18)
        Me.optCategoriaEmpenho_006.TabIndex = 12
        Me.optCategoriaEmpenho_006.TabStop = False
        '
        'optCategoriaEmpenho_005
        '
        Me.optCategoriaEmpenho_005.BackColor = System.Drawing.SystemColors.Control
        Me.optCategoriaEmpenho_005.Caption = "&6-Deleg.Rec.Enc."
        Me.optCategoriaEmpenho_005.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optCategoriaEmpenho_005.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optCategoriaEmpenho_005.Location = New System.Drawing.Point(16, 96)
        Me.optCategoriaEmpenho_005.Name = "optCategoriaEmpenho_005"
        Me.optCategoriaEmpenho_005.Size = New System.Drawing.Size(143, 18)
        Me.optCategoriaEmpenho_005.TabIndex = 11
        Me.optCategoriaEmpenho_005.TabStop = False
        '
        'optCategoriaEmpenho_004
        '
        Me.optCategoriaEmpenho_004.BackColor = System.Drawing.SystemColors.Control
        Me.optCategoriaEmpenho_004.Caption = "&5-Contribuição"
        Me.optCategoriaEmpenho_004.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optCategoriaEmpenho_004.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optCategoriaEmpenho_004.Location = New System.Drawing.Point(16, 80)
        Me.optCategoriaEmpenho_004.Name = "optCategoriaEmpenho_004"
        Me.optCategoriaEmpenho_004.Size = New System.Drawing.Size(143, 18)
        Me.optCategoriaEmpenho_004.TabIndex = 10
        Me.optCategoriaEmpenho_004.TabStop = False
        '
        'optCategoriaEmpenho_003
        '
        Me.optCategoriaEmpenho_003.BackColor = System.Drawing.SystemColors.Control
        Me.optCategoriaEmpenho_003.Caption = "&4-Auxílio"
        Me.optCategoriaEmpenho_003.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optCategoriaEmpenho_003.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optCategoriaEmpenho_003.Location = New System.Drawing.Point(16, 64)
        Me.optCategoriaEmpenho_003.Name = "optCategoriaEmpenho_003"
        Me.optCategoriaEmpenho_003.Size = New System.Drawing.Size(143, 18)
        Me.optCategoriaEmpenho_003.TabIndex = 9
        Me.optCategoriaEmpenho_003.TabStop = False
        '
        'optCategoriaEmpenho_001
        '
        Me.optCategoriaEmpenho_001.BackColor = System.Drawing.SystemColors.Control
        Me.optCategoriaEmpenho_001.Caption = "&2-Adiantamento"
        Me.optCategoriaEmpenho_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optCategoriaEmpenho_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optCategoriaEmpenho_001.Location = New System.Drawing.Point(16, 32)
        Me.optCategoriaEmpenho_001.Name = "optCategoriaEmpenho_001"
        Me.optCategoriaEmpenho_001.Size = New System.Drawing.Size(143, 18)
        Me.optCategoriaEmpenho_001.TabIndex = 7
        Me.optCategoriaEmpenho_001.TabStop = False
        '
        'optCategoriaEmpenho_002
        '
        Me.optCategoriaEmpenho_002.BackColor = System.Drawing.SystemColors.Control
        Me.optCategoriaEmpenho_002.Caption = "&3-Subvenção"
        Me.optCategoriaEmpenho_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optCategoriaEmpenho_002.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optCategoriaEmpenho_002.Location = New System.Drawing.Point(16, 48)
        Me.optCategoriaEmpenho_002.Name = "optCategoriaEmpenho_002"
        Me.optCategoriaEmpenho_002.Size = New System.Drawing.Size(143, 18)
        Me.optCategoriaEmpenho_002.TabIndex = 8
        Me.optCategoriaEmpenho_002.TabStop = False
        '
        'optCategoriaEmpenho_000
        '
        Me.optCategoriaEmpenho_000.BackColor = System.Drawing.SystemColors.Control
        Me.optCategoriaEmpenho_000.Caption = "&1-Comum"
        Me.optCategoriaEmpenho_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optCategoriaEmpenho_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optCategoriaEmpenho_000.Location = New System.Drawing.Point(16, 16)
        Me.optCategoriaEmpenho_000.Name = "optCategoriaEmpenho_000"
        Me.optCategoriaEmpenho_000.Size = New System.Drawing.Size(143, 18)
        Me.optCategoriaEmpenho_000.TabIndex = 6
        Me.optCategoriaEmpenho_000.TabStop = False
        '
        'fraOrgaoUnidade
        '
        Me.fraOrgaoUnidade.BackColor = System.Drawing.SystemColors.Control
        Me.fraOrgaoUnidade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraOrgaoUnidade.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraOrgaoUnidade.Location = New System.Drawing.Point(8, 176)
        Me.fraOrgaoUnidade.Name = "fraOrgaoUnidade"
        Me.fraOrgaoUnidade.Size = New System.Drawing.Size(445, 83)
        Me.fraOrgaoUnidade.TabIndex = 3
        Me.fraOrgaoUnidade.Text = "Órgao/Unidade"
        '
        'mskcdUnidade
        '
        Me.mskcdUnidade.Caption = "Unidade Orçamentária:"
        Me.mskcdUnidade.ConsiderNullAsZero = False
        Me.mskcdUnidade.ConsiderNumberAsString = True
        Me.mskcdUnidade.DataType = SUControls.SUMaskDataType.ConsiderAsString
        Me.mskcdUnidade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdUnidade.HelpButton = True
        Me.mskcdUnidade.Location = New System.Drawing.Point(4, 36)
        Me.mskcdUnidade.Mask = "##"
        Me.mskcdUnidade.Name = "mskcdUnidade"
        Me.mskcdUnidade.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskcdUnidade.Size = New System.Drawing.Size(168, 19)
        Me.mskcdUnidade.TabIndex = 4
        Me.mskcdUnidade.Text = ""
        '
        'mskcdOrgao
        '
        Me.mskcdOrgao.Caption = "Órgão:"
        Me.mskcdOrgao.ConsiderNullAsZero = False
        Me.mskcdOrgao.ConsiderNumberAsString = True
        Me.mskcdOrgao.DataType = SUControls.SUMaskDataType.ConsiderAsString
        Me.mskcdOrgao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdOrgao.HelpButton = True
        Me.mskcdOrgao.Location = New System.Drawing.Point(84, 13)
        Me.mskcdOrgao.Mask = "##"
        Me.mskcdOrgao.MaxLength = 2
        Me.mskcdOrgao.Name = "mskcdOrgao"
        Me.mskcdOrgao.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskcdOrgao.Size = New System.Drawing.Size(80, 19)
        Me.mskcdOrgao.TabIndex = 3
        Me.mskcdOrgao.Text = ""
        '
        'mskcdDepartamento
        '
        Me.mskcdDepartamento.ConsiderNullAsZero = False
        Me.mskcdDepartamento.DataType = SUControls.SUMaskDataType.ConsiderAsString
        Me.mskcdDepartamento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdDepartamento.HelpButton = True
        Me.mskcdDepartamento.Location = New System.Drawing.Point(124, 59)
        Me.mskcdDepartamento.Mask = "##"
        Me.mskcdDepartamento.Name = "mskcdDepartamento"
        Me.mskcdDepartamento.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskcdDepartamento.Size = New System.Drawing.Size(53, 19)
        Me.mskcdDepartamento.TabIndex = 5
        Me.mskcdDepartamento.Text = ""
        '
        'lblmskDepartamento
        '
        Me.lblmskDepartamento.Alignment = VBLibrary.VBRUN.AlignmentConstants.vbRightJustify
        Me.lblmskDepartamento.AutoSize = False
        Me.lblmskDepartamento.BackColor = System.Drawing.SystemColors.Control
        Me.lblmskDepartamento.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lblmskDepartamento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblmskDepartamento.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblmskDepartamento.Location = New System.Drawing.Point(14, 59)
        Me.lblmskDepartamento.Name = "lblmskDepartamento"
        Me.lblmskDepartamento.Size = New System.Drawing.Size(102, 17)
        Me.lblmskDepartamento.TabIndex = 23
        Me.lblmskDepartamento.Text = "Unidade Executora:"
        '
        'lbldsDepartamento
        '
        Me.lbldsDepartamento.AutoSize = False
        Me.lbldsDepartamento.BackColor = VBLibrary.VB6Support.FromOleColor6(&HC0FFFF)
        Me.lbldsDepartamento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbldsDepartamento.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbldsDepartamento.Location = New System.Drawing.Point(180, 59)
        Me.lbldsDepartamento.Name = "lbldsDepartamento"
        Me.lbldsDepartamento.Size = New System.Drawing.Size(257, 13)
        Me.lbldsDepartamento.TabIndex = 22
        Me.lbldsDepartamento.Text = "99 - Todas"
        '
        'lbldsUnidade
        '
        Me.lbldsUnidade.AutoSize = False
        Me.lbldsUnidade.BackColor = VBLibrary.VB6Support.FromOleColor6(&HC0FFFF)
        Me.lbldsUnidade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbldsUnidade.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbldsUnidade.Location = New System.Drawing.Point(176, 36)
        Me.lbldsUnidade.Name = "lbldsUnidade"
        Me.lbldsUnidade.Size = New System.Drawing.Size(261, 13)
        Me.lbldsUnidade.TabIndex = 14
        Me.lbldsUnidade.Text = "99 - Todas"
        '
        'lbldsOrgao
        '
        Me.lbldsOrgao.AutoSize = False
        Me.lbldsOrgao.BackColor = VBLibrary.VB6Support.FromOleColor6(&HC0FFFF)
        Me.lbldsOrgao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbldsOrgao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbldsOrgao.Location = New System.Drawing.Point(168, 13)
        Me.lbldsOrgao.Name = "lbldsOrgao"
        Me.lbldsOrgao.Size = New System.Drawing.Size(269, 13)
        Me.lbldsOrgao.TabIndex = 15
        Me.lbldsOrgao.Text = "Todos"
        '
        'txtTipoOpcao
        '
        Me.txtTipoOpcao.BackColor = VBLibrary.VB6Support.FromOleColor6(&HC0E0FF)
        Me.txtTipoOpcao.ConsiderNullAsZero = False
        Me.txtTipoOpcao.ConsiderNumberAsString = True
        Me.txtTipoOpcao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTipoOpcao.Location = New System.Drawing.Point(512, 52)
        Me.txtTipoOpcao.Name = "txtTipoOpcao"
        Me.txtTipoOpcao.Size = New System.Drawing.Size(93, 19)
        Me.txtTipoOpcao.TabIndex = 18
        Me.txtTipoOpcao.TabStop = False
        Me.txtTipoOpcao.Text = "Tipo de Opção"
        Me.txtTipoOpcao.Visible = False
        '
        'fraDados
        '
        Me.fraDados.BackColor = System.Drawing.SystemColors.Control
        Me.fraDados.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraDados.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraDados.Location = New System.Drawing.Point(8, 100)
        Me.fraDados.Name = "fraDados"
        Me.fraDados.Size = New System.Drawing.Size(445, 69)
        Me.fraDados.TabIndex = 1
        Me.fraDados.Text = "Período"
        '
        'mskdtInicial
        '
        Me.mskdtInicial.Caption = "Data Inicial Movimento:"
        Me.mskdtInicial.ConsiderNullAsZero = False
        Me.mskdtInicial.ConsiderNumberAsString = True
        Me.mskdtInicial.DataType = SUControls.SUMaskDataType.Date_YMD
        Me.mskdtInicial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtInicial.HelpButton = True
        Me.mskdtInicial.Location = New System.Drawing.Point(28, 16)
        Me.mskdtInicial.Mask = "DD/MM/YYYY"
        Me.mskdtInicial.MaxLength = 10
        Me.mskdtInicial.Name = "mskdtInicial"
        Me.mskdtInicial.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskdtInicial.Size = New System.Drawing.Size(224, 19)
        Me.mskdtInicial.TabIndex = 1
        Me.mskdtInicial.Text = ""
        Me.mskdtInicial.Version = SUControls.SUMaskButton.Date
        '
        'mskdtFinal
        '
        Me.mskdtFinal.Caption = "Data Final Movimento:"
        Me.mskdtFinal.ConsiderNullAsZero = False
        Me.mskdtFinal.ConsiderNumberAsString = True
        Me.mskdtFinal.DataType = SUControls.SUMaskDataType.Date_YMD
        Me.mskdtFinal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtFinal.HelpButton = True
        Me.mskdtFinal.Location = New System.Drawing.Point(32, 40)
        Me.mskdtFinal.Mask = "DD/MM/YYYY"
        Me.mskdtFinal.MaxLength = 10
        Me.mskdtFinal.Name = "mskdtFinal"
        Me.mskdtFinal.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskdtFinal.Size = New System.Drawing.Size(220, 19)
        Me.mskdtFinal.TabIndex = 2
        Me.mskdtFinal.Text = ""
        Me.mskdtFinal.Version = SUControls.SUMaskButton.Date
        '
        'sbbButtonBar
        '
        Me.CancelButton = Me.sbbButtonBar
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.Buttons.Add(sbbButtonBar_B01)
        Me.sbbButtonBar.Buttons.Add(sbbButtonBar_B02)
        Me.sbbButtonBar.Buttons.Add(sbbButtonBar_B03)
        Me.sbbButtonBar.CausesValidation = False
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(631, 39)
        Me.sbbButtonBar.TabIndex = 16
        '
        'sbbButtonBar_B01
        '
        sbbButtonBar_B01.AccessKey = "I"
        sbbButtonBar_B01.CausesValidation = True
        sbbButtonBar_B01.Default = True
        sbbButtonBar_B01.Enabled = True
        sbbButtonBar_B01.Name = "sbbButtonBar_B01"
        sbbButtonBar_B01.SeparatorAfter = False
        sbbButtonBar_B01.Tag = ""
        sbbButtonBar_B01.Text = "Imprime"
        sbbButtonBar_B01.Visible = True
        '
        'sbbButtonBar_B02
        '
        sbbButtonBar_B02.AccessKey = "C"
        sbbButtonBar_B02.CausesValidation = True
        sbbButtonBar_B02.Default = False
        sbbButtonBar_B02.Enabled = True
        sbbButtonBar_B02.Name = "sbbButtonBar_B02"
        sbbButtonBar_B02.Picture = CType(resources.GetObject("sbbButtonBar_B02.Picture"), System.Drawing.Image)
        sbbButtonBar_B02.SeparatorAfter = False
        sbbButtonBar_B02.Tag = ""
        sbbButtonBar_B02.Text = "Configura"
        sbbButtonBar_B02.Visible = True
        '
        'sbbButtonBar_B03
        '
        sbbButtonBar_B03.AccessKey = "L"
        sbbButtonBar_B03.CausesValidation = False
        sbbButtonBar_B03.Default = True
        sbbButtonBar_B03.Enabled = True
        sbbButtonBar_B03.Name = "sbbButtonBar_B03"
        sbbButtonBar_B03.SeparatorAfter = False
        sbbButtonBar_B03.Tag = ""
        sbbButtonBar_B03.Text = "Limpa"
        sbbButtonBar_B03.Visible = True
        '
        'frmSubEmpenhoEmitidoAnulado
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.ClientSize = New System.Drawing.Size(631, 266)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(401, 175)
        Me.MDIChild = True
        Me.MaxButton = False
        Me.Name = "frmSubEmpenhoEmitidoAnulado"
        Me.StartUpPosition = VBLibrary.VBRUN.StartUpPositionConstants.vbStartUpManual
        Me.Text = "Subempenhos Emitidos"
        Me.Controls.Add(Me.Frame3D3)
        Me.Frame3D3.Controls.Add(Me.mskcdUG)
        Me.Controls.Add(Me.fraCategoriaEmpenho)
        Me.fraCategoriaEmpenho.Controls.Add(Me.optCategoriaEmpenho_007)
        Me.fraCategoriaEmpenho.Controls.Add(Me.optCategoriaEmpenho_006)
        Me.fraCategoriaEmpenho.Controls.Add(Me.optCategoriaEmpenho_005)
        Me.fraCategoriaEmpenho.Controls.Add(Me.optCategoriaEmpenho_004)
        Me.fraCategoriaEmpenho.Controls.Add(Me.optCategoriaEmpenho_003)
        Me.fraCategoriaEmpenho.Controls.Add(Me.optCategoriaEmpenho_001)
        Me.fraCategoriaEmpenho.Controls.Add(Me.optCategoriaEmpenho_002)
        Me.fraCategoriaEmpenho.Controls.Add(Me.optCategoriaEmpenho_000)
        Me.Controls.Add(Me.fraOrgaoUnidade)
        Me.fraOrgaoUnidade.Controls.Add(Me.mskcdUnidade)
        Me.fraOrgaoUnidade.Controls.Add(Me.mskcdOrgao)
        Me.fraOrgaoUnidade.Controls.Add(Me.mskcdDepartamento)
        Me.fraOrgaoUnidade.Controls.Add(Me.lblmskDepartamento)
        Me.fraOrgaoUnidade.Controls.Add(Me.lbldsDepartamento)
        Me.fraOrgaoUnidade.Controls.Add(Me.lbldsUnidade)
        Me.fraOrgaoUnidade.Controls.Add(Me.lbldsOrgao)
        Me.Controls.Add(Me.txtTipoOpcao)
        Me.Controls.Add(Me.fraDados)
        Me.fraDados.Controls.Add(Me.mskdtInicial)
        Me.fraDados.Controls.Add(Me.mskdtFinal)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.SetChildIndex(Me.sbbButtonBar, 0)
        Me.Frame3D3.ResumeLayout(False)
        CType(Me.mskcdUG, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraCategoriaEmpenho.ResumeLayout(False)
        Me.fraOrgaoUnidade.ResumeLayout(False)
        CType(Me.mskcdUnidade, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdOrgao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdDepartamento, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtTipoOpcao, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraDados.ResumeLayout(False)
        CType(Me.mskdtInicial, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdtFinal, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.sbbButtonBar.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents Frame3D3 As SUControls.SUFrame
    Public WithEvents mskcdUG As SUControls.SUMask
    Public WithEvents fraCategoriaEmpenho As SUControls.SUFrame
    Public WithEvents optCategoriaEmpenho_007 As SUControls.SUOptionButton
    Public WithEvents optCategoriaEmpenho_006 As SUControls.SUOptionButton
    Public WithEvents optCategoriaEmpenho_005 As SUControls.SUOptionButton
    Public WithEvents optCategoriaEmpenho_004 As SUControls.SUOptionButton
    Public WithEvents optCategoriaEmpenho_003 As SUControls.SUOptionButton
    Public WithEvents optCategoriaEmpenho_001 As SUControls.SUOptionButton
    Public WithEvents optCategoriaEmpenho_002 As SUControls.SUOptionButton
    Public WithEvents optCategoriaEmpenho_000 As SUControls.SUOptionButton
    Public WithEvents fraOrgaoUnidade As SUControls.SUFrame
    Public WithEvents mskcdUnidade As SUControls.SUMask
    Public WithEvents mskcdOrgao As SUControls.SUMask
    Public WithEvents mskcdDepartamento As SUControls.SUMask
    Public WithEvents lblmskDepartamento As SUControls.SULabel
    Public WithEvents lbldsDepartamento As SUControls.SULabel
    Public WithEvents lbldsUnidade As SUControls.SULabel
    Public WithEvents lbldsOrgao As SUControls.SULabel
    Public WithEvents txtTipoOpcao As SUControls.SUMask
    Public WithEvents fraDados As SUControls.SUFrame
    Public WithEvents mskdtInicial As SUControls.SUMask
    Public WithEvents mskdtFinal As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
#End Region
End Class
