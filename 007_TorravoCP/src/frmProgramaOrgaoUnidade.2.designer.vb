Partial Class frmProgramaOrgaoUnidade
    Inherits SUControls.SUForm

    'AVISO: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmProgramaOrgaoUnidade))
        Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.Frame3D2 = New SUControls.SUFrame()
        Me.mskNrPaginaInicial = New SUControls.SUMask()
        Me.Label5 = New SUControls.SULabel()
        Me.fraNivel = New SUControls.SUFrame()
        Me.mskcdNivel = New SUControls.SUMask()
        Me.spnNivel = New VBLibrary.VB6UpDown()
        Me.Label4 = New SUControls.SULabel()
        Me.Frame3D4 = New SUControls.SUFrame()
        Me.mskcdUG = New SUControls.SUMask()
        Me.fraOrgaoUnidade = New SUControls.SUFrame()
        Me.mskCdUnidade = New SUControls.SUMask()
        Me.mskcdOrgao = New SUControls.SUMask()
        Me.mskcdDepartamento = New SUControls.SUMask()
        Me.lblmskDepartamento = New SUControls.SULabel()
        Me.Frame3D1 = New SUControls.SUFrame()
        Me.optOpcaoRelatorio_001 = New SUControls.SUOptionButton()
        Me.optOpcaoRelatorio_000 = New SUControls.SUOptionButton()
        Me.optOpcaoRelatorio_002 = New SUControls.SUOptionButton()
        Me.fraOpcoes = New SUControls.SUFrame()
        Me.chkIntra = New SUControls.SUCheckBox()
        Me.optPrograma_001 = New SUControls.SUOptionButton()
        Me.optPrograma_000 = New SUControls.SUOptionButton()
        Me.chkListaObjetivo = New SUControls.SUCheckBox()
        Me.chkListaCategoria = New SUControls.SUCheckBox()
        Me.fraPeriodo = New SUControls.SUFrame()
        Me.spnDtMesFinal = New VBLibrary.VB6UpDown()
        Me.SpnDtMesInicial = New VBLibrary.VB6UpDown()
        Me.mskDtMesFinal = New SUControls.SUMask()
        Me.mskdtMesInicial = New SUControls.SUMask()
        Me.lblDsMesExtenso = New SUControls.SULabel()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.Frame3D2.SuspendLayout()
        CType(Me.mskNrPaginaInicial, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraNivel.SuspendLayout()
        CType(Me.mskcdNivel, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spnNivel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame3D4.SuspendLayout()
        CType(Me.mskcdUG, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraOrgaoUnidade.SuspendLayout()
        CType(Me.mskCdUnidade, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdOrgao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdDepartamento, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame3D1.SuspendLayout()
        Me.fraOpcoes.SuspendLayout()
        Me.fraPeriodo.SuspendLayout()
        CType(Me.spnDtMesFinal, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SpnDtMesInicial, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtMesFinal, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdtMesInicial, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Frame3D2
        '
        Me.Frame3D2.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3D2.Controls.Add(Me.mskNrPaginaInicial)
        Me.Frame3D2.Controls.Add(Me.Label5)
        Me.Frame3D2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3D2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3D2.Location = New System.Drawing.Point(4, 348)
        Me.Frame3D2.Name = "Frame3D2"
        Me.Frame3D2.Size = New System.Drawing.Size(229, 45)
        Me.Frame3D2.TabIndex = 14
        Me.Frame3D2.TabStop = False
        Me.Frame3D2.Text = "Número da Página"
        '
        'mskNrPaginaInicial
        '
        Me.mskNrPaginaInicial.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskNrPaginaInicial.ConsiderNullAsZero = False
        Me.mskNrPaginaInicial.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskNrPaginaInicial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskNrPaginaInicial.KeyPreview = True
        Me.mskNrPaginaInicial.Location = New System.Drawing.Point(72, 20)
        Me.mskNrPaginaInicial.Mask = "######"
        Me.mskNrPaginaInicial.Name = "mskNrPaginaInicial"
        Me.mskNrPaginaInicial.Required = True
        Me.mskNrPaginaInicial.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskNrPaginaInicial.Size = New System.Drawing.Size(53, 20)
        Me.mskNrPaginaInicial.TabIndex = 14
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.SystemColors.Control
        Me.Label5.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label5.Location = New System.Drawing.Point(16, 23)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(53, 13)
        Me.Label5.TabIndex = 17
        Me.Label5.Text = "Inicial:"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'fraNivel
        '
        Me.fraNivel.BackColor = System.Drawing.SystemColors.Control
        Me.fraNivel.Controls.Add(Me.mskcdNivel)
        Me.fraNivel.Controls.Add(Me.spnNivel)
        Me.fraNivel.Controls.Add(Me.Label4)
        Me.fraNivel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraNivel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraNivel.Location = New System.Drawing.Point(240, 348)
        Me.fraNivel.Name = "fraNivel"
        Me.fraNivel.Size = New System.Drawing.Size(229, 45)
        Me.fraNivel.TabIndex = 15
        Me.fraNivel.TabStop = False
        Me.fraNivel.Text = "Listar Categoria"
        '
        'mskcdNivel
        '
        Me.mskcdNivel.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskcdNivel.ConsiderNullAsZero = False
        Me.mskcdNivel.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskcdNivel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdNivel.KeyPreview = True
        Me.mskcdNivel.Location = New System.Drawing.Point(72, 20)
        Me.mskcdNivel.Mask = "#"
        Me.mskcdNivel.Name = "mskcdNivel"
        Me.mskcdNivel.Required = True
        Me.mskcdNivel.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskcdNivel.Size = New System.Drawing.Size(17, 20)
        Me.mskcdNivel.TabIndex = 15
        '
        'spnNivel
        '
        Me.spnNivel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.spnNivel.Location = New System.Drawing.Point(89, 20)
        Me.spnNivel.Name = "spnNivel"
        Me.spnNivel.Size = New System.Drawing.Size(13, 19)
        Me.spnNivel.TabIndex = 19
        Me.spnNivel.TabStop = False
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.SystemColors.Control
        Me.Label4.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(7, 23)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(65, 13)
        Me.Label4.TabIndex = 20
        Me.Label4.Text = "Até o Nível:"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Frame3D4
        '
        Me.Frame3D4.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3D4.Controls.Add(Me.mskcdUG)
        Me.Frame3D4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3D4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3D4.Location = New System.Drawing.Point(4, 108)
        Me.Frame3D4.Name = "Frame3D4"
        Me.Frame3D4.Size = New System.Drawing.Size(465, 53)
        Me.Frame3D4.TabIndex = 5
        Me.Frame3D4.TabStop = False
        Me.Frame3D4.Text = "Unidade Gestora"
        '
        'mskcdUG
        '
        Me.mskcdUG.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskcdUG.Caption = "Código:"
        Me.mskcdUG.ConsiderNullAsZero = False
        Me.mskcdUG.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskcdUG.DescriptionLength = 25
        Me.mskcdUG.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdUG.HelpButton = True
        Me.mskcdUG.KeyPreview = True
        Me.mskcdUG.Location = New System.Drawing.Point(4, 24)
        Me.mskcdUG.Mask = "0000"
        Me.mskcdUG.Name = "mskcdUG"
        Me.mskcdUG.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskcdUG.Size = New System.Drawing.Size(380, 20)
        Me.mskcdUG.TabIndex = 5
        '
        'fraOrgaoUnidade
        '
        Me.fraOrgaoUnidade.BackColor = System.Drawing.SystemColors.Control
        Me.fraOrgaoUnidade.Controls.Add(Me.mskCdUnidade)
        Me.fraOrgaoUnidade.Controls.Add(Me.mskcdOrgao)
        Me.fraOrgaoUnidade.Controls.Add(Me.mskcdDepartamento)
        Me.fraOrgaoUnidade.Controls.Add(Me.lblmskDepartamento)
        Me.fraOrgaoUnidade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraOrgaoUnidade.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraOrgaoUnidade.Location = New System.Drawing.Point(4, 164)
        Me.fraOrgaoUnidade.Name = "fraOrgaoUnidade"
        Me.fraOrgaoUnidade.Size = New System.Drawing.Size(465, 96)
        Me.fraOrgaoUnidade.TabIndex = 6
        Me.fraOrgaoUnidade.TabStop = False
        Me.fraOrgaoUnidade.Text = "Órgão/Unidade"
        '
        'mskCdUnidade
        '
        Me.mskCdUnidade.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskCdUnidade.Caption = "Unidade Orçamentária:"
        Me.mskCdUnidade.ConsiderNullAsZero = False
        Me.mskCdUnidade.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskCdUnidade.DescriptionLength = 25
        Me.mskCdUnidade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdUnidade.HelpButton = True
        Me.mskCdUnidade.KeyPreview = True
        Me.mskCdUnidade.Location = New System.Drawing.Point(4, 44)
        Me.mskCdUnidade.Mask = "##"
        Me.mskCdUnidade.Name = "mskCdUnidade"
        Me.mskCdUnidade.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskCdUnidade.Size = New System.Drawing.Size(456, 20)
        Me.mskCdUnidade.TabIndex = 7
        '
        'mskcdOrgao
        '
        Me.mskcdOrgao.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskcdOrgao.Caption = "Órgão:"
        Me.mskcdOrgao.ConsiderNullAsZero = False
        Me.mskcdOrgao.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskcdOrgao.DescriptionLength = 25
        Me.mskcdOrgao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdOrgao.HelpButton = True
        Me.mskcdOrgao.KeyPreview = True
        Me.mskcdOrgao.Location = New System.Drawing.Point(84, 20)
        Me.mskcdOrgao.Mask = "##"
        Me.mskcdOrgao.Name = "mskcdOrgao"
        Me.mskcdOrgao.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskcdOrgao.Size = New System.Drawing.Size(376, 20)
        Me.mskcdOrgao.TabIndex = 6
        '
        'mskcdDepartamento
        '
        Me.mskcdDepartamento.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskcdDepartamento.ConsiderNullAsZero = False
        Me.mskcdDepartamento.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskcdDepartamento.DescriptionLength = 25
        Me.mskcdDepartamento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdDepartamento.HelpButton = True
        Me.mskcdDepartamento.KeyPreview = True
        Me.mskcdDepartamento.Location = New System.Drawing.Point(124, 68)
        Me.mskcdDepartamento.Mask = "##"
        Me.mskcdDepartamento.Name = "mskcdDepartamento"
        Me.mskcdDepartamento.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskcdDepartamento.Size = New System.Drawing.Size(336, 20)
        Me.mskcdDepartamento.TabIndex = 8
        '
        'lblmskDepartamento
        '
        Me.lblmskDepartamento.BackColor = System.Drawing.SystemColors.Control
        Me.lblmskDepartamento.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.lblmskDepartamento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblmskDepartamento.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblmskDepartamento.Location = New System.Drawing.Point(14, 71)
        Me.lblmskDepartamento.Name = "lblmskDepartamento"
        Me.lblmskDepartamento.Size = New System.Drawing.Size(102, 17)
        Me.lblmskDepartamento.TabIndex = 30
        Me.lblmskDepartamento.Text = "Unidade Executora:"
        Me.lblmskDepartamento.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Frame3D1
        '
        Me.Frame3D1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3D1.Controls.Add(Me.optOpcaoRelatorio_001)
        Me.Frame3D1.Controls.Add(Me.optOpcaoRelatorio_000)
        Me.Frame3D1.Controls.Add(Me.optOpcaoRelatorio_002)
        Me.Frame3D1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3D1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3D1.Location = New System.Drawing.Point(4, 39)
        Me.Frame3D1.Name = "Frame3D1"
        Me.Frame3D1.Size = New System.Drawing.Size(185, 69)
        Me.Frame3D1.TabIndex = 0
        Me.Frame3D1.TabStop = False
        Me.Frame3D1.Text = "Opção"
        '
        'optOpcaoRelatorio_001
        '
        Me.optOpcaoRelatorio_001.BackColor = System.Drawing.SystemColors.Control
        Me.optOpcaoRelatorio_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optOpcaoRelatorio_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optOpcaoRelatorio_001.Location = New System.Drawing.Point(8, 32)
        Me.optOpcaoRelatorio_001.Name = "optOpcaoRelatorio_001"
        Me.optOpcaoRelatorio_001.Size = New System.Drawing.Size(135, 18)
        Me.optOpcaoRelatorio_001.TabIndex = 1
        Me.optOpcaoRelatorio_001.TabStop = True
        Me.optOpcaoRelatorio_001.Text = "Orçamento A&tualizado"
        Me.optOpcaoRelatorio_001.UseVisualStyleBackColor = False
        '
        'optOpcaoRelatorio_000
        '
        Me.optOpcaoRelatorio_000.BackColor = System.Drawing.SystemColors.Control
        Me.optOpcaoRelatorio_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optOpcaoRelatorio_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optOpcaoRelatorio_000.Location = New System.Drawing.Point(8, 16)
        Me.optOpcaoRelatorio_000.Name = "optOpcaoRelatorio_000"
        Me.optOpcaoRelatorio_000.Size = New System.Drawing.Size(111, 18)
        Me.optOpcaoRelatorio_000.TabIndex = 0
        Me.optOpcaoRelatorio_000.TabStop = True
        Me.optOpcaoRelatorio_000.Text = "O&rçamento"
        Me.optOpcaoRelatorio_000.UseVisualStyleBackColor = False
        '
        'optOpcaoRelatorio_002
        '
        Me.optOpcaoRelatorio_002.BackColor = System.Drawing.SystemColors.Control
        Me.optOpcaoRelatorio_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optOpcaoRelatorio_002.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optOpcaoRelatorio_002.Location = New System.Drawing.Point(8, 48)
        Me.optOpcaoRelatorio_002.Name = "optOpcaoRelatorio_002"
        Me.optOpcaoRelatorio_002.Size = New System.Drawing.Size(79, 18)
        Me.optOpcaoRelatorio_002.TabIndex = 2
        Me.optOpcaoRelatorio_002.TabStop = True
        Me.optOpcaoRelatorio_002.Text = "&Balanço"
        Me.optOpcaoRelatorio_002.UseVisualStyleBackColor = False
        '
        'fraOpcoes
        '
        Me.fraOpcoes.BackColor = System.Drawing.SystemColors.Control
        Me.fraOpcoes.Controls.Add(Me.chkIntra)
        Me.fraOpcoes.Controls.Add(Me.optPrograma_001)
        Me.fraOpcoes.Controls.Add(Me.optPrograma_000)
        Me.fraOpcoes.Controls.Add(Me.chkListaObjetivo)
        Me.fraOpcoes.Controls.Add(Me.chkListaCategoria)
        Me.fraOpcoes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraOpcoes.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraOpcoes.Location = New System.Drawing.Point(4, 260)
        Me.fraOpcoes.Name = "fraOpcoes"
        Me.fraOpcoes.Size = New System.Drawing.Size(465, 81)
        Me.fraOpcoes.TabIndex = 9
        Me.fraOpcoes.TabStop = False
        Me.fraOpcoes.Text = "Listar"
        '
        'chkIntra
        '
        Me.chkIntra.BackColor = System.Drawing.SystemColors.Control
        Me.chkIntra.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkIntra.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkIntra.Location = New System.Drawing.Point(20, 60)
        Me.chkIntra.Name = "chkIntra"
        Me.chkIntra.Size = New System.Drawing.Size(235, 18)
        Me.chkIntra.TabIndex = 11
        Me.chkIntra.Text = "De&spesas Intraorçamentárias"
        Me.chkIntra.UseVisualStyleBackColor = False
        '
        'optPrograma_001
        '
        Me.optPrograma_001.BackColor = System.Drawing.SystemColors.Control
        Me.optPrograma_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optPrograma_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optPrograma_001.Location = New System.Drawing.Point(264, 40)
        Me.optPrograma_001.Name = "optPrograma_001"
        Me.optPrograma_001.Size = New System.Drawing.Size(155, 18)
        Me.optPrograma_001.TabIndex = 13
        Me.optPrograma_001.TabStop = True
        Me.optPrograma_001.Text = "&Descrição do Programa"
        Me.optPrograma_001.UseVisualStyleBackColor = False
        '
        'optPrograma_000
        '
        Me.optPrograma_000.BackColor = System.Drawing.SystemColors.Control
        Me.optPrograma_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optPrograma_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optPrograma_000.Location = New System.Drawing.Point(264, 20)
        Me.optPrograma_000.Name = "optPrograma_000"
        Me.optPrograma_000.Size = New System.Drawing.Size(139, 18)
        Me.optPrograma_000.TabIndex = 12
        Me.optPrograma_000.TabStop = True
        Me.optPrograma_000.Text = "Objetivo do &Programa"
        Me.optPrograma_000.UseVisualStyleBackColor = False
        '
        'chkListaObjetivo
        '
        Me.chkListaObjetivo.BackColor = System.Drawing.SystemColors.Control
        Me.chkListaObjetivo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkListaObjetivo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkListaObjetivo.Location = New System.Drawing.Point(20, 40)
        Me.chkListaObjetivo.Name = "chkListaObjetivo"
        Me.chkListaObjetivo.Size = New System.Drawing.Size(191, 18)
        Me.chkListaObjetivo.TabIndex = 10
        Me.chkListaObjetivo.Text = "&Objetivo de Projeto/Atividade"
        Me.chkListaObjetivo.UseVisualStyleBackColor = False
        '
        'chkListaCategoria
        '
        Me.chkListaCategoria.BackColor = System.Drawing.SystemColors.Control
        Me.chkListaCategoria.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkListaCategoria.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkListaCategoria.Location = New System.Drawing.Point(20, 20)
        Me.chkListaCategoria.Name = "chkListaCategoria"
        Me.chkListaCategoria.Size = New System.Drawing.Size(139, 18)
        Me.chkListaCategoria.TabIndex = 9
        Me.chkListaCategoria.Text = "Natureza da D&espesa"
        Me.chkListaCategoria.UseVisualStyleBackColor = False
        '
        'fraPeriodo
        '
        Me.fraPeriodo.BackColor = System.Drawing.SystemColors.Control
        Me.fraPeriodo.Controls.Add(Me.spnDtMesFinal)
        Me.fraPeriodo.Controls.Add(Me.SpnDtMesInicial)
        Me.fraPeriodo.Controls.Add(Me.mskDtMesFinal)
        Me.fraPeriodo.Controls.Add(Me.mskdtMesInicial)
        Me.fraPeriodo.Controls.Add(Me.lblDsMesExtenso)
        Me.fraPeriodo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraPeriodo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraPeriodo.Location = New System.Drawing.Point(196, 39)
        Me.fraPeriodo.Name = "fraPeriodo"
        Me.fraPeriodo.Size = New System.Drawing.Size(273, 69)
        Me.fraPeriodo.TabIndex = 3
        Me.fraPeriodo.TabStop = False
        Me.fraPeriodo.Text = "Período"
        '
        'spnDtMesFinal
        '
        Me.spnDtMesFinal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.spnDtMesFinal.Location = New System.Drawing.Point(97, 44)
        Me.spnDtMesFinal.Name = "spnDtMesFinal"
        Me.spnDtMesFinal.Size = New System.Drawing.Size(13, 19)
        Me.spnDtMesFinal.TabIndex = 21
        Me.spnDtMesFinal.TabStop = False
        '
        'SpnDtMesInicial
        '
        Me.SpnDtMesInicial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SpnDtMesInicial.Location = New System.Drawing.Point(97, 20)
        Me.SpnDtMesInicial.Name = "SpnDtMesInicial"
        Me.SpnDtMesInicial.Size = New System.Drawing.Size(13, 19)
        Me.SpnDtMesInicial.TabIndex = 22
        Me.SpnDtMesInicial.TabStop = False
        '
        'mskDtMesFinal
        '
        Me.mskDtMesFinal.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskDtMesFinal.Caption = "Mês Final:"
        Me.mskDtMesFinal.ConsiderNullAsZero = False
        Me.mskDtMesFinal.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskDtMesFinal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtMesFinal.KeyPreview = True
        Me.mskDtMesFinal.Location = New System.Drawing.Point(14, 44)
        Me.mskDtMesFinal.Mask = "##"
        Me.mskDtMesFinal.Name = "mskDtMesFinal"
        Me.mskDtMesFinal.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskDtMesFinal.Size = New System.Drawing.Size(81, 20)
        Me.mskDtMesFinal.TabIndex = 4
        '
        'mskdtMesInicial
        '
        Me.mskdtMesInicial.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskdtMesInicial.Caption = "Mês Inicial:"
        Me.mskdtMesInicial.ConsiderNullAsZero = False
        Me.mskdtMesInicial.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskdtMesInicial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtMesInicial.KeyPreview = True
        Me.mskdtMesInicial.Location = New System.Drawing.Point(6, 20)
        Me.mskdtMesInicial.Mask = "##"
        Me.mskdtMesInicial.Name = "mskdtMesInicial"
        Me.mskdtMesInicial.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskdtMesInicial.Size = New System.Drawing.Size(89, 20)
        Me.mskdtMesInicial.TabIndex = 3
        '
        'lblDsMesExtenso
        '
        Me.lblDsMesExtenso.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblDsMesExtenso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDsMesExtenso.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDsMesExtenso.Location = New System.Drawing.Point(114, 46)
        Me.lblDsMesExtenso.Name = "lblDsMesExtenso"
        Me.lblDsMesExtenso.Size = New System.Drawing.Size(121, 13)
        Me.lblDsMesExtenso.TabIndex = 24
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.Top
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton1.AccessKey = "I"
        SuButtonBarButton1.Default = True
        SuButtonBarButton1.Text = "Imprime"
        SUButtonBarButton2.AccessKey = "C"
        SUButtonBarButton2.Picture = CType(resources.GetObject("SuButtonBarButton2.Picture"), System.Drawing.Image)
        SUButtonBarButton2.Text = "Configura"
        SUButtonBarButton3.AccessKey = "L"
        SUButtonBarButton3.CausesValidation = False
        SUButtonBarButton3.Default = True
        SUButtonBarButton3.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton3)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(476, 39)
        Me.sbbButtonBar.TabIndex = 29
        '
        'frmProgramaOrgaoUnidade
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.FixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(476, 403)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.Frame3D2)
        Me.Controls.Add(Me.fraNivel)
        Me.Controls.Add(Me.Frame3D4)
        Me.Controls.Add(Me.fraOrgaoUnidade)
        Me.Controls.Add(Me.Frame3D1)
        Me.Controls.Add(Me.fraOpcoes)
        Me.Controls.Add(Me.fraPeriodo)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(433, 289)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmProgramaOrgaoUnidade"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Anexo 6 - Programa de Trabalho"
        Me.Frame3D2.ResumeLayout(False)
        CType(Me.mskNrPaginaInicial, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraNivel.ResumeLayout(False)
        CType(Me.mskcdNivel, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.spnNivel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame3D4.ResumeLayout(False)
        CType(Me.mskcdUG, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraOrgaoUnidade.ResumeLayout(False)
        CType(Me.mskCdUnidade, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdOrgao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdDepartamento, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame3D1.ResumeLayout(False)
        Me.fraOpcoes.ResumeLayout(False)
        Me.fraPeriodo.ResumeLayout(False)
        CType(Me.spnDtMesFinal, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SpnDtMesInicial, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtMesFinal, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdtMesInicial, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
