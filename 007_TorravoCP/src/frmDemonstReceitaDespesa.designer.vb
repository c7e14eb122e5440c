Partial Class frmDemonstReceitaDespesa
    Inherits SUControls.SUForm

    Private components As System.ComponentModel.IContainer

    'NOTA: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        components = New System.ComponentModel.Container()
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDemonstReceitaDespesa))
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.fraListar = New SUControls.SUFrame()
        Me.chkPercentual = New SUControls.SUCheckBox()
        Me.chkIntra = New SUControls.SUCheckBox()
        Me.Frame3D1 = New SUControls.SUFrame()
        Me.mskNrPaginaInicial = New SUControls.SUMask()
        Me.Label1 = New SUControls.SULabel()
        Me.Frame3D2 = New SUControls.SUFrame()
        Me.mskcdUG = New SUControls.SUMask()
        Me.fraPeriodo = New SUControls.SUFrame()
        Me.SpndtMesFinal = New VBLibrary.VB6UpDown()
        Me.SpndtMesInicial = New VBLibrary.VB6UpDown()
        Me.mskdtMesFinal = New SUControls.SUMask()
        Me.mskdtMesInicial = New SUControls.SUMask()
        Me.lblDsMesExtenso = New SUControls.SULabel()
        Me.lblMesFinal = New SUControls.SULabel()
        Me.lblMesInicial = New SUControls.SULabel()
        Me.fraOpcao = New SUControls.SUFrame()
        Me.optOpcao_001 = New SUControls.SUOptionButton()
        Me.optOpcao_002 = New SUControls.SUOptionButton()
        Me.optOpcao_000 = New SUControls.SUOptionButton()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.fraListar.SuspendLayout()
        Me.Frame3D1.SuspendLayout()
        CType(Me.mskNrPaginaInicial, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame3D2.SuspendLayout()
        CType(Me.mskcdUG, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraPeriodo.SuspendLayout()
        CType(Me.SpndtMesFinal, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SpndtMesInicial, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdtMesFinal, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdtMesInicial, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraOpcao.SuspendLayout()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'fraListar
        '
        Me.fraListar.BackColor = System.Drawing.SystemColors.Control
        Me.fraListar.Controls.Add(Me.chkPercentual)
        Me.fraListar.Controls.Add(Me.chkIntra)
        Me.fraListar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraListar.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraListar.Location = New System.Drawing.Point(8, 228)
        Me.fraListar.Name = "fraListar"
        Me.fraListar.Size = New System.Drawing.Size(449, 65)
        Me.fraListar.TabIndex = 7
        Me.fraListar.TabStop = False
        Me.fraListar.Text = "Listar"
        '
        'chkPercentual
        '
        Me.chkPercentual.BackColor = System.Drawing.SystemColors.Control
        Me.chkPercentual.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkPercentual.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkPercentual.Location = New System.Drawing.Point(28, 20)
        Me.chkPercentual.Name = "chkPercentual"
        Me.chkPercentual.Size = New System.Drawing.Size(387, 18)
        Me.chkPercentual.TabIndex = 7
        Me.chkPercentual.Text = "&Percentuais"
        Me.chkPercentual.UseVisualStyleBackColor = False
        '
        'chkIntra
        '
        Me.chkIntra.BackColor = System.Drawing.SystemColors.Control
        Me.chkIntra.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkIntra.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkIntra.Location = New System.Drawing.Point(28, 40)
        Me.chkIntra.Name = "chkIntra"
        Me.chkIntra.Size = New System.Drawing.Size(387, 18)
        Me.chkIntra.TabIndex = 8
        Me.chkIntra.Text = "&Receitas e Despesas Intraorçamentárias"
        Me.chkIntra.UseVisualStyleBackColor = False
        '
        'Frame3D1
        '
        Me.Frame3D1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3D1.Controls.Add(Me.mskNrPaginaInicial)
        Me.Frame3D1.Controls.Add(Me.Label1)
        Me.Frame3D1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3D1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3D1.Location = New System.Drawing.Point(8, 176)
        Me.Frame3D1.Name = "Frame3D1"
        Me.Frame3D1.Size = New System.Drawing.Size(449, 45)
        Me.Frame3D1.TabIndex = 6
        Me.Frame3D1.TabStop = False
        Me.Frame3D1.Text = "Número da Página"
        '
        'mskNrPaginaInicial
        '
        Me.mskNrPaginaInicial.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskNrPaginaInicial.ConsiderNullAsZero = False
        Me.mskNrPaginaInicial.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskNrPaginaInicial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskNrPaginaInicial.KeyPreview = True
        Me.mskNrPaginaInicial.Location = New System.Drawing.Point(136, 20)
        Me.mskNrPaginaInicial.Mask = "######"
        Me.mskNrPaginaInicial.Name = "mskNrPaginaInicial"
        Me.mskNrPaginaInicial.Required = True
        Me.mskNrPaginaInicial.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskNrPaginaInicial.Size = New System.Drawing.Size(53, 20)
        Me.mskNrPaginaInicial.TabIndex = 6
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.BackStyle = VBLibrary.VB6BackStyleConstants.VB6_Transparent
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(64, 23)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(69, 13)
        Me.Label1.TabIndex = 11
        Me.Label1.Text = "Inicial:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Frame3D2
        '
        Me.Frame3D2.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3D2.Controls.Add(Me.mskcdUG)
        Me.Frame3D2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3D2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3D2.Location = New System.Drawing.Point(8, 43)
        Me.Frame3D2.Name = "Frame3D2"
        Me.Frame3D2.Size = New System.Drawing.Size(449, 53)
        Me.Frame3D2.TabIndex = 0
        Me.Frame3D2.TabStop = False
        Me.Frame3D2.Text = "Unidade Gestora"
        '
        'mskcdUG
        '
        Me.mskcdUG.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskcdUG.Caption = "Código:"
        Me.mskcdUG.ConsiderNullAsZero = False
        Me.mskcdUG.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskcdUG.DescriptionLength = 30
        Me.mskcdUG.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdUG.HelpButton = True
        Me.mskcdUG.KeyPreview = True
        Me.mskcdUG.Location = New System.Drawing.Point(8, 24)
        Me.mskcdUG.Mask = "0000"
        Me.mskcdUG.Name = "mskcdUG"
        Me.mskcdUG.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskcdUG.Size = New System.Drawing.Size(435, 20)
        Me.mskcdUG.TabIndex = 0
        '
        'fraPeriodo
        '
        Me.fraPeriodo.BackColor = System.Drawing.SystemColors.Control
        Me.fraPeriodo.Controls.Add(Me.SpndtMesFinal)
        Me.fraPeriodo.Controls.Add(Me.SpndtMesInicial)
        Me.fraPeriodo.Controls.Add(Me.mskdtMesFinal)
        Me.fraPeriodo.Controls.Add(Me.mskdtMesInicial)
        Me.fraPeriodo.Controls.Add(Me.lblDsMesExtenso)
        Me.fraPeriodo.Controls.Add(Me.lblMesFinal)
        Me.fraPeriodo.Controls.Add(Me.lblMesInicial)
        Me.fraPeriodo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraPeriodo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraPeriodo.Location = New System.Drawing.Point(176, 100)
        Me.fraPeriodo.Name = "fraPeriodo"
        Me.fraPeriodo.Size = New System.Drawing.Size(281, 69)
        Me.fraPeriodo.TabIndex = 4
        Me.fraPeriodo.TabStop = False
        Me.fraPeriodo.Text = "Período"
        '
        'SpndtMesFinal
        '
        Me.SpndtMesFinal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SpndtMesFinal.Location = New System.Drawing.Point(101, 44)
        Me.SpndtMesFinal.Name = "SpndtMesFinal"
        Me.SpndtMesFinal.Size = New System.Drawing.Size(13, 19)
        Me.SpndtMesFinal.TabIndex = 12
        Me.SpndtMesFinal.TabStop = False
        '
        'SpndtMesInicial
        '
        Me.SpndtMesInicial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SpndtMesInicial.Location = New System.Drawing.Point(101, 20)
        Me.SpndtMesInicial.Name = "SpndtMesInicial"
        Me.SpndtMesInicial.Size = New System.Drawing.Size(13, 19)
        Me.SpndtMesInicial.TabIndex = 13
        Me.SpndtMesInicial.TabStop = False
        '
        'mskdtMesFinal
        '
        Me.mskdtMesFinal.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskdtMesFinal.ConsiderNullAsZero = False
        Me.mskdtMesFinal.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskdtMesFinal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtMesFinal.KeyPreview = True
        Me.mskdtMesFinal.Location = New System.Drawing.Point(76, 44)
        Me.mskdtMesFinal.Mask = "##"
        Me.mskdtMesFinal.Name = "mskdtMesFinal"
        Me.mskdtMesFinal.Required = True
        Me.mskdtMesFinal.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskdtMesFinal.Size = New System.Drawing.Size(25, 20)
        Me.mskdtMesFinal.TabIndex = 5
        '
        'mskdtMesInicial
        '
        Me.mskdtMesInicial.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskdtMesInicial.ConsiderNullAsZero = False
        Me.mskdtMesInicial.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskdtMesInicial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtMesInicial.KeyPreview = True
        Me.mskdtMesInicial.Location = New System.Drawing.Point(76, 20)
        Me.mskdtMesInicial.Mask = "##"
        Me.mskdtMesInicial.Name = "mskdtMesInicial"
        Me.mskdtMesInicial.Required = True
        Me.mskdtMesInicial.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskdtMesInicial.Size = New System.Drawing.Size(25, 20)
        Me.mskdtMesInicial.TabIndex = 4
        '
        'lblDsMesExtenso
        '
        Me.lblDsMesExtenso.BackColor = System.Drawing.SystemColors.Control
        Me.lblDsMesExtenso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDsMesExtenso.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDsMesExtenso.Location = New System.Drawing.Point(120, 44)
        Me.lblDsMesExtenso.Name = "lblDsMesExtenso"
        Me.lblDsMesExtenso.Size = New System.Drawing.Size(121, 13)
        Me.lblDsMesExtenso.TabIndex = 18
        '
        'lblMesFinal
        '
        Me.lblMesFinal.BackColor = System.Drawing.SystemColors.Control
        Me.lblMesFinal.BackStyle = VBLibrary.VB6BackStyleConstants.VB6_Transparent
        Me.lblMesFinal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMesFinal.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblMesFinal.Location = New System.Drawing.Point(20, 47)
        Me.lblMesFinal.Name = "lblMesFinal"
        Me.lblMesFinal.Size = New System.Drawing.Size(53, 13)
        Me.lblMesFinal.TabIndex = 15
        Me.lblMesFinal.Text = "Mês Final:"
        Me.lblMesFinal.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblMesInicial
        '
        Me.lblMesInicial.BackColor = System.Drawing.SystemColors.Control
        Me.lblMesInicial.BackStyle = VBLibrary.VB6BackStyleConstants.VB6_Transparent
        Me.lblMesInicial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMesInicial.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblMesInicial.Location = New System.Drawing.Point(16, 23)
        Me.lblMesInicial.Name = "lblMesInicial"
        Me.lblMesInicial.Size = New System.Drawing.Size(57, 13)
        Me.lblMesInicial.TabIndex = 16
        Me.lblMesInicial.Text = "Mês Inicial:"
        Me.lblMesInicial.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'fraOpcao
        '
        Me.fraOpcao.BackColor = System.Drawing.SystemColors.Control
        Me.fraOpcao.Controls.Add(Me.optOpcao_001)
        Me.fraOpcao.Controls.Add(Me.optOpcao_002)
        Me.fraOpcao.Controls.Add(Me.optOpcao_000)
        Me.fraOpcao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraOpcao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraOpcao.Location = New System.Drawing.Point(8, 100)
        Me.fraOpcao.Name = "fraOpcao"
        Me.fraOpcao.Size = New System.Drawing.Size(161, 69)
        Me.fraOpcao.TabIndex = 1
        Me.fraOpcao.TabStop = False
        Me.fraOpcao.Text = "Opção"
        '
        'optOpcao_001
        '
        Me.optOpcao_001.BackColor = System.Drawing.SystemColors.Control
        Me.optOpcao_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optOpcao_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optOpcao_001.Location = New System.Drawing.Point(20, 32)
        Me.optOpcao_001.Name = "optOpcao_001"
        Me.optOpcao_001.Size = New System.Drawing.Size(135, 18)
        Me.optOpcao_001.TabIndex = 2
        Me.optOpcao_001.TabStop = True
        Me.optOpcao_001.Text = "Orçamento A&tualizado"
        Me.optOpcao_001.UseVisualStyleBackColor = False
        '
        'optOpcao_002
        '
        Me.optOpcao_002.BackColor = System.Drawing.SystemColors.Control
        Me.optOpcao_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optOpcao_002.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optOpcao_002.Location = New System.Drawing.Point(20, 48)
        Me.optOpcao_002.Name = "optOpcao_002"
        Me.optOpcao_002.Size = New System.Drawing.Size(75, 18)
        Me.optOpcao_002.TabIndex = 3
        Me.optOpcao_002.TabStop = True
        Me.optOpcao_002.Text = "&Balanço"
        Me.optOpcao_002.UseVisualStyleBackColor = False
        '
        'optOpcao_000
        '
        Me.optOpcao_000.BackColor = System.Drawing.SystemColors.Control
        Me.optOpcao_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optOpcao_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optOpcao_000.Location = New System.Drawing.Point(20, 16)
        Me.optOpcao_000.Name = "optOpcao_000"
        Me.optOpcao_000.Size = New System.Drawing.Size(87, 18)
        Me.optOpcao_000.TabIndex = 1
        Me.optOpcao_000.TabStop = True
        Me.optOpcao_000.Text = "&Orçamento"
        Me.optOpcao_000.UseVisualStyleBackColor = False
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
        Me.sbbButtonBar.Size = New System.Drawing.Size(467, 39)
        Me.sbbButtonBar.TabIndex = 20
        '
        'frmDemonstReceitaDespesa
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.FixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(467, 300)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.fraListar)
        Me.Controls.Add(Me.Frame3D1)
        Me.Controls.Add(Me.Frame3D2)
        Me.Controls.Add(Me.fraPeriodo)
        Me.Controls.Add(Me.fraOpcao)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(397, 100)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmDemonstReceitaDespesa"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Anexo 1 - Demonstração da Receita e Despesa"
        Me.fraListar.ResumeLayout(False)
        Me.Frame3D1.ResumeLayout(False)
        CType(Me.mskNrPaginaInicial, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame3D2.ResumeLayout(False)
        CType(Me.mskcdUG, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraPeriodo.ResumeLayout(False)
        CType(Me.SpndtMesFinal, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SpndtMesInicial, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdtMesFinal, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdtMesInicial, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraOpcao.ResumeLayout(False)
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Public WithEvents fraListar As SUControls.SUFrame
    Public WithEvents chkPercentual As SUControls.SUCheckBox
    Public WithEvents chkIntra As SUControls.SUCheckBox
    Public WithEvents Frame3D1 As SUControls.SUFrame
    Public WithEvents mskNrPaginaInicial As SUControls.SUMask
    Public WithEvents Label1 As SUControls.SULabel
    Public WithEvents Frame3D2 As SUControls.SUFrame
    Public WithEvents mskcdUG As SUControls.SUMask
    Public WithEvents fraPeriodo As SUControls.SUFrame
    Public WithEvents SpndtMesFinal As VBLibrary.VB6UpDown
    Public WithEvents SpndtMesInicial As VBLibrary.VB6UpDown
    Public WithEvents mskdtMesFinal As SUControls.SUMask
    Public WithEvents mskdtMesInicial As SUControls.SUMask
    Public WithEvents lblDsMesExtenso As SUControls.SULabel
    Public WithEvents lblMesFinal As SUControls.SULabel
    Public WithEvents lblMesInicial As SUControls.SULabel
    Public WithEvents fraOpcao As SUControls.SUFrame
    Public WithEvents optOpcao_001 As SUControls.SUOptionButton
    Public WithEvents optOpcao_002 As SUControls.SUOptionButton
    Public WithEvents optOpcao_000 As SUControls.SUOptionButton
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
End Class
