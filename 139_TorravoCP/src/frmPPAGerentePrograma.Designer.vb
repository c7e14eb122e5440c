Imports VBLibrary

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPPAGerentePrograma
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

    Public lblObjetivo As VB6ControlArray(Of SUControls.SULabel)
    Public lblDescricao As VB6ControlArray(Of SUControls.SULabel)
    Public trgGerente As VB6ControlArray(Of SUControls.SUGrid)

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        Me.ObjectIsInitializing = True
        'OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
        'Pode ser modificado usando o Windows Form Designer.  
        'Não o modifique usando o editor de códigos.
        InitializeComponent()
        lblObjetivo = New VB6ControlArray(Of SUControls.SULabel)(New SUControls.SULabel() {lblObjetivo_000, lblObjetivo_001})
        lblDescricao = New VB6ControlArray(Of SUControls.SULabel)(New SUControls.SULabel() {lblDescricao_001, lblDescricao_000})
        trgGerente = New VB6ControlArray(Of SUControls.SUGrid)(New SUControls.SUGrid() {trgGerente_000, trgGerente_001})
        Me.ObjectIsInitializing = False
    End Sub
    'OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPPAGerentePrograma))
        Dim SuGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SuGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn4 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn5 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn6 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn7 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridLayout2 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SuGridColumn8 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn9 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn10 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn11 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn12 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn13 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn14 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.TabGerentes = New SUControls.SUSSTab()
        Me.TabGerentes_TabPage0 = New System.Windows.Forms.TabPage()
        Me.fraPrograma = New SUControls.SUFrame()
        Me.SuTabAssist1 = New SUControls.SUTabAssist()
        Me.cmdProgramas = New SUControls.SUFocusButton()
        Me.mskcdPrograma = New SUControls.SUMask()
        Me.lblObjetivoPrograma = New SUControls.SULabel()
        Me.lbltpPrograma = New SUControls.SULabel()
        Me.lbldsPrograma = New SUControls.SULabel()
        Me.lblTipo = New SUControls.SULabel()
        Me.lblDescricao_000 = New SUControls.SULabel()
        Me.lblObjetivo_001 = New SUControls.SULabel()
        Me.trgGerente_000 = New SUControls.SUGrid()
        Me.TabGerentes_TabPage1 = New System.Windows.Forms.TabPage()
        Me.trgGerente_001 = New SUControls.SUGrid()
        Me.fraAcao = New SUControls.SUFrame()
        Me.cmdAcoes = New SUControls.SUFocuslessButton()
        Me.SpncdDestino = New VBLibrary.VB6UpDown()
        Me.mskcdDestino = New SUControls.SUMask()
        Me.mskcdProjAtividade = New SUControls.SUMask()
        Me.lblObjetivoAcao = New SUControls.SULabel()
        Me.lbldsAcao = New SUControls.SULabel()
        Me.lblObjetivo_000 = New SUControls.SULabel()
        Me.lblDescricao_001 = New SUControls.SULabel()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        CType(Me.TabGerentes, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabGerentes.SuspendLayout()
        Me.TabGerentes_TabPage0.SuspendLayout()
        Me.fraPrograma.SuspendLayout()
        CType(Me.mskcdPrograma, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trgGerente_000, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabGerentes_TabPage1.SuspendLayout()
        CType(Me.trgGerente_001, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraAcao.SuspendLayout()
        CType(Me.SpncdDestino, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdDestino, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdProjAtividade, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TabGerentes
        '
        Me.TabGerentes.Controls.Add(Me.TabGerentes_TabPage0)
        Me.TabGerentes.Controls.Add(Me.TabGerentes_TabPage1)
        Me.TabGerentes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TabGerentes.ItemSize = New System.Drawing.Size(62, 20)
        Me.TabGerentes.Location = New System.Drawing.Point(0, 40)
        Me.TabGerentes.Multiline = True
        Me.TabGerentes.Name = "TabGerentes"
        Me.TabGerentes.SelectedIndex = 0
        Me.TabGerentes.ShowToolTips = True
        Me.TabGerentes.Size = New System.Drawing.Size(815, 397)
        Me.TabGerentes.SizeMode = System.Windows.Forms.TabSizeMode.FillToRight
        Me.TabGerentes.Tab = CType(0, Short)
        Me.TabGerentes.TabCaptionAlignment = System.Drawing.StringAlignment.Center
        Me.TabGerentes.TabIndex = 7
        Me.TabGerentes.TabMaxWidth = 0!
        Me.TabGerentes.TabStop = False
        '
        'TabGerentes_TabPage0
        '
        Me.TabGerentes_TabPage0.BackColor = System.Drawing.SystemColors.Control
        Me.TabGerentes_TabPage0.Controls.Add(Me.fraPrograma)
        Me.TabGerentes_TabPage0.Controls.Add(Me.trgGerente_000)
        Me.TabGerentes_TabPage0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TabGerentes_TabPage0.Location = New System.Drawing.Point(4, 24)
        Me.TabGerentes_TabPage0.Name = "TabGerentes_TabPage0"
        Me.TabGerentes_TabPage0.Size = New System.Drawing.Size(807, 369)
        Me.TabGerentes_TabPage0.TabIndex = 0
        Me.TabGerentes_TabPage0.Text = "Gerente de Programas"
        '
        'fraPrograma
        '
        Me.fraPrograma.BackColor = System.Drawing.SystemColors.Control
        Me.fraPrograma.Controls.Add(Me.SuTabAssist1)
        Me.fraPrograma.Controls.Add(Me.cmdProgramas)
        Me.fraPrograma.Controls.Add(Me.mskcdPrograma)
        Me.fraPrograma.Controls.Add(Me.lblObjetivoPrograma)
        Me.fraPrograma.Controls.Add(Me.lbltpPrograma)
        Me.fraPrograma.Controls.Add(Me.lbldsPrograma)
        Me.fraPrograma.Controls.Add(Me.lblTipo)
        Me.fraPrograma.Controls.Add(Me.lblDescricao_000)
        Me.fraPrograma.Controls.Add(Me.lblObjetivo_001)
        Me.fraPrograma.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraPrograma.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraPrograma.Location = New System.Drawing.Point(8, 4)
        Me.fraPrograma.Name = "fraPrograma"
        Me.fraPrograma.Size = New System.Drawing.Size(797, 137)
        Me.fraPrograma.TabIndex = 0
        Me.fraPrograma.TabStop = False
        Me.fraPrograma.Text = " Programa "
        '
        'SuTabAssist1
        '
        Me.SuTabAssist1.AutoSelectNextControl = True
        Me.SuTabAssist1.BackColor = System.Drawing.SystemColors.ControlDark
        Me.SuTabAssist1.Location = New System.Drawing.Point(577, 60)
        Me.SuTabAssist1.Name = "SuTabAssist1"
        Me.SuTabAssist1.Size = New System.Drawing.Size(81, 13)
        Me.SuTabAssist1.TabIndex = 30
        Me.SuTabAssist1.TabObject = "TabGerentes"
        Me.SuTabAssist1.TabPage = CType(0, Short)
        '
        'cmdProgramas
        '
        Me.cmdProgramas.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdProgramas.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdProgramas.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdProgramas.Image = CType(resources.GetObject("cmdProgramas.Image"), System.Drawing.Image)
        Me.cmdProgramas.Location = New System.Drawing.Point(159, 16)
        Me.cmdProgramas.Name = "cmdProgramas"
        Me.cmdProgramas.Picture = CType(resources.GetObject("cmdProgramas.Picture"), System.Drawing.Image)
        Me.cmdProgramas.Size = New System.Drawing.Size(19, 19)
        Me.cmdProgramas.Style = VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdProgramas.TabIndex = 1
        Me.cmdProgramas.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.cmdProgramas, "Consulta Gerentes Cadastrados")
        Me.cmdProgramas.UseVisualStyleBackColor = False
        '
        'mskcdPrograma
        '
        Me.mskcdPrograma.Alignment = SUControls.SUMaskAlignment.maRight
        Me.mskcdPrograma.Caption = "Programa:"
        Me.mskcdPrograma.ConsiderNullAsZero = False
        Me.mskcdPrograma.DataType = SUControls.SUMaskDataType.mdNumber
        Me.mskcdPrograma.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdPrograma.HelpButton = True
        Me.mskcdPrograma.KeyPreview = True
        Me.mskcdPrograma.Location = New System.Drawing.Point(48, 16)
        Me.mskcdPrograma.Mask = "###0"
        Me.mskcdPrograma.Name = "mskcdPrograma"
        Me.mskcdPrograma.Size = New System.Drawing.Size(109, 20)
        Me.mskcdPrograma.TabIndex = 0
        '
        'lblObjetivoPrograma
        '
        Me.lblObjetivoPrograma.BackColor = System.Drawing.SystemColors.Control
        Me.lblObjetivoPrograma.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblObjetivoPrograma.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblObjetivoPrograma.Location = New System.Drawing.Point(108, 100)
        Me.lblObjetivoPrograma.Name = "lblObjetivoPrograma"
        Me.lblObjetivoPrograma.Size = New System.Drawing.Size(685, 27)
        Me.lblObjetivoPrograma.TabIndex = 22
        '
        'lbltpPrograma
        '
        Me.lbltpPrograma.BackColor = System.Drawing.SystemColors.Control
        Me.lbltpPrograma.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbltpPrograma.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbltpPrograma.Location = New System.Drawing.Point(108, 76)
        Me.lbltpPrograma.Name = "lbltpPrograma"
        Me.lbltpPrograma.Size = New System.Drawing.Size(677, 16)
        Me.lbltpPrograma.TabIndex = 21
        '
        'lbldsPrograma
        '
        Me.lbldsPrograma.BackColor = System.Drawing.SystemColors.Control
        Me.lbldsPrograma.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbldsPrograma.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbldsPrograma.Location = New System.Drawing.Point(108, 44)
        Me.lbldsPrograma.Name = "lbldsPrograma"
        Me.lbldsPrograma.Size = New System.Drawing.Size(677, 27)
        Me.lbldsPrograma.TabIndex = 12
        '
        'lblTipo
        '
        Me.lblTipo.AutoSize = True
        Me.lblTipo.BackColor = System.Drawing.SystemColors.Control
        Me.lblTipo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTipo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTipo.Location = New System.Drawing.Point(77, 76)
        Me.lblTipo.Name = "lblTipo"
        Me.lblTipo.Size = New System.Drawing.Size(31, 13)
        Me.lblTipo.TabIndex = 11
        Me.lblTipo.Text = "Tipo:"
        Me.lblTipo.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblDescricao_000
        '
        Me.lblDescricao_000.AutoSize = True
        Me.lblDescricao_000.BackColor = System.Drawing.SystemColors.Control
        Me.lblDescricao_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDescricao_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDescricao_000.Location = New System.Drawing.Point(50, 44)
        Me.lblDescricao_000.Name = "lblDescricao_000"
        Me.lblDescricao_000.Size = New System.Drawing.Size(58, 13)
        Me.lblDescricao_000.TabIndex = 10
        Me.lblDescricao_000.Text = "Descrição:"
        Me.lblDescricao_000.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblObjetivo_001
        '
        Me.lblObjetivo_001.AutoSize = True
        Me.lblObjetivo_001.BackColor = System.Drawing.SystemColors.Control
        Me.lblObjetivo_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblObjetivo_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblObjetivo_001.Location = New System.Drawing.Point(59, 100)
        Me.lblObjetivo_001.Name = "lblObjetivo_001"
        Me.lblObjetivo_001.Size = New System.Drawing.Size(49, 13)
        Me.lblObjetivo_001.TabIndex = 9
        Me.lblObjetivo_001.Text = "Objetivo:"
        Me.lblObjetivo_001.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'trgGerente_000
        '
        Me.trgGerente_000.AutoRedraw = True
        Me.trgGerente_000.Editable = True
        Me.trgGerente_000.FillStyle = VBRUN.FillStyleConstants.vbFSSolid
        Me.trgGerente_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgGerente_000.Header = "Gerentes"
        Me.trgGerente_000.KeyPreview = True
        SuGridColumn1.Alignment = SUControls.SUGridAlignment.taCenterBottom
        SuGridColumn1.DataType = SUControls.SUGridColumnDataType.dtType_Numeric_Integer
        SuGridColumn1.Editable = True
        SuGridColumn1.Header = "Código"
        SuGridColumn1.HelpButton = True
        SuGridColumn1.LeaveIfEmpty = True
        SuGridColumn1.LeaveIfZero = True
        SuGridColumn1.Length = 0
        SuGridColumn1.Mask = "####"
        SuGridColumn1.Scrollbar = SUControls.SUGridScrollBar.G_SBR_NONE
        SuGridColumn1.ToolTipText = "Digite o código do gerente"
        SuGridColumn1.ToolTipType = SUControls.SUGridToolTipType.G_TOOLTIP_EXECUTE
        SuGridColumn1.ValidateWithClick = True
        SuGridColumn1.VListStyle = 0
        SuGridColumn1.Width = 8
        SuGridColumn1.ZeroIsValid = False
        SuGridColumn2.Alignment = SUControls.SUGridAlignment.taLeftBottom
        SuGridColumn2.Header = "Nome"
        SuGridColumn2.Mask = "&&&&&"
        SuGridColumn2.Scrollbar = SUControls.SUGridScrollBar.G_SBR_NONE
        SuGridColumn2.VListStyle = 0
        SuGridColumn2.Width = 55
        SuGridColumn2.ZeroIsValid = False
        SuGridColumn3.Alignment = SUControls.SUGridAlignment.taCenterBottom
        SuGridColumn3.DataType = SUControls.SUGridColumnDataType.dtType_Numeric_Integer
        SuGridColumn3.Editable = True
        SuGridColumn3.Header = "Órgão"
        SuGridColumn3.HelpButton = True
        SuGridColumn3.Length = 0
        SuGridColumn3.Mask = "####"
        SuGridColumn3.Scrollbar = SUControls.SUGridScrollBar.G_SBR_NONE
        SuGridColumn3.ToolTipText = "Digite o código do órgão"
        SuGridColumn3.ToolTipType = SUControls.SUGridToolTipType.G_TOOLTIP_EXECUTE
        SuGridColumn3.VListStyle = 0
        SuGridColumn3.Width = 10
        SuGridColumn3.ZeroIsValid = False
        SuGridColumn4.Alignment = SUControls.SUGridAlignment.taCenterBottom
        SuGridColumn4.DataType = SUControls.SUGridColumnDataType.dtType_Numeric_Integer
        SuGridColumn4.Editable = True
        SuGridColumn4.Header = "Unidade"
        SuGridColumn4.HelpButton = True
        SuGridColumn4.Length = 0
        SuGridColumn4.Mask = "####"
        SuGridColumn4.Scrollbar = SUControls.SUGridScrollBar.G_SBR_NONE
        SuGridColumn4.ToolTipText = "Digite o código da unidade"
        SuGridColumn4.ToolTipType = SUControls.SUGridToolTipType.G_TOOLTIP_EXECUTE
        SuGridColumn4.VListStyle = 0
        SuGridColumn4.Width = 10
        SuGridColumn4.ZeroIsValid = False
        SuGridColumn5.Alignment = SUControls.SUGridAlignment.taCenterBottom
        SuGridColumn5.DataType = SUControls.SUGridColumnDataType.dtType_Numeric_Integer
        SuGridColumn5.Editable = True
        SuGridColumn5.Header = "3º Nível"
        SuGridColumn5.HelpButton = True
        SuGridColumn5.Length = 0
        SuGridColumn5.Mask = "####"
        SuGridColumn5.Scrollbar = SUControls.SUGridScrollBar.G_SBR_NONE
        SuGridColumn5.VListStyle = 0
        SuGridColumn5.Width = 10
        SuGridColumn5.ZeroIsValid = False
        SuGridColumn6.DataType = SUControls.SUGridColumnDataType.dtType_Date
        SuGridColumn6.Editable = True
        SuGridColumn6.Header = "Data Inicial"
        SuGridColumn6.Length = 10
        SuGridColumn6.Mask = "DD/MM/YYYY"
        SuGridColumn6.Required = True
        SuGridColumn6.Scrollbar = SUControls.SUGridScrollBar.G_SBR_NONE
        SuGridColumn6.ToolTipText = "Digite a data inical da responsabilidade pelo programa"
        SuGridColumn6.ToolTipType = SUControls.SUGridToolTipType.G_TOOLTIP_EXECUTE
        SuGridColumn6.VListStyle = 0
        SuGridColumn6.Width = 12
        SuGridColumn6.ZeroIsValid = False
        SuGridColumn7.DataType = SUControls.SUGridColumnDataType.dtType_Date
        SuGridColumn7.Editable = True
        SuGridColumn7.Header = "Data Final"
        SuGridColumn7.LeaveIfEmpty = True
        SuGridColumn7.LeaveIfZero = True
        SuGridColumn7.Length = 10
        SuGridColumn7.Mask = "DD/MM/YYYY"
        SuGridColumn7.Scrollbar = SUControls.SUGridScrollBar.G_SBR_NONE
        SuGridColumn7.ToolTipText = "Digite a data do término da responsabilidade pelo programa"
        SuGridColumn7.ToolTipType = SUControls.SUGridToolTipType.G_TOOLTIP_EXECUTE
        SuGridColumn7.ValidateWithClick = True
        SuGridColumn7.VListStyle = 0
        SuGridColumn7.Width = 12
        SuGridColumn7.ZeroIsValid = False
        SuGridLayout1.Columns.Add(SuGridColumn1)
        SuGridLayout1.Columns.Add(SuGridColumn2)
        SuGridLayout1.Columns.Add(SuGridColumn3)
        SuGridLayout1.Columns.Add(SuGridColumn4)
        SuGridLayout1.Columns.Add(SuGridColumn5)
        SuGridLayout1.Columns.Add(SuGridColumn6)
        SuGridLayout1.Columns.Add(SuGridColumn7)
        Me.trgGerente_000.Layouts.Add(SuGridLayout1)
        Me.trgGerente_000.LineInsertType = SUControls.SUGridLineInsertType.G_LINES_ADD_END
        Me.trgGerente_000.Location = New System.Drawing.Point(4, 148)
        Me.trgGerente_000.Name = "trgGerente_000"
        Me.trgGerente_000.Size = New System.Drawing.Size(797, 211)
        Me.trgGerente_000.TabIndex = 2
        Me.trgGerente_000.UserLayout = False
        '
        'TabGerentes_TabPage1
        '
        Me.TabGerentes_TabPage1.BackColor = System.Drawing.SystemColors.Control
        Me.TabGerentes_TabPage1.Controls.Add(Me.trgGerente_001)
        Me.TabGerentes_TabPage1.Controls.Add(Me.fraAcao)
        Me.TabGerentes_TabPage1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TabGerentes_TabPage1.Location = New System.Drawing.Point(4, 24)
        Me.TabGerentes_TabPage1.Name = "TabGerentes_TabPage1"
        Me.TabGerentes_TabPage1.Size = New System.Drawing.Size(807, 369)
        Me.TabGerentes_TabPage1.TabIndex = 1
        Me.TabGerentes_TabPage1.Text = "Gerente de Ações de Governo"
        '
        'trgGerente_001
        '
        Me.trgGerente_001.AutoRedraw = True
        Me.trgGerente_001.Editable = True
        Me.trgGerente_001.FillStyle = VBRUN.FillStyleConstants.vbFSSolid
        Me.trgGerente_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgGerente_001.Header = "Gerentes"
        Me.trgGerente_001.KeyPreview = True
        SuGridColumn8.Alignment = SUControls.SUGridAlignment.taCenterBottom
        SuGridColumn8.DataType = SUControls.SUGridColumnDataType.dtType_Numeric_Integer
        SuGridColumn8.Editable = True
        SuGridColumn8.Header = "Código"
        SuGridColumn8.HelpButton = True
        SuGridColumn8.LeaveIfEmpty = True
        SuGridColumn8.LeaveIfZero = True
        SuGridColumn8.Length = 0
        SuGridColumn8.Mask = "####"
        SuGridColumn8.Scrollbar = SUControls.SUGridScrollBar.G_SBR_NONE
        SuGridColumn8.ToolTipText = "Digite o código do gerente"
        SuGridColumn8.ToolTipType = SUControls.SUGridToolTipType.G_TOOLTIP_EXECUTE
        SuGridColumn8.ValidateWithClick = True
        SuGridColumn8.VListStyle = 0
        SuGridColumn8.Width = 8
        SuGridColumn8.ZeroIsValid = False
        SuGridColumn9.Alignment = SUControls.SUGridAlignment.taLeftBottom
        SuGridColumn9.Header = "Nome"
        SuGridColumn9.Mask = "&&&&&"
        SuGridColumn9.Scrollbar = SUControls.SUGridScrollBar.G_SBR_NONE
        SuGridColumn9.VListStyle = 0
        SuGridColumn9.Width = 55
        SuGridColumn9.ZeroIsValid = False
        SuGridColumn10.Alignment = SUControls.SUGridAlignment.taCenterBottom
        SuGridColumn10.DataType = SUControls.SUGridColumnDataType.dtType_Numeric_Integer
        SuGridColumn10.Editable = True
        SuGridColumn10.Header = "Órgão"
        SuGridColumn10.HelpButton = True
        SuGridColumn10.Length = 0
        SuGridColumn10.Mask = "####"
        SuGridColumn10.Scrollbar = SUControls.SUGridScrollBar.G_SBR_NONE
        SuGridColumn10.ToolTipText = "Digite o código do órgão"
        SuGridColumn10.ToolTipType = SUControls.SUGridToolTipType.G_TOOLTIP_EXECUTE
        SuGridColumn10.VListStyle = 0
        SuGridColumn10.Width = 10
        SuGridColumn10.ZeroIsValid = False
        SuGridColumn11.Alignment = SUControls.SUGridAlignment.taCenterBottom
        SuGridColumn11.DataType = SUControls.SUGridColumnDataType.dtType_Numeric_Integer
        SuGridColumn11.Editable = True
        SuGridColumn11.Header = "Unidade"
        SuGridColumn11.HelpButton = True
        SuGridColumn11.Length = 0
        SuGridColumn11.Mask = "####"
        SuGridColumn11.Scrollbar = SUControls.SUGridScrollBar.G_SBR_NONE
        SuGridColumn11.ToolTipText = "Digite o código da unidade"
        SuGridColumn11.ToolTipType = SUControls.SUGridToolTipType.G_TOOLTIP_EXECUTE
        SuGridColumn11.VListStyle = 0
        SuGridColumn11.Width = 10
        SuGridColumn11.ZeroIsValid = False
        SuGridColumn12.Alignment = SUControls.SUGridAlignment.taCenterBottom
        SuGridColumn12.DataType = SUControls.SUGridColumnDataType.dtType_Numeric_Integer
        SuGridColumn12.Editable = True
        SuGridColumn12.Header = "3º Nível"
        SuGridColumn12.HelpButton = True
        SuGridColumn12.Length = 0
        SuGridColumn12.Mask = "####"
        SuGridColumn12.Scrollbar = SUControls.SUGridScrollBar.G_SBR_NONE
        SuGridColumn12.VListStyle = 0
        SuGridColumn12.Width = 10
        SuGridColumn12.ZeroIsValid = False
        SuGridColumn13.DataType = SUControls.SUGridColumnDataType.dtType_Date
        SuGridColumn13.Editable = True
        SuGridColumn13.Header = "Data Inicial"
        SuGridColumn13.Length = 10
        SuGridColumn13.Mask = "DD/MM/YYYY"
        SuGridColumn13.Required = True
        SuGridColumn13.Scrollbar = SUControls.SUGridScrollBar.G_SBR_NONE
        SuGridColumn13.ToolTipText = "Digite a data inical da responsabilidade pelo programa"
        SuGridColumn13.ToolTipType = SUControls.SUGridToolTipType.G_TOOLTIP_EXECUTE
        SuGridColumn13.VListStyle = 0
        SuGridColumn13.Width = 12
        SuGridColumn13.ZeroIsValid = False
        SuGridColumn14.DataType = SUControls.SUGridColumnDataType.dtType_Date
        SuGridColumn14.Editable = True
        SuGridColumn14.Header = "Data Final"
        SuGridColumn14.LeaveIfEmpty = True
        SuGridColumn14.LeaveIfZero = True
        SuGridColumn14.Length = 10
        SuGridColumn14.Mask = "DD/MM/YYYY"
        SuGridColumn14.Scrollbar = SUControls.SUGridScrollBar.G_SBR_NONE
        SuGridColumn14.ToolTipText = "Digite a data do término da responsabilidade pelo programa"
        SuGridColumn14.ToolTipType = SUControls.SUGridToolTipType.G_TOOLTIP_EXECUTE
        SuGridColumn14.ValidateWithClick = True
        SuGridColumn14.VListStyle = 0
        SuGridColumn14.Width = 12
        SuGridColumn14.ZeroIsValid = False
        SuGridLayout2.Columns.Add(SuGridColumn8)
        SuGridLayout2.Columns.Add(SuGridColumn9)
        SuGridLayout2.Columns.Add(SuGridColumn10)
        SuGridLayout2.Columns.Add(SuGridColumn11)
        SuGridLayout2.Columns.Add(SuGridColumn12)
        SuGridLayout2.Columns.Add(SuGridColumn13)
        SuGridLayout2.Columns.Add(SuGridColumn14)
        Me.trgGerente_001.Layouts.Add(SuGridLayout2)
        Me.trgGerente_001.LineInsertType = SUControls.SUGridLineInsertType.G_LINES_ADD_END
        Me.trgGerente_001.Location = New System.Drawing.Point(4, 154)
        Me.trgGerente_001.Name = "trgGerente_001"
        Me.trgGerente_001.Size = New System.Drawing.Size(789, 193)
        Me.trgGerente_001.TabIndex = 6
        Me.trgGerente_001.UserLayout = False
        '
        'fraAcao
        '
        Me.fraAcao.BackColor = System.Drawing.SystemColors.Control
        Me.fraAcao.Controls.Add(Me.cmdAcoes)
        Me.fraAcao.Controls.Add(Me.SpncdDestino)
        Me.fraAcao.Controls.Add(Me.mskcdDestino)
        Me.fraAcao.Controls.Add(Me.mskcdProjAtividade)
        Me.fraAcao.Controls.Add(Me.lblObjetivoAcao)
        Me.fraAcao.Controls.Add(Me.lbldsAcao)
        Me.fraAcao.Controls.Add(Me.lblObjetivo_000)
        Me.fraAcao.Controls.Add(Me.lblDescricao_001)
        Me.fraAcao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraAcao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraAcao.Location = New System.Drawing.Point(12, 3)
        Me.fraAcao.Name = "fraAcao"
        Me.fraAcao.Size = New System.Drawing.Size(789, 145)
        Me.fraAcao.TabIndex = 3
        Me.fraAcao.TabStop = False
        Me.fraAcao.Text = " Ação "
        '
        'cmdAcoes
        '
        Me.cmdAcoes.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdAcoes.CausesValidation = False
        Me.cmdAcoes.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdAcoes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdAcoes.Image = CType(resources.GetObject("cmdAcoes.Image"), System.Drawing.Image)
        Me.cmdAcoes.Location = New System.Drawing.Point(155, 40)
        Me.cmdAcoes.Name = "cmdAcoes"
        Me.cmdAcoes.Picture = CType(resources.GetObject("cmdAcoes.Picture"), System.Drawing.Image)
        Me.cmdAcoes.Size = New System.Drawing.Size(19, 19)
        Me.cmdAcoes.Style = VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdAcoes.TabIndex = 5
        Me.cmdAcoes.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.cmdAcoes, "Consulta Ações Cadastradas")
        Me.cmdAcoes.UseVisualStyleBackColor = False
        '
        'SpncdDestino
        '
        Me.SpncdDestino.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SpncdDestino.Location = New System.Drawing.Point(122, 16)
        Me.SpncdDestino.Name = "SpncdDestino"
        Me.SpncdDestino.Size = New System.Drawing.Size(16, 19)
        Me.SpncdDestino.TabIndex = 14
        Me.SpncdDestino.TabStop = False
        '
        'mskcdDestino
        '
        Me.mskcdDestino.Alignment = SUControls.SUMaskAlignment.maRight
        Me.mskcdDestino.Caption = "Destino:"
        Me.mskcdDestino.ConsiderNullAsZero = False
        Me.mskcdDestino.DataType = SUControls.SUMaskDataType.mdNumber
        Me.mskcdDestino.DescriptionLength = 20
        Me.mskcdDestino.DescriptionSpace = 200
        Me.mskcdDestino.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdDestino.KeyPreview = True
        Me.mskcdDestino.Location = New System.Drawing.Point(57, 16)
        Me.mskcdDestino.Mask = "0"
        Me.mskcdDestino.Name = "mskcdDestino"
        Me.mskcdDestino.Size = New System.Drawing.Size(305, 20)
        Me.mskcdDestino.TabIndex = 3
        '
        'mskcdProjAtividade
        '
        Me.mskcdProjAtividade.Alignment = SUControls.SUMaskAlignment.maRight
        Me.mskcdProjAtividade.Caption = "Ação de Governo:"
        Me.mskcdProjAtividade.ConsiderNullAsZero = False
        Me.mskcdProjAtividade.DataType = SUControls.SUMaskDataType.mdNumber
        Me.mskcdProjAtividade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdProjAtividade.HelpButton = True
        Me.mskcdProjAtividade.KeyPreview = True
        Me.mskcdProjAtividade.Location = New System.Drawing.Point(8, 40)
        Me.mskcdProjAtividade.Mask = "###"
        Me.mskcdProjAtividade.Name = "mskcdProjAtividade"
        Me.mskcdProjAtividade.Size = New System.Drawing.Size(145, 20)
        Me.mskcdProjAtividade.TabIndex = 4
        '
        'lblObjetivoAcao
        '
        Me.lblObjetivoAcao.BackColor = System.Drawing.SystemColors.Highlight
        Me.lblObjetivoAcao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblObjetivoAcao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblObjetivoAcao.Location = New System.Drawing.Point(108, 105)
        Me.lblObjetivoAcao.Name = "lblObjetivoAcao"
        Me.lblObjetivoAcao.Size = New System.Drawing.Size(673, 27)
        Me.lblObjetivoAcao.TabIndex = 20
        '
        'lbldsAcao
        '
        Me.lbldsAcao.BackColor = System.Drawing.SystemColors.Highlight
        Me.lbldsAcao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbldsAcao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbldsAcao.Location = New System.Drawing.Point(108, 68)
        Me.lbldsAcao.Name = "lbldsAcao"
        Me.lbldsAcao.Size = New System.Drawing.Size(673, 27)
        Me.lbldsAcao.TabIndex = 18
        '
        'lblObjetivo_000
        '
        Me.lblObjetivo_000.AutoSize = True
        Me.lblObjetivo_000.BackColor = System.Drawing.SystemColors.Control
        Me.lblObjetivo_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblObjetivo_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblObjetivo_000.Location = New System.Drawing.Point(59, 104)
        Me.lblObjetivo_000.Name = "lblObjetivo_000"
        Me.lblObjetivo_000.Size = New System.Drawing.Size(49, 13)
        Me.lblObjetivo_000.TabIndex = 17
        Me.lblObjetivo_000.Text = "Objetivo:"
        Me.lblObjetivo_000.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblDescricao_001
        '
        Me.lblDescricao_001.AutoSize = True
        Me.lblDescricao_001.BackColor = System.Drawing.SystemColors.Control
        Me.lblDescricao_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDescricao_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDescricao_001.Location = New System.Drawing.Point(50, 68)
        Me.lblDescricao_001.Name = "lblDescricao_001"
        Me.lblDescricao_001.Size = New System.Drawing.Size(58, 13)
        Me.lblDescricao_001.TabIndex = 16
        Me.lblDescricao_001.Text = "Descrição:"
        Me.lblDescricao_001.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton1.AccessKey = "G"
        SuButtonBarButton1.Default = True
        SuButtonBarButton1.Text = "Grava"
        SuButtonBarButton2.AccessKey = "I"
        SuButtonBarButton2.Default = True
        SuButtonBarButton2.Text = "Imprime"
        SuButtonBarButton3.AccessKey = "L"
        SuButtonBarButton3.CausesValidation = False
        SuButtonBarButton3.Default = True
        SuButtonBarButton3.SeparatorAfter = True
        SuButtonBarButton3.Text = "Limpa"
        SuButtonBarButton4.AccessKey = "C"
        SuButtonBarButton4.Picture = CType(resources.GetObject("SuButtonBarButton4.Picture"), System.Drawing.Image)
        SuButtonBarButton4.Text = "Gerentes"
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
        Me.sbbButtonBar.Size = New System.Drawing.Size(815, 32)
        Me.sbbButtonBar.TabIndex = 23
        '
        'frmPPAGerentePrograma
        '
        Me.BorderStyle = VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(815, 437)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.TabGerentes)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(417, 252)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmPPAGerentePrograma"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Gerente de Programas e Ações de Governo"
        CType(Me.TabGerentes, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabGerentes.ResumeLayout(False)
        Me.TabGerentes_TabPage0.ResumeLayout(False)
        Me.fraPrograma.ResumeLayout(False)
        Me.fraPrograma.PerformLayout()
        CType(Me.mskcdPrograma, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trgGerente_000, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabGerentes_TabPage1.ResumeLayout(False)
        CType(Me.trgGerente_001, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraAcao.ResumeLayout(False)
        Me.fraAcao.PerformLayout()
        CType(Me.SpncdDestino, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdDestino, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdProjAtividade, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents TabGerentes As SUControls.SUSSTab
    Public WithEvents TabGerentes_TabPage0 As System.Windows.Forms.TabPage
    Public WithEvents fraPrograma As SUControls.SUFrame
    Public WithEvents cmdProgramas As SUControls.SUFocusButton
    Public WithEvents mskcdPrograma As SUControls.SUMask
    Public WithEvents lblObjetivoPrograma As SUControls.SULabel
    Public WithEvents lbltpPrograma As SUControls.SULabel
    Public WithEvents lbldsPrograma As SUControls.SULabel
    Public WithEvents lblTipo As SUControls.SULabel
    Public WithEvents lblDescricao_000 As SUControls.SULabel
    Public WithEvents lblObjetivo_001 As SUControls.SULabel
    Public WithEvents trgGerente_000 As SUControls.SUGrid
    Public WithEvents TabGerentes_TabPage1 As System.Windows.Forms.TabPage
    Public WithEvents trgGerente_001 As SUControls.SUGrid
    Public WithEvents fraAcao As SUControls.SUFrame
    Public WithEvents cmdAcoes As SUControls.SUFocuslessButton
    Public WithEvents SpncdDestino As VBLibrary.VB6UpDown
    Public WithEvents mskcdDestino As SUControls.SUMask
    Public WithEvents mskcdProjAtividade As SUControls.SUMask
    Public WithEvents lblObjetivoAcao As SUControls.SULabel
    Public WithEvents lbldsAcao As SUControls.SULabel
    Public WithEvents lblObjetivo_000 As SUControls.SULabel
    Public WithEvents lblDescricao_001 As SUControls.SULabel
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Friend WithEvents SuTabAssist1 As SUControls.SUTabAssist
End Class
