<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmESfinge
    Inherits SUControls.SUForm

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New()
        Me.InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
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

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmESfinge))
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton5 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton6 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SuGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Me.fraSituacao = New SUControls.SUFrame()
        Me.cboSituacaoTransmissao = New SUControls.SUComboBox()
        Me.lblSituacao = New SUControls.SULabel()
        Me.fraPeriodo = New SUControls.SUFrame()
        Me.mskdtInicial = New SUControls.SUMask()
        Me.mskdtFinal = New SUControls.SUMask()
        Me.fraUG = New SUControls.SUFrame()
        Me.mskcdUG = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.tabFiltros = New SUControls.SUSSTab()
        Me.tabFiltros_TabPage0 = New System.Windows.Forms.TabPage()
        Me.trgAssunto = New Torravo.AS.asGrid(Me.components)
        Me.tabFiltros_TabPage1 = New System.Windows.Forms.TabPage()
        Me.trgSelecao = New SUControls.SUGrid()
        Me.tabAuxiliar = New SUControls.SUSSTab()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.browser = New System.Windows.Forms.WebBrowser()
        Me.cmdExpandir = New SUControls.SUFocuslessButton()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.trgHistorico = New Torravo.AS.asGrid(Me.components)
        Me.cboAssunto = New SUControls.SUComboBox()
        Me.lblAssunto = New SUControls.SULabel()
        Me.cmsEventos = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.MarcarTodosToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DesmarcarTodosToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MarcarValidadosComSucessoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MarcarValidadosComErroToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MarcarAguardandoAcaoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mniMarcarProcessandoTransmissao = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator()
        Me.VisualizarCriticasToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CancelarToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mniVisualizarJsonEnvio = New System.Windows.Forms.ToolStripMenuItem()
        Me.mniVisualizarJsonRetorno = New System.Windows.Forms.ToolStripMenuItem()
        Me.mniVisualizarErros = New System.Windows.Forms.ToolStripMenuItem()
        Me.mniVisualizarRestricoesCONs = New System.Windows.Forms.ToolStripMenuItem()
        Me.mniVisualizarValidacoesCampos = New System.Windows.Forms.ToolStripMenuItem()
        Me.mniVisualizarErrosServidor = New System.Windows.Forms.ToolStripMenuItem()
        Me.mniSalvaJsonEnvio = New System.Windows.Forms.ToolStripMenuItem()
        Me.mniInformarCodigoRegistro = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmsHistorico = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mniHistoricoVisualizarJsonEnvio = New System.Windows.Forms.ToolStripMenuItem()
        Me.mniHistoricoVisualizarJsonRetorno = New System.Windows.Forms.ToolStripMenuItem()
        Me.mniHistoricoVisualizarErros = New System.Windows.Forms.ToolStripMenuItem()
        Me.mniHistoricoVisualizarRestricoesCons = New System.Windows.Forms.ToolStripMenuItem()
        Me.mniHistoricoVisualizarValidacoesCampos = New System.Windows.Forms.ToolStripMenuItem()
        Me.mniHistoricoVisualizarErrosServidor = New System.Windows.Forms.ToolStripMenuItem()
        Me.mskCodRegistroInfo = New SUControls.SUMask()
        Me.SuFrame1 = New SUControls.SUFrame()
        Me.SuFrame2 = New SUControls.SUFrame()
        Me.optGestaoFiscal = New SUControls.SUOptionButton()
        Me.optRegistrosContabeis = New SUControls.SUOptionButton()
        Me.optExecucaoOrcamentaria = New SUControls.SUOptionButton()
        Me.optPlanejamento = New SUControls.SUOptionButton()
        Me.fraSituacao.SuspendLayout()
        Me.fraPeriodo.SuspendLayout()
        CType(Me.mskdtInicial, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdtFinal, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraUG.SuspendLayout()
        CType(Me.mskcdUG, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tabFiltros, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabFiltros.SuspendLayout()
        Me.tabFiltros_TabPage0.SuspendLayout()
        CType(Me.trgAssunto, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabFiltros_TabPage1.SuspendLayout()
        CType(Me.trgSelecao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tabAuxiliar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabAuxiliar.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        CType(Me.trgHistorico, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.cmsEventos.SuspendLayout()
        Me.cmsHistorico.SuspendLayout()
        CType(Me.mskCodRegistroInfo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuFrame1.SuspendLayout()
        Me.SuFrame2.SuspendLayout()
        Me.SuspendLayout()
        '
        'fraSituacao
        '
        Me.fraSituacao.BackColor = System.Drawing.SystemColors.Control
        Me.fraSituacao.Controls.Add(Me.cboSituacaoTransmissao)
        Me.fraSituacao.Controls.Add(Me.lblSituacao)
        Me.fraSituacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraSituacao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraSituacao.Location = New System.Drawing.Point(507, 32)
        Me.fraSituacao.Name = "fraSituacao"
        Me.fraSituacao.Size = New System.Drawing.Size(505, 38)
        Me.fraSituacao.TabIndex = 2
        Me.fraSituacao.TabStop = False
        Me.fraSituacao.Text = "Status"
        '
        'cboSituacaoTransmissao
        '
        Me.cboSituacaoTransmissao.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSituacaoTransmissao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboSituacaoTransmissao.Location = New System.Drawing.Point(144, 12)
        Me.cboSituacaoTransmissao.Name = "cboSituacaoTransmissao"
        Me.cboSituacaoTransmissao.Size = New System.Drawing.Size(353, 21)
        Me.cboSituacaoTransmissao.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboSituacaoTransmissao.TabIndex = 3
        '
        'lblSituacao
        '
        Me.lblSituacao.BackColor = System.Drawing.SystemColors.Control
        Me.lblSituacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSituacao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSituacao.Location = New System.Drawing.Point(6, 16)
        Me.lblSituacao.Name = "lblSituacao"
        Me.lblSituacao.Size = New System.Drawing.Size(132, 18)
        Me.lblSituacao.TabIndex = 20
        Me.lblSituacao.Text = "Situação da Transmissão:"
        '
        'fraPeriodo
        '
        Me.fraPeriodo.BackColor = System.Drawing.SystemColors.Control
        Me.fraPeriodo.Controls.Add(Me.mskdtInicial)
        Me.fraPeriodo.Controls.Add(Me.mskdtFinal)
        Me.fraPeriodo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraPeriodo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraPeriodo.Location = New System.Drawing.Point(6, 69)
        Me.fraPeriodo.Name = "fraPeriodo"
        Me.fraPeriodo.Size = New System.Drawing.Size(498, 44)
        Me.fraPeriodo.TabIndex = 1
        Me.fraPeriodo.TabStop = False
        Me.fraPeriodo.Text = "Período"
        '
        'mskdtInicial
        '
        Me.mskdtInicial.Caption = "Data do Movimento Inicial:"
        Me.mskdtInicial.ConsiderNullAsZero = False
        Me.mskdtInicial.ConsiderNumberAsString = True
        Me.mskdtInicial.DataType = SUControls.SUMaskDataType.Date
        Me.mskdtInicial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtInicial.HelpButton = True
        Me.mskdtInicial.KeyPreview = True
        Me.mskdtInicial.Location = New System.Drawing.Point(10, 14)
        Me.mskdtInicial.Mask = "DD/MM/YYYY"
        Me.mskdtInicial.Name = "mskdtInicial"
        Me.mskdtInicial.Scrollbars = SUControls.SUMaskScrollbars.Automatic
        Me.mskdtInicial.Size = New System.Drawing.Size(236, 20)
        Me.mskdtInicial.TabIndex = 1
        Me.mskdtInicial.Version = SUControls.SUMaskButton.Calendar
        '
        'mskdtFinal
        '
        Me.mskdtFinal.Caption = "Data do Movimento Final:"
        Me.mskdtFinal.ConsiderNullAsZero = False
        Me.mskdtFinal.ConsiderNumberAsString = True
        Me.mskdtFinal.DataType = SUControls.SUMaskDataType.Date
        Me.mskdtFinal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtFinal.HelpButton = True
        Me.mskdtFinal.KeyPreview = True
        Me.mskdtFinal.Location = New System.Drawing.Point(259, 13)
        Me.mskdtFinal.Mask = "DD/MM/YYYY"
        Me.mskdtFinal.Name = "mskdtFinal"
        Me.mskdtFinal.Scrollbars = SUControls.SUMaskScrollbars.Automatic
        Me.mskdtFinal.Size = New System.Drawing.Size(232, 20)
        Me.mskdtFinal.TabIndex = 2
        Me.mskdtFinal.Version = SUControls.SUMaskButton.Calendar
        '
        'fraUG
        '
        Me.fraUG.BackColor = System.Drawing.SystemColors.Control
        Me.fraUG.Controls.Add(Me.mskcdUG)
        Me.fraUG.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraUG.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraUG.Location = New System.Drawing.Point(6, 32)
        Me.fraUG.Name = "fraUG"
        Me.fraUG.Size = New System.Drawing.Size(498, 38)
        Me.fraUG.TabIndex = 0
        Me.fraUG.TabStop = False
        Me.fraUG.Text = "Unidade Gestora"
        '
        'mskcdUG
        '
        Me.mskcdUG.Alignment = SUControls.SUMaskAlignment.RightJustify
        Me.mskcdUG.Caption = "Código:"
        Me.mskcdUG.ConsiderNullAsZero = False
        Me.mskcdUG.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskcdUG.DescriptionLength = 32
        Me.mskcdUG.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdUG.HelpButton = True
        Me.mskcdUG.KeyPreview = True
        Me.mskcdUG.Location = New System.Drawing.Point(9, 14)
        Me.mskcdUG.Mask = "0000"
        Me.mskcdUG.Name = "mskcdUG"
        Me.mskcdUG.Scrollbars = SUControls.SUMaskScrollbars.Automatic
        Me.mskcdUG.Size = New System.Drawing.Size(462, 20)
        Me.mskcdUG.TabIndex = 0
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton1.AccessKey = "C"
        SuButtonBarButton1.Default = True
        SuButtonBarButton1.Text = "Consulta"
        SuButtonBarButton2.AccessKey = "C"
        SuButtonBarButton2.Picture = CType(resources.GetObject("SuButtonBarButton2.Picture"), System.Drawing.Image)
        SuButtonBarButton2.Text = "Visualiza Crítica"
        SuButtonBarButton3.AccessKey = "T"
        SuButtonBarButton3.Picture = CType(resources.GetObject("SuButtonBarButton3.Picture"), System.Drawing.Image)
        SuButtonBarButton3.Text = "Transmite"
        SuButtonBarButton4.AccessKey = "A"
        SuButtonBarButton4.CausesValidation = False
        SuButtonBarButton4.Picture = CType(resources.GetObject("SuButtonBarButton4.Picture"), System.Drawing.Image)
        SuButtonBarButton4.SeparatorAfter = True
        SuButtonBarButton4.Text = "Atualiza Status Transmissão"
        SuButtonBarButton5.AccessKey = "O"
        SuButtonBarButton5.Picture = CType(resources.GetObject("SuButtonBarButton5.Picture"), System.Drawing.Image)
        SuButtonBarButton5.Text = "Aplica Ordenação Transmissão"
        SuButtonBarButton6.AccessKey = "V"
        SuButtonBarButton6.CausesValidation = False
        SuButtonBarButton6.Default = True
        SuButtonBarButton6.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton3)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton4)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton5)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton6)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(1023, 31)
        Me.sbbButtonBar.TabIndex = 5
        '
        'tabFiltros
        '
        Me.tabFiltros.Controls.Add(Me.tabFiltros_TabPage0)
        Me.tabFiltros.Controls.Add(Me.tabFiltros_TabPage1)
        Me.tabFiltros.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tabFiltros.ItemSize = New System.Drawing.Size(62, 20)
        Me.tabFiltros.Location = New System.Drawing.Point(6, 165)
        Me.tabFiltros.Multiline = True
        Me.tabFiltros.Name = "tabFiltros"
        Me.tabFiltros.SelectedIndex = 0
        Me.tabFiltros.ShowToolTips = True
        Me.tabFiltros.Size = New System.Drawing.Size(1010, 294)
        Me.tabFiltros.SizeMode = System.Windows.Forms.TabSizeMode.FillToRight
        Me.tabFiltros.Tab = CType(0, Short)
        Me.tabFiltros.TabCaptionAlignment = System.Drawing.StringAlignment.Center
        Me.tabFiltros.TabIndex = 4
        Me.tabFiltros.TabMaxWidth = 0.0!
        '
        'tabFiltros_TabPage0
        '
        Me.tabFiltros_TabPage0.BackColor = System.Drawing.SystemColors.Control
        Me.tabFiltros_TabPage0.Controls.Add(Me.trgAssunto)
        Me.tabFiltros_TabPage0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tabFiltros_TabPage0.Location = New System.Drawing.Point(4, 24)
        Me.tabFiltros_TabPage0.Name = "tabFiltros_TabPage0"
        Me.tabFiltros_TabPage0.Size = New System.Drawing.Size(1002, 266)
        Me.tabFiltros_TabPage0.TabIndex = 0
        Me.tabFiltros_TabPage0.Text = "Movimentação"
        '
        'trgAssunto
        '
        Me.trgAssunto.AutoRedraw = True
        Me.trgAssunto.AutoScroll = True
        Me.trgAssunto.BackColor = System.Drawing.SystemColors.Control
        Me.trgAssunto.Dock = System.Windows.Forms.DockStyle.Fill
        Me.trgAssunto.Editavel = False
        Me.trgAssunto.ExibeFiltro = True
        Me.trgAssunto.ExibeFiltroAoIniciar = False
        Me.trgAssunto.ExibeNavegacao = False
        Me.trgAssunto.ExitMode = SUControls.SUGridSelectionExitMode.NextControl
        Me.trgAssunto.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgAssunto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgAssunto.HelpContextID = 350070401
        Me.trgAssunto.KeyPreview = True
        Me.trgAssunto.Location = New System.Drawing.Point(0, 0)
        Me.trgAssunto.Name = "trgAssunto"
        Me.trgAssunto.Size = New System.Drawing.Size(1002, 266)
        Me.trgAssunto.TabIndex = 20
        '
        'tabFiltros_TabPage1
        '
        Me.tabFiltros_TabPage1.BackColor = System.Drawing.SystemColors.Control
        Me.tabFiltros_TabPage1.Controls.Add(Me.trgSelecao)
        Me.tabFiltros_TabPage1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tabFiltros_TabPage1.Location = New System.Drawing.Point(4, 24)
        Me.tabFiltros_TabPage1.Name = "tabFiltros_TabPage1"
        Me.tabFiltros_TabPage1.Size = New System.Drawing.Size(1002, 266)
        Me.tabFiltros_TabPage1.TabIndex = 1
        Me.tabFiltros_TabPage1.Text = "Filtros Secundários"
        '
        'trgSelecao
        '
        Me.trgSelecao.AutoRedraw = True
        Me.trgSelecao.Editable = True
        Me.trgSelecao.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgSelecao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgSelecao.Header = "Filtros"
        Me.trgSelecao.HorzScrollBar = SUControls.SUGridScrollBar.None
        Me.trgSelecao.InsertEmptyRowOnEnter = True
        Me.trgSelecao.KeyPreview = True
        SuGridColumn1.Editable = True
        SuGridColumn1.Header = "Campos"
        SuGridColumn1.LeaveIfEmpty = True
        SuGridColumn1.LeaveIfZero = True
        SuGridColumn1.Length = 0
        SuGridColumn1.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn1.Sign = True
        SuGridColumn1.ValidateWithClick = True
        SuGridColumn1.VListStyle = 0
        SuGridColumn1.Width = 30
        SuGridColumn1.ZeroIsValid = False
        SuGridColumn2.Alignment = SUControls.SUGridAlignment.Left
        SuGridColumn2.DataType = SUControls.SUGridColumnDataType.Numeric
        SuGridColumn2.Editable = True
        SuGridColumn2.Header = "Conteúdos "
        SuGridColumn2.HelpButton = True
        SuGridColumn2.LeaveIfEmpty = True
        SuGridColumn2.LeaveIfZero = True
        SuGridColumn2.Length = 0
        SuGridColumn2.Mask = "00000000000000000"
        SuGridColumn2.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn2.VListStyle = 0
        SuGridColumn2.Width = 30
        SuGridColumn2.ZeroIsValid = True
        SuGridColumn3.Alignment = SUControls.SUGridAlignment.Left
        SuGridColumn3.Header = "Descrição "
        SuGridColumn3.Length = 0
        SuGridColumn3.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn3.Sign = True
        SuGridColumn3.VListStyle = 0
        SuGridColumn3.Width = 40
        SuGridColumn3.ZeroIsValid = False
        SuGridLayout1.Columns.Add(SuGridColumn1)
        SuGridLayout1.Columns.Add(SuGridColumn2)
        SuGridLayout1.Columns.Add(SuGridColumn3)
        SuGridLayout1.NumberFormat = SUControls.SUGridNumberFormat.Standard
        Me.trgSelecao.Layouts.Add(SuGridLayout1)
        Me.trgSelecao.LineInsertType = SUControls.SUGridLineInsertType.None
        Me.trgSelecao.Location = New System.Drawing.Point(5, 13)
        Me.trgSelecao.Name = "trgSelecao"
        Me.trgSelecao.Size = New System.Drawing.Size(965, 229)
        Me.trgSelecao.TabIndex = 16
        Me.trgSelecao.UserLayout = False
        '
        'tabAuxiliar
        '
        Me.tabAuxiliar.Controls.Add(Me.TabPage1)
        Me.tabAuxiliar.Controls.Add(Me.TabPage2)
        Me.tabAuxiliar.Location = New System.Drawing.Point(10, 465)
        Me.tabAuxiliar.Name = "tabAuxiliar"
        Me.tabAuxiliar.SelectedIndex = 0
        Me.tabAuxiliar.Size = New System.Drawing.Size(1008, 121)
        Me.tabAuxiliar.Tab = CType(0, Short)
        Me.tabAuxiliar.TabCaptionAlignment = System.Drawing.StringAlignment.Center
        Me.tabAuxiliar.TabIndex = 12
        Me.tabAuxiliar.TabMaxWidth = 0.0!
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.browser)
        Me.TabPage1.Controls.Add(Me.cmdExpandir)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(1000, 95)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Informações"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'browser
        '
        Me.browser.Dock = System.Windows.Forms.DockStyle.Fill
        Me.browser.Location = New System.Drawing.Point(3, 3)
        Me.browser.MinimumSize = New System.Drawing.Size(20, 20)
        Me.browser.Name = "browser"
        Me.browser.Size = New System.Drawing.Size(937, 89)
        Me.browser.TabIndex = 4
        Me.browser.WebBrowserShortcutsEnabled = False
        '
        'cmdExpandir
        '
        Me.cmdExpandir.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdExpandir.Dock = System.Windows.Forms.DockStyle.Right
        Me.cmdExpandir.FlatAppearance.BorderSize = 0
        Me.cmdExpandir.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(96, 0, 120, 215)
        Me.cmdExpandir.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(64, 0, 120, 215)
        Me.cmdExpandir.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdExpandir.Image = CType(resources.GetObject("cmdExpandir.Image"), System.Drawing.Image)
        Me.cmdExpandir.Location = New System.Drawing.Point(940, 3)
        Me.cmdExpandir.Name = "cmdExpandir"
        Me.cmdExpandir.Picture = CType(resources.GetObject("cmdExpandir.Picture"), System.Drawing.Image)
        Me.cmdExpandir.Size = New System.Drawing.Size(57, 89)
        Me.cmdExpandir.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdExpandir.TabIndex = 3
        Me.cmdExpandir.TabStop = False
        Me.cmdExpandir.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdExpandir.UseVisualStyleBackColor = False
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.trgHistorico)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(1000, 95)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Histórico de Transmissão"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'trgHistorico
        '
        Me.trgHistorico.AutoRedraw = True
        Me.trgHistorico.BackColor = System.Drawing.SystemColors.Control
        Me.trgHistorico.Dock = System.Windows.Forms.DockStyle.Fill
        Me.trgHistorico.Editavel = False
        Me.trgHistorico.ExibeFiltro = False
        Me.trgHistorico.ExibeFiltroAoIniciar = False
        Me.trgHistorico.ExibeNavegacao = False
        Me.trgHistorico.ExitMode = SUControls.SUGridSelectionExitMode.NextControl
        Me.trgHistorico.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgHistorico.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgHistorico.HelpContextID = 350070401
        Me.trgHistorico.KeyPreview = True
        Me.trgHistorico.Location = New System.Drawing.Point(3, 3)
        Me.trgHistorico.Name = "trgHistorico"
        Me.trgHistorico.Size = New System.Drawing.Size(994, 89)
        Me.trgHistorico.TabIndex = 20
        '
        'cboAssunto
        '
        Me.cboAssunto.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboAssunto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboAssunto.Location = New System.Drawing.Point(60, 16)
        Me.cboAssunto.Name = "cboAssunto"
        Me.cboAssunto.Size = New System.Drawing.Size(432, 21)
        Me.cboAssunto.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboAssunto.TabIndex = 4
        '
        'lblAssunto
        '
        Me.lblAssunto.AutoSize = True
        Me.lblAssunto.BackColor = System.Drawing.SystemColors.Control
        Me.lblAssunto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAssunto.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblAssunto.Location = New System.Drawing.Point(6, 19)
        Me.lblAssunto.Name = "lblAssunto"
        Me.lblAssunto.Size = New System.Drawing.Size(48, 13)
        Me.lblAssunto.TabIndex = 14
        Me.lblAssunto.Text = "Assunto:"
        '
        'cmsEventos
        '
        Me.cmsEventos.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MarcarTodosToolStripMenuItem, Me.DesmarcarTodosToolStripMenuItem, Me.MarcarValidadosComSucessoToolStripMenuItem, Me.MarcarValidadosComErroToolStripMenuItem, Me.MarcarAguardandoAcaoToolStripMenuItem, Me.mniMarcarProcessandoTransmissao, Me.ToolStripMenuItem1, Me.VisualizarCriticasToolStripMenuItem, Me.CancelarToolStripMenuItem, Me.mniVisualizarJsonEnvio, Me.mniVisualizarJsonRetorno, Me.mniVisualizarErros, Me.mniVisualizarRestricoesCONs, Me.mniVisualizarValidacoesCampos, Me.mniVisualizarErrosServidor, Me.mniSalvaJsonEnvio, Me.mniInformarCodigoRegistro})
        Me.cmsEventos.Name = "cmsEventos"
        Me.cmsEventos.Size = New System.Drawing.Size(300, 362)
        '
        'MarcarTodosToolStripMenuItem
        '
        Me.MarcarTodosToolStripMenuItem.Name = "MarcarTodosToolStripMenuItem"
        Me.MarcarTodosToolStripMenuItem.Size = New System.Drawing.Size(299, 22)
        Me.MarcarTodosToolStripMenuItem.Text = "Marcar Todos"
        '
        'DesmarcarTodosToolStripMenuItem
        '
        Me.DesmarcarTodosToolStripMenuItem.Name = "DesmarcarTodosToolStripMenuItem"
        Me.DesmarcarTodosToolStripMenuItem.Size = New System.Drawing.Size(299, 22)
        Me.DesmarcarTodosToolStripMenuItem.Text = "Desmarcar Todos"
        '
        'MarcarValidadosComSucessoToolStripMenuItem
        '
        Me.MarcarValidadosComSucessoToolStripMenuItem.Name = "MarcarValidadosComSucessoToolStripMenuItem"
        Me.MarcarValidadosComSucessoToolStripMenuItem.Size = New System.Drawing.Size(299, 22)
        Me.MarcarValidadosComSucessoToolStripMenuItem.Text = "Marcar Prontos para Transmissão"
        '
        'MarcarValidadosComErroToolStripMenuItem
        '
        Me.MarcarValidadosComErroToolStripMenuItem.Name = "MarcarValidadosComErroToolStripMenuItem"
        Me.MarcarValidadosComErroToolStripMenuItem.Size = New System.Drawing.Size(299, 22)
        Me.MarcarValidadosComErroToolStripMenuItem.Text = "Marcar com Crítica"
        '
        'MarcarAguardandoAcaoToolStripMenuItem
        '
        Me.MarcarAguardandoAcaoToolStripMenuItem.Name = "MarcarAguardandoAcaoToolStripMenuItem"
        Me.MarcarAguardandoAcaoToolStripMenuItem.Size = New System.Drawing.Size(299, 22)
        Me.MarcarAguardandoAcaoToolStripMenuItem.Text = "Marcar Pendentes"
        '
        'mniMarcarProcessandoTransmissao
        '
        Me.mniMarcarProcessandoTransmissao.Name = "mniMarcarProcessandoTransmissao"
        Me.mniMarcarProcessandoTransmissao.Size = New System.Drawing.Size(299, 22)
        Me.mniMarcarProcessandoTransmissao.Text = "Marcar Processando Transmissão"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(296, 6)
        '
        'VisualizarCriticasToolStripMenuItem
        '
        Me.VisualizarCriticasToolStripMenuItem.Name = "VisualizarCriticasToolStripMenuItem"
        Me.VisualizarCriticasToolStripMenuItem.Size = New System.Drawing.Size(299, 22)
        Me.VisualizarCriticasToolStripMenuItem.Text = "Visualizar Críticas"
        '
        'CancelarToolStripMenuItem
        '
        Me.CancelarToolStripMenuItem.Name = "CancelarToolStripMenuItem"
        Me.CancelarToolStripMenuItem.Size = New System.Drawing.Size(299, 22)
        Me.CancelarToolStripMenuItem.Text = "Cancelar"
        '
        'mniVisualizarJsonEnvio
        '
        Me.mniVisualizarJsonEnvio.Name = "mniVisualizarJsonEnvio"
        Me.mniVisualizarJsonEnvio.Size = New System.Drawing.Size(299, 22)
        Me.mniVisualizarJsonEnvio.Text = "Visualizar Json Envio"
        '
        'mniVisualizarJsonRetorno
        '
        Me.mniVisualizarJsonRetorno.Name = "mniVisualizarJsonRetorno"
        Me.mniVisualizarJsonRetorno.Size = New System.Drawing.Size(299, 22)
        Me.mniVisualizarJsonRetorno.Text = "Visualizar Json Retorno"
        '
        'mniVisualizarErros
        '
        Me.mniVisualizarErros.Name = "mniVisualizarErros"
        Me.mniVisualizarErros.Size = New System.Drawing.Size(299, 22)
        Me.mniVisualizarErros.Text = "Visualizar Erros"
        '
        'mniVisualizarRestricoesCONs
        '
        Me.mniVisualizarRestricoesCONs.Name = "mniVisualizarRestricoesCONs"
        Me.mniVisualizarRestricoesCONs.Size = New System.Drawing.Size(299, 22)
        Me.mniVisualizarRestricoesCONs.Text = "Visualizar Restrições CONs"
        '
        'mniVisualizarValidacoesCampos
        '
        Me.mniVisualizarValidacoesCampos.Name = "mniVisualizarValidacoesCampos"
        Me.mniVisualizarValidacoesCampos.Size = New System.Drawing.Size(299, 22)
        Me.mniVisualizarValidacoesCampos.Text = "Visualizar Validações de Campos"
        '
        'mniVisualizarErrosServidor
        '
        Me.mniVisualizarErrosServidor.Name = "mniVisualizarErrosServidor"
        Me.mniVisualizarErrosServidor.Size = New System.Drawing.Size(299, 22)
        Me.mniVisualizarErrosServidor.Text = "Visualizar Erros de Servidor"
        '
        'mniSalvaJsonEnvio
        '
        Me.mniSalvaJsonEnvio.Name = "mniSalvaJsonEnvio"
        Me.mniSalvaJsonEnvio.Size = New System.Drawing.Size(299, 22)
        Me.mniSalvaJsonEnvio.Text = "Salvar Json Envio"
        '
        'mniInformarCodigoRegistro
        '
        Me.mniInformarCodigoRegistro.Name = "mniInformarCodigoRegistro"
        Me.mniInformarCodigoRegistro.Size = New System.Drawing.Size(299, 22)
        Me.mniInformarCodigoRegistro.Text = "Informação Manual do Código de Registro"
        '
        'cmsHistorico
        '
        Me.cmsHistorico.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mniHistoricoVisualizarJsonEnvio, Me.mniHistoricoVisualizarJsonRetorno, Me.mniHistoricoVisualizarErros, Me.mniHistoricoVisualizarRestricoesCons, Me.mniHistoricoVisualizarValidacoesCampos, Me.mniHistoricoVisualizarErrosServidor})
        Me.cmsHistorico.Name = "cmsEventos"
        Me.cmsHistorico.Size = New System.Drawing.Size(245, 136)
        '
        'mniHistoricoVisualizarJsonEnvio
        '
        Me.mniHistoricoVisualizarJsonEnvio.Name = "mniHistoricoVisualizarJsonEnvio"
        Me.mniHistoricoVisualizarJsonEnvio.Size = New System.Drawing.Size(244, 22)
        Me.mniHistoricoVisualizarJsonEnvio.Text = "Visualizar Json Envio"
        '
        'mniHistoricoVisualizarJsonRetorno
        '
        Me.mniHistoricoVisualizarJsonRetorno.Name = "mniHistoricoVisualizarJsonRetorno"
        Me.mniHistoricoVisualizarJsonRetorno.Size = New System.Drawing.Size(244, 22)
        Me.mniHistoricoVisualizarJsonRetorno.Text = "Visualizar Json Retorno"
        '
        'mniHistoricoVisualizarErros
        '
        Me.mniHistoricoVisualizarErros.Name = "mniHistoricoVisualizarErros"
        Me.mniHistoricoVisualizarErros.Size = New System.Drawing.Size(244, 22)
        Me.mniHistoricoVisualizarErros.Text = "Visualizar Erros"
        '
        'mniHistoricoVisualizarRestricoesCons
        '
        Me.mniHistoricoVisualizarRestricoesCons.Name = "mniHistoricoVisualizarRestricoesCons"
        Me.mniHistoricoVisualizarRestricoesCons.Size = New System.Drawing.Size(244, 22)
        Me.mniHistoricoVisualizarRestricoesCons.Text = "Visualizar Restrições CONs"
        '
        'mniHistoricoVisualizarValidacoesCampos
        '
        Me.mniHistoricoVisualizarValidacoesCampos.Name = "mniHistoricoVisualizarValidacoesCampos"
        Me.mniHistoricoVisualizarValidacoesCampos.Size = New System.Drawing.Size(244, 22)
        Me.mniHistoricoVisualizarValidacoesCampos.Text = "Visualizar Validações de Campos"
        '
        'mniHistoricoVisualizarErrosServidor
        '
        Me.mniHistoricoVisualizarErrosServidor.Name = "mniHistoricoVisualizarErrosServidor"
        Me.mniHistoricoVisualizarErrosServidor.Size = New System.Drawing.Size(244, 22)
        Me.mniHistoricoVisualizarErrosServidor.Text = "Visualizar Erros de Servidor"
        '
        'mskCodRegistroInfo
        '
        Me.mskCodRegistroInfo.Alignment = SUControls.SUMaskAlignment.RightJustify
        Me.mskCodRegistroInfo.Caption = "Código de Registro da Informação:"
        Me.mskCodRegistroInfo.ConsiderNullAsZero = False
        Me.mskCodRegistroInfo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCodRegistroInfo.HelpButton = True
        Me.mskCodRegistroInfo.KeyPreview = True
        Me.mskCodRegistroInfo.Location = New System.Drawing.Point(121, 163)
        Me.mskCodRegistroInfo.MaxLength = 32767
        Me.mskCodRegistroInfo.Name = "mskCodRegistroInfo"
        Me.mskCodRegistroInfo.Size = New System.Drawing.Size(356, 20)
        Me.mskCodRegistroInfo.TabIndex = 15
        Me.mskCodRegistroInfo.Visible = False
        '
        'SuFrame1
        '
        Me.SuFrame1.BackColor = System.Drawing.SystemColors.Control
        Me.SuFrame1.Controls.Add(Me.cboAssunto)
        Me.SuFrame1.Controls.Add(Me.lblAssunto)
        Me.SuFrame1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SuFrame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.SuFrame1.Location = New System.Drawing.Point(6, 112)
        Me.SuFrame1.Name = "SuFrame1"
        Me.SuFrame1.Size = New System.Drawing.Size(498, 44)
        Me.SuFrame1.TabIndex = 4
        Me.SuFrame1.TabStop = False
        Me.SuFrame1.Text = "Assuntos"
        '
        'SuFrame2
        '
        Me.SuFrame2.BackColor = System.Drawing.SystemColors.Control
        Me.SuFrame2.Controls.Add(Me.optGestaoFiscal)
        Me.SuFrame2.Controls.Add(Me.optRegistrosContabeis)
        Me.SuFrame2.Controls.Add(Me.optExecucaoOrcamentaria)
        Me.SuFrame2.Controls.Add(Me.optPlanejamento)
        Me.SuFrame2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SuFrame2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.SuFrame2.Location = New System.Drawing.Point(507, 69)
        Me.SuFrame2.Name = "SuFrame2"
        Me.SuFrame2.Size = New System.Drawing.Size(505, 44)
        Me.SuFrame2.TabIndex = 16
        Me.SuFrame2.TabStop = False
        Me.SuFrame2.Text = "Módulos"
        '
        'optGestaoFiscal
        '
        Me.optGestaoFiscal.Location = New System.Drawing.Point(410, 13)
        Me.optGestaoFiscal.Name = "optGestaoFiscal"
        Me.optGestaoFiscal.Size = New System.Drawing.Size(91, 24)
        Me.optGestaoFiscal.TabIndex = 3
        Me.optGestaoFiscal.Text = "Gestão Fiscal"
        Me.optGestaoFiscal.UseVisualStyleBackColor = True
        '
        'optRegistrosContabeis
        '
        Me.optRegistrosContabeis.Location = New System.Drawing.Point(272, 14)
        Me.optRegistrosContabeis.Name = "optRegistrosContabeis"
        Me.optRegistrosContabeis.Size = New System.Drawing.Size(127, 24)
        Me.optRegistrosContabeis.TabIndex = 2
        Me.optRegistrosContabeis.Text = "Registros Contábeis"
        Me.optRegistrosContabeis.UseVisualStyleBackColor = True
        '
        'optExecucaoOrcamentaria
        '
        Me.optExecucaoOrcamentaria.Checked = True
        Me.optExecucaoOrcamentaria.Location = New System.Drawing.Point(115, 14)
        Me.optExecucaoOrcamentaria.Name = "optExecucaoOrcamentaria"
        Me.optExecucaoOrcamentaria.Size = New System.Drawing.Size(150, 24)
        Me.optExecucaoOrcamentaria.TabIndex = 1
        Me.optExecucaoOrcamentaria.TabStop = True
        Me.optExecucaoOrcamentaria.Text = "Execução Orçamentária"
        Me.optExecucaoOrcamentaria.UseVisualStyleBackColor = True
        '
        'optPlanejamento
        '
        Me.optPlanejamento.Location = New System.Drawing.Point(12, 14)
        Me.optPlanejamento.Name = "optPlanejamento"
        Me.optPlanejamento.Size = New System.Drawing.Size(104, 24)
        Me.optPlanejamento.TabIndex = 0
        Me.optPlanejamento.Text = "Planejamento"
        Me.optPlanejamento.UseVisualStyleBackColor = True
        '
        'frmESfinge
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(1023, 598)
        Me.Controls.Add(Me.SuFrame2)
        Me.Controls.Add(Me.SuFrame1)
        Me.Controls.Add(Me.mskCodRegistroInfo)
        Me.Controls.Add(Me.tabAuxiliar)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.fraSituacao)
        Me.Controls.Add(Me.fraPeriodo)
        Me.Controls.Add(Me.fraUG)
        Me.Controls.Add(Me.tabFiltros)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(316, 179)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmESfinge"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Painel de Prestação de Contas TCE/SC - e-Sfinge"
        Me.fraSituacao.ResumeLayout(False)
        Me.fraPeriodo.ResumeLayout(False)
        CType(Me.mskdtInicial, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdtFinal, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraUG.ResumeLayout(False)
        CType(Me.mskcdUG, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tabFiltros, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabFiltros.ResumeLayout(False)
        Me.tabFiltros_TabPage0.ResumeLayout(False)
        CType(Me.trgAssunto, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabFiltros_TabPage1.ResumeLayout(False)
        CType(Me.trgSelecao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tabAuxiliar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabAuxiliar.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        CType(Me.trgHistorico, System.ComponentModel.ISupportInitialize).EndInit()
        Me.cmsEventos.ResumeLayout(False)
        Me.cmsHistorico.ResumeLayout(False)
        CType(Me.mskCodRegistroInfo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SuFrame1.ResumeLayout(False)
        Me.SuFrame1.PerformLayout()
        Me.SuFrame2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Public txtVlMovimento As VBLibrary.VB6ControlArray(Of SUControls.SUMask)
    Public fraSaldosConta As VBLibrary.VB6ControlArray(Of SUControls.SUFrame)
    Public lblSaldoAPagar As VBLibrary.VB6ControlArray(Of SUControls.SULabel)
    Public Label9 As VBLibrary.VB6ControlArray(Of SUControls.SULabel)
    Public Label7 As VBLibrary.VB6ControlArray(Of SUControls.SULabel)
    Public Label5 As VBLibrary.VB6ControlArray(Of SUControls.SULabel)
    Public Label3 As VBLibrary.VB6ControlArray(Of SUControls.SULabel)
    Public lblValorPago As VBLibrary.VB6ControlArray(Of SUControls.SULabel)
    Public lblTotalGeral As VBLibrary.VB6ControlArray(Of SUControls.SULabel)
    Public WithEvents fraSituacao As SUControls.SUFrame
    Public WithEvents cboSituacaoTransmissao As SUControls.SUComboBox
    Public WithEvents lblSituacao As SUControls.SULabel
    Public WithEvents fraPeriodo As SUControls.SUFrame
    Public WithEvents mskdtInicial As SUControls.SUMask
    Public WithEvents mskdtFinal As SUControls.SUMask
    Public WithEvents fraUG As SUControls.SUFrame
    Public WithEvents mskcdUG As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents tabFiltros As SUControls.SUSSTab
    Public WithEvents tabFiltros_TabPage0 As System.Windows.Forms.TabPage
    Public WithEvents tabFiltros_TabPage1 As System.Windows.Forms.TabPage
    Public WithEvents trgSelecao As SUControls.SUGrid
    Friend WithEvents tabAuxiliar As SUControls.SUSSTab
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Public WithEvents cboAssunto As SUControls.SUComboBox
    Public WithEvents lblAssunto As SUControls.SULabel
    Public WithEvents trgHistorico As Torravo.AS.asGrid
    Public WithEvents trgAssunto As Torravo.AS.asGrid
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents browser As System.Windows.Forms.WebBrowser
    Friend WithEvents cmdExpandir As SUControls.SUFocuslessButton
    Friend WithEvents cmsEventos As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents MarcarTodosToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DesmarcarTodosToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MarcarValidadosComSucessoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MarcarValidadosComErroToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MarcarAguardandoAcaoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mniMarcarProcessandoTransmissao As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents VisualizarCriticasToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CancelarToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mniVisualizarJsonEnvio As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mniVisualizarJsonRetorno As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mniVisualizarErros As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mniVisualizarRestricoesCONs As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mniVisualizarValidacoesCampos As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mniVisualizarErrosServidor As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mniSalvaJsonEnvio As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmsHistorico As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mniHistoricoVisualizarJsonEnvio As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mniHistoricoVisualizarJsonRetorno As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mniHistoricoVisualizarErros As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mniHistoricoVisualizarRestricoesCons As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mniHistoricoVisualizarValidacoesCampos As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mniHistoricoVisualizarErrosServidor As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mskCodRegistroInfo As SUControls.SUMask
    Public WithEvents SuFrame1 As SUControls.SUFrame
    Public WithEvents SuFrame2 As SUControls.SUFrame
    Friend WithEvents optGestaoFiscal As SUControls.SUOptionButton
    Friend WithEvents optRegistrosContabeis As SUControls.SUOptionButton
    Friend WithEvents optExecucaoOrcamentaria As SUControls.SUOptionButton
    Friend WithEvents optPlanejamento As SUControls.SUOptionButton
    Friend WithEvents mniInformarCodigoRegistro As System.Windows.Forms.ToolStripMenuItem
End Class
