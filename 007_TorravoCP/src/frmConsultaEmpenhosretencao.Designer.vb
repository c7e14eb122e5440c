Partial Class frmConsultaEmpenhosretencao
    Inherits SUControls.SUForm

    'OBS.: O procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmConsultaEmpenhosretencao))
        Dim SuGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SuGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.trgEmpenhos = New SUControls.SUGrid()
        Me.FraResumo = New SUControls.SUFrame()
        Me.lblVlAPagar = New SUControls.SULabel()
        Me.lblVlRetencoes = New SUControls.SULabel()
        Me.lblVlPagamento = New SUControls.SULabel()
        Me.lblAPagar = New SUControls.SULabel()
        Me.lblRetencoes = New SUControls.SULabel()
        Me.lblPagamento = New SUControls.SULabel()
        Me.FraPeriodo = New SUControls.SUFrame()
        Me.mskdtFinal = New SUControls.SUMask()
        Me.mskdtInicial = New SUControls.SUMask()
        Me.mskdtPosicaoAte = New SUControls.SUMask()
        Me.Frame3D3 = New SUControls.SUFrame()
        Me.optListar_002 = New SUControls.SUOptionButton()
        Me.optListar_001 = New SUControls.SUOptionButton()
        Me.optListar_000 = New SUControls.SUOptionButton()
        Me.datEmpenhos = New SUControls.SUData()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.Frame3D = New SUControls.SUFrame()
        Me.mskcdUG = New SUControls.SUMask()
        Me.FraRetencao = New SUControls.SUFrame()
        Me.mskcdConta = New SUControls.SUMask()
        Me.FraCredor = New SUControls.SUFrame()
        Me.mskcdCredor = New SUControls.SUMask()
        Me.FraFonteRecursos = New SUControls.SUFrame()
        Me.mskCdFonteRecurso = New SUControls.SUMask()
        Me.lbldsUnidadeGestora = New SUControls.SULabel()
        CType(Me.trgEmpenhos, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.trgEmpenhos.SuspendLayout()
        Me.FraResumo.SuspendLayout()
        Me.FraPeriodo.SuspendLayout()
        CType(Me.mskdtFinal, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdtInicial, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdtPosicaoAte, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame3D3.SuspendLayout()
        CType(Me.datEmpenhos, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.sbbButtonBar.SuspendLayout()
        Me.Frame3D.SuspendLayout()
        CType(Me.mskcdUG, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.FraRetencao.SuspendLayout()
        CType(Me.mskcdConta, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.FraCredor.SuspendLayout()
        CType(Me.mskcdCredor, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.FraFonteRecursos.SuspendLayout()
        CType(Me.mskCdFonteRecurso, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'trgEmpenhos
        '
        Me.trgEmpenhos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgEmpenhos.HeaderBackColor = System.Drawing.SystemColors.Control
        Me.trgEmpenhos.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.trgEmpenhos.Layouts.Add(SuGridLayout1)
        Me.trgEmpenhos.Location = New System.Drawing.Point(8, 276)
        Me.trgEmpenhos.MarqueeStyle = SUControls.SUGridMarqueeStyle.SingleRow
        Me.trgEmpenhos.Name = "trgEmpenhos"
        Me.trgEmpenhos.SelectedBackColor = System.Drawing.SystemColors.Highlight
        Me.trgEmpenhos.SelectedForeColor = System.Drawing.SystemColors.HighlightText
        Me.trgEmpenhos.Size = New System.Drawing.Size(765, 232)
        Me.trgEmpenhos.TabIndex = 25
        Me.trgEmpenhos.UserLayout = False
        SuGridLayout1.Columns.Add(SuGridColumn1)
        SuGridLayout1.Columns.Add(SuGridColumn2)
        '
        'SuGridColumn1
        '
        SuGridColumn1.Alignment = SUControls.SUGridAlignment.Center
        SuGridColumn1.ColumnType = SUControls.SUGridColumnType.MaskColumn
        SuGridColumn1.DataType = SUControls.SUGridColumnDataType.ctUndefined
        SuGridColumn1.Editable = True
        SuGridColumn1.FetchAttributes = False
        SuGridColumn1.Field = ""
        SuGridColumn1.FontStyle = SUControls.SUGridFontStyle.Regular
        SuGridColumn1.Header = ""
        SuGridColumn1.HeaderAlign = SUControls.SUGridAlignment.Center
        SuGridColumn1.HeaderFontStyle = SUControls.SUGridFontStyle.Regular
        SuGridColumn1.HelpButton = False
        SuGridColumn1.HelpContextID = 0
        SuGridColumn1.LeaveIfEmpty = False
        SuGridColumn1.LeaveIfZero = False
        SuGridColumn1.Length = 5
        SuGridColumn1.Mask = "&&&&&"
        SuGridColumn1.Required = False
        SuGridColumn1.VListType = SUControls.SUGridVListType.Normal
        SuGridColumn1.Visible = True
        SuGridColumn1.Width = 15
        '
        'SuGridColumn2
        '
        SuGridColumn2.Alignment = SUControls.SUGridAlignment.Center
        SuGridColumn2.ColumnType = SUControls.SUGridColumnType.MaskColumn
        SuGridColumn2.DataType = SUControls.SUGridColumnDataType.ctUndefined
        SuGridColumn2.Editable = True
        SuGridColumn2.FetchAttributes = False
        SuGridColumn2.Field = ""
        SuGridColumn2.FontStyle = SUControls.SUGridFontStyle.Regular
        SuGridColumn2.Header = ""
        SuGridColumn2.HeaderAlign = SUControls.SUGridAlignment.Center
        SuGridColumn2.HeaderFontStyle = SUControls.SUGridFontStyle.Regular
        SuGridColumn2.HelpButton = False
        SuGridColumn2.HelpContextID = 0
        SuGridColumn2.LeaveIfEmpty = False
        SuGridColumn2.LeaveIfZero = False
        SuGridColumn2.Length = 5
        SuGridColumn2.Mask = "&&&&&"
        SuGridColumn2.Required = False
        SuGridColumn2.VListType = SUControls.SUGridVListType.Normal
        SuGridColumn2.Visible = True
        SuGridColumn2.Width = 15
        '
        'FraResumo
        '
        Me.FraResumo.BackColor = System.Drawing.SystemColors.Control
        Me.FraResumo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FraResumo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FraResumo.Location = New System.Drawing.Point(472, 40)
        Me.FraResumo.Name = "FraResumo"
        Me.FraResumo.Size = New System.Drawing.Size(305, 93)
        Me.FraResumo.TabIndex = 15
        Me.FraResumo.Text = "Resumo"
        '
        'lblVlAPagar
        '
        Me.lblVlAPagar.Alignment = VBLibrary.VBRUN.AlignmentConstants.vbRightJustify
        Me.lblVlAPagar.AutoSize = False
        Me.lblVlAPagar.BackColor = VBLibrary.VB6Support.FromOleColor6(&HC0FFFF)
        Me.lblVlAPagar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVlAPagar.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblVlAPagar.Location = New System.Drawing.Point(73, 72)
        Me.lblVlAPagar.Name = "lblVlAPagar"
        Me.lblVlAPagar.Size = New System.Drawing.Size(105, 13)
        Me.lblVlAPagar.TabIndex = 24
        '
        'lblVlRetencoes
        '
        Me.lblVlRetencoes.Alignment = VBLibrary.VBRUN.AlignmentConstants.vbRightJustify
        Me.lblVlRetencoes.AutoSize = False
        Me.lblVlRetencoes.BackColor = VBLibrary.VB6Support.FromOleColor6(&HC0FFFF)
        Me.lblVlRetencoes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVlRetencoes.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblVlRetencoes.Location = New System.Drawing.Point(73, 53)
        Me.lblVlRetencoes.Name = "lblVlRetencoes"
        Me.lblVlRetencoes.Size = New System.Drawing.Size(105, 13)
        Me.lblVlRetencoes.TabIndex = 23
        '
        'lblVlPagamento
        '
        Me.lblVlPagamento.Alignment = VBLibrary.VBRUN.AlignmentConstants.vbRightJustify
        Me.lblVlPagamento.AutoSize = False
        Me.lblVlPagamento.BackColor = VBLibrary.VB6Support.FromOleColor6(&HC0FFFF)
        Me.lblVlPagamento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVlPagamento.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblVlPagamento.Location = New System.Drawing.Point(73, 32)
        Me.lblVlPagamento.Name = "lblVlPagamento"
        Me.lblVlPagamento.Size = New System.Drawing.Size(105, 13)
        Me.lblVlPagamento.TabIndex = 22
        '
        'lblAPagar
        '
        Me.lblAPagar.AutoSize = False
        Me.lblAPagar.BackColor = System.Drawing.SystemColors.Control
        Me.lblAPagar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAPagar.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblAPagar.Location = New System.Drawing.Point(8, 72)
        Me.lblAPagar.Name = "lblAPagar"
        Me.lblAPagar.Size = New System.Drawing.Size(65, 17)
        Me.lblAPagar.TabIndex = 18
        Me.lblAPagar.Text = "A Pagar:"
        '
        'lblRetencoes
        '
        Me.lblRetencoes.AutoSize = False
        Me.lblRetencoes.BackColor = System.Drawing.SystemColors.Control
        Me.lblRetencoes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRetencoes.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblRetencoes.Location = New System.Drawing.Point(8, 52)
        Me.lblRetencoes.Name = "lblRetencoes"
        Me.lblRetencoes.Size = New System.Drawing.Size(65, 17)
        Me.lblRetencoes.TabIndex = 17
        Me.lblRetencoes.Text = "Retenções:"
        '
        'lblPagamento
        '
        Me.lblPagamento.AutoSize = False
        Me.lblPagamento.BackColor = System.Drawing.SystemColors.Control
        Me.lblPagamento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPagamento.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPagamento.Location = New System.Drawing.Point(8, 32)
        Me.lblPagamento.Name = "lblPagamento"
        Me.lblPagamento.Size = New System.Drawing.Size(65, 17)
        Me.lblPagamento.TabIndex = 16
        Me.lblPagamento.Text = "Pagamentos:"
        '
        'FraPeriodo
        '
        Me.FraPeriodo.BackColor = System.Drawing.SystemColors.Control
        Me.FraPeriodo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FraPeriodo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FraPeriodo.Location = New System.Drawing.Point(8, 134)
        Me.FraPeriodo.Name = "FraPeriodo"
        Me.FraPeriodo.Size = New System.Drawing.Size(369, 87)
        Me.FraPeriodo.TabIndex = 7
        Me.FraPeriodo.Text = "Período "
        '
        'mskdtFinal
        '
        Me.mskdtFinal.Caption = "Data Final da Emissão:"
        Me.mskdtFinal.ConsiderNullAsZero = False
        Me.mskdtFinal.ConsiderNumberAsString = True
        Me.mskdtFinal.DataType = SUControls.SUMaskDataType.Date
        Me.mskdtFinal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtFinal.HelpButton = True
        Me.mskdtFinal.Location = New System.Drawing.Point(28, 40)
        Me.mskdtFinal.Mask = "DD/MM/YYYY"
        Me.mskdtFinal.MaxLength = 10
        Me.mskdtFinal.Name = "mskdtFinal"
        Me.mskdtFinal.Scrollbars = SUControls.SUMaskScrollbars.Both
        Me.mskdtFinal.Size = New System.Drawing.Size(219, 19)
        Me.mskdtFinal.TabIndex = 8
        Me.mskdtFinal.Text = ""
        Me.mskdtFinal.Version = SUControls.SUMaskButton.Standard
        '
        'mskdtInicial
        '
        Me.mskdtInicial.Caption = "Data Inicial da Emissão:"
        Me.mskdtInicial.ConsiderNullAsZero = False
        Me.mskdtInicial.ConsiderNumberAsString = True
        Me.mskdtInicial.DataType = SUControls.SUMaskDataType.Date
        Me.mskdtInicial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtInicial.HelpButton = True
        Me.mskdtInicial.Location = New System.Drawing.Point(20, 16)
        Me.mskdtInicial.Mask = "DD/MM/YYYY"
        Me.mskdtInicial.MaxLength = 10
        Me.mskdtInicial.Name = "mskdtInicial"
        Me.mskdtInicial.Scrollbars = SUControls.SUMaskScrollbars.Both
        Me.mskdtInicial.Size = New System.Drawing.Size(227, 19)
        Me.mskdtInicial.TabIndex = 7
        Me.mskdtInicial.Text = ""
        Me.mskdtInicial.Version = SUControls.SUMaskButton.Standard
        '
        'mskdtPosicaoAte
        '
        Me.mskdtPosicaoAte.Caption = "Posição até a Data:"
        Me.mskdtPosicaoAte.ConsiderNullAsZero = False
        Me.mskdtPosicaoAte.DataType = SUControls.SUMaskDataType.Date
        Me.mskdtPosicaoAte.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtPosicaoAte.HelpButton = True
        Me.mskdtPosicaoAte.Location = New System.Drawing.Point(40, 64)
        Me.mskdtPosicaoAte.Mask = "DD/MM/YYYY"
        Me.mskdtPosicaoAte.MaxLength = 10
        Me.mskdtPosicaoAte.Name = "mskdtPosicaoAte"
        Me.mskdtPosicaoAte.Scrollbars = SUControls.SUMaskScrollbars.Both
        Me.mskdtPosicaoAte.Size = New System.Drawing.Size(207, 19)
        Me.mskdtPosicaoAte.TabIndex = 9
        Me.mskdtPosicaoAte.Text = ""
        Me.mskdtPosicaoAte.Version = SUControls.SUMaskButton.Standard
        Me.mskdtPosicaoAte.Visible = False
        '
        'Frame3D3
        '
        Me.Frame3D3.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3D3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3D3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3D3.Location = New System.Drawing.Point(8, 87)
        Me.Frame3D3.Name = "Frame3D3"
        Me.Frame3D3.Size = New System.Drawing.Size(457, 45)
        Me.Frame3D3.TabIndex = 4
        Me.Frame3D3.Text = "Opções"
        '
        'optListar_002
        '
        Me.optListar_002.BackColor = System.Drawing.SystemColors.Control
        Me.optListar_002.Caption = "&Todas"
        Me.optListar_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optListar_002.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optListar_002.Location = New System.Drawing.Point(44, 16)
        Me.optListar_002.Name = "optListar_002"
        Me.optListar_002.Size = New System.Drawing.Size(111, 18)
        Me.optListar_002.TabIndex = 4
        Me.optListar_002.TabStop = True
        Me.optListar_002.Value = True
        '
        'optListar_001
        '
        Me.optListar_001.BackColor = System.Drawing.SystemColors.Control
        Me.optListar_001.Caption = "A &Pagar"
        Me.optListar_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optListar_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optListar_001.Location = New System.Drawing.Point(308, 16)
        Me.optListar_001.Name = "optListar_001"
        Me.optListar_001.Size = New System.Drawing.Size(91, 18)
        Me.optListar_001.TabIndex = 6
        Me.optListar_001.TabStop = False
        '
        'optListar_000
        '
        Me.optListar_000.BackColor = System.Drawing.SystemColors.Control
        Me.optListar_000.Caption = "Pa&gamentos"
        Me.optListar_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optListar_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optListar_000.Location = New System.Drawing.Point(176, 16)
        Me.optListar_000.Name = "optListar_000"
        Me.optListar_000.Size = New System.Drawing.Size(103, 18)
        Me.optListar_000.TabIndex = 5
        Me.optListar_000.TabStop = False
        '
        'datEmpenhos
        '
        Me.datEmpenhos.Connect = "Access 2000;"
        Me.datEmpenhos.DatabaseName = ""
        Me.datEmpenhos.DefaultCursorType = VBLibrary.VBRUN.DefaultCursorTypeConstants.vbUseDefaultCursor
        Me.datEmpenhos.DefaultType = CType(2, Short)
        Me.datEmpenhos.Exclusive = False
        Me.datEmpenhos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.datEmpenhos.ForeColor = System.Drawing.SystemColors.ControlText
        Me.datEmpenhos.Location = New System.Drawing.Point(376, 123)
        Me.datEmpenhos.Name = "datEmpenhos"
        Me.datEmpenhos.Options = 0
        Me.datEmpenhos.ReadOnly = True
        Me.datEmpenhos.RecordSource = ""
        Me.datEmpenhos.RecordsetType = CType(1, Short)
        Me.datEmpenhos.Size = New System.Drawing.Size(76, 23)
        Me.datEmpenhos.Visible = False
        '
        'sbbButtonBar
        '
        Me.AcceptButton = Me.sbbButtonBar
        Me.CancelButton = Me.sbbButtonBar
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton2)
        Me.sbbButtonBar.CausesValidation = False
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(779, 39)
        Me.sbbButtonBar.TabIndex = 1
        SuButtonBarButton1.AccessKey = "C"
        SuButtonBarButton1.CausesValidation = True
        SuButtonBarButton1.Default = True
        SuButtonBarButton1.Enabled = True
        SuButtonBarButton1.Name = "sbbButtonBar_B01"
        SuButtonBarButton1.SeparatorAfter = False
        SuButtonBarButton1.Tag = ""
        SuButtonBarButton1.Text = "Consulta"
        SuButtonBarButton1.Visible = True
        SuButtonBarButton2.AccessKey = "L"
        SuButtonBarButton2.CausesValidation = False
        SuButtonBarButton2.Default = True
        SuButtonBarButton2.Enabled = True
        SuButtonBarButton2.Name = "sbbButtonBar_B02"
        SuButtonBarButton2.SeparatorAfter = False
        SuButtonBarButton2.Tag = ""
        SuButtonBarButton2.Text = "Limpa"
        SuButtonBarButton2.Visible = True
        '
        'Frame3D
        '
        Me.Frame3D.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3D.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3D.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3D.Location = New System.Drawing.Point(8, 40)
        Me.Frame3D.Name = "Frame3D"
        Me.Frame3D.Size = New System.Drawing.Size(457, 45)
        Me.Frame3D.TabIndex = 2
        Me.Frame3D.Text = "Unidade Gestora"
        '
        'mskcdUG
        '
        Me.mskcdUG.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskcdUG.Caption = "Código:"
        Me.mskcdUG.ConsiderNullAsZero = False
        Me.mskcdUG.DataType = SUControls.SUMaskDataType.Integer_Renamed
        Me.mskcdUG.DescriptionLength = 27
        Me.mskcdUG.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdUG.HelpButton = True
        Me.mskcdUG.Location = New System.Drawing.Point(8, 16)
        Me.mskcdUG.Mask = "0000"
        Me.mskcdUG.Name = "mskcdUG"
        Me.mskcdUG.Scrollbars = SUControls.SUMaskScrollbars.Both
        Me.mskcdUG.Size = New System.Drawing.Size(402, 19)
        Me.mskcdUG.TabIndex = 3
        Me.mskcdUG.Text = ""
        '
        'FraRetencao
        '
        Me.FraRetencao.BackColor = System.Drawing.SystemColors.Control
        Me.FraRetencao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FraRetencao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FraRetencao.Location = New System.Drawing.Point(384, 134)
        Me.FraRetencao.Name = "FraRetencao"
        Me.FraRetencao.Size = New System.Drawing.Size(393, 87)
        Me.FraRetencao.TabIndex = 10
        Me.FraRetencao.Text = "Retenção"
        '
        'mskcdConta
        '
        Me.mskcdConta.Caption = "Código:"
        Me.mskcdConta.ConsiderNullAsZero = False
        Me.mskcdConta.DataType = SUControls.SUMaskDataType.Integer_Renamed
        Me.mskcdConta.DescriptionLength = 22
        Me.mskcdConta.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdConta.HelpButton = True
        Me.mskcdConta.Location = New System.Drawing.Point(8, 16)
        Me.mskcdConta.Mask = "#####"
        Me.mskcdConta.Name = "mskcdConta"
        Me.mskcdConta.Scrollbars = SUControls.SUMaskScrollbars.Both
        Me.mskcdConta.Size = New System.Drawing.Size(374, 19)
        Me.mskcdConta.TabIndex = 10
        Me.mskcdConta.Text = ""
        '
        'FraCredor
        '
        Me.FraCredor.BackColor = System.Drawing.SystemColors.Control
        Me.FraCredor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FraCredor.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FraCredor.Location = New System.Drawing.Point(8, 221)
        Me.FraCredor.Name = "FraCredor"
        Me.FraCredor.Size = New System.Drawing.Size(369, 45)
        Me.FraCredor.TabIndex = 11
        Me.FraCredor.Text = "Credor"
        '
        'mskcdCredor
        '
        Me.mskcdCredor.Caption = "Código:"
        Me.mskcdCredor.ConsiderNullAsZero = False
        Me.mskcdCredor.DataType = SUControls.SUMaskDataType.Integer_Renamed
        Me.mskcdCredor.DescriptionLength = 19
        Me.mskcdCredor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdCredor.HelpButton = True
        Me.mskcdCredor.Location = New System.Drawing.Point(8, 16)
        Me.mskcdCredor.Mask = "#####"
        Me.mskcdCredor.Name = "mskcdCredor"
        Me.mskcdCredor.Scrollbars = SUControls.SUMaskScrollbars.Both
        Me.mskcdCredor.Size = New System.Drawing.Size(350, 19)
        Me.mskcdCredor.TabIndex = 11
        Me.mskcdCredor.Text = ""
        '
        'FraFonteRecursos
        '
        Me.FraFonteRecursos.BackColor = System.Drawing.SystemColors.Control
        Me.FraFonteRecursos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FraFonteRecursos.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FraFonteRecursos.Location = New System.Drawing.Point(384, 221)
        Me.FraFonteRecursos.Name = "FraFonteRecursos"
        Me.FraFonteRecursos.Size = New System.Drawing.Size(393, 45)
        Me.FraFonteRecursos.TabIndex = 12
        Me.FraFonteRecursos.Text = "Fonte Recursos"
        '
        'mskCdFonteRecurso
        '
        Me.mskCdFonteRecurso.Caption = "Código:"
        Me.mskCdFonteRecurso.ConsiderNullAsZero = False
        Me.mskCdFonteRecurso.DataType = SUControls.SUMaskDataType.Integer_Renamed
        Me.mskCdFonteRecurso.DescriptionLength = 22
        Me.mskCdFonteRecurso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdFonteRecurso.HelpButton = True
        Me.mskCdFonteRecurso.Location = New System.Drawing.Point(8, 16)
        Me.mskCdFonteRecurso.Mask = "0"
        Me.mskCdFonteRecurso.Name = "mskCdFonteRecurso"
        Me.mskCdFonteRecurso.Scrollbars = SUControls.SUMaskScrollbars.Both
        Me.mskCdFonteRecurso.Size = New System.Drawing.Size(374, 19)
        Me.mskCdFonteRecurso.TabIndex = 12
        Me.mskCdFonteRecurso.Text = ""
        '
        'lbldsUnidadeGestora
        '
        Me.lbldsUnidadeGestora.AutoSize = False
        Me.lbldsUnidadeGestora.BackColor = System.Drawing.SystemColors.Control
        Me.lbldsUnidadeGestora.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbldsUnidadeGestora.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbldsUnidadeGestora.Location = New System.Drawing.Point(160, 43)
        Me.lbldsUnidadeGestora.Name = "lbldsUnidadeGestora"
        Me.lbldsUnidadeGestora.Size = New System.Drawing.Size(405, 13)
        Me.lbldsUnidadeGestora.TabIndex = 14
        '
        'frmConsultaEmpenhosretencao
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.ClientSize = New System.Drawing.Size(779, 526)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(180, 97)
        Me.MDIChild = True
        Me.MaxButton = False
        Me.Name = "frmConsultaEmpenhosretencao"
        Me.StartUpPosition = VBLibrary.VBRUN.StartUpPositionConstants.vbStartUpManual
        Me.Text = "Empenhos com Retenção"
        Me.Controls.Add(Me.trgEmpenhos)
        Me.Controls.Add(Me.FraResumo)
        Me.FraResumo.Controls.Add(Me.lblVlAPagar)
        Me.FraResumo.Controls.Add(Me.lblVlRetencoes)
        Me.FraResumo.Controls.Add(Me.lblVlPagamento)
        Me.FraResumo.Controls.Add(Me.lblAPagar)
        Me.FraResumo.Controls.Add(Me.lblRetencoes)
        Me.FraResumo.Controls.Add(Me.lblPagamento)
        Me.Controls.Add(Me.FraPeriodo)
        Me.FraPeriodo.Controls.Add(Me.mskdtFinal)
        Me.FraPeriodo.Controls.Add(Me.mskdtInicial)
        Me.FraPeriodo.Controls.Add(Me.mskdtPosicaoAte)
        Me.Controls.Add(Me.Frame3D3)
        Me.Frame3D3.Controls.Add(Me.optListar_002)
        Me.Frame3D3.Controls.Add(Me.optListar_001)
        Me.Frame3D3.Controls.Add(Me.optListar_000)
        Me.Controls.Add(Me.datEmpenhos)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.Frame3D)
        Me.Frame3D.Controls.Add(Me.mskcdUG)
        Me.Controls.Add(Me.FraRetencao)
        Me.FraRetencao.Controls.Add(Me.mskcdConta)
        Me.Controls.Add(Me.FraCredor)
        Me.FraCredor.Controls.Add(Me.mskcdCredor)
        Me.Controls.Add(Me.FraFonteRecursos)
        Me.FraFonteRecursos.Controls.Add(Me.mskCdFonteRecurso)
        Me.Controls.Add(Me.lbldsUnidadeGestora)
        Me.Controls.SetChildIndex(Me.sbbButtonBar, 0)
        CType(Me.trgEmpenhos, System.ComponentModel.ISupportInitialize).EndInit()
        Me.trgEmpenhos.ResumeLayout(False)
        Me.FraResumo.ResumeLayout(False)
        Me.FraPeriodo.ResumeLayout(False)
        CType(Me.mskdtFinal, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdtInicial, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdtPosicaoAte, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame3D3.ResumeLayout(False)
        CType(Me.datEmpenhos, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.sbbButtonBar.ResumeLayout(False)
        Me.Frame3D.ResumeLayout(False)
        CType(Me.mskcdUG, System.ComponentModel.ISupportInitialize).EndInit()
        Me.FraRetencao.ResumeLayout(False)
        CType(Me.mskcdConta, System.ComponentModel.ISupportInitialize).EndInit()
        Me.FraCredor.ResumeLayout(False)
        CType(Me.mskcdCredor, System.ComponentModel.ISupportInitialize).EndInit()
        Me.FraFonteRecursos.ResumeLayout(False)
        CType(Me.mskCdFonteRecurso, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
