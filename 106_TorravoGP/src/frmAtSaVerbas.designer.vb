<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAtSaVerbas
    Inherits Torravo.GP.frmBase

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

    Public WithEvents picTabs As SUControls.SUTab
    Public WithEvents picTabs_TabPage0 As System.Windows.Forms.TabPage
    Public WithEvents picAtivo As SUControls.SUPictureBox
    Public WithEvents fraAtivo As SUControls.SUFrame
    Public WithEvents ocxTabAssist1 As SUControls.SUTabAssist
    Public WithEvents tgrAtivo As SUControls.SUGrid
    Public WithEvents picTabs_TabPage1 As System.Windows.Forms.TabPage
    Public WithEvents picInativo As SUControls.SUPictureBox
    Public WithEvents fraInativo As SUControls.SUFrame
    Public WithEvents ocxTabAssist2 As SUControls.SUTabAssist
    Public WithEvents TgrInativo As SUControls.SUGrid
    Public WithEvents picTabs_TabPage2 As System.Windows.Forms.TabPage
    Public WithEvents PicPensionista As SUControls.SUPictureBox
    Public WithEvents fraPensionista As SUControls.SUFrame
    Public WithEvents tgrPensionista As SUControls.SUGrid
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar

    'OBS.: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim GridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem1 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem2 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem3 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim GridLayout2 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn4 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn5 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn6 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem4 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem5 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem6 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim GridLayout3 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn7 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn8 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn9 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem7 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem8 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem9 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.picTabs = New SUControls.SUTab()
        Me.picTabs_TabPage0 = New System.Windows.Forms.TabPage()
        Me.picAtivo = New SUControls.SUPictureBox()
        Me.fraAtivo = New SUControls.SUFrame()
        Me.ocxTabAssist1 = New SUControls.SUTabAssist()
        Me.tgrAtivo = New SUControls.SUGrid()
        Me.picTabs_TabPage1 = New System.Windows.Forms.TabPage()
        Me.picInativo = New SUControls.SUPictureBox()
        Me.fraInativo = New SUControls.SUFrame()
        Me.ocxTabAssist2 = New SUControls.SUTabAssist()
        Me.TgrInativo = New SUControls.SUGrid()
        Me.picTabs_TabPage2 = New System.Windows.Forms.TabPage()
        Me.PicPensionista = New SUControls.SUPictureBox()
        Me.fraPensionista = New SUControls.SUFrame()
        Me.tgrPensionista = New SUControls.SUGrid()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        CType(Me.picTabs, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picTabs.SuspendLayout()
        Me.picTabs_TabPage0.SuspendLayout()
        CType(Me.picAtivo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picAtivo.SuspendLayout()
        Me.fraAtivo.SuspendLayout()
        CType(Me.tgrAtivo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picTabs_TabPage1.SuspendLayout()
        CType(Me.picInativo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picInativo.SuspendLayout()
        Me.fraInativo.SuspendLayout()
        CType(Me.TgrInativo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picTabs_TabPage2.SuspendLayout()
        CType(Me.PicPensionista, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PicPensionista.SuspendLayout()
        Me.fraPensionista.SuspendLayout()
        CType(Me.tgrPensionista, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'picTabs
        '
        Me.picTabs.Controls.Add(Me.picTabs_TabPage0)
        Me.picTabs.Controls.Add(Me.picTabs_TabPage1)
        Me.picTabs.Controls.Add(Me.picTabs_TabPage2)
        Me.picTabs.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picTabs.ItemSize = New System.Drawing.Size(62, 20)
        Me.picTabs.Location = New System.Drawing.Point(4, 40)
        Me.picTabs.Multiline = True
        Me.picTabs.Name = "picTabs"
        Me.picTabs.SelectedIndex = 0
        Me.picTabs.ShowToolTips = True
        Me.picTabs.Size = New System.Drawing.Size(594, 297)
        Me.picTabs.SizeMode = System.Windows.Forms.TabSizeMode.FillToRight
        Me.picTabs.Tab = 0
        Me.picTabs.TabCaptionAlignment = System.Drawing.StringAlignment.Center
        Me.picTabs.TabIndex = 7
        Me.picTabs.TabMaxWidth = 0.0!
        Me.picTabs.TabStop = False
        '
        'picTabs_TabPage0
        '
        Me.picTabs_TabPage0.BackColor = System.Drawing.SystemColors.Control
        Me.picTabs_TabPage0.Controls.Add(Me.picAtivo)
        Me.picTabs_TabPage0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picTabs_TabPage0.Location = New System.Drawing.Point(4, 24)
        Me.picTabs_TabPage0.Name = "picTabs_TabPage0"
        Me.picTabs_TabPage0.Size = New System.Drawing.Size(586, 269)
        Me.picTabs_TabPage0.TabIndex = 0
        Me.picTabs_TabPage0.Text = "Ativos"
        '
        'picAtivo
        '
        Me.picAtivo.BackColor = System.Drawing.SystemColors.Control
        Me.picAtivo.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbBSNone
        Me.picAtivo.Controls.Add(Me.fraAtivo)
        Me.picAtivo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picAtivo.ForeColor = System.Drawing.SystemColors.Control
        Me.picAtivo.Location = New System.Drawing.Point(4, 4)
        Me.picAtivo.Name = "picAtivo"
        Me.picAtivo.ScaleHeight = 4273.773!
        Me.picAtivo.ScaleMode = VBLibrary.VBRUN.ScaleModeConstants.vbUser
        Me.picAtivo.ScaleWidth = 8685.578!
        Me.picAtivo.Size = New System.Drawing.Size(575, 267)
        Me.picAtivo.TabIndex = 8
        Me.picAtivo.TabStop = False
        '
        'fraAtivo
        '
        Me.fraAtivo.BackColor = System.Drawing.SystemColors.Control
        Me.fraAtivo.Controls.Add(Me.ocxTabAssist1)
        Me.fraAtivo.Controls.Add(Me.tgrAtivo)
        Me.fraAtivo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraAtivo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraAtivo.Location = New System.Drawing.Point(5, 5)
        Me.fraAtivo.Name = "fraAtivo"
        Me.fraAtivo.Size = New System.Drawing.Size(565, 256)
        Me.fraAtivo.TabIndex = 0
        Me.fraAtivo.TabStop = False
        Me.fraAtivo.Text = "Verbas para Salário"
        '
        'ocxTabAssist1
        '
        Me.ocxTabAssist1.BackColor = System.Drawing.SystemColors.ControlDark
        Me.ocxTabAssist1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ocxTabAssist1.Location = New System.Drawing.Point(492, 232)
        Me.ocxTabAssist1.Name = "ocxTabAssist1"
        Me.ocxTabAssist1.Size = New System.Drawing.Size(57, 13)
        Me.ocxTabAssist1.TabIndex = 1
        Me.ocxTabAssist1.TabObject = "picTabs"
        Me.ocxTabAssist1.TabPage = CType(0, Short)
        '
        'tgrAtivo
        '
        Me.tgrAtivo.AutoRedraw = True
        Me.tgrAtivo.Editable = True
        Me.tgrAtivo.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.tgrAtivo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tgrAtivo.HelpContextID = 225060
        Me.tgrAtivo.InsertEmptyRowOnEnter = True
        Me.tgrAtivo.KeyPreview = True
        SUGridColumn1.Alignment = SUControls.SUGridAlignment.RightAligned
        SUGridColumn1.DataType = SUControls.SUGridColumnDataType.ufiNumeric
        SUGridColumn1.Editable = True
        SUGridColumn1.Field = "cdVerba"
        SUGridColumn1.Header = "Verba"
        SUGridColumn1.HeaderAlign = SUControls.SUGridAlignment.RightAligned
        SUGridColumn1.LeaveIfEmpty = True
        SUGridColumn1.LeaveIfZero = True
        SUGridColumn1.Length = 0
        SUGridColumn1.Mask = "####"
        SUGridColumn1.Required = True
        SUGridColumn1.Scrollbar = SUControls.SUGridScrollBar.ufiScrollWhenNeeded
        SUGridColumn1.ValidateWithClick = True
        SUGridColumn1.VListStyle = 0
        SUGridColumn1.Width = 12
        SUGridColumn1.ZeroIsValid = True
        SUGridColumn2.Alignment = SUControls.SUGridAlignment.LeftAligned
        SUGridColumn2.Field = "dsVerba"
        SUGridColumn2.Header = "Descrição"
        SUGridColumn2.HeaderAlign = SUControls.SUGridAlignment.LeftAligned
        SUGridColumn2.Length = 0
        SUGridColumn2.Scrollbar = SUControls.SUGridScrollBar.ufiScrollWhenNeeded
        SUGridColumn2.VListStyle = 0
        SUGridColumn2.Width = 40
        SUGridColumn2.ZeroIsValid = False
        SUGridColumn3.Alignment = SUControls.SUGridAlignment.LeftAligned
        SUGridColumn3.Editable = True
        SUGridColumn3.Header = "Valor Mensal/Integral"
        SUGridColumn3.HeaderAlign = SUControls.SUGridAlignment.LeftAligned
        SUGridColumn3.Length = 0
        SUGridColumn3.Scrollbar = SUControls.SUGridScrollBar.ufiScrollWhenNeeded
        SUGridVListItem1.Data = " "
        SUGridVListItem1.Text = ""
        SUGridVListItem2.Data = "I"
        SUGridVListItem2.Text = "Integral"
        SUGridVListItem3.Data = "M"
        SUGridVListItem3.Text = "Mensal"
        SUGridColumn3.VList.Add(SUGridVListItem1)
        SUGridColumn3.VList.Add(SUGridVListItem2)
        SUGridColumn3.VList.Add(SUGridVListItem3)
        SUGridColumn3.VListDefault = 1
        SUGridColumn3.VListStyle = 17
        SUGridColumn3.VListTranslate = True
        SUGridColumn3.VListType = SUControls.SUGridVListType.ufiListaVariavel
        SUGridColumn3.Width = 22
        SUGridColumn3.ZeroIsValid = False
        GridLayout1.Columns.Add(SUGridColumn1)
        GridLayout1.Columns.Add(SUGridColumn2)
        GridLayout1.Columns.Add(SUGridColumn3)
        Me.tgrAtivo.Layouts.Add(GridLayout1)
        Me.tgrAtivo.LineInsertType = SUControls.SUGridLineInsertType.ufiInsertLastEmpty
        Me.tgrAtivo.Location = New System.Drawing.Point(10, 25)
        Me.tgrAtivo.Name = "tgrAtivo"
        Me.tgrAtivo.Size = New System.Drawing.Size(533, 214)
        Me.tgrAtivo.TabIndex = 0
        '
        'picTabs_TabPage1
        '
        Me.picTabs_TabPage1.BackColor = System.Drawing.SystemColors.Control
        Me.picTabs_TabPage1.Controls.Add(Me.picInativo)
        Me.picTabs_TabPage1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picTabs_TabPage1.Location = New System.Drawing.Point(4, 24)
        Me.picTabs_TabPage1.Name = "picTabs_TabPage1"
        Me.picTabs_TabPage1.Size = New System.Drawing.Size(586, 269)
        Me.picTabs_TabPage1.TabIndex = 1
        Me.picTabs_TabPage1.Text = "Aposentados"
        '
        'picInativo
        '
        Me.picInativo.BackColor = System.Drawing.SystemColors.Control
        Me.picInativo.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbBSNone
        Me.picInativo.Controls.Add(Me.fraInativo)
        Me.picInativo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picInativo.ForeColor = System.Drawing.SystemColors.Control
        Me.picInativo.Location = New System.Drawing.Point(4, 4)
        Me.picInativo.Name = "picInativo"
        Me.picInativo.ScaleHeight = 4257.887!
        Me.picInativo.ScaleMode = VBLibrary.VBRUN.ScaleModeConstants.vbUser
        Me.picInativo.ScaleWidth = 8670.525!
        Me.picInativo.Size = New System.Drawing.Size(574, 266)
        Me.picInativo.TabIndex = 12
        Me.picInativo.TabStop = False
        '
        'fraInativo
        '
        Me.fraInativo.BackColor = System.Drawing.SystemColors.Control
        Me.fraInativo.Controls.Add(Me.ocxTabAssist2)
        Me.fraInativo.Controls.Add(Me.TgrInativo)
        Me.fraInativo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraInativo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraInativo.Location = New System.Drawing.Point(4, 4)
        Me.fraInativo.Name = "fraInativo"
        Me.fraInativo.Size = New System.Drawing.Size(565, 256)
        Me.fraInativo.TabIndex = 2
        Me.fraInativo.TabStop = False
        Me.fraInativo.Text = "Verbas para Benefício Aposentadoria"
        '
        'ocxTabAssist2
        '
        Me.ocxTabAssist2.BackColor = System.Drawing.SystemColors.ControlDark
        Me.ocxTabAssist2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ocxTabAssist2.Location = New System.Drawing.Point(508, 232)
        Me.ocxTabAssist2.Name = "ocxTabAssist2"
        Me.ocxTabAssist2.Size = New System.Drawing.Size(57, 13)
        Me.ocxTabAssist2.TabIndex = 3
        Me.ocxTabAssist2.TabObject = "picTabs"
        Me.ocxTabAssist2.TabPage = CType(1, Short)
        '
        'TgrInativo
        '
        Me.TgrInativo.AutoRedraw = True
        Me.TgrInativo.Editable = True
        Me.TgrInativo.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.TgrInativo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TgrInativo.HelpContextID = 225050
        Me.TgrInativo.InsertEmptyRowOnEnter = True
        Me.TgrInativo.KeyPreview = True
        SUGridColumn4.Alignment = SUControls.SUGridAlignment.RightAligned
        SUGridColumn4.DataType = SUControls.SUGridColumnDataType.ufiNumeric
        SUGridColumn4.Editable = True
        SUGridColumn4.Field = "cdVerba"
        SUGridColumn4.Header = "Verba"
        SUGridColumn4.HeaderAlign = SUControls.SUGridAlignment.RightAligned
        SUGridColumn4.LeaveIfEmpty = True
        SUGridColumn4.LeaveIfZero = True
        SUGridColumn4.Length = 0
        SUGridColumn4.Mask = "####"
        SUGridColumn4.Required = True
        SUGridColumn4.Scrollbar = SUControls.SUGridScrollBar.ufiScrollWhenNeeded
        SUGridColumn4.ValidateWithClick = True
        SUGridColumn4.VListStyle = 0
        SUGridColumn4.Width = 12
        SUGridColumn4.ZeroIsValid = True
        SUGridColumn5.Alignment = SUControls.SUGridAlignment.LeftAligned
        SUGridColumn5.Field = "dsVerba"
        SUGridColumn5.Header = "Descrição"
        SUGridColumn5.HeaderAlign = SUControls.SUGridAlignment.LeftAligned
        SUGridColumn5.Length = 0
        SUGridColumn5.Scrollbar = SUControls.SUGridScrollBar.ufiScrollWhenNeeded
        SUGridColumn5.VListStyle = 0
        SUGridColumn5.Width = 41
        SUGridColumn5.ZeroIsValid = False
        SUGridColumn6.Alignment = SUControls.SUGridAlignment.LeftAligned
        SUGridColumn6.Editable = True
        SUGridColumn6.Header = "Valor Mensal/Integral"
        SUGridColumn6.HeaderAlign = SUControls.SUGridAlignment.LeftAligned
        SUGridColumn6.Length = 0
        SUGridColumn6.Scrollbar = SUControls.SUGridScrollBar.ufiScrollWhenNeeded
        SUGridVListItem4.Data = " "
        SUGridVListItem4.Text = ""
        SUGridVListItem5.Data = "I"
        SUGridVListItem5.Text = "Integral"
        SUGridVListItem6.Data = "M"
        SUGridVListItem6.Text = "Mensal"
        SUGridColumn6.VList.Add(SUGridVListItem4)
        SUGridColumn6.VList.Add(SUGridVListItem5)
        SUGridColumn6.VList.Add(SUGridVListItem6)
        SUGridColumn6.VListDefault = 1
        SUGridColumn6.VListStyle = 17
        SUGridColumn6.VListTranslate = True
        SUGridColumn6.VListType = SUControls.SUGridVListType.ufiListaVariavel
        SUGridColumn6.Width = 26
        SUGridColumn6.ZeroIsValid = False
        GridLayout2.Columns.Add(SUGridColumn4)
        GridLayout2.Columns.Add(SUGridColumn5)
        GridLayout2.Columns.Add(SUGridColumn6)
        Me.TgrInativo.Layouts.Add(GridLayout2)
        Me.TgrInativo.LineInsertType = SUControls.SUGridLineInsertType.ufiInsertLastEmpty
        Me.TgrInativo.Location = New System.Drawing.Point(15, 25)
        Me.TgrInativo.Name = "TgrInativo"
        Me.TgrInativo.Size = New System.Drawing.Size(533, 214)
        Me.TgrInativo.TabIndex = 2
        '
        'picTabs_TabPage2
        '
        Me.picTabs_TabPage2.BackColor = System.Drawing.SystemColors.Control
        Me.picTabs_TabPage2.Controls.Add(Me.PicPensionista)
        Me.picTabs_TabPage2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picTabs_TabPage2.Location = New System.Drawing.Point(4, 24)
        Me.picTabs_TabPage2.Name = "picTabs_TabPage2"
        Me.picTabs_TabPage2.Size = New System.Drawing.Size(586, 269)
        Me.picTabs_TabPage2.TabIndex = 2
        Me.picTabs_TabPage2.Text = "Pensionistas"
        '
        'PicPensionista
        '
        Me.PicPensionista.BackColor = System.Drawing.SystemColors.Control
        Me.PicPensionista.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbBSNone
        Me.PicPensionista.Controls.Add(Me.fraPensionista)
        Me.PicPensionista.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PicPensionista.ForeColor = System.Drawing.SystemColors.Control
        Me.PicPensionista.Location = New System.Drawing.Point(4, 4)
        Me.PicPensionista.Name = "PicPensionista"
        Me.PicPensionista.ScaleHeight = 4305.541!
        Me.PicPensionista.ScaleMode = VBLibrary.VBRUN.ScaleModeConstants.vbUser
        Me.PicPensionista.ScaleWidth = 8685.578!
        Me.PicPensionista.Size = New System.Drawing.Size(575, 269)
        Me.PicPensionista.TabIndex = 5
        Me.PicPensionista.TabStop = False
        '
        'fraPensionista
        '
        Me.fraPensionista.BackColor = System.Drawing.SystemColors.Control
        Me.fraPensionista.Controls.Add(Me.tgrPensionista)
        Me.fraPensionista.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraPensionista.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraPensionista.Location = New System.Drawing.Point(5, 5)
        Me.fraPensionista.Name = "fraPensionista"
        Me.fraPensionista.Size = New System.Drawing.Size(570, 261)
        Me.fraPensionista.TabIndex = 4
        Me.fraPensionista.TabStop = False
        Me.fraPensionista.Text = "Verbas para Benefício  Pensão"
        '
        'tgrPensionista
        '
        Me.tgrPensionista.AutoRedraw = True
        Me.tgrPensionista.Editable = True
        Me.tgrPensionista.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.tgrPensionista.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tgrPensionista.HelpContextID = 225060
        Me.tgrPensionista.InsertEmptyRowOnEnter = True
        Me.tgrPensionista.KeyPreview = True
        SUGridColumn7.Alignment = SUControls.SUGridAlignment.RightAligned
        SUGridColumn7.DataType = SUControls.SUGridColumnDataType.ufiNumeric
        SUGridColumn7.Editable = True
        SUGridColumn7.Field = "cdVerba"
        SUGridColumn7.Header = "Verba"
        SUGridColumn7.HeaderAlign = SUControls.SUGridAlignment.RightAligned
        SUGridColumn7.LeaveIfEmpty = True
        SUGridColumn7.LeaveIfZero = True
        SUGridColumn7.Length = 0
        SUGridColumn7.Mask = "####"
        SUGridColumn7.Required = True
        SUGridColumn7.Scrollbar = SUControls.SUGridScrollBar.ufiScrollWhenNeeded
        SUGridColumn7.ValidateWithClick = True
        SUGridColumn7.VListStyle = 0
        SUGridColumn7.Width = 12
        SUGridColumn7.ZeroIsValid = True
        SUGridColumn8.Alignment = SUControls.SUGridAlignment.LeftAligned
        SUGridColumn8.Field = "dsVerba"
        SUGridColumn8.Header = "Descrição"
        SUGridColumn8.HeaderAlign = SUControls.SUGridAlignment.LeftAligned
        SUGridColumn8.Length = 0
        SUGridColumn8.Scrollbar = SUControls.SUGridScrollBar.ufiScrollWhenNeeded
        SUGridColumn8.VListStyle = 0
        SUGridColumn8.Width = 40
        SUGridColumn8.ZeroIsValid = False
        SUGridColumn9.Alignment = SUControls.SUGridAlignment.LeftAligned
        SUGridColumn9.Editable = True
        SUGridColumn9.Header = "Valor Mensal/Integral"
        SUGridColumn9.HeaderAlign = SUControls.SUGridAlignment.LeftAligned
        SUGridColumn9.Length = 0
        SUGridColumn9.Scrollbar = SUControls.SUGridScrollBar.ufiScrollWhenNeeded
        SUGridVListItem7.Data = " "
        SUGridVListItem7.Text = ""
        SUGridVListItem8.Data = "I"
        SUGridVListItem8.Text = "Integral"
        SUGridVListItem9.Data = "M"
        SUGridVListItem9.Text = "Mensal"
        SUGridColumn9.VList.Add(SUGridVListItem7)
        SUGridColumn9.VList.Add(SUGridVListItem8)
        SUGridColumn9.VList.Add(SUGridVListItem9)
        SUGridColumn9.VListDefault = 1
        SUGridColumn9.VListStyle = 17
        SUGridColumn9.VListTranslate = True
        SUGridColumn9.VListType = SUControls.SUGridVListType.ufiListaVariavel
        SUGridColumn9.Width = 22
        SUGridColumn9.ZeroIsValid = False
        GridLayout3.Columns.Add(SUGridColumn7)
        GridLayout3.Columns.Add(SUGridColumn8)
        GridLayout3.Columns.Add(SUGridColumn9)
        Me.tgrPensionista.Layouts.Add(GridLayout3)
        Me.tgrPensionista.LineInsertType = SUControls.SUGridLineInsertType.ufiInsertLastEmpty
        Me.tgrPensionista.Location = New System.Drawing.Point(10, 25)
        Me.tgrPensionista.Name = "tgrPensionista"
        Me.tgrPensionista.Size = New System.Drawing.Size(533, 232)
        Me.tgrPensionista.TabIndex = 4
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SUButtonBarButton1.AccessKey = "G"
        SUButtonBarButton1.Default = True
        SUButtonBarButton1.Text = "Grava"
        SUButtonBarButton2.AccessKey = "L"
        SUButtonBarButton2.CausesValidation = False
        SUButtonBarButton2.Default = True
        SUButtonBarButton2.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton2)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(605, 39)
        Me.sbbButtonBar.TabIndex = 6
        '
        'frmAtSaVerbas
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(605, 345)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.picTabs)
        Me.HelpContextID = 225000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(51, 45)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmAtSaVerbas"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Verbas"
        CType(Me.picTabs, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picTabs.ResumeLayout(False)
        Me.picTabs_TabPage0.ResumeLayout(False)
        CType(Me.picAtivo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picAtivo.ResumeLayout(False)
        Me.fraAtivo.ResumeLayout(False)
        CType(Me.tgrAtivo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picTabs_TabPage1.ResumeLayout(False)
        CType(Me.picInativo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picInativo.ResumeLayout(False)
        Me.fraInativo.ResumeLayout(False)
        CType(Me.TgrInativo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picTabs_TabPage2.ResumeLayout(False)
        CType(Me.PicPensionista, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PicPensionista.ResumeLayout(False)
        Me.fraPensionista.ResumeLayout(False)
        CType(Me.tgrPensionista, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
