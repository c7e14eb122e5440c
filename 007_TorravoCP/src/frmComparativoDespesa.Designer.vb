Partial Class frmComparativoDespesa
    Inherits SUControls.SUForm

    'OBSERVAÇÃO: O procedimento a seguir é necessário para o Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmComparativoDespesa))
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.Frame3D1 = New SUControls.SUFrame()
        Me.mskNrPaginaInicial = New SUControls.SUMask()
        Me.Label3 = New SUControls.SULabel()
        Me.Frame3D4 = New SUControls.SUFrame()
        Me.mskcdUG = New SUControls.SUMask()
        Me.Frame3D2 = New SUControls.SUFrame()
        Me.chkListaContasTitulo = New SUControls.SUCheckBox()
        Me.chkIntra = New SUControls.SUCheckBox()
        Me.mskcdNivel = New SUControls.SUMask()
        Me.spnNivel = New VBLibrary.VB6UpDown()
        Me.lblNivel = New SUControls.SULabel()
        Me.fraOrgaoUnidade = New SUControls.SUFrame()
        Me.mskCdUnidade = New SUControls.SUMask()
        Me.mskcdOrgao = New SUControls.SUMask()
        Me.mskcdDepartamento = New SUControls.SUMask()
        Me.lblmskDepartamento = New SUControls.SULabel()
        Me.fraPeriodo = New SUControls.SUFrame()
        Me.SpndtMesFinal = New VBLibrary.VB6UpDown()
        Me.SpndtMesInicial = New VBLibrary.VB6UpDown()
        Me.mskDtMesFinal = New SUControls.SUMask()
        Me.mskdtMesInicial = New SUControls.SUMask()
        Me.lblDsMesExtenso = New SUControls.SULabel()
        Me.Label1 = New SUControls.SULabel()
        Me.lblPeriodo = New SUControls.SULabel()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.Frame3D1.SuspendLayout()
        CType(Me.mskNrPaginaInicial, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame3D4.SuspendLayout()
        CType(Me.mskcdUG, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame3D2.SuspendLayout()
        CType(Me.mskcdNivel, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spnNivel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraOrgaoUnidade.SuspendLayout()
        CType(Me.mskCdUnidade, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdOrgao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdDepartamento, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraPeriodo.SuspendLayout()
        CType(Me.SpndtMesFinal, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SpndtMesInicial, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtMesFinal, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdtMesInicial, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Frame3D1
        '
        Me.Frame3D1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3D1.Controls.Add(Me.mskNrPaginaInicial)
        Me.Frame3D1.Controls.Add(Me.Label3)
        Me.Frame3D1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3D1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3D1.Location = New System.Drawing.Point(4, 360)
        Me.Frame3D1.Name = "Frame3D1"
        Me.Frame3D1.Size = New System.Drawing.Size(465, 45)
        Me.Frame3D1.TabIndex = 9
        Me.Frame3D1.TabStop = False
        Me.Frame3D1.Text = "Número da Página"
        '
        'mskNrPaginaInicial
        '
        Me.mskNrPaginaInicial.ConsiderNullAsZero = False
        Me.mskNrPaginaInicial.DataType = SUControls.SUMaskDataType.Numerico
        Me.mskNrPaginaInicial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskNrPaginaInicial.KeyPreview = True
        Me.mskNrPaginaInicial.Location = New System.Drawing.Point(136, 20)
        Me.mskNrPaginaInicial.Mask = "######"
        Me.mskNrPaginaInicial.Name = "mskNrPaginaInicial"
        Me.mskNrPaginaInicial.Scrollbars = SUControls.SUMaskScrollbars.ssoBoth
        Me.mskNrPaginaInicial.Size = New System.Drawing.Size(53, 20)
        Me.mskNrPaginaInicial.TabIndex = 9
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.BackStyle = VBLibrary.VB6BackStyleConstants.vb6BSTransparent
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(64, 23)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(69, 13)
        Me.Label3.TabIndex = 12
        Me.Label3.Text = "Inicial:"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Frame3D4
        '
        Me.Frame3D4.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3D4.Controls.Add(Me.mskcdUG)
        Me.Frame3D4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3D4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3D4.Location = New System.Drawing.Point(4, 116)
        Me.Frame3D4.Name = "Frame3D4"
        Me.Frame3D4.Size = New System.Drawing.Size(465, 53)
        Me.Frame3D4.TabIndex = 2
        Me.Frame3D4.TabStop = False
        Me.Frame3D4.Text = "Unidade Gestora"
        '
        'mskcdUG
        '
        Me.mskcdUG.Caption = "Código:"
        Me.mskcdUG.ConsiderNullAsZero = False
        Me.mskcdUG.DataType = SUControls.SUMaskDataType.Numerico
        Me.mskcdUG.DescriptionLength = 30
        Me.mskcdUG.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdUG.HelpButton = True
        Me.mskcdUG.KeyPreview = True
        Me.mskcdUG.Location = New System.Drawing.Point(8, 24)
        Me.mskcdUG.Mask = "0000"
        Me.mskcdUG.Name = "mskcdUG"
        Me.mskcdUG.Scrollbars = SUControls.SUMaskScrollbars.ssoBoth
        Me.mskcdUG.Size = New System.Drawing.Size(435, 20)
        Me.mskcdUG.TabIndex = 2
        '
        'Frame3D2
        '
        Me.Frame3D2.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3D2.Controls.Add(Me.chkListaContasTitulo)
        Me.Frame3D2.Controls.Add(Me.chkIntra)
        Me.Frame3D2.Controls.Add(Me.mskcdNivel)
        Me.Frame3D2.Controls.Add(Me.spnNivel)
        Me.Frame3D2.Controls.Add(Me.lblNivel)
        Me.Frame3D2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3D2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3D2.Location = New System.Drawing.Point(4, 280)
        Me.Frame3D2.Name = "Frame3D2"
        Me.Frame3D2.Size = New System.Drawing.Size(465, 69)
        Me.Frame3D2.TabIndex = 6
        Me.Frame3D2.TabStop = False
        Me.Frame3D2.Text = "Listar"
        '
        'chkListaContasTitulo
        '
        Me.chkListaContasTitulo.BackColor = System.Drawing.SystemColors.Control
        Me.chkListaContasTitulo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkListaContasTitulo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkListaContasTitulo.Location = New System.Drawing.Point(12, 20)
        Me.chkListaContasTitulo.Name = "chkListaContasTitulo"
        Me.chkListaContasTitulo.Size = New System.Drawing.Size(211, 18)
        Me.chkListaContasTitulo.TabIndex = 6
        Me.chkListaContasTitulo.Text = "&Títulos da Natureza da Despesa"
        Me.chkListaContasTitulo.UseVisualStyleBackColor = False
        '
        'chkIntra
        '
        Me.chkIntra.BackColor = System.Drawing.SystemColors.Control
        Me.chkIntra.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkIntra.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkIntra.Location = New System.Drawing.Point(12, 43)
        Me.chkIntra.Name = "chkIntra"
        Me.chkIntra.Size = New System.Drawing.Size(247, 18)
        Me.chkIntra.TabIndex = 8
        Me.chkIntra.Text = "&Despesas Intra-orçamentárias"
        Me.chkIntra.UseVisualStyleBackColor = False
        Me.chkIntra.Visible = False
        '
        'mskcdNivel
        '
        Me.mskcdNivel.ConsiderNullAsZero = False
        Me.mskcdNivel.DataType = SUControls.SUMaskDataType.Numerico
        Me.mskcdNivel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdNivel.KeyPreview = True
        Me.mskcdNivel.Location = New System.Drawing.Point(344, 20)
        Me.mskcdNivel.Mask = "#"
        Me.mskcdNivel.Name = "mskcdNivel"
        Me.mskcdNivel.Scrollbars = SUControls.SUMaskScrollbars.ssoBoth
        Me.mskcdNivel.Size = New System.Drawing.Size(17, 20)
        Me.mskcdNivel.TabIndex = 7
        '
        'spnNivel
        '
        Me.spnNivel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.spnNivel.Location = New System.Drawing.Point(360, 20)
        Me.spnNivel.Name = "spnNivel"
        Me.spnNivel.Size = New System.Drawing.Size(13, 19)
        Me.spnNivel.TabIndex = 13
        Me.spnNivel.TabStop = False
        '
        'lblNivel
        '
        Me.lblNivel.BackColor = System.Drawing.SystemColors.Control
        Me.lblNivel.BackStyle = VBLibrary.VB6BackStyleConstants.vb6BSTransparent
        Me.lblNivel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNivel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblNivel.Location = New System.Drawing.Point(276, 23)
        Me.lblNivel.Name = "lblNivel"
        Me.lblNivel.Size = New System.Drawing.Size(65, 13)
        Me.lblNivel.TabIndex = 10
        Me.lblNivel.Text = "Até o Nível:"
        Me.lblNivel.TextAlign = System.Drawing.ContentAlignment.TopRight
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
        Me.fraOrgaoUnidade.Location = New System.Drawing.Point(4, 179)
        Me.fraOrgaoUnidade.Name = "fraOrgaoUnidade"
        Me.fraOrgaoUnidade.Size = New System.Drawing.Size(465, 93)
        Me.fraOrgaoUnidade.TabIndex = 3
        Me.fraOrgaoUnidade.TabStop = False
        Me.fraOrgaoUnidade.Text = "Órgão/Unidade"
        '
        'mskCdUnidade
        '
        Me.mskCdUnidade.Caption = "Unidade Orçamentária:"
        Me.mskCdUnidade.ConsiderNullAsZero = False
        Me.mskCdUnidade.DataType = SUControls.SUMaskDataType.Numerico
        Me.mskCdUnidade.DescriptionLength = 25
        Me.mskCdUnidade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdUnidade.HelpButton = True
        Me.mskCdUnidade.KeyPreview = True
        Me.mskCdUnidade.Location = New System.Drawing.Point(4, 44)
        Me.mskCdUnidade.Mask = "##"
        Me.mskCdUnidade.Name = "mskCdUnidade"
        Me.mskCdUnidade.Scrollbars = SUControls.SUMaskScrollbars.ssoBoth
        Me.mskCdUnidade.Size = New System.Drawing.Size(456, 20)
        Me.mskCdUnidade.TabIndex = 4
        '
        'mskcdOrgao
        '
        Me.mskcdOrgao.Caption = "Órgão:"
        Me.mskcdOrgao.ConsiderNullAsZero = False
        Me.mskcdOrgao.DataType = SUControls.SUMaskDataType.Numerico
        Me.mskcdOrgao.DescriptionLength = 25
        Me.mskcdOrgao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdOrgao.HelpButton = True
        Me.mskcdOrgao.KeyPreview = True
        Me.mskcdOrgao.Location = New System.Drawing.Point(84, 20)
        Me.mskcdOrgao.Mask = "##"
        Me.mskcdOrgao.Name = "mskcdOrgao"
        Me.mskcdOrgao.Scrollbars = SUControls.SUMaskScrollbars.ssoBoth
        Me.mskcdOrgao.Size = New System.Drawing.Size(376, 20)
        Me.mskcdOrgao.TabIndex = 3
        '
        'mskcdDepartamento
        '
        Me.mskcdDepartamento.ConsiderNullAsZero = False
        Me.mskcdDepartamento.DataType = SUControls.SUMaskDataType.Numerico
        Me.mskcdDepartamento.DescriptionLength = 25
        Me.mskcdDepartamento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdDepartamento.HelpButton = True
        Me.mskcdDepartamento.KeyPreview = True
        Me.mskcdDepartamento.Location = New System.Drawing.Point(124, 68)
        Me.mskcdDepartamento.Mask = "##"
        Me.mskcdDepartamento.Name = "mskcdDepartamento"
        Me.mskcdDepartamento.Scrollbars = SUControls.SUMaskScrollbars.ssoBoth
        Me.mskcdDepartamento.Size = New System.Drawing.Size(336, 20)
        Me.mskcdDepartamento.TabIndex = 5
        '
        'lblmskDepartamento
        '
        Me.lblmskDepartamento.BackColor = System.Drawing.SystemColors.Control
        Me.lblmskDepartamento.BackStyle = VBLibrary.VB6BackStyleConstants.vb6BSTransparent
        Me.lblmskDepartamento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblmskDepartamento.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblmskDepartamento.Location = New System.Drawing.Point(21, 70)
        Me.lblmskDepartamento.Name = "lblmskDepartamento"
        Me.lblmskDepartamento.Size = New System.Drawing.Size(102, 17)
        Me.lblmskDepartamento.TabIndex = 24
        Me.lblmskDepartamento.Text = "Unidade Executora:"
        Me.lblmskDepartamento.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'fraPeriodo
        '
        Me.fraPeriodo.BackColor = System.Drawing.SystemColors.Control
        Me.fraPeriodo.Controls.Add(Me.SpndtMesFinal)
        Me.fraPeriodo.Controls.Add(Me.SpndtMesInicial)
        Me.fraPeriodo.Controls.Add(Me.mskDtMesFinal)
        Me.fraPeriodo.Controls.Add(Me.mskdtMesInicial)
        Me.fraPeriodo.Controls.Add(Me.lblDsMesExtenso)
        Me.fraPeriodo.Controls.Add(Me.Label1)
        Me.fraPeriodo.Controls.Add(Me.lblPeriodo)
        Me.fraPeriodo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraPeriodo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraPeriodo.Location = New System.Drawing.Point(4, 43)
        Me.fraPeriodo.Name = "fraPeriodo"
        Me.fraPeriodo.Size = New System.Drawing.Size(245, 69)
        Me.fraPeriodo.TabIndex = 0
        Me.fraPeriodo.TabStop = False
        Me.fraPeriodo.Text = "Período"
        '
        'SpndtMesFinal
        '
        Me.SpndtMesFinal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SpndtMesFinal.Location = New System.Drawing.Point(89, 44)
        Me.SpndtMesFinal.Name = "SpndtMesFinal"
        Me.SpndtMesFinal.Size = New System.Drawing.Size(13, 19)
        Me.SpndtMesFinal.TabIndex = 14
        Me.SpndtMesFinal.TabStop = False
        '
        'SpndtMesInicial
        '
        Me.SpndtMesInicial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SpndtMesInicial.Location = New System.Drawing.Point(89, 20)
        Me.SpndtMesInicial.Name = "SpndtMesInicial"
        Me.SpndtMesInicial.Size = New System.Drawing.Size(13, 19)
        Me.SpndtMesInicial.TabIndex = 15
        Me.SpndtMesInicial.TabStop = False
        '
        'mskDtMesFinal
        '
        Me.mskDtMesFinal.ConsiderNullAsZero = False
        Me.mskDtMesFinal.DataType = SUControls.SUMaskDataType.Numerico
        Me.mskDtMesFinal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtMesFinal.KeyPreview = True
        Me.mskDtMesFinal.Location = New System.Drawing.Point(68, 44)
        Me.mskDtMesFinal.Mask = "##"
        Me.mskDtMesFinal.Name = "mskDtMesFinal"
        Me.mskDtMesFinal.Scrollbars = SUControls.SUMaskScrollbars.ssoBoth
        Me.mskDtMesFinal.Size = New System.Drawing.Size(21, 20)
        Me.mskDtMesFinal.TabIndex = 1
        '
        'mskdtMesInicial
        '
        Me.mskdtMesInicial.ConsiderNullAsZero = False
        Me.mskdtMesInicial.DataType = SUControls.SUMaskDataType.Numerico
        Me.mskdtMesInicial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtMesInicial.KeyPreview = True
        Me.mskdtMesInicial.Location = New System.Drawing.Point(68, 20)
        Me.mskdtMesInicial.Mask = "##"
        Me.mskdtMesInicial.Name = "mskdtMesInicial"
        Me.mskdtMesInicial.Scrollbars = SUControls.SUMaskScrollbars.ssoBoth
        Me.mskdtMesInicial.Size = New System.Drawing.Size(21, 20)
        Me.mskdtMesInicial.TabIndex = 0
        '
        'lblDsMesExtenso
        '
        Me.lblDsMesExtenso.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblDsMesExtenso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDsMesExtenso.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDsMesExtenso.Location = New System.Drawing.Point(108, 44)
        Me.lblDsMesExtenso.Name = "lblDsMesExtenso"
        Me.lblDsMesExtenso.Size = New System.Drawing.Size(129, 13)
        Me.lblDsMesExtenso.TabIndex = 20
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.BackStyle = VBLibrary.VB6BackStyleConstants.vb6BSTransparent
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(8, 47)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(57, 13)
        Me.Label1.TabIndex = 17
        Me.Label1.Text = "Mês Final:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblPeriodo
        '
        Me.lblPeriodo.BackColor = System.Drawing.SystemColors.Control
        Me.lblPeriodo.BackStyle = VBLibrary.VB6BackStyleConstants.vb6BSTransparent
        Me.lblPeriodo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPeriodo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPeriodo.Location = New System.Drawing.Point(4, 23)
        Me.lblPeriodo.Name = "lblPeriodo"
        Me.lblPeriodo.Size = New System.Drawing.Size(61, 13)
        Me.lblPeriodo.TabIndex = 19
        Me.lblPeriodo.Text = "Mês Inicial:"
        Me.lblPeriodo.TextAlign = System.Drawing.ContentAlignment.TopRight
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
        Me.sbbButtonBar.Size = New System.Drawing.Size(474, 39)
        Me.sbbButtonBar.TabIndex = 16
        '
        'frmComparativoDespesa
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(474, 411)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.Frame3D1)
        Me.Controls.Add(Me.Frame3D4)
        Me.Controls.Add(Me.Frame3D2)
        Me.Controls.Add(Me.fraOrgaoUnidade)
        Me.Controls.Add(Me.fraPeriodo)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(284, 111)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmComparativoDespesa"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Anexo 11 - Comparativo da Despesa"
        Me.Frame3D1.ResumeLayout(False)
        CType(Me.mskNrPaginaInicial, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame3D4.ResumeLayout(False)
        CType(Me.mskcdUG, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame3D2.ResumeLayout(False)
        CType(Me.mskcdNivel, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.spnNivel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraOrgaoUnidade.ResumeLayout(False)
        CType(Me.mskCdUnidade, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdOrgao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdDepartamento, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraPeriodo.ResumeLayout(False)
        CType(Me.SpndtMesFinal, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SpndtMesInicial, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtMesFinal, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdtMesInicial, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
