<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRelAnexo12AUDESP
    Inherits SUControls.SUForm

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmRelAnexo12AUDESP))
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SuButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Me.frameTipoRelatorio = New SUControls.SUFrame
        Me.optModelo_001 = New SUControls.SUOptionButton
        Me.optModelo_000 = New SUControls.SUOptionButton
        Me.Frame1 = New SUControls.SUFrame
        Me.mskNrPaginaInicial = New SUControls.SUMask
        Me.fraListar = New SUControls.SUFrame
        Me.cboMoeda = New SUControls.SUComboBox
        Me.lblMoeda = New SUControls.SULabel
        Me.fraIntra = New SUControls.SUFrame
        Me.optIntraApresentarAgrupado = New SUControls.SUOptionButton
        Me.optIntraApresentarSeparado = New SUControls.SUOptionButton
        Me.optIntraNaoApresentar = New SUControls.SUOptionButton
        Me.chkRestos = New SUControls.SUCheckBox
        Me.chkTransferencia = New SUControls.SUCheckBox
        Me.chkMilhares = New SUControls.SUCheckBox
        Me.chkPercentual = New SUControls.SUCheckBox
        Me.Frame3D4 = New SUControls.SUFrame
        Me.mskcdUG = New SUControls.SUMask
        Me.lbldsUnidadeGestora = New SUControls.SULabel
        Me.sbbButtonBar = New SUControls.SUButtonBar
        Me.fraData = New SUControls.SUFrame
        Me.mskdtMesInicial = New SUControls.SUMask
        Me.mskdtMesFinal = New SUControls.SUMask
        Me.fraNivel = New SUControls.SUFrame
        Me.chkUsaDesdobramento = New SUControls.SUCheckBox
        Me.mskAteNivel = New SUControls.SUMask
        Me.SpndAteNivel = New VBLibrary.VB6UpDown
        Me.Label5 = New SUControls.SULabel
        Me.Label1 = New SUControls.SULabel
        Me.frameTipoRelatorio.SuspendLayout()
        Me.Frame1.SuspendLayout()
        CType(Me.mskNrPaginaInicial, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraListar.SuspendLayout()
        Me.fraIntra.SuspendLayout()
        Me.Frame3D4.SuspendLayout()
        CType(Me.mskcdUG, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraData.SuspendLayout()
        CType(Me.mskdtMesInicial, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdtMesFinal, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraNivel.SuspendLayout()
        CType(Me.mskAteNivel, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SpndAteNivel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'frameTipoRelatorio
        '
        Me.frameTipoRelatorio.BackColor = System.Drawing.SystemColors.Control
        Me.frameTipoRelatorio.Controls.Add(Me.optModelo_001)
        Me.frameTipoRelatorio.Controls.Add(Me.optModelo_000)
        Me.frameTipoRelatorio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frameTipoRelatorio.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frameTipoRelatorio.Location = New System.Drawing.Point(8, 168)
        Me.frameTipoRelatorio.Name = "frameTipoRelatorio"
        Me.frameTipoRelatorio.Size = New System.Drawing.Size(545, 49)
        Me.frameTipoRelatorio.TabIndex = 8
        Me.frameTipoRelatorio.TabStop = False
        Me.frameTipoRelatorio.Text = "Modelo"
        '
        'optModelo_001
        '
        Me.optModelo_001.BackColor = System.Drawing.SystemColors.Control
        Me.optModelo_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optModelo_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optModelo_001.Location = New System.Drawing.Point(248, 22)
        Me.optModelo_001.Name = "optModelo_001"
        Me.optModelo_001.Size = New System.Drawing.Size(179, 18)
        Me.optModelo_001.TabIndex = 10
        Me.optModelo_001.TabStop = True
        Me.optModelo_001.Text = "M&odelo Anterior ao DCASP"
        Me.optModelo_001.UseVisualStyleBackColor = False
        '
        'optModelo_000
        '
        Me.optModelo_000.BackColor = System.Drawing.SystemColors.Control
        Me.optModelo_000.Checked = True
        Me.optModelo_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optModelo_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optModelo_000.Location = New System.Drawing.Point(26, 22)
        Me.optModelo_000.Name = "optModelo_000"
        Me.optModelo_000.Size = New System.Drawing.Size(219, 18)
        Me.optModelo_000.TabIndex = 9
        Me.optModelo_000.TabStop = True
        Me.optModelo_000.Text = "&Modelo DCASP"
        Me.optModelo_000.UseVisualStyleBackColor = False
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1.Controls.Add(Me.mskNrPaginaInicial)
        Me.Frame1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(357, 400)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Size = New System.Drawing.Size(194, 53)
        Me.Frame1.TabIndex = 25
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "Número da Página"
        '
        'mskNrPaginaInicial
        '
        Me.mskNrPaginaInicial.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskNrPaginaInicial.Caption = "Inici&al:"
        Me.mskNrPaginaInicial.ConsiderNullAsZero = False
        Me.mskNrPaginaInicial.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskNrPaginaInicial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskNrPaginaInicial.KeyPreview = True
        Me.mskNrPaginaInicial.Location = New System.Drawing.Point(28, 20)
        Me.mskNrPaginaInicial.Mask = "######"
        Me.mskNrPaginaInicial.Name = "mskNrPaginaInicial"
        Me.mskNrPaginaInicial.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskNrPaginaInicial.Size = New System.Drawing.Size(97, 20)
        Me.mskNrPaginaInicial.TabIndex = 26
        '
        'fraListar
        '
        Me.fraListar.BackColor = System.Drawing.SystemColors.Control
        Me.fraListar.Controls.Add(Me.cboMoeda)
        Me.fraListar.Controls.Add(Me.lblMoeda)
        Me.fraListar.Controls.Add(Me.fraIntra)
        Me.fraListar.Controls.Add(Me.chkRestos)
        Me.fraListar.Controls.Add(Me.chkTransferencia)
        Me.fraListar.Controls.Add(Me.chkMilhares)
        Me.fraListar.Controls.Add(Me.chkPercentual)
        Me.fraListar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraListar.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraListar.Location = New System.Drawing.Point(8, 228)
        Me.fraListar.Name = "fraListar"
        Me.fraListar.Size = New System.Drawing.Size(545, 163)
        Me.fraListar.TabIndex = 11
        Me.fraListar.TabStop = False
        Me.fraListar.Text = "Listar"
        '
        'cboMoeda
        '
        Me.cboMoeda.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboMoeda.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboMoeda.Location = New System.Drawing.Point(356, 36)
        Me.cboMoeda.Name = "cboMoeda"
        Me.cboMoeda.Size = New System.Drawing.Size(151, 21)
        Me.cboMoeda.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboMoeda.TabIndex = 16
        Me.cboMoeda.Visible = False
        '
        'lblMoeda
        '
        Me.lblMoeda.BackColor = System.Drawing.SystemColors.Control
        Me.lblMoeda.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMoeda.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblMoeda.Location = New System.Drawing.Point(307, 39)
        Me.lblMoeda.Name = "lblMoeda"
        Me.lblMoeda.Size = New System.Drawing.Size(43, 18)
        Me.lblMoeda.TabIndex = 20
        Me.lblMoeda.Text = "Moeda:"
        Me.lblMoeda.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblMoeda.Visible = False
        '
        'fraIntra
        '
        Me.fraIntra.BackColor = System.Drawing.SystemColors.Control
        Me.fraIntra.Controls.Add(Me.optIntraApresentarAgrupado)
        Me.fraIntra.Controls.Add(Me.optIntraApresentarSeparado)
        Me.fraIntra.Controls.Add(Me.optIntraNaoApresentar)
        Me.fraIntra.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraIntra.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraIntra.Location = New System.Drawing.Point(4, 42)
        Me.fraIntra.Name = "fraIntra"
        Me.fraIntra.Size = New System.Drawing.Size(535, 117)
        Me.fraIntra.TabIndex = 16
        Me.fraIntra.TabStop = False
        Me.fraIntra.Text = "Receitas e Despesas Intraorçamentárias"
        '
        'optIntraApresentarAgrupado
        '
        Me.optIntraApresentarAgrupado.BackColor = System.Drawing.SystemColors.Control
        Me.optIntraApresentarAgrupado.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optIntraApresentarAgrupado.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optIntraApresentarAgrupado.Location = New System.Drawing.Point(4, 78)
        Me.optIntraApresentarAgrupado.Name = "optIntraApresentarAgrupado"
        Me.optIntraApresentarAgrupado.Size = New System.Drawing.Size(516, 27)
        Me.optIntraApresentarAgrupado.TabIndex = 19
        Me.optIntraApresentarAgrupado.TabStop = True
        Me.optIntraApresentarAgrupado.Text = "Apresentar Receitas e Despesas Intraorçamentárias (em conjunto com as demais Rece" & _
            "itas e Despesas)"
        Me.optIntraApresentarAgrupado.UseVisualStyleBackColor = False
        '
        'optIntraApresentarSeparado
        '
        Me.optIntraApresentarSeparado.BackColor = System.Drawing.SystemColors.Control
        Me.optIntraApresentarSeparado.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optIntraApresentarSeparado.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optIntraApresentarSeparado.Location = New System.Drawing.Point(5, 50)
        Me.optIntraApresentarSeparado.Name = "optIntraApresentarSeparado"
        Me.optIntraApresentarSeparado.Size = New System.Drawing.Size(311, 21)
        Me.optIntraApresentarSeparado.TabIndex = 18
        Me.optIntraApresentarSeparado.TabStop = True
        Me.optIntraApresentarSeparado.Text = "Apresentar Receitas e Despesas Intraorçamentárias"
        Me.optIntraApresentarSeparado.UseVisualStyleBackColor = False
        '
        'optIntraNaoApresentar
        '
        Me.optIntraNaoApresentar.BackColor = System.Drawing.SystemColors.Control
        Me.optIntraNaoApresentar.Checked = True
        Me.optIntraNaoApresentar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optIntraNaoApresentar.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optIntraNaoApresentar.Location = New System.Drawing.Point(6, 22)
        Me.optIntraNaoApresentar.Name = "optIntraNaoApresentar"
        Me.optIntraNaoApresentar.Size = New System.Drawing.Size(311, 21)
        Me.optIntraNaoApresentar.TabIndex = 17
        Me.optIntraNaoApresentar.TabStop = True
        Me.optIntraNaoApresentar.Text = "Não apresentar Receitas e Despesas Intraorçamentárias"
        Me.optIntraNaoApresentar.UseVisualStyleBackColor = False
        '
        'chkRestos
        '
        Me.chkRestos.BackColor = System.Drawing.SystemColors.Control
        Me.chkRestos.Checked = True
        Me.chkRestos.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkRestos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkRestos.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkRestos.Location = New System.Drawing.Point(242, 18)
        Me.chkRestos.Name = "chkRestos"
        Me.chkRestos.Size = New System.Drawing.Size(101, 18)
        Me.chkRestos.TabIndex = 14
        Me.chkRestos.Text = "R&estos a Pagar"
        Me.chkRestos.UseVisualStyleBackColor = False
        '
        'chkTransferencia
        '
        Me.chkTransferencia.BackColor = System.Drawing.SystemColors.Control
        Me.chkTransferencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkTransferencia.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkTransferencia.Location = New System.Drawing.Point(344, 18)
        Me.chkTransferencia.Name = "chkTransferencia"
        Me.chkTransferencia.Size = New System.Drawing.Size(163, 18)
        Me.chkTransferencia.TabIndex = 15
        Me.chkTransferencia.Text = "&Transferências Financeiras"
        Me.chkTransferencia.UseVisualStyleBackColor = False
        Me.chkTransferencia.Visible = False
        '
        'chkMilhares
        '
        Me.chkMilhares.BackColor = System.Drawing.SystemColors.Control
        Me.chkMilhares.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkMilhares.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkMilhares.Location = New System.Drawing.Point(112, 18)
        Me.chkMilhares.Name = "chkMilhares"
        Me.chkMilhares.Size = New System.Drawing.Size(120, 18)
        Me.chkMilhares.TabIndex = 13
        Me.chkMilhares.Text = "&Valores em Milhares"
        Me.chkMilhares.UseVisualStyleBackColor = False
        '
        'chkPercentual
        '
        Me.chkPercentual.BackColor = System.Drawing.SystemColors.Control
        Me.chkPercentual.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkPercentual.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkPercentual.Location = New System.Drawing.Point(16, 18)
        Me.chkPercentual.Name = "chkPercentual"
        Me.chkPercentual.Size = New System.Drawing.Size(84, 18)
        Me.chkPercentual.TabIndex = 12
        Me.chkPercentual.Text = "&Percentuais"
        Me.chkPercentual.UseVisualStyleBackColor = False
        '
        'Frame3D4
        '
        Me.Frame3D4.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3D4.Controls.Add(Me.mskcdUG)
        Me.Frame3D4.Controls.Add(Me.lbldsUnidadeGestora)
        Me.Frame3D4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3D4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3D4.Location = New System.Drawing.Point(8, 44)
        Me.Frame3D4.Name = "Frame3D4"
        Me.Frame3D4.Size = New System.Drawing.Size(545, 53)
        Me.Frame3D4.TabIndex = 2
        Me.Frame3D4.TabStop = False
        Me.Frame3D4.Text = "Unidade Gestora"
        '
        'mskcdUG
        '
        Me.mskcdUG.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskcdUG.Caption = "Códi&go:"
        Me.mskcdUG.ConsiderNullAsZero = False
        Me.mskcdUG.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskcdUG.DescriptionLength = 30
        Me.mskcdUG.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdUG.HelpButton = True
        Me.mskcdUG.KeyPreview = True
        Me.mskcdUG.Location = New System.Drawing.Point(4, 24)
        Me.mskcdUG.Mask = "0000"
        Me.mskcdUG.Name = "mskcdUG"
        Me.mskcdUG.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskcdUG.Size = New System.Drawing.Size(443, 20)
        Me.mskcdUG.TabIndex = 3
        '
        'lbldsUnidadeGestora
        '
        Me.lbldsUnidadeGestora.BackColor = System.Drawing.SystemColors.Control
        Me.lbldsUnidadeGestora.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbldsUnidadeGestora.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbldsUnidadeGestora.Location = New System.Drawing.Point(116, 28)
        Me.lbldsUnidadeGestora.Name = "lbldsUnidadeGestora"
        Me.lbldsUnidadeGestora.Size = New System.Drawing.Size(281, 13)
        Me.lbldsUnidadeGestora.TabIndex = 4
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton1.AccessKey = "I"
        SuButtonBarButton1.Default = True
        SuButtonBarButton1.Text = "Imprime"
        SuButtonBarButton2.AccessKey = "C"
        SuButtonBarButton2.Picture = CType(resources.GetObject("SuButtonBarButton6.Picture"), System.Drawing.Image)
        SuButtonBarButton2.Text = "Configura"
        SuButtonBarButton3.AccessKey = "L"
        SuButtonBarButton3.CausesValidation = False
        SuButtonBarButton3.Default = True
        SuButtonBarButton3.SeparatorAfter = True
        SuButtonBarButton3.Text = "Limpa"
        SuButtonBarButton4.AccessKey = "G"
        SuButtonBarButton4.CausesValidation = False
        SuButtonBarButton4.Picture = CType(resources.GetObject("SuButtonBarButton8.Picture"), System.Drawing.Image)
        SuButtonBarButton4.Text = "Gerar XML PCA-MS"
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton3)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton4)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(559, 39)
        Me.sbbButtonBar.TabIndex = 0
        '
        'fraData
        '
        Me.fraData.BackColor = System.Drawing.SystemColors.Control
        Me.fraData.Controls.Add(Me.mskdtMesInicial)
        Me.fraData.Controls.Add(Me.mskdtMesFinal)
        Me.fraData.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraData.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraData.Location = New System.Drawing.Point(8, 112)
        Me.fraData.Name = "fraData"
        Me.fraData.Size = New System.Drawing.Size(545, 44)
        Me.fraData.TabIndex = 5
        Me.fraData.TabStop = False
        Me.fraData.Text = "Período"
        '
        'mskdtMesInicial
        '
        Me.mskdtMesInicial.Caption = "Data Inicial:"
        Me.mskdtMesInicial.ConsiderNullAsZero = False
        Me.mskdtMesInicial.DataType = SUControls.SUMaskDataType.[Date]
        Me.mskdtMesInicial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtMesInicial.HelpButton = True
        Me.mskdtMesInicial.KeyPreview = True
        Me.mskdtMesInicial.Location = New System.Drawing.Point(10, 16)
        Me.mskdtMesInicial.Mask = "DD/MM/YYYY"
        Me.mskdtMesInicial.Name = "mskdtMesInicial"
        Me.mskdtMesInicial.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskdtMesInicial.Size = New System.Drawing.Size(168, 20)
        Me.mskdtMesInicial.TabIndex = 6
        Me.mskdtMesInicial.Version = SUControls.SUMaskButton.Calendar
        '
        'mskdtMesFinal
        '
        Me.mskdtMesFinal.Caption = "Data Final:"
        Me.mskdtMesFinal.ConsiderNullAsZero = False
        Me.mskdtMesFinal.DataType = SUControls.SUMaskDataType.[Date]
        Me.mskdtMesFinal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtMesFinal.HelpButton = True
        Me.mskdtMesFinal.KeyPreview = True
        Me.mskdtMesFinal.Location = New System.Drawing.Point(190, 16)
        Me.mskdtMesFinal.Mask = "DD/MM/YYYY"
        Me.mskdtMesFinal.Name = "mskdtMesFinal"
        Me.mskdtMesFinal.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskdtMesFinal.Size = New System.Drawing.Size(164, 20)
        Me.mskdtMesFinal.TabIndex = 7
        Me.mskdtMesFinal.Version = SUControls.SUMaskButton.Calendar
        '
        'fraNivel
        '
        Me.fraNivel.BackColor = System.Drawing.SystemColors.Control
        Me.fraNivel.Controls.Add(Me.chkUsaDesdobramento)
        Me.fraNivel.Controls.Add(Me.mskAteNivel)
        Me.fraNivel.Controls.Add(Me.SpndAteNivel)
        Me.fraNivel.Controls.Add(Me.Label5)
        Me.fraNivel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraNivel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraNivel.Location = New System.Drawing.Point(8, 400)
        Me.fraNivel.Name = "fraNivel"
        Me.fraNivel.Size = New System.Drawing.Size(326, 53)
        Me.fraNivel.TabIndex = 20
        Me.fraNivel.TabStop = False
        Me.fraNivel.Text = "Desdobrar Nível Natureza Receita/Despesa"
        '
        'chkUsaDesdobramento
        '
        Me.chkUsaDesdobramento.BackColor = System.Drawing.SystemColors.Control
        Me.chkUsaDesdobramento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkUsaDesdobramento.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkUsaDesdobramento.Location = New System.Drawing.Point(16, 24)
        Me.chkUsaDesdobramento.Name = "chkUsaDesdobramento"
        Me.chkUsaDesdobramento.Size = New System.Drawing.Size(133, 18)
        Me.chkUsaDesdobramento.TabIndex = 21
        Me.chkUsaDesdobramento.Text = "U&tilizar desdobramento"
        Me.chkUsaDesdobramento.UseVisualStyleBackColor = False
        '
        'mskAteNivel
        '
        Me.mskAteNivel.ConsiderNullAsZero = False
        Me.mskAteNivel.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskAteNivel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskAteNivel.KeyPreview = True
        Me.mskAteNivel.Location = New System.Drawing.Point(267, 23)
        Me.mskAteNivel.Mask = "##"
        Me.mskAteNivel.Name = "mskAteNivel"
        Me.mskAteNivel.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskAteNivel.Size = New System.Drawing.Size(21, 20)
        Me.mskAteNivel.TabIndex = 24
        '
        'SpndAteNivel
        '
        Me.SpndAteNivel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SpndAteNivel.Location = New System.Drawing.Point(291, 23)
        Me.SpndAteNivel.Name = "SpndAteNivel"
        Me.SpndAteNivel.Size = New System.Drawing.Size(13, 19)
        Me.SpndAteNivel.TabIndex = 23
        Me.SpndAteNivel.TabStop = False
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.SystemColors.Control
        Me.Label5.BackStyle = VBLibrary.VB6BackStyleConstants.VB6BackStyleTransparent
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label5.Location = New System.Drawing.Point(181, 25)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(84, 13)
        Me.Label5.TabIndex = 22
        Me.Label5.Text = "Até o Nível:"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(0, 11)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(81, 13)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Mês Inicial:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'frmRelAnexo12AUDESP
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(559, 463)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.frameTipoRelatorio)
        Me.Controls.Add(Me.Frame1)
        Me.Controls.Add(Me.fraListar)
        Me.Controls.Add(Me.Frame3D4)
        Me.Controls.Add(Me.fraData)
        Me.Controls.Add(Me.fraNivel)
        Me.Controls.Add(Me.Label1)
        Me.HelpContextID = 3837
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(377, 142)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmRelAnexo12AUDESP"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Anexo 12 - Balanço Orçamentário"
        Me.frameTipoRelatorio.ResumeLayout(False)
        Me.Frame1.ResumeLayout(False)
        CType(Me.mskNrPaginaInicial, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraListar.ResumeLayout(False)
        Me.fraIntra.ResumeLayout(False)
        Me.Frame3D4.ResumeLayout(False)
        CType(Me.mskcdUG, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraData.ResumeLayout(False)
        CType(Me.mskdtMesInicial, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdtMesFinal, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraNivel.ResumeLayout(False)
        CType(Me.mskAteNivel, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SpndAteNivel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public optModelo As VBLibrary.VB6ControlArray(Of SUControls.SUOptionButton)

#Region "Controles"
    Public WithEvents frameTipoRelatorio As SUControls.SUFrame
    Public WithEvents optModelo_001 As SUControls.SUOptionButton
    Public WithEvents optModelo_000 As SUControls.SUOptionButton
    Public WithEvents Frame1 As SUControls.SUFrame
    Public WithEvents mskNrPaginaInicial As SUControls.SUMask
    Public WithEvents fraListar As SUControls.SUFrame
    Public WithEvents fraIntra As SUControls.SUFrame
    Public WithEvents optIntraApresentarAgrupado As SUControls.SUOptionButton
    Public WithEvents optIntraApresentarSeparado As SUControls.SUOptionButton
    Public WithEvents optIntraNaoApresentar As SUControls.SUOptionButton
    Public WithEvents chkRestos As SUControls.SUCheckBox
    Public WithEvents chkTransferencia As SUControls.SUCheckBox
    Public WithEvents chkMilhares As SUControls.SUCheckBox
    Public WithEvents chkPercentual As SUControls.SUCheckBox
    Public WithEvents Frame3D4 As SUControls.SUFrame
    Public WithEvents mskcdUG As SUControls.SUMask
    Public WithEvents lbldsUnidadeGestora As SUControls.SULabel
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents fraData As SUControls.SUFrame
    Public WithEvents mskdtMesInicial As SUControls.SUMask
    Public WithEvents mskdtMesFinal As SUControls.SUMask
    Public WithEvents fraNivel As SUControls.SUFrame
    Public WithEvents chkUsaDesdobramento As SUControls.SUCheckBox
    Public WithEvents mskAteNivel As SUControls.SUMask
    Public WithEvents SpndAteNivel As VBLibrary.VB6UpDown
    Public WithEvents Label5 As SUControls.SULabel
    Public WithEvents Label1 As SUControls.SULabel
#End Region
    Public WithEvents lblMoeda As SUControls.SULabel
    Public WithEvents cboMoeda As SUControls.SUComboBox
End Class
