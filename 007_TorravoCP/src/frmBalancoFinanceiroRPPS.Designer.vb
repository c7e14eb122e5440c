<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmBalancoFinanceiroRPPS
    Inherits SUControls.SUForm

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

    'OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
    'Ele pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmBalancoFinanceiroRPPS))
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SuButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Me.FrameValant = New SUControls.SUFrame
        Me.chkValoresAnoAntAnual = New SUControls.SUOptionButton
        Me.chkListarValoresAnoAnt = New SUControls.SUOptionButton
        Me.optNaoListarAnoAnt = New SUControls.SUOptionButton
        Me.Frame3D4 = New SUControls.SUFrame
        Me.mskcdUG = New SUControls.SUMask
        Me.Frame1 = New SUControls.SUFrame
        Me.chkQuadroDestRec = New SUControls.SUCheckBox
        Me.chkConsideraEstorno = New SUControls.SUCheckBox
        Me.optDespesa_002 = New SUControls.SUOptionButton
        Me.optDespesa_001 = New SUControls.SUOptionButton
        Me.optDespesa_000 = New SUControls.SUOptionButton
        Me.chkMilhares = New SUControls.SUCheckBox
        Me.chkContas = New SUControls.SUCheckBox
        Me.Frame3D2 = New SUControls.SUFrame
        Me.mskdtMesInicial = New SUControls.SUMask
        Me.mskdtMesFinal = New SUControls.SUMask
        Me.Frame3D1 = New SUControls.SUFrame
        Me.mskNrPaginaInicial = New SUControls.SUMask
        Me.sbbButtonBar = New SUControls.SUButtonBar
        Me.txtTipoOpcao = New SUControls.SUMask
        Me.cboMoeda = New SUControls.SUComboBox
        Me.lblMoeda = New SUControls.SULabel
        Me.FrameValant.SuspendLayout()
        Me.Frame3D4.SuspendLayout()
        CType(Me.mskcdUG, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame1.SuspendLayout()
        Me.Frame3D2.SuspendLayout()
        CType(Me.mskdtMesInicial, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdtMesFinal, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame3D1.SuspendLayout()
        CType(Me.mskNrPaginaInicial, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTipoOpcao, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'FrameValant
        '
        Me.FrameValant.BackColor = System.Drawing.SystemColors.Control
        Me.FrameValant.Controls.Add(Me.chkValoresAnoAntAnual)
        Me.FrameValant.Controls.Add(Me.chkListarValoresAnoAnt)
        Me.FrameValant.Controls.Add(Me.optNaoListarAnoAnt)
        Me.FrameValant.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FrameValant.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FrameValant.Location = New System.Drawing.Point(8, 286)
        Me.FrameValant.Name = "FrameValant"
        Me.FrameValant.Size = New System.Drawing.Size(482, 43)
        Me.FrameValant.TabIndex = 10
        Me.FrameValant.TabStop = False
        Me.FrameValant.Text = "Valores do Exercício Anterior"
        '
        'chkValoresAnoAntAnual
        '
        Me.chkValoresAnoAntAnual.BackColor = System.Drawing.SystemColors.Control
        Me.chkValoresAnoAntAnual.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkValoresAnoAntAnual.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkValoresAnoAntAnual.Location = New System.Drawing.Point(274, 20)
        Me.chkValoresAnoAntAnual.Name = "chkValoresAnoAntAnual"
        Me.chkValoresAnoAntAnual.Size = New System.Drawing.Size(170, 18)
        Me.chkValoresAnoAntAnual.TabIndex = 13
        Me.chkValoresAnoAntAnual.TabStop = True
        Me.chkValoresAnoAntAnual.Text = "Lis&tar movimento por período"
        Me.ToolTip1.SetToolTip(Me.chkValoresAnoAntAnual, "Lista o movimento considerando o período selecionado")
        Me.chkValoresAnoAntAnual.UseVisualStyleBackColor = False
        '
        'chkListarValoresAnoAnt
        '
        Me.chkListarValoresAnoAnt.BackColor = System.Drawing.SystemColors.Control
        Me.chkListarValoresAnoAnt.Checked = True
        Me.chkListarValoresAnoAnt.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkListarValoresAnoAnt.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkListarValoresAnoAnt.Location = New System.Drawing.Point(128, 20)
        Me.chkListarValoresAnoAnt.Name = "chkListarValoresAnoAnt"
        Me.chkListarValoresAnoAnt.Size = New System.Drawing.Size(141, 18)
        Me.chkListarValoresAnoAnt.TabIndex = 12
        Me.chkListarValoresAnoAnt.TabStop = True
        Me.chkListarValoresAnoAnt.Text = "Listar movimento an&ual"
        Me.ToolTip1.SetToolTip(Me.chkListarValoresAnoAnt, "Lista o movimento anual, independente do período selecionado")
        Me.chkListarValoresAnoAnt.UseVisualStyleBackColor = False
        '
        'optNaoListarAnoAnt
        '
        Me.optNaoListarAnoAnt.BackColor = System.Drawing.SystemColors.Control
        Me.optNaoListarAnoAnt.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optNaoListarAnoAnt.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optNaoListarAnoAnt.Location = New System.Drawing.Point(12, 20)
        Me.optNaoListarAnoAnt.Name = "optNaoListarAnoAnt"
        Me.optNaoListarAnoAnt.Size = New System.Drawing.Size(80, 18)
        Me.optNaoListarAnoAnt.TabIndex = 11
        Me.optNaoListarAnoAnt.TabStop = True
        Me.optNaoListarAnoAnt.Text = "Nã&o Listar"
        Me.ToolTip1.SetToolTip(Me.optNaoListarAnoAnt, "Não lista a coluna Exercício Anterior")
        Me.optNaoListarAnoAnt.UseVisualStyleBackColor = False
        '
        'Frame3D4
        '
        Me.Frame3D4.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3D4.Controls.Add(Me.mskcdUG)
        Me.Frame3D4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3D4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3D4.Location = New System.Drawing.Point(8, 40)
        Me.Frame3D4.Name = "Frame3D4"
        Me.Frame3D4.Size = New System.Drawing.Size(480, 53)
        Me.Frame3D4.TabIndex = 0
        Me.Frame3D4.TabStop = False
        Me.Frame3D4.Text = "Unidade Gestora"
        '
        'mskcdUG
        '
        Me.mskcdUG.Caption = "Código:"
        Me.mskcdUG.ConsiderNullAsZero = False
        Me.mskcdUG.DataType = SUControls.SUMaskDataType.SUInteger
        Me.mskcdUG.DescriptionLength = 32
        Me.mskcdUG.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdUG.HelpButton = True
        Me.mskcdUG.KeyPreview = True
        Me.mskcdUG.Location = New System.Drawing.Point(8, 24)
        Me.mskcdUG.Mask = "0000"
        Me.mskcdUG.Name = "mskcdUG"
        Me.mskcdUG.Scrollbars = SUControls.SUMaskScrollbars.suVertical
        Me.mskcdUG.Size = New System.Drawing.Size(458, 20)
        Me.mskcdUG.TabIndex = 0
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1.Controls.Add(Me.cboMoeda)
        Me.Frame1.Controls.Add(Me.lblMoeda)
        Me.Frame1.Controls.Add(Me.chkQuadroDestRec)
        Me.Frame1.Controls.Add(Me.chkConsideraEstorno)
        Me.Frame1.Controls.Add(Me.optDespesa_002)
        Me.Frame1.Controls.Add(Me.optDespesa_001)
        Me.Frame1.Controls.Add(Me.optDespesa_000)
        Me.Frame1.Controls.Add(Me.chkMilhares)
        Me.Frame1.Controls.Add(Me.chkContas)
        Me.Frame1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(8, 152)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Size = New System.Drawing.Size(480, 128)
        Me.Frame1.TabIndex = 3
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "Listar"
        '
        'chkQuadroDestRec
        '
        Me.chkQuadroDestRec.BackColor = System.Drawing.SystemColors.Control
        Me.chkQuadroDestRec.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkQuadroDestRec.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkQuadroDestRec.Location = New System.Drawing.Point(9, 104)
        Me.chkQuadroDestRec.Name = "chkQuadroDestRec"
        Me.chkQuadroDestRec.Size = New System.Drawing.Size(377, 18)
        Me.chkQuadroDestRec.TabIndex = 9
        Me.chkQuadroDestRec.Text = "&Quadro Destinação de Recursos (Rec. Orçam. e Deduções)"
        Me.chkQuadroDestRec.UseVisualStyleBackColor = False
        '
        'chkConsideraEstorno
        '
        Me.chkConsideraEstorno.BackColor = System.Drawing.SystemColors.Control
        Me.chkConsideraEstorno.Checked = True
        Me.chkConsideraEstorno.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkConsideraEstorno.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkConsideraEstorno.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkConsideraEstorno.Location = New System.Drawing.Point(9, 84)
        Me.chkConsideraEstorno.Name = "chkConsideraEstorno"
        Me.chkConsideraEstorno.Size = New System.Drawing.Size(226, 18)
        Me.chkConsideraEstorno.TabIndex = 8
        Me.chkConsideraEstorno.Text = "&Considerando Lançamentos de Estorno"
        Me.chkConsideraEstorno.UseVisualStyleBackColor = False
        '
        'optDespesa_002
        '
        Me.optDespesa_002.BackColor = System.Drawing.SystemColors.Control
        Me.optDespesa_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optDespesa_002.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optDespesa_002.Location = New System.Drawing.Point(9, 20)
        Me.optDespesa_002.Name = "optDespesa_002"
        Me.optDespesa_002.Size = New System.Drawing.Size(162, 18)
        Me.optDespesa_002.TabIndex = 3
        Me.optDespesa_002.TabStop = True
        Me.optDespesa_002.Text = "Por &Destinação de Recurso"
        Me.optDespesa_002.UseVisualStyleBackColor = False
        '
        'optDespesa_001
        '
        Me.optDespesa_001.BackColor = System.Drawing.SystemColors.Control
        Me.optDespesa_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optDespesa_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optDespesa_001.Location = New System.Drawing.Point(171, 20)
        Me.optDespesa_001.Name = "optDespesa_001"
        Me.optDespesa_001.Size = New System.Drawing.Size(145, 18)
        Me.optDespesa_001.TabIndex = 4
        Me.optDespesa_001.TabStop = True
        Me.optDespesa_001.Text = "&Por Função de Governo"
        Me.optDespesa_001.UseVisualStyleBackColor = False
        '
        'optDespesa_000
        '
        Me.optDespesa_000.BackColor = System.Drawing.SystemColors.Control
        Me.optDespesa_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optDespesa_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optDespesa_000.Location = New System.Drawing.Point(317, 20)
        Me.optDespesa_000.Name = "optDespesa_000"
        Me.optDespesa_000.Size = New System.Drawing.Size(152, 18)
        Me.optDespesa_000.TabIndex = 5
        Me.optDespesa_000.TabStop = True
        Me.optDespesa_000.Text = "Por &Natureza da Despesa"
        Me.optDespesa_000.UseVisualStyleBackColor = False
        '
        'chkMilhares
        '
        Me.chkMilhares.BackColor = System.Drawing.SystemColors.Control
        Me.chkMilhares.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkMilhares.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkMilhares.Location = New System.Drawing.Point(9, 44)
        Me.chkMilhares.Name = "chkMilhares"
        Me.chkMilhares.Size = New System.Drawing.Size(135, 18)
        Me.chkMilhares.TabIndex = 6
        Me.chkMilhares.Text = "&Valores em Milhares"
        Me.chkMilhares.UseVisualStyleBackColor = False
        '
        'chkContas
        '
        Me.chkContas.BackColor = System.Drawing.SystemColors.Control
        Me.chkContas.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkContas.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkContas.Location = New System.Drawing.Point(9, 64)
        Me.chkContas.Name = "chkContas"
        Me.chkContas.Size = New System.Drawing.Size(131, 18)
        Me.chkContas.TabIndex = 7
        Me.chkContas.Text = "Contas sem &Saldos"
        Me.chkContas.UseVisualStyleBackColor = False
        '
        'Frame3D2
        '
        Me.Frame3D2.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3D2.Controls.Add(Me.mskdtMesInicial)
        Me.Frame3D2.Controls.Add(Me.mskdtMesFinal)
        Me.Frame3D2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3D2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3D2.Location = New System.Drawing.Point(8, 100)
        Me.Frame3D2.Name = "Frame3D2"
        Me.Frame3D2.Size = New System.Drawing.Size(480, 44)
        Me.Frame3D2.TabIndex = 1
        Me.Frame3D2.TabStop = False
        Me.Frame3D2.Text = "Período"
        '
        'mskdtMesInicial
        '
        Me.mskdtMesInicial.Caption = "Data Inicial:"
        Me.mskdtMesInicial.ConsiderNullAsZero = False
        Me.mskdtMesInicial.DataType = SUControls.SUMaskDataType.SUDate
        Me.mskdtMesInicial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtMesInicial.HelpButton = True
        Me.mskdtMesInicial.KeyPreview = True
        Me.mskdtMesInicial.Location = New System.Drawing.Point(10, 16)
        Me.mskdtMesInicial.Mask = "DD/MM/YYYY"
        Me.mskdtMesInicial.Name = "mskdtMesInicial"
        Me.mskdtMesInicial.Scrollbars = SUControls.SUMaskScrollbars.suVertical
        Me.mskdtMesInicial.Size = New System.Drawing.Size(168, 20)
        Me.mskdtMesInicial.TabIndex = 1
        Me.mskdtMesInicial.Version = SUControls.SUMaskButton.suCalendar
        '
        'mskdtMesFinal
        '
        Me.mskdtMesFinal.Caption = "Data Final:"
        Me.mskdtMesFinal.ConsiderNullAsZero = False
        Me.mskdtMesFinal.DataType = SUControls.SUMaskDataType.SUDate
        Me.mskdtMesFinal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtMesFinal.HelpButton = True
        Me.mskdtMesFinal.KeyPreview = True
        Me.mskdtMesFinal.Location = New System.Drawing.Point(190, 16)
        Me.mskdtMesFinal.Mask = "DD/MM/YYYY"
        Me.mskdtMesFinal.Name = "mskdtMesFinal"
        Me.mskdtMesFinal.Scrollbars = SUControls.SUMaskScrollbars.suVertical
        Me.mskdtMesFinal.Size = New System.Drawing.Size(164, 20)
        Me.mskdtMesFinal.TabIndex = 2
        Me.mskdtMesFinal.Version = SUControls.SUMaskButton.suCalendar
        '
        'Frame3D1
        '
        Me.Frame3D1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3D1.Controls.Add(Me.mskNrPaginaInicial)
        Me.Frame3D1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3D1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3D1.Location = New System.Drawing.Point(8, 334)
        Me.Frame3D1.Name = "Frame3D1"
        Me.Frame3D1.Size = New System.Drawing.Size(480, 45)
        Me.Frame3D1.TabIndex = 13
        Me.Frame3D1.TabStop = False
        Me.Frame3D1.Text = "Número da Página"
        '
        'mskNrPaginaInicial
        '
        Me.mskNrPaginaInicial.Alignment = SUControls.SUMaskAlignment.suRight
        Me.mskNrPaginaInicial.Caption = "Inicial:"
        Me.mskNrPaginaInicial.ConsiderNullAsZero = False
        Me.mskNrPaginaInicial.DataType = SUControls.SUMaskDataType.SUInteger
        Me.mskNrPaginaInicial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskNrPaginaInicial.KeyPreview = True
        Me.mskNrPaginaInicial.Location = New System.Drawing.Point(7, 20)
        Me.mskNrPaginaInicial.Mask = "######"
        Me.mskNrPaginaInicial.Name = "mskNrPaginaInicial"
        Me.mskNrPaginaInicial.Scrollbars = SUControls.SUMaskScrollbars.suVertical
        Me.mskNrPaginaInicial.Size = New System.Drawing.Size(94, 20)
        Me.mskNrPaginaInicial.TabIndex = 14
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
        SuButtonBarButton3.AccessKey = "R"
        SuButtonBarButton3.Picture = CType(resources.GetObject("SuButtonBarButton7.Picture"), System.Drawing.Image)
        SuButtonBarButton3.Text = "Destinação de Recurso"
        SuButtonBarButton4.AccessKey = "L"
        SuButtonBarButton4.CausesValidation = False
        SuButtonBarButton4.Default = True
        SuButtonBarButton4.Text = "Limpa"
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
        Me.sbbButtonBar.Size = New System.Drawing.Size(492, 39)
        Me.sbbButtonBar.TabIndex = 16
        '
        'txtTipoOpcao
        '
        Me.txtTipoOpcao.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.txtTipoOpcao.ConsiderNullAsZero = False
        Me.txtTipoOpcao.ConsiderNumberAsString = True
        Me.txtTipoOpcao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTipoOpcao.KeyPreview = True
        Me.txtTipoOpcao.Location = New System.Drawing.Point(472, 44)
        Me.txtTipoOpcao.MaxLength = 32767
        Me.txtTipoOpcao.Name = "txtTipoOpcao"
        Me.txtTipoOpcao.Required = True
        Me.txtTipoOpcao.Size = New System.Drawing.Size(93, 20)
        Me.txtTipoOpcao.TabIndex = 19
        Me.txtTipoOpcao.TabStop = False
        Me.txtTipoOpcao.Text = "Tipo de Opcao"
        Me.txtTipoOpcao.Visible = False
        '
        'cboMoeda
        '
        Me.cboMoeda.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboMoeda.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboMoeda.Location = New System.Drawing.Point(315, 44)
        Me.cboMoeda.Name = "cboMoeda"
        Me.cboMoeda.Size = New System.Drawing.Size(151, 21)
        Me.cboMoeda.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropDownList
        Me.cboMoeda.TabIndex = 10
        Me.cboMoeda.Visible = False
        '
        'lblMoeda
        '
        Me.lblMoeda.BackColor = System.Drawing.SystemColors.Control
        Me.lblMoeda.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMoeda.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblMoeda.Location = New System.Drawing.Point(270, 46)
        Me.lblMoeda.Name = "lblMoeda"
        Me.lblMoeda.Size = New System.Drawing.Size(43, 18)
        Me.lblMoeda.TabIndex = 22
        Me.lblMoeda.Text = "Moeda:"
        Me.lblMoeda.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblMoeda.Visible = False
        '
        'frmBalancoFinanceiroRPPS
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(492, 387)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.FrameValant)
        Me.Controls.Add(Me.Frame3D4)
        Me.Controls.Add(Me.Frame1)
        Me.Controls.Add(Me.Frame3D2)
        Me.Controls.Add(Me.Frame3D1)
        Me.Controls.Add(Me.txtTipoOpcao)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(511, 174)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmBalancoFinanceiroRPPS"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Balanço Financeiro - RPPS"
        Me.FrameValant.ResumeLayout(False)
        Me.Frame3D4.ResumeLayout(False)
        CType(Me.mskcdUG, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame1.ResumeLayout(False)
        Me.Frame3D2.ResumeLayout(False)
        CType(Me.mskdtMesInicial, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdtMesFinal, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame3D1.ResumeLayout(False)
        CType(Me.mskNrPaginaInicial, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtTipoOpcao, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Public optDespesa As VBLibrary.VB6ControlArray(Of SUControls.SUOptionButton)
    Public WithEvents FrameValant As SUControls.SUFrame
    Public WithEvents chkValoresAnoAntAnual As SUControls.SUOptionButton
    Public WithEvents chkListarValoresAnoAnt As SUControls.SUOptionButton
    Public WithEvents optNaoListarAnoAnt As SUControls.SUOptionButton
    Public WithEvents Frame3D4 As SUControls.SUFrame
    Public WithEvents mskcdUG As SUControls.SUMask
    Public WithEvents Frame1 As SUControls.SUFrame
    Public WithEvents chkQuadroDestRec As SUControls.SUCheckBox
    Public WithEvents chkConsideraEstorno As SUControls.SUCheckBox
    Public WithEvents optDespesa_002 As SUControls.SUOptionButton
    Public WithEvents optDespesa_001 As SUControls.SUOptionButton
    Public WithEvents optDespesa_000 As SUControls.SUOptionButton
    Public WithEvents chkMilhares As SUControls.SUCheckBox
    Public WithEvents chkContas As SUControls.SUCheckBox
    Public WithEvents Frame3D2 As SUControls.SUFrame
    Public WithEvents mskdtMesInicial As SUControls.SUMask
    Public WithEvents mskdtMesFinal As SUControls.SUMask
    Public WithEvents Frame3D1 As SUControls.SUFrame
    Public WithEvents mskNrPaginaInicial As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents txtTipoOpcao As SUControls.SUMask
    Public WithEvents cboMoeda As SUControls.SUComboBox
    Public WithEvents lblMoeda As SUControls.SULabel
End Class
