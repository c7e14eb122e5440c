Partial Class frmSituacaoEmpenho
    Inherits SUControls.SUForm

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSituacaoEmpenho))
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Me.Frame1 = New SUControls.SUFrame
        Me.mskcdUG = New SUControls.SUMask
        Me.fraTotal = New SUControls.SUFrame
        Me.optTotal_000 = New SUControls.SUOptionButton
        Me.optTotal_001 = New SUControls.SUOptionButton
        Me.fraDespesa = New SUControls.SUFrame
        Me.mskCdDespesa = New SUControls.SUMask
        Me.lblReceita = New SUControls.SULabel
        Me.lbldsContaDespesa = New SUControls.SULabel
        Me.lblProgramaTrabalho = New SUControls.SULabel
        Me.Frame3D4 = New SUControls.SUFrame
        Me.chkLiquido = New SUControls.SUCheckBox
        Me.chkItensEmpenho = New SUControls.SUCheckBox
        Me.Frame3D3 = New SUControls.SUFrame
        Me.chkCategoriaEconomica = New SUControls.SUCheckBox
        Me.txtTipoOpcao = New SUControls.SUMask
        Me.Frame3D2 = New SUControls.SUFrame
        Me.mskcdOrgao = New SUControls.SUMask
        Me.mskcdUnidade = New SUControls.SUMask
        Me.mskcdDepartamento = New SUControls.SUMask
        Me.lbldsDepartamento = New SUControls.SULabel
        Me.lblmskDepartamento = New SUControls.SULabel
        Me.lbldsOrgao = New SUControls.SULabel
        Me.lbldsUnidade = New SUControls.SULabel
        Me.Frame3D1 = New SUControls.SUFrame
        Me.SpndtMes = New VBLibrary.VB6UpDown
        Me.mskDtMes = New SUControls.SUMask
        Me.mskdtInicial = New SUControls.SUMask
        Me.mskdtFinal = New SUControls.SUMask
        Me.lblMovtoAteMes = New SUControls.SULabel
        Me.lblDsMesExtenso = New SUControls.SULabel
        Me.Label1 = New SUControls.SULabel
        Me.Label2 = New SUControls.SULabel
        Me.fraTipoEmpenho = New SUControls.SUFrame
        Me.chkEstimativa = New SUControls.SUCheckBox
        Me.chkGlobal = New SUControls.SUCheckBox
        Me.chkOrdinario = New SUControls.SUCheckBox
        Me.sbbButtonBar = New SUControls.SUButtonBar
        Me.Frame1.SuspendLayout()
        CType(Me.mskcdUG, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraTotal.SuspendLayout()
        Me.fraDespesa.SuspendLayout()
        CType(Me.mskCdDespesa, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame3D4.SuspendLayout()
        Me.Frame3D3.SuspendLayout()
        CType(Me.txtTipoOpcao, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame3D2.SuspendLayout()
        CType(Me.mskcdOrgao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdUnidade, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdDepartamento, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame3D1.SuspendLayout()
        CType(Me.SpndtMes, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtMes, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdtInicial, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdtFinal, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraTipoEmpenho.SuspendLayout()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.sbbButtonBar.SuspendLayout()
        Me.SuspendLayout()
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(8, 40)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Size = New System.Drawing.Size(461, 49)
        Me.Frame1.TabIndex = 0
        Me.Frame1.Text = "Unidade Gestora"
        '
        'mskcdUG
        '
        Me.mskcdUG.Caption = "Código:"
        Me.mskcdUG.ConsiderNullAsZero = False
        Me.mskcdUG.DataType = SUControls.SUMaskDataType.Integer
        Me.mskcdUG.DescriptionLength = 26
        Me.mskcdUG.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdUG.HelpButton = True
        Me.mskcdUG.Location = New System.Drawing.Point(8, 20)
        Me.mskcdUG.Mask = "0000"
        Me.mskcdUG.Name = "mskcdUG"
        Me.mskcdUG.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskcdUG.Size = New System.Drawing.Size(388, 19)
        Me.mskcdUG.TabIndex = 0
        Me.mskcdUG.Text = ""
        '
        'fraTotal
        '
        Me.fraTotal.BackColor = System.Drawing.SystemColors.Control
        Me.fraTotal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraTotal.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraTotal.Location = New System.Drawing.Point(8, 176)
        Me.fraTotal.Name = "fraTotal"
        Me.fraTotal.Size = New System.Drawing.Size(461, 41)
        Me.fraTotal.TabIndex = 4
        Me.fraTotal.Text = "Totalização"
        '
        'optTotal_000
        '
        Me.optTotal_000.BackColor = System.Drawing.SystemColors.Control
        Me.optTotal_000.Caption = "Data de E&missão "
        Me.optTotal_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optTotal_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optTotal_000.Location = New System.Drawing.Point(72, 16)
        Me.optTotal_000.Name = "optTotal_000"
        Me.optTotal_000.Size = New System.Drawing.Size(163, 18)
        Me.optTotal_000.TabIndex = 4
        Me.optTotal_000.TabStop = True
        '
        'optTotal_001
        '
        Me.optTotal_001.BackColor = System.Drawing.SystemColors.Control
        Me.optTotal_001.Caption = "&Despesa"
        Me.optTotal_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optTotal_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optTotal_001.Location = New System.Drawing.Point(272, 16)
        Me.optTotal_001.Name = "optTotal_001"
        Me.optTotal_001.Size = New System.Drawing.Size(139, 18)
        Me.optTotal_001.TabIndex = 5
        Me.optTotal_001.TabStop = True
        '
        'fraDespesa
        '
        Me.fraDespesa.BackColor = System.Drawing.SystemColors.Control
        Me.fraDespesa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraDespesa.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraDespesa.Location = New System.Drawing.Point(8, 440)
        Me.fraDespesa.Name = "fraDespesa"
        Me.fraDespesa.Size = New System.Drawing.Size(461, 57)
        Me.fraDespesa.TabIndex = 6
        Me.fraDespesa.Text = "Despesa"
        '
        'mskCdDespesa
        '
        Me.mskCdDespesa.ConsiderNullAsZero = False
        Me.mskCdDespesa.DataType = SUControls.SUMaskDataType.Integer
        Me.mskCdDespesa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdDespesa.HelpButton = True
        Me.mskCdDespesa.Location = New System.Drawing.Point(48, 20)
        Me.mskCdDespesa.Mask = "######"
        Me.mskCdDespesa.MaxLength = 6
        Me.mskCdDespesa.Name = "mskCdDespesa"
        Me.mskCdDespesa.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskCdDespesa.Size = New System.Drawing.Size(72, 19)
        Me.mskCdDespesa.TabIndex = 6
        Me.mskCdDespesa.Text = ""
        '
        'lblReceita
        '
        Me.lblReceita.Alignment = VBLibrary.VBRUN.AlignmentConstants.vbRightJustify
        Me.lblReceita.AutoSize = False
        Me.lblReceita.BackColor = System.Drawing.SystemColors.Control
        Me.lblReceita.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lblReceita.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblReceita.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblReceita.Location = New System.Drawing.Point(4, 20)
        Me.lblReceita.Name = "lblReceita"
        Me.lblReceita.Size = New System.Drawing.Size(41, 13)
        Me.lblReceita.TabIndex = 19
        Me.lblReceita.Text = "Código:"
        '
        'lbldsContaDespesa
        '
        Me.lbldsContaDespesa.AutoSize = False
        Me.lbldsContaDespesa.BackColor = VBLibrary.VB6Support.FromOleColor6(&HC0FFFF)
        Me.lbldsContaDespesa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbldsContaDespesa.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbldsContaDespesa.Location = New System.Drawing.Point(120, 36)
        Me.lbldsContaDespesa.Name = "lbldsContaDespesa"
        Me.lbldsContaDespesa.Size = New System.Drawing.Size(333, 13)
        Me.lbldsContaDespesa.TabIndex = 20
        Me.lbldsContaDespesa.Text = " "
        '
        'lblProgramaTrabalho
        '
        Me.lblProgramaTrabalho.AutoSize = False
        Me.lblProgramaTrabalho.BackColor = VBLibrary.VB6Support.FromOleColor6(&HC0FFFF)
        Me.lblProgramaTrabalho.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblProgramaTrabalho.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblProgramaTrabalho.Location = New System.Drawing.Point(120, 20)
        Me.lblProgramaTrabalho.Name = "lblProgramaTrabalho"
        Me.lblProgramaTrabalho.Size = New System.Drawing.Size(333, 13)
        Me.lblProgramaTrabalho.TabIndex = 21
        '
        'Frame3D4
        '
        Me.Frame3D4.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3D4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3D4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3D4.Location = New System.Drawing.Point(8, 396)
        Me.Frame3D4.Name = "Frame3D4"
        Me.Frame3D4.Size = New System.Drawing.Size(461, 41)
        Me.Frame3D4.TabIndex = 15
        Me.Frame3D4.Text = "Listar"
        '
        'chkLiquido
        '
        Me.chkLiquido.BackColor = System.Drawing.SystemColors.Control
        Me.chkLiquido.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkLiquido.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkLiquido.Location = New System.Drawing.Point(164, 20)
        Me.chkLiquido.Name = "chkLiquido"
        Me.chkLiquido.Size = New System.Drawing.Size(255, 18)
        Me.chkLiquido.TabIndex = 16
        Me.chkLiquido.Text = "Empenhado Lí&quido (Empenhado - Anulado)"
        '
        'chkItensEmpenho
        '
        Me.chkItensEmpenho.BackColor = System.Drawing.SystemColors.Control
        Me.chkItensEmpenho.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkItensEmpenho.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkItensEmpenho.Location = New System.Drawing.Point(20, 20)
        Me.chkItensEmpenho.Name = "chkItensEmpenho"
        Me.chkItensEmpenho.Size = New System.Drawing.Size(131, 18)
        Me.chkItensEmpenho.TabIndex = 15
        Me.chkItensEmpenho.Text = "Itens de Em&penho"
        Me.chkItensEmpenho.Value = VBLibrary.VBRUN.CheckBoxConstants.vbChecked
        '
        'Frame3D3
        '
        Me.Frame3D3.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3D3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3D3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3D3.Location = New System.Drawing.Point(8, 352)
        Me.Frame3D3.Name = "Frame3D3"
        Me.Frame3D3.Size = New System.Drawing.Size(205, 41)
        Me.Frame3D3.TabIndex = 14
        Me.Frame3D3.Text = "Listar"
        '
        'chkCategoriaEconomica
        '
        Me.chkCategoriaEconomica.BackColor = System.Drawing.SystemColors.Control
        Me.chkCategoriaEconomica.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCategoriaEconomica.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkCategoriaEconomica.Location = New System.Drawing.Point(20, 20)
        Me.chkCategoriaEconomica.Name = "chkCategoriaEconomica"
        Me.chkCategoriaEconomica.Size = New System.Drawing.Size(147, 18)
        Me.chkCategoriaEconomica.TabIndex = 14
        Me.chkCategoriaEconomica.Text = "&Natureza da Despesa"
        Me.chkCategoriaEconomica.Value = VBLibrary.VBRUN.CheckBoxConstants.vbChecked
        '
        'txtTipoOpcao
        '
        Me.txtTipoOpcao.BackColor = VBLibrary.VB6Support.FromOleColor6(&HC0E0FF)
        Me.txtTipoOpcao.ConsiderNullAsZero = False
        Me.txtTipoOpcao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTipoOpcao.Location = New System.Drawing.Point(360, 356)
        Me.txtTipoOpcao.Name = "txtTipoOpcao"
        Me.txtTipoOpcao.Size = New System.Drawing.Size(97, 19)
        Me.txtTipoOpcao.TabIndex = 13
        Me.txtTipoOpcao.TabStop = False
        Me.txtTipoOpcao.Text = "Tipo de Opcao"
        Me.txtTipoOpcao.Visible = False
        '
        'Frame3D2
        '
        Me.Frame3D2.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3D2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3D2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3D2.Location = New System.Drawing.Point(8, 220)
        Me.Frame3D2.Name = "Frame3D2"
        Me.Frame3D2.Size = New System.Drawing.Size(461, 85)
        Me.Frame3D2.TabIndex = 7
        Me.Frame3D2.Text = "Órgão/Unidade"
        '
        'mskcdOrgao
        '
        Me.mskcdOrgao.Caption = "Órgão:"
        Me.mskcdOrgao.ConsiderNullAsZero = False
        Me.mskcdOrgao.DataType = SUControls.SUMaskDataType.Integer
        Me.mskcdOrgao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdOrgao.HelpButton = True
        Me.mskcdOrgao.Location = New System.Drawing.Point(84, 16)
        Me.mskcdOrgao.Mask = "##"
        Me.mskcdOrgao.MaxLength = 2
        Me.mskcdOrgao.Name = "mskcdOrgao"
        Me.mskcdOrgao.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskcdOrgao.Size = New System.Drawing.Size(80, 19)
        Me.mskcdOrgao.TabIndex = 7
        Me.mskcdOrgao.Text = ""
        '
        'mskcdUnidade
        '
        Me.mskcdUnidade.Caption = "Unidade Orçamentária:"
        Me.mskcdUnidade.ConsiderNullAsZero = False
        Me.mskcdUnidade.DataType = SUControls.SUMaskDataType.Integer
        Me.mskcdUnidade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdUnidade.HelpButton = True
        Me.mskcdUnidade.Location = New System.Drawing.Point(4, 37)
        Me.mskcdUnidade.Mask = "##"
        Me.mskcdUnidade.Name = "mskcdUnidade"
        Me.mskcdUnidade.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskcdUnidade.Size = New System.Drawing.Size(168, 19)
        Me.mskcdUnidade.TabIndex = 8
        Me.mskcdUnidade.Text = ""
        '
        'mskcdDepartamento
        '
        Me.mskcdDepartamento.ConsiderNullAsZero = False
        Me.mskcdDepartamento.DataType = SUControls.SUMaskDataType.Integer
        Me.mskcdDepartamento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdDepartamento.HelpButton = True
        Me.mskcdDepartamento.Location = New System.Drawing.Point(124, 59)
        Me.mskcdDepartamento.Mask = "###"
        Me.mskcdDepartamento.Name = "mskcdDepartamento"
        Me.mskcdDepartamento.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskcdDepartamento.Size = New System.Drawing.Size(53, 19)
        Me.mskcdDepartamento.TabIndex = 9
        Me.mskcdDepartamento.Text = ""
        '
        'lbldsDepartamento
        '
        Me.lbldsDepartamento.AutoSize = False
        Me.lbldsDepartamento.BackColor = VBLibrary.VB6Support.FromOleColor6(&HC0FFFF)
        Me.lbldsDepartamento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbldsDepartamento.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbldsDepartamento.Location = New System.Drawing.Point(180, 59)
        Me.lbldsDepartamento.Name = "lbldsDepartamento"
        Me.lbldsDepartamento.Size = New System.Drawing.Size(273, 13)
        Me.lbldsDepartamento.TabIndex = 37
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
        Me.lblmskDepartamento.Size = New System.Drawing.Size(102, 13)
        Me.lblmskDepartamento.TabIndex = 36
        Me.lblmskDepartamento.Text = "Unidade Executora:"
        '
        'lbldsOrgao
        '
        Me.lbldsOrgao.AutoSize = False
        Me.lbldsOrgao.BackColor = VBLibrary.VB6Support.FromOleColor6(&HC0FFFF)
        Me.lbldsOrgao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbldsOrgao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbldsOrgao.Location = New System.Drawing.Point(168, 16)
        Me.lbldsOrgao.Name = "lbldsOrgao"
        Me.lbldsOrgao.Size = New System.Drawing.Size(285, 13)
        Me.lbldsOrgao.TabIndex = 28
        '
        'lbldsUnidade
        '
        Me.lbldsUnidade.AutoSize = False
        Me.lbldsUnidade.BackColor = VBLibrary.VB6Support.FromOleColor6(&HC0FFFF)
        Me.lbldsUnidade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbldsUnidade.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbldsUnidade.Location = New System.Drawing.Point(176, 37)
        Me.lbldsUnidade.Name = "lbldsUnidade"
        Me.lbldsUnidade.Size = New System.Drawing.Size(277, 13)
        Me.lbldsUnidade.TabIndex = 29
        '
        'Frame3D1
        '
        Me.Frame3D1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3D1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3D1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3D1.Location = New System.Drawing.Point(8, 92)
        Me.Frame3D1.Name = "Frame3D1"
        Me.Frame3D1.Size = New System.Drawing.Size(461, 81)
        Me.Frame3D1.TabIndex = 1
        Me.Frame3D1.Text = "Período "
        '
        'SpndtMes
        '
        Me.SpndtMes.Enabled = True
        Me.SpndtMes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SpndtMes.Location = New System.Drawing.Point(200, 59)
        Me.SpndtMes.Name = "SpndtMes"
        Me.SpndtMes.Size = New System.Drawing.Size(13, 19)
        Me.SpndtMes.TabIndex = 23
        Me.SpndtMes.TabStop = False
        Me.SpndtMes.Visible = False
        '
        'mskDtMes
        '
        Me.mskDtMes.ConsiderNullAsZero = False
        Me.mskDtMes.DataType = SUControls.SUMaskDataType.Integer
        Me.mskDtMes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtMes.Location = New System.Drawing.Point(180, 59)
        Me.mskDtMes.Mask = "##"
        Me.mskDtMes.MaxLength = 2
        Me.mskDtMes.Name = "mskDtMes"
        Me.mskDtMes.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskDtMes.Size = New System.Drawing.Size(21, 19)
        Me.mskDtMes.TabIndex = 3
        Me.mskDtMes.Text = ""
        Me.mskDtMes.Visible = False
        '
        'mskdtInicial
        '
        Me.mskdtInicial.ConsiderNullAsZero = False
        Me.mskdtInicial.DataType = SUControls.SUMaskDataType.Datetime
        Me.mskdtInicial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtInicial.HelpButton = True
        Me.mskdtInicial.Location = New System.Drawing.Point(180, 16)
        Me.mskdtInicial.Mask = "DD/MM/YYYY"
        Me.mskdtInicial.MaxLength = 10
        Me.mskdtInicial.Name = "mskdtInicial"
        Me.mskdtInicial.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskdtInicial.Size = New System.Drawing.Size(99, 19)
        Me.mskdtInicial.TabIndex = 1
        Me.mskdtInicial.Text = ""
        Me.mskdtInicial.Version = SUControls.SUMaskButton.Version1
        '
        'mskdtFinal
        '
        Me.mskdtFinal.ConsiderNullAsZero = False
        Me.mskdtFinal.DataType = SUControls.SUMaskDataType.Datetime
        Me.mskdtFinal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtFinal.HelpButton = True
        Me.mskdtFinal.Location = New System.Drawing.Point(180, 37)
        Me.mskdtFinal.Mask = "DD/MM/YYYY"
        Me.mskdtFinal.MaxLength = 10
        Me.mskdtFinal.Name = "mskdtFinal"
        Me.mskdtFinal.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskdtFinal.Size = New System.Drawing.Size(100, 19)
        Me.mskdtFinal.TabIndex = 2
        Me.mskdtFinal.Text = ""
        Me.mskdtFinal.Version = SUControls.SUMaskButton.Version1
        '
        'lblMovtoAteMes
        '
        Me.lblMovtoAteMes.Alignment = VBLibrary.VBRUN.AlignmentConstants.vbRightJustify
        Me.lblMovtoAteMes.AutoSize = False
        Me.lblMovtoAteMes.BackColor = System.Drawing.SystemColors.Control
        Me.lblMovtoAteMes.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lblMovtoAteMes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMovtoAteMes.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblMovtoAteMes.Location = New System.Drawing.Point(44, 59)
        Me.lblMovtoAteMes.Name = "lblMovtoAteMes"
        Me.lblMovtoAteMes.Size = New System.Drawing.Size(133, 13)
        Me.lblMovtoAteMes.TabIndex = 24
        Me.lblMovtoAteMes.Text = "Movimento até Mês:"
        Me.lblMovtoAteMes.Visible = False
        '
        'lblDsMesExtenso
        '
        Me.lblDsMesExtenso.AutoSize = False
        Me.lblDsMesExtenso.BackColor = VBLibrary.VB6Support.FromOleColor6(&HC0FFFF)
        Me.lblDsMesExtenso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDsMesExtenso.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDsMesExtenso.Location = New System.Drawing.Point(216, 59)
        Me.lblDsMesExtenso.Name = "lblDsMesExtenso"
        Me.lblDsMesExtenso.Size = New System.Drawing.Size(189, 13)
        Me.lblDsMesExtenso.TabIndex = 25
        Me.lblDsMesExtenso.Visible = False
        '
        'Label1
        '
        Me.Label1.Alignment = VBLibrary.VBRUN.AlignmentConstants.vbRightJustify
        Me.Label1.AutoSize = False
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(72, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(105, 13)
        Me.Label1.TabIndex = 32
        Me.Label1.Text = "Data Inicial Emissão:"
        '
        'Label2
        '
        Me.Label2.Alignment = VBLibrary.VBRUN.AlignmentConstants.vbRightJustify
        Me.Label2.AutoSize = False
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(72, 37)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(105, 13)
        Me.Label2.TabIndex = 31
        Me.Label2.Text = "Data Final Emissão:"
        '
        'fraTipoEmpenho
        '
        Me.fraTipoEmpenho.BackColor = System.Drawing.SystemColors.Control
        Me.fraTipoEmpenho.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraTipoEmpenho.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraTipoEmpenho.Location = New System.Drawing.Point(8, 308)
        Me.fraTipoEmpenho.Name = "fraTipoEmpenho"
        Me.fraTipoEmpenho.Size = New System.Drawing.Size(461, 41)
        Me.fraTipoEmpenho.TabIndex = 10
        Me.fraTipoEmpenho.Text = "Tipo de Empenho"
        '
        'chkEstimativa
        '
        Me.chkEstimativa.BackColor = System.Drawing.SystemColors.Control
        Me.chkEstimativa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkEstimativa.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkEstimativa.Location = New System.Drawing.Point(324, 20)
        Me.chkEstimativa.Name = "chkEstimativa"
        Me.chkEstimativa.Size = New System.Drawing.Size(83, 18)
        Me.chkEstimativa.TabIndex = 12
        Me.chkEstimativa.Text = "&Estimativa"
        Me.chkEstimativa.Value = VBLibrary.VBRUN.CheckBoxConstants.vbChecked
        '
        'chkGlobal
        '
        Me.chkGlobal.BackColor = System.Drawing.SystemColors.Control
        Me.chkGlobal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkGlobal.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkGlobal.Location = New System.Drawing.Point(164, 20)
        Me.chkGlobal.Name = "chkGlobal"
        Me.chkGlobal.Size = New System.Drawing.Size(67, 18)
        Me.chkGlobal.TabIndex = 11
        Me.chkGlobal.Text = "&Global"
        Me.chkGlobal.Value = VBLibrary.VBRUN.CheckBoxConstants.vbChecked
        '
        'chkOrdinario
        '
        Me.chkOrdinario.BackColor = System.Drawing.SystemColors.Control
        Me.chkOrdinario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkOrdinario.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkOrdinario.Location = New System.Drawing.Point(20, 20)
        Me.chkOrdinario.Name = "chkOrdinario"
        Me.chkOrdinario.Size = New System.Drawing.Size(75, 18)
        Me.chkOrdinario.TabIndex = 10
        Me.chkOrdinario.Text = "&Ordinário"
        Me.chkOrdinario.Value = VBLibrary.VBRUN.CheckBoxConstants.vbChecked
        '
        'sbbButtonBar
        '
        Me.CancelButton = Me.sbbButtonBar
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton3)
        Me.sbbButtonBar.CausesValidation = False
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(478, 39)
        Me.sbbButtonBar.TabIndex = 26
        '
        'SuButtonBarButton1
        '
        SuButtonBarButton1.AccessKey = "I"
        SuButtonBarButton1.CausesValidation = True
        SuButtonBarButton1.Default = True
        SuButtonBarButton1.Enabled = True
        SuButtonBarButton1.Name = "sbbButtonBar_B01"
        SuButtonBarButton1.SeparatorAfter = False
        SuButtonBarButton1.Tag = ""
        SuButtonBarButton1.Text = "Imprime"
        SuButtonBarButton1.Visible = True
        '
        'SuButtonBarButton2
        '
        SuButtonBarButton2.AccessKey = "C"
        SuButtonBarButton2.CausesValidation = True
        SuButtonBarButton2.Default = False
        SuButtonBarButton2.Enabled = True
        SuButtonBarButton2.Name = "sbbButtonBar_B02"
        SuButtonBarButton2.Picture = CType(resources.GetObject("sbbButtonBar_B02.Picture"), System.Drawing.Image)
        SuButtonBarButton2.SeparatorAfter = False
        SuButtonBarButton2.Tag = ""
        SuButtonBarButton2.Text = "Configura"
        SuButtonBarButton2.Visible = True
        '
        'SuButtonBarButton3
        '
        SuButtonBarButton3.AccessKey = "L"
        SuButtonBarButton3.CausesValidation = False
        SuButtonBarButton3.Default = True
        SuButtonBarButton3.Enabled = True
        SuButtonBarButton3.Name = "sbbButtonBar_B03"
        SuButtonBarButton3.SeparatorAfter = False
        SuButtonBarButton3.Tag = ""
        SuButtonBarButton3.Text = "Limpa"
        SuButtonBarButton3.Visible = True
        '
        'frmSituacaoEmpenho
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.ClientSize = New System.Drawing.Size(478, 502)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(394, 110)
        Me.MDIChild = True
        Me.MaxButton = False
        Me.Name = "frmSituacaoEmpenho"
        Me.StartUpPosition = VBLibrary.VBRUN.StartUpPositionConstants.vbStartUpManual
        Me.Text = "Situação de Empenhos"
        Me.Controls.Add(Me.Frame1)
        Me.Frame1.Controls.Add(Me.mskcdUG)
        Me.Controls.Add(Me.fraTotal)
        Me.fraTotal.Controls.Add(Me.optTotal_000)
        Me.fraTotal.Controls.Add(Me.optTotal_001)
        Me.Controls.Add(Me.fraDespesa)
        Me.fraDespesa.Controls.Add(Me.mskCdDespesa)
        Me.fraDespesa.Controls.Add(Me.lblReceita)
        Me.fraDespesa.Controls.Add(Me.lbldsContaDespesa)
        Me.fraDespesa.Controls.Add(Me.lblProgramaTrabalho)
        Me.Controls.Add(Me.Frame3D4)
        Me.Frame3D4.Controls.Add(Me.chkLiquido)
        Me.Frame3D4.Controls.Add(Me.chkItensEmpenho)
        Me.Controls.Add(Me.Frame3D3)
        Me.Frame3D3.Controls.Add(Me.chkCategoriaEconomica)
        Me.Controls.Add(Me.txtTipoOpcao)
        Me.Controls.Add(Me.Frame3D2)
        Me.Frame3D2.Controls.Add(Me.mskcdOrgao)
        Me.Frame3D2.Controls.Add(Me.mskcdUnidade)
        Me.Frame3D2.Controls.Add(Me.mskcdDepartamento)
        Me.Frame3D2.Controls.Add(Me.lbldsDepartamento)
        Me.Frame3D2.Controls.Add(Me.lblmskDepartamento)
        Me.Frame3D2.Controls.Add(Me.lbldsOrgao)
        Me.Frame3D2.Controls.Add(Me.lbldsUnidade)
        Me.Controls.Add(Me.Frame3D1)
        Me.Frame3D1.Controls.Add(Me.SpndtMes)
        Me.Frame3D1.Controls.Add(Me.mskDtMes)
        Me.Frame3D1.Controls.Add(Me.mskdtInicial)
        Me.Frame3D1.Controls.Add(Me.mskdtFinal)
        Me.Frame3D1.Controls.Add(Me.lblMovtoAteMes)
        Me.Frame3D1.Controls.Add(Me.lblDsMesExtenso)
        Me.Frame3D1.Controls.Add(Me.Label1)
        Me.Frame3D1.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.fraTipoEmpenho)
        Me.fraTipoEmpenho.Controls.Add(Me.chkEstimativa)
        Me.fraTipoEmpenho.Controls.Add(Me.chkGlobal)
        Me.fraTipoEmpenho.Controls.Add(Me.chkOrdinario)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.SetChildIndex(Me.sbbButtonBar, 0)
        Me.Frame1.ResumeLayout(False)
        CType(Me.mskcdUG, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraTotal.ResumeLayout(False)
        Me.fraDespesa.ResumeLayout(False)
        CType(Me.mskCdDespesa, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame3D4.ResumeLayout(False)
        Me.Frame3D3.ResumeLayout(False)
        CType(Me.txtTipoOpcao, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame3D2.ResumeLayout(False)
        CType(Me.mskcdOrgao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdUnidade, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdDepartamento, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame3D1.ResumeLayout(False)
        CType(Me.SpndtMes, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtMes, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdtInicial, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdtFinal, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraTipoEmpenho.ResumeLayout(False)
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.sbbButtonBar.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
