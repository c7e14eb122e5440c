Partial Class frmRelacionaNaturezasSIOPS
    Inherits SUControls.SUForm

    'NOTA: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SUGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridLayout2 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn4 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn5 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridLayout3 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn6 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn7 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmRelacionaNaturezasSIOPS))
        Me.trgRelacionamentoEntidade_M00 = New SUControls.SUMenu()
        Me.trgRelacionamentoEntidade_M01 = New SUControls.SUMenu()
        Me.trgRelecionamentosEfetuados_M00 = New SUControls.SUMenu()
        Me.trgRelecionamentosEfetuados_M01 = New SUControls.SUMenu()
        Me.TabPrincipal = New SUControls.SUSSTab()
        Me.TabPrincipal_TabPage0 = New System.Windows.Forms.TabPage()
        Me.trgRelacionamentoEntidade = New SUControls.SUGrid()
        Me.fraNaturezaDespesa = New SUControls.SUFrame()
        Me.optRelacionamento_000 = New SUControls.SUOptionButton()
        Me.optRelacionamento_001 = New SUControls.SUOptionButton()
        Me.optRelacionamento_002 = New SUControls.SUOptionButton()
        Me.cmdBusca = New SUControls.SUCommandButton()
        Me.trgSelecao = New SUControls.SUGrid()
        Me.lblRegistros = New SUControls.SULabel()
        Me.TabPrincipal_TabPage1 = New System.Windows.Forms.TabPage()
        Me.fraFiltroNaturezaSIOPS = New SUControls.SUFrame()
        Me.cmdConsultaVinculadasSIOPS = New SUControls.SUCommandButton()
        Me.mskcdNaturezaSIOPS = New SUControls.SUMask()
        Me.trgRelecionamentosEfetuados = New SUControls.SUGrid()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.fraFiltro_000 = New SUControls.SUFrame()
        Me.cboDtBimestreReferencia = New SUControls.SUComboBox()
        Me.cboTipoNatureza = New SUControls.SUComboBox()
        Me.Label1 = New SUControls.SULabel()
        Me.lblNivel = New SUControls.SULabel()
        CType(Me.TabPrincipal, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPrincipal.SuspendLayout()
        Me.TabPrincipal_TabPage0.SuspendLayout()
        CType(Me.trgRelacionamentoEntidade, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraNaturezaDespesa.SuspendLayout()
        CType(Me.trgSelecao, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPrincipal_TabPage1.SuspendLayout()
        Me.fraFiltroNaturezaSIOPS.SuspendLayout()
        CType(Me.mskcdNaturezaSIOPS, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trgRelecionamentosEfetuados, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraFiltro_000.SuspendLayout()
        Me.SuspendLayout()
        '
        'trgRelacionamentoEntidade_M00
        '
        Me.trgRelacionamentoEntidade_M00.Name = "trgRelacionamentoEntidade_M00"
        Me.trgRelacionamentoEntidade_M00.Size = New System.Drawing.Size(32, 19)
        Me.trgRelacionamentoEntidade_M00.Text = "Marcar Todos"
        '
        'trgRelacionamentoEntidade_M01
        '
        Me.trgRelacionamentoEntidade_M01.Name = "trgRelacionamentoEntidade_M01"
        Me.trgRelacionamentoEntidade_M01.Size = New System.Drawing.Size(32, 19)
        Me.trgRelacionamentoEntidade_M01.Text = "Desmarcar Todos"
        '
        'trgRelecionamentosEfetuados_M00
        '
        Me.trgRelecionamentosEfetuados_M00.Name = "trgRelecionamentosEfetuados_M00"
        Me.trgRelecionamentosEfetuados_M00.Size = New System.Drawing.Size(32, 19)
        Me.trgRelecionamentosEfetuados_M00.Text = "Marcar Todos"
        '
        'trgRelecionamentosEfetuados_M01
        '
        Me.trgRelecionamentosEfetuados_M01.Name = "trgRelecionamentosEfetuados_M01"
        Me.trgRelecionamentosEfetuados_M01.Size = New System.Drawing.Size(32, 19)
        Me.trgRelecionamentosEfetuados_M01.Text = "Desmarcar Todos"
        '
        'TabPrincipal
        '
        Me.TabPrincipal.Controls.Add(Me.TabPrincipal_TabPage0)
        Me.TabPrincipal.Controls.Add(Me.TabPrincipal_TabPage1)
        Me.TabPrincipal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TabPrincipal.ItemSize = New System.Drawing.Size(62, 20)
        Me.TabPrincipal.Location = New System.Drawing.Point(5, 96)
        Me.TabPrincipal.Multiline = True
        Me.TabPrincipal.Name = "TabPrincipal"
        Me.TabPrincipal.SelectedIndex = 0
        Me.TabPrincipal.ShowToolTips = True
        Me.TabPrincipal.Size = New System.Drawing.Size(985, 452)
        Me.TabPrincipal.SizeMode = System.Windows.Forms.TabSizeMode.FillToRight
        Me.TabPrincipal.Tab = 0
        Me.TabPrincipal.TabCaptionAlignment = System.Drawing.StringAlignment.Center
        Me.TabPrincipal.TabIndex = 11
        Me.TabPrincipal.TabMaxWidth = 0.0!
        Me.TabPrincipal.TabStop = False
        '
        'TabPrincipal_TabPage0
        '
        Me.TabPrincipal_TabPage0.BackColor = System.Drawing.SystemColors.Control
        Me.TabPrincipal_TabPage0.Controls.Add(Me.trgRelacionamentoEntidade)
        Me.TabPrincipal_TabPage0.Controls.Add(Me.fraNaturezaDespesa)
        Me.TabPrincipal_TabPage0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TabPrincipal_TabPage0.Location = New System.Drawing.Point(4, 24)
        Me.TabPrincipal_TabPage0.Name = "TabPrincipal_TabPage0"
        Me.TabPrincipal_TabPage0.Size = New System.Drawing.Size(977, 424)
        Me.TabPrincipal_TabPage0.TabIndex = 0
        Me.TabPrincipal_TabPage0.Text = "Relacionamento"
        '
        'trgRelacionamentoEntidade
        '
        Me.trgRelacionamentoEntidade.AutoRedraw = True
        Me.trgRelacionamentoEntidade.Editable = True
        Me.trgRelacionamentoEntidade.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgRelacionamentoEntidade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgRelacionamentoEntidade.HasPopUpMenu = True
        Me.trgRelacionamentoEntidade.Header = "Receitas da Entidade x Natureza de Receita SIOPS"
        Me.trgRelacionamentoEntidade.KeyPreview = True
        SUGridColumn1.Editable = True
        SUGridColumn1.Mask = "&&&&&"
        SUGridColumn1.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn1.VListStyle = SUControls.SUGridColumnListStyle.None
        SUGridColumn1.ZeroIsValid = False
        SUGridColumn2.Editable = True
        SUGridColumn2.Mask = "&&&&&"
        SUGridColumn2.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn2.VListStyle = SUControls.SUGridColumnListStyle.None
        SUGridColumn2.ZeroIsValid = False
        SUGridLayout1.Columns.Add(SUGridColumn1)
        SUGridLayout1.Columns.Add(SUGridColumn2)
        Me.trgRelacionamentoEntidade.Layouts.Add(SUGridLayout1)
        Me.trgRelacionamentoEntidade.Location = New System.Drawing.Point(7, 174)
        Me.trgRelacionamentoEntidade.Menus.Add(Me.trgRelacionamentoEntidade_M00)
        Me.trgRelacionamentoEntidade.Menus.Add(Me.trgRelacionamentoEntidade_M01)
        Me.trgRelacionamentoEntidade.Name = "trgRelacionamentoEntidade"
        Me.trgRelacionamentoEntidade.Size = New System.Drawing.Size(969, 247)
        Me.trgRelacionamentoEntidade.TabIndex = 7
        Me.trgRelacionamentoEntidade.UserLayout = False
        '
        'fraNaturezaDespesa
        '
        Me.fraNaturezaDespesa.BackColor = System.Drawing.SystemColors.Control
        Me.fraNaturezaDespesa.Controls.Add(Me.optRelacionamento_000)
        Me.fraNaturezaDespesa.Controls.Add(Me.optRelacionamento_001)
        Me.fraNaturezaDespesa.Controls.Add(Me.optRelacionamento_002)
        Me.fraNaturezaDespesa.Controls.Add(Me.cmdBusca)
        Me.fraNaturezaDespesa.Controls.Add(Me.trgSelecao)
        Me.fraNaturezaDespesa.Controls.Add(Me.lblRegistros)
        Me.fraNaturezaDespesa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraNaturezaDespesa.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraNaturezaDespesa.Location = New System.Drawing.Point(3, 3)
        Me.fraNaturezaDespesa.Name = "fraNaturezaDespesa"
        Me.fraNaturezaDespesa.Size = New System.Drawing.Size(969, 169)
        Me.fraNaturezaDespesa.TabIndex = 2
        Me.fraNaturezaDespesa.TabStop = False
        Me.fraNaturezaDespesa.Text = "Despesas da Entidade a serem relacionadas"
        '
        'optRelacionamento_000
        '
        Me.optRelacionamento_000.BackColor = System.Drawing.SystemColors.Control
        Me.optRelacionamento_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optRelacionamento_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optRelacionamento_000.Location = New System.Drawing.Point(8, 16)
        Me.optRelacionamento_000.Name = "optRelacionamento_000"
        Me.optRelacionamento_000.Size = New System.Drawing.Size(63, 21)
        Me.optRelacionamento_000.TabIndex = 2
        Me.optRelacionamento_000.TabStop = True
        Me.optRelacionamento_000.Text = "Todas"
        Me.optRelacionamento_000.UseVisualStyleBackColor = False
        '
        'optRelacionamento_001
        '
        Me.optRelacionamento_001.BackColor = System.Drawing.SystemColors.Control
        Me.optRelacionamento_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optRelacionamento_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optRelacionamento_001.Location = New System.Drawing.Point(96, 16)
        Me.optRelacionamento_001.Name = "optRelacionamento_001"
        Me.optRelacionamento_001.Size = New System.Drawing.Size(103, 21)
        Me.optRelacionamento_001.TabIndex = 3
        Me.optRelacionamento_001.TabStop = True
        Me.optRelacionamento_001.Text = " Relacionadas"
        Me.optRelacionamento_001.UseVisualStyleBackColor = False
        '
        'optRelacionamento_002
        '
        Me.optRelacionamento_002.BackColor = System.Drawing.SystemColors.Control
        Me.optRelacionamento_002.Checked = True
        Me.optRelacionamento_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optRelacionamento_002.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optRelacionamento_002.Location = New System.Drawing.Point(208, 16)
        Me.optRelacionamento_002.Name = "optRelacionamento_002"
        Me.optRelacionamento_002.Size = New System.Drawing.Size(118, 21)
        Me.optRelacionamento_002.TabIndex = 4
        Me.optRelacionamento_002.TabStop = True
        Me.optRelacionamento_002.Text = "Não Relacionadas"
        Me.optRelacionamento_002.UseVisualStyleBackColor = False
        '
        'cmdBusca
        '
        Me.cmdBusca.BackColor = System.Drawing.SystemColors.Control
        Me.cmdBusca.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdBusca.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdBusca.Location = New System.Drawing.Point(888, 139)
        Me.cmdBusca.Name = "cmdBusca"
        Me.cmdBusca.Size = New System.Drawing.Size(75, 23)
        Me.cmdBusca.TabIndex = 6
        Me.cmdBusca.Text = "&Buscar"
        Me.cmdBusca.UseVisualStyleBackColor = False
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
        SUGridColumn3.Editable = True
        SUGridColumn3.Header = "Campos"
        SUGridColumn3.LeaveIfEmpty = True
        SUGridColumn3.LeaveIfZero = True
        SUGridColumn3.Length = 0
        SUGridColumn3.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn3.Sign = True
        SUGridColumn3.ValidateWithClick = True
        SUGridColumn3.VListStyle = SUControls.SUGridColumnListStyle.None
        SUGridColumn3.Width = 25
        SUGridColumn3.ZeroIsValid = False
        SUGridColumn4.Alignment = SUControls.SUGridAlignment.LeftJustified
        SUGridColumn4.DataType = SUControls.SUGridColumnDataType.Number
        SUGridColumn4.Editable = True
        SUGridColumn4.Header = "Conteúdos "
        SUGridColumn4.HelpButton = True
        SUGridColumn4.LeaveIfEmpty = True
        SUGridColumn4.LeaveIfZero = True
        SUGridColumn4.Length = 0
        SUGridColumn4.Mask = "00000000000000000"
        SUGridColumn4.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn4.VListStyle = SUControls.SUGridColumnListStyle.None
        SUGridColumn4.Width = 30
        SUGridColumn4.ZeroIsValid = True
        SUGridColumn5.Alignment = SUControls.SUGridAlignment.LeftJustified
        SUGridColumn5.Header = "Descrição "
        SUGridColumn5.Length = 0
        SUGridColumn5.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn5.Sign = True
        SUGridColumn5.VListStyle = SUControls.SUGridColumnListStyle.None
        SUGridColumn5.Width = 40
        SUGridColumn5.ZeroIsValid = False
        SUGridLayout2.Columns.Add(SUGridColumn3)
        SUGridLayout2.Columns.Add(SUGridColumn4)
        SUGridLayout2.Columns.Add(SUGridColumn5)
        SUGridLayout2.NumberFormat = SUControls.SUGridNumberFormat.FieldsInMask
        Me.trgSelecao.Layouts.Add(SUGridLayout2)
        Me.trgSelecao.LineInsertType = SUControls.SUGridLineInsertType.Keyboard
        Me.trgSelecao.Location = New System.Drawing.Point(4, 41)
        Me.trgSelecao.Name = "trgSelecao"
        Me.trgSelecao.Size = New System.Drawing.Size(868, 121)
        Me.trgSelecao.TabIndex = 5
        Me.trgSelecao.UserLayout = False
        '
        'lblRegistros
        '
        Me.lblRegistros.BackColor = System.Drawing.SystemColors.Control
        Me.lblRegistros.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRegistros.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblRegistros.Location = New System.Drawing.Point(400, 18)
        Me.lblRegistros.Name = "lblRegistros"
        Me.lblRegistros.Size = New System.Drawing.Size(326, 17)
        Me.lblRegistros.TabIndex = 17
        Me.lblRegistros.Text = "Label1"
        '
        'TabPrincipal_TabPage1
        '
        Me.TabPrincipal_TabPage1.BackColor = System.Drawing.SystemColors.Control
        Me.TabPrincipal_TabPage1.Controls.Add(Me.fraFiltroNaturezaSIOPS)
        Me.TabPrincipal_TabPage1.Controls.Add(Me.trgRelecionamentosEfetuados)
        Me.TabPrincipal_TabPage1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TabPrincipal_TabPage1.Location = New System.Drawing.Point(4, 24)
        Me.TabPrincipal_TabPage1.Name = "TabPrincipal_TabPage1"
        Me.TabPrincipal_TabPage1.Size = New System.Drawing.Size(977, 424)
        Me.TabPrincipal_TabPage1.TabIndex = 1
        Me.TabPrincipal_TabPage1.Text = "Consulta Relacionamentos Efetivados"
        '
        'fraFiltroNaturezaSIOPS
        '
        Me.fraFiltroNaturezaSIOPS.BackColor = System.Drawing.SystemColors.Control
        Me.fraFiltroNaturezaSIOPS.Controls.Add(Me.cmdConsultaVinculadasSIOPS)
        Me.fraFiltroNaturezaSIOPS.Controls.Add(Me.mskcdNaturezaSIOPS)
        Me.fraFiltroNaturezaSIOPS.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraFiltroNaturezaSIOPS.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraFiltroNaturezaSIOPS.Location = New System.Drawing.Point(3, 3)
        Me.fraFiltroNaturezaSIOPS.Name = "fraFiltroNaturezaSIOPS"
        Me.fraFiltroNaturezaSIOPS.Size = New System.Drawing.Size(969, 44)
        Me.fraFiltroNaturezaSIOPS.TabIndex = 8
        Me.fraFiltroNaturezaSIOPS.TabStop = False
        Me.fraFiltroNaturezaSIOPS.Text = "Receitas da Entidade relacionadas a partir de Natureza de Receita do SIOPS"
        '
        'cmdConsultaVinculadasSIOPS
        '
        Me.cmdConsultaVinculadasSIOPS.BackColor = System.Drawing.SystemColors.Control
        Me.cmdConsultaVinculadasSIOPS.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdConsultaVinculadasSIOPS.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdConsultaVinculadasSIOPS.Location = New System.Drawing.Point(888, 16)
        Me.cmdConsultaVinculadasSIOPS.Name = "cmdConsultaVinculadasSIOPS"
        Me.cmdConsultaVinculadasSIOPS.Size = New System.Drawing.Size(75, 23)
        Me.cmdConsultaVinculadasSIOPS.TabIndex = 9
        Me.cmdConsultaVinculadasSIOPS.Text = "&Consultar"
        Me.cmdConsultaVinculadasSIOPS.UseVisualStyleBackColor = False
        '
        'mskcdNaturezaSIOPS
        '
        Me.mskcdNaturezaSIOPS.Alignment = SUControls.SUMaskAlignment.Vertical
        Me.mskcdNaturezaSIOPS.Caption = "Natureza da Receita SIOPS:"
        Me.mskcdNaturezaSIOPS.ConsiderNullAsZero = False
        Me.mskcdNaturezaSIOPS.ConsiderNumberAsString = True
        Me.mskcdNaturezaSIOPS.DescriptionLength = 55
        Me.mskcdNaturezaSIOPS.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdNaturezaSIOPS.HelpButton = True
        Me.mskcdNaturezaSIOPS.KeyPreview = True
        Me.mskcdNaturezaSIOPS.Location = New System.Drawing.Point(9, 18)
        Me.mskcdNaturezaSIOPS.MaxLength = 32767
        Me.mskcdNaturezaSIOPS.Name = "mskcdNaturezaSIOPS"
        Me.mskcdNaturezaSIOPS.Size = New System.Drawing.Size(872, 20)
        Me.mskcdNaturezaSIOPS.TabIndex = 8
        '
        'trgRelecionamentosEfetuados
        '
        Me.trgRelecionamentosEfetuados.AutoRedraw = True
        Me.trgRelecionamentosEfetuados.Editable = True
        Me.trgRelecionamentosEfetuados.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgRelecionamentosEfetuados.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgRelecionamentosEfetuados.HasPopUpMenu = True
        Me.trgRelecionamentosEfetuados.Header = "Receitas da Entidade"
        Me.trgRelecionamentosEfetuados.KeyPreview = True
        SUGridColumn6.Editable = True
        SUGridColumn6.Mask = "&&&&&"
        SUGridColumn6.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn6.VListStyle = SUControls.SUGridColumnListStyle.None
        SUGridColumn6.ZeroIsValid = False
        SUGridColumn7.Editable = True
        SUGridColumn7.Mask = "&&&&&"
        SUGridColumn7.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn7.VListStyle = SUControls.SUGridColumnListStyle.None
        SUGridColumn7.ZeroIsValid = False
        SUGridLayout3.Columns.Add(SUGridColumn6)
        SUGridLayout3.Columns.Add(SUGridColumn7)
        Me.trgRelecionamentosEfetuados.Layouts.Add(SUGridLayout3)
        Me.trgRelecionamentosEfetuados.Location = New System.Drawing.Point(3, 53)
        Me.trgRelecionamentosEfetuados.Menus.Add(Me.trgRelecionamentosEfetuados_M00)
        Me.trgRelecionamentosEfetuados.Menus.Add(Me.trgRelecionamentosEfetuados_M01)
        Me.trgRelecionamentosEfetuados.Name = "trgRelecionamentosEfetuados"
        Me.trgRelecionamentosEfetuados.Size = New System.Drawing.Size(969, 355)
        Me.trgRelecionamentosEfetuados.TabIndex = 10
        Me.trgRelecionamentosEfetuados.UserLayout = False
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SUButtonBarButton1.AccessKey = "G"
        SUButtonBarButton1.[Default] = True
        SUButtonBarButton1.Text = "Grava"
        SUButtonBarButton2.AccessKey = "L"
        SUButtonBarButton2.CausesValidation = False
        SUButtonBarButton2.[Default] = True
        SUButtonBarButton2.Text = "Limpa"
        SUButtonBarButton3.AccessKey = "A"
        SUButtonBarButton3.CausesValidation = False
        SUButtonBarButton3.Picture = CType(resources.GetObject("SuButtonBarButton6.Picture"), System.Drawing.Image)
        SUButtonBarButton3.Text = "Relacionamento Automático"
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton3)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(994, 39)
        Me.sbbButtonBar.TabIndex = 12
        '
        'fraFiltro_000
        '
        Me.fraFiltro_000.BackColor = System.Drawing.SystemColors.Control
        Me.fraFiltro_000.Controls.Add(Me.cboDtBimestreReferencia)
        Me.fraFiltro_000.Controls.Add(Me.cboTipoNatureza)
        Me.fraFiltro_000.Controls.Add(Me.Label1)
        Me.fraFiltro_000.Controls.Add(Me.lblNivel)
        Me.fraFiltro_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraFiltro_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraFiltro_000.Location = New System.Drawing.Point(8, 40)
        Me.fraFiltro_000.Name = "fraFiltro_000"
        Me.fraFiltro_000.Size = New System.Drawing.Size(977, 49)
        Me.fraFiltro_000.TabIndex = 0
        Me.fraFiltro_000.TabStop = False
        Me.fraFiltro_000.Text = "Filtro:"
        '
        'cboDtBimestreReferencia
        '
        Me.cboDtBimestreReferencia.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDtBimestreReferencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboDtBimestreReferencia.Location = New System.Drawing.Point(412, 16)
        Me.cboDtBimestreReferencia.Name = "cboDtBimestreReferencia"
        Me.cboDtBimestreReferencia.Size = New System.Drawing.Size(185, 21)
        Me.cboDtBimestreReferencia.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboDtBimestreReferencia.TabIndex = 1
        '
        'cboTipoNatureza
        '
        Me.cboTipoNatureza.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTipoNatureza.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboTipoNatureza.Location = New System.Drawing.Point(48, 17)
        Me.cboTipoNatureza.Name = "cboTipoNatureza"
        Me.cboTipoNatureza.Size = New System.Drawing.Size(185, 21)
        Me.cboTipoNatureza.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboTipoNatureza.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(356, 20)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(52, 17)
        Me.Label1.TabIndex = 18
        Me.Label1.Text = "Período:"
        '
        'lblNivel
        '
        Me.lblNivel.BackColor = System.Drawing.SystemColors.Control
        Me.lblNivel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNivel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblNivel.Location = New System.Drawing.Point(16, 20)
        Me.lblNivel.Name = "lblNivel"
        Me.lblNivel.Size = New System.Drawing.Size(31, 17)
        Me.lblNivel.TabIndex = 16
        Me.lblNivel.Text = "Tipo:"
        '
        'frmRelacionaNaturezasSIOPS
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(994, 553)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.TabPrincipal)
        Me.Controls.Add(Me.fraFiltro_000)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(64, 165)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.MinButton = False
        Me.MinimizeBox = False
        Me.Name = "frmRelacionaNaturezasSIOPS"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Relacionamento das Naturezas de Receitas e Despesas do SIOPS com a Entidade"
        CType(Me.TabPrincipal, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPrincipal.ResumeLayout(False)
        Me.TabPrincipal_TabPage0.ResumeLayout(False)
        CType(Me.trgRelacionamentoEntidade, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraNaturezaDespesa.ResumeLayout(False)
        CType(Me.trgSelecao, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPrincipal_TabPage1.ResumeLayout(False)
        Me.fraFiltroNaturezaSIOPS.ResumeLayout(False)
        CType(Me.mskcdNaturezaSIOPS, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trgRelecionamentosEfetuados, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraFiltro_000.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
