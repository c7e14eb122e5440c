Partial Class frmDetalheOrcBalanco
    Inherits SUControls.SUForm

    'O Windows Form Designer requer o seguinte procedimento
    'Ele pode ser modificado utilizando o Windows Form Designer.  
    'Não o modifique com o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim ButtonBarButton15 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim ButtonBarButton16 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDetalheOrcBalanco))
        Dim ButtonBarButton17 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Me.Frame3D3 = New SUControls.SUFrame
        Me.mskNrPaginaInicial = New SUControls.SUMask
        Me.Label4 = New SUControls.SULabel
        Me.Frame3D2 = New SUControls.SUFrame
        Me.mskcdUG = New SUControls.SUMask
        Me.Frame3D4 = New SUControls.SUFrame
        Me.spnNivel = New VBLibrary.VB6UpDown
        Me.mskcdNivel = New SUControls.SUMask
        Me.chkLista = New SUControls.SUCheckBox
        Me.lblNivel = New SUControls.SULabel
        Me.fraOrgaoUnidade = New SUControls.SUFrame
        Me.mskcdOrgao = New SUControls.SUMask
        Me.mskcdUnidade = New SUControls.SUMask
        Me.mskcdDepartamento = New SUControls.SUMask
        Me.lblmskDepartamento = New SUControls.SULabel
        Me.fraPeriodo = New SUControls.SUFrame
        Me.mskdtMesFinal = New SUControls.SUMask
        Me.SpndtMes = New VBLibrary.VB6UpDown
        Me.lblDsMesExtenso = New SUControls.SULabel
        Me.lblMes = New SUControls.SULabel
        Me.Frame3D1 = New SUControls.SUFrame
        Me.optOpcao_001 = New SUControls.SUOptionButton
        Me.optOpcao_000 = New SUControls.SUOptionButton
        Me.optOpcao_002 = New SUControls.SUOptionButton
        Me.sbbButtonBar = New SUControls.SUButtonBar
        Me.Frame3D3.SuspendLayout()
        CType(Me.mskNrPaginaInicial, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame3D2.SuspendLayout()
        CType(Me.mskcdUG, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame3D4.SuspendLayout()
        CType(Me.spnNivel, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdNivel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraOrgaoUnidade.SuspendLayout()
        CType(Me.mskcdOrgao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdUnidade, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdDepartamento, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraPeriodo.SuspendLayout()
        CType(Me.mskdtMesFinal, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SpndtMes, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame3D1.SuspendLayout()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Frame3D3
        '
        Me.Frame3D3.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3D3.Controls.Add(Me.mskNrPaginaInicial)
        Me.Frame3D3.Controls.Add(Me.Label4)
        Me.Frame3D3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3D3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3D3.Location = New System.Drawing.Point(4, 328)
        Me.Frame3D3.Name = "Frame3D3"
        Me.Frame3D3.Size = New System.Drawing.Size(465, 45)
        Me.Frame3D3.TabIndex = 10
        Me.Frame3D3.TabStop = False
        Me.Frame3D3.Text = "Número da Página"
        '
        'mskNrPaginaInicial
        '
        Me.mskNrPaginaInicial.ConsiderNullAsZero = False
        Me.mskNrPaginaInicial.DataType = SUControls.SUMaskDataType.Constant
        Me.mskNrPaginaInicial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskNrPaginaInicial.KeyPreview = True
        Me.mskNrPaginaInicial.Location = New System.Drawing.Point(112, 20)
        Me.mskNrPaginaInicial.Mask = "######"
        Me.mskNrPaginaInicial.Name = "mskNrPaginaInicial"
        Me.mskNrPaginaInicial.Required = True
        Me.mskNrPaginaInicial.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskNrPaginaInicial.Size = New System.Drawing.Size(53, 20)
        Me.mskNrPaginaInicial.TabIndex = 10
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.SystemColors.Control
        Me.Label4.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(40, 23)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(69, 13)
        Me.Label4.TabIndex = 12
        Me.Label4.Text = "Inicial:"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Frame3D2
        '
        Me.Frame3D2.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3D2.Controls.Add(Me.mskcdUG)
        Me.Frame3D2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3D2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3D2.Location = New System.Drawing.Point(4, 116)
        Me.Frame3D2.Name = "Frame3D2"
        Me.Frame3D2.Size = New System.Drawing.Size(465, 53)
        Me.Frame3D2.TabIndex = 4
        Me.Frame3D2.TabStop = False
        Me.Frame3D2.Text = "Unidade Gestora"
        '
        'mskcdUG
        '
        Me.mskcdUG.Caption = "Código:"
        Me.mskcdUG.ConsiderNullAsZero = False
        Me.mskcdUG.DataType = SUControls.SUMaskDataType.Constant
        Me.mskcdUG.DescriptionLength = 30
        Me.mskcdUG.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdUG.HelpButton = True
        Me.mskcdUG.KeyPreview = True
        Me.mskcdUG.Location = New System.Drawing.Point(4, 24)
        Me.mskcdUG.Mask = "0000"
        Me.mskcdUG.Name = "mskcdUG"
        Me.mskcdUG.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskcdUG.Size = New System.Drawing.Size(435, 20)
        Me.mskcdUG.TabIndex = 4
        '
        'Frame3D4
        '
        Me.Frame3D4.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3D4.Controls.Add(Me.spnNivel)
        Me.Frame3D4.Controls.Add(Me.mskcdNivel)
        Me.Frame3D4.Controls.Add(Me.chkLista)
        Me.Frame3D4.Controls.Add(Me.lblNivel)
        Me.Frame3D4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3D4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3D4.Location = New System.Drawing.Point(4, 276)
        Me.Frame3D4.Name = "Frame3D4"
        Me.Frame3D4.Size = New System.Drawing.Size(465, 45)
        Me.Frame3D4.TabIndex = 8
        Me.Frame3D4.TabStop = False
        Me.Frame3D4.Text = "Listar"
        '
        'spnNivel
        '
        Me.spnNivel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.spnNivel.Location = New System.Drawing.Point(321, 20)
        Me.spnNivel.Name = "spnNivel"
        Me.spnNivel.Size = New System.Drawing.Size(13, 19)
        Me.spnNivel.TabIndex = 14
        Me.spnNivel.TabStop = False
        '
        'mskcdNivel
        '
        Me.mskcdNivel.ConsiderNullAsZero = False
        Me.mskcdNivel.DataType = SUControls.SUMaskDataType.Constant
        Me.mskcdNivel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdNivel.KeyPreview = True
        Me.mskcdNivel.Location = New System.Drawing.Point(304, 20)
        Me.mskcdNivel.Mask = "#"
        Me.mskcdNivel.Name = "mskcdNivel"
        Me.mskcdNivel.Required = True
        Me.mskcdNivel.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskcdNivel.Size = New System.Drawing.Size(17, 20)
        Me.mskcdNivel.TabIndex = 9
        '
        'chkLista
        '
        Me.chkLista.BackColor = System.Drawing.SystemColors.Control
        Me.chkLista.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkLista.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkLista.Location = New System.Drawing.Point(16, 24)
        Me.chkLista.Name = "chkLista"
        Me.chkLista.Size = New System.Drawing.Size(191, 18)
        Me.chkLista.TabIndex = 8
        Me.chkLista.Text = "&Títulos da Natureza da Despesa"
        Me.chkLista.UseVisualStyleBackColor = False
        '
        'lblNivel
        '
        Me.lblNivel.BackColor = System.Drawing.SystemColors.Control
        Me.lblNivel.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lblNivel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNivel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblNivel.Location = New System.Drawing.Point(236, 23)
        Me.lblNivel.Name = "lblNivel"
        Me.lblNivel.Size = New System.Drawing.Size(65, 13)
        Me.lblNivel.TabIndex = 15
        Me.lblNivel.Text = "Até o Nível:"
        Me.lblNivel.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'fraOrgaoUnidade
        '
        Me.fraOrgaoUnidade.BackColor = System.Drawing.SystemColors.Control
        Me.fraOrgaoUnidade.Controls.Add(Me.mskcdOrgao)
        Me.fraOrgaoUnidade.Controls.Add(Me.mskcdUnidade)
        Me.fraOrgaoUnidade.Controls.Add(Me.mskcdDepartamento)
        Me.fraOrgaoUnidade.Controls.Add(Me.lblmskDepartamento)
        Me.fraOrgaoUnidade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraOrgaoUnidade.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraOrgaoUnidade.Location = New System.Drawing.Point(4, 176)
        Me.fraOrgaoUnidade.Name = "fraOrgaoUnidade"
        Me.fraOrgaoUnidade.Size = New System.Drawing.Size(465, 93)
        Me.fraOrgaoUnidade.TabIndex = 5
        Me.fraOrgaoUnidade.TabStop = False
        Me.fraOrgaoUnidade.Text = "Órgão/Unidade"
        '
        'mskcdOrgao
        '
        Me.mskcdOrgao.Caption = "Órgão:"
        Me.mskcdOrgao.ConsiderNullAsZero = False
        Me.mskcdOrgao.DataType = SUControls.SUMaskDataType.Constant
        Me.mskcdOrgao.DescriptionLength = 25
        Me.mskcdOrgao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdOrgao.HelpButton = True
        Me.mskcdOrgao.KeyPreview = True
        Me.mskcdOrgao.Location = New System.Drawing.Point(84, 20)
        Me.mskcdOrgao.Mask = "##"
        Me.mskcdOrgao.Name = "mskcdOrgao"
        Me.mskcdOrgao.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskcdOrgao.Size = New System.Drawing.Size(376, 20)
        Me.mskcdOrgao.TabIndex = 5
        '
        'mskcdUnidade
        '
        Me.mskcdUnidade.Caption = "Unidade Orçamentária:"
        Me.mskcdUnidade.ConsiderNullAsZero = False
        Me.mskcdUnidade.DataType = SUControls.SUMaskDataType.Constant
        Me.mskcdUnidade.DescriptionLength = 25
        Me.mskcdUnidade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdUnidade.HelpButton = True
        Me.mskcdUnidade.KeyPreview = True
        Me.mskcdUnidade.Location = New System.Drawing.Point(4, 44)
        Me.mskcdUnidade.Mask = "##"
        Me.mskcdUnidade.Name = "mskcdUnidade"
        Me.mskcdUnidade.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskcdUnidade.Size = New System.Drawing.Size(456, 20)
        Me.mskcdUnidade.TabIndex = 6
        '
        'mskcdDepartamento
        '
        Me.mskcdDepartamento.ConsiderNullAsZero = False
        Me.mskcdDepartamento.DataType = SUControls.SUMaskDataType.Constant
        Me.mskcdDepartamento.DescriptionLength = 25
        Me.mskcdDepartamento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdDepartamento.HelpButton = True
        Me.mskcdDepartamento.KeyPreview = True
        Me.mskcdDepartamento.Location = New System.Drawing.Point(124, 68)
        Me.mskcdDepartamento.Mask = "##"
        Me.mskcdDepartamento.Name = "mskcdDepartamento"
        Me.mskcdDepartamento.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskcdDepartamento.Size = New System.Drawing.Size(336, 20)
        Me.mskcdDepartamento.TabIndex = 7
        '
        'lblmskDepartamento
        '
        Me.lblmskDepartamento.BackColor = System.Drawing.SystemColors.Control
        Me.lblmskDepartamento.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lblmskDepartamento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblmskDepartamento.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblmskDepartamento.Location = New System.Drawing.Point(14, 71)
        Me.lblmskDepartamento.Name = "lblmskDepartamento"
        Me.lblmskDepartamento.Size = New System.Drawing.Size(102, 17)
        Me.lblmskDepartamento.TabIndex = 24
        Me.lblmskDepartamento.Text = "Unidade Executora:"
        Me.lblmskDepartamento.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'fraPeriodo
        '
        Me.fraPeriodo.BackColor = System.Drawing.SystemColors.Control
        Me.fraPeriodo.Controls.Add(Me.mskdtMesFinal)
        Me.fraPeriodo.Controls.Add(Me.SpndtMes)
        Me.fraPeriodo.Controls.Add(Me.lblDsMesExtenso)
        Me.fraPeriodo.Controls.Add(Me.lblMes)
        Me.fraPeriodo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraPeriodo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraPeriodo.Location = New System.Drawing.Point(220, 43)
        Me.fraPeriodo.Name = "fraPeriodo"
        Me.fraPeriodo.Size = New System.Drawing.Size(249, 49)
        Me.fraPeriodo.TabIndex = 3
        Me.fraPeriodo.TabStop = False
        Me.fraPeriodo.Text = "Período"
        '
        'mskdtMesFinal
        '
        Me.mskdtMesFinal.ConsiderNullAsZero = False
        Me.mskdtMesFinal.DataType = SUControls.SUMaskDataType.Constant
        Me.mskdtMesFinal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtMesFinal.KeyPreview = True
        Me.mskdtMesFinal.Location = New System.Drawing.Point(44, 20)
        Me.mskdtMesFinal.Mask = "##"
        Me.mskdtMesFinal.Name = "mskdtMesFinal"
        Me.mskdtMesFinal.Required = True
        Me.mskdtMesFinal.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskdtMesFinal.Size = New System.Drawing.Size(21, 20)
        Me.mskdtMesFinal.TabIndex = 3
        '
        'SpndtMes
        '
        Me.SpndtMes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SpndtMes.Location = New System.Drawing.Point(64, 20)
        Me.SpndtMes.Name = "SpndtMes"
        Me.SpndtMes.Size = New System.Drawing.Size(13, 19)
        Me.SpndtMes.TabIndex = 16
        Me.SpndtMes.TabStop = False
        '
        'lblDsMesExtenso
        '
        Me.lblDsMesExtenso.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblDsMesExtenso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDsMesExtenso.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDsMesExtenso.Location = New System.Drawing.Point(84, 20)
        Me.lblDsMesExtenso.Name = "lblDsMesExtenso"
        Me.lblDsMesExtenso.Size = New System.Drawing.Size(157, 13)
        Me.lblDsMesExtenso.TabIndex = 22
        '
        'lblMes
        '
        Me.lblMes.BackColor = System.Drawing.SystemColors.Control
        Me.lblMes.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lblMes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMes.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblMes.Location = New System.Drawing.Point(12, 23)
        Me.lblMes.Name = "lblMes"
        Me.lblMes.Size = New System.Drawing.Size(29, 13)
        Me.lblMes.TabIndex = 20
        Me.lblMes.Text = "Mês:"
        Me.lblMes.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Frame3D1
        '
        Me.Frame3D1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3D1.Controls.Add(Me.optOpcao_001)
        Me.Frame3D1.Controls.Add(Me.optOpcao_000)
        Me.Frame3D1.Controls.Add(Me.optOpcao_002)
        Me.Frame3D1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3D1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3D1.Location = New System.Drawing.Point(4, 43)
        Me.Frame3D1.Name = "Frame3D1"
        Me.Frame3D1.Size = New System.Drawing.Size(209, 69)
        Me.Frame3D1.TabIndex = 0
        Me.Frame3D1.TabStop = False
        Me.Frame3D1.Text = "Opção"
        '
        'optOpcao_001
        '
        Me.optOpcao_001.BackColor = System.Drawing.SystemColors.Control
        Me.optOpcao_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optOpcao_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optOpcao_001.Location = New System.Drawing.Point(20, 32)
        Me.optOpcao_001.Name = "optOpcao_001"
        Me.optOpcao_001.Size = New System.Drawing.Size(135, 18)
        Me.optOpcao_001.TabIndex = 1
        Me.optOpcao_001.TabStop = True
        Me.optOpcao_001.Text = "Orçamento &Atualizado"
        Me.optOpcao_001.UseVisualStyleBackColor = False
        '
        'optOpcao_000
        '
        Me.optOpcao_000.BackColor = System.Drawing.SystemColors.Control
        Me.optOpcao_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optOpcao_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optOpcao_000.Location = New System.Drawing.Point(20, 16)
        Me.optOpcao_000.Name = "optOpcao_000"
        Me.optOpcao_000.Size = New System.Drawing.Size(83, 18)
        Me.optOpcao_000.TabIndex = 0
        Me.optOpcao_000.TabStop = True
        Me.optOpcao_000.Text = "&Orçamento"
        Me.optOpcao_000.UseVisualStyleBackColor = False
        '
        'optOpcao_002
        '
        Me.optOpcao_002.BackColor = System.Drawing.SystemColors.Control
        Me.optOpcao_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optOpcao_002.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optOpcao_002.Location = New System.Drawing.Point(20, 48)
        Me.optOpcao_002.Name = "optOpcao_002"
        Me.optOpcao_002.Size = New System.Drawing.Size(71, 18)
        Me.optOpcao_002.TabIndex = 2
        Me.optOpcao_002.TabStop = True
        Me.optOpcao_002.Text = "&Balanço"
        Me.optOpcao_002.UseVisualStyleBackColor = False
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        ButtonBarButton15.AccessKey = "I"
        ButtonBarButton15.[Default] = True
        ButtonBarButton15.Text = "Imprime"
        ButtonBarButton16.AccessKey = "C"
        ButtonBarButton16.Picture = CType(resources.GetObject("SuButtonBarButton2.Picture"), System.Drawing.Image)
        ButtonBarButton16.Text = "Configura"
        ButtonBarButton17.AccessKey = "L"
        ButtonBarButton17.CausesValidation = False
        ButtonBarButton17.[Default] = True
        ButtonBarButton17.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(ButtonBarButton15)
        Me.sbbButtonBar.Buttons.Add(ButtonBarButton16)
        Me.sbbButtonBar.Buttons.Add(ButtonBarButton17)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(474, 39)
        Me.sbbButtonBar.TabIndex = 23
        '
        'frmDetalheOrcBalanco
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(474, 378)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.Frame3D3)
        Me.Controls.Add(Me.Frame3D2)
        Me.Controls.Add(Me.Frame3D4)
        Me.Controls.Add(Me.fraOrgaoUnidade)
        Me.Controls.Add(Me.fraPeriodo)
        Me.Controls.Add(Me.Frame3D1)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(416, 190)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmDetalheOrcBalanco"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Detalhamento do Programa de Trabalho"
        Me.Frame3D3.ResumeLayout(False)
        CType(Me.mskNrPaginaInicial, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame3D2.ResumeLayout(False)
        CType(Me.mskcdUG, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame3D4.ResumeLayout(False)
        CType(Me.spnNivel, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdNivel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraOrgaoUnidade.ResumeLayout(False)
        CType(Me.mskcdOrgao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdUnidade, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdDepartamento, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraPeriodo.ResumeLayout(False)
        CType(Me.mskdtMesFinal, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SpndtMes, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame3D1.ResumeLayout(False)
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
