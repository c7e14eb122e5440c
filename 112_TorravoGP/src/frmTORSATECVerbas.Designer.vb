<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTORSATECVerbas
    Inherits Torravo.GP.frmBase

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

    Public WithEvents picTabs As SUControls.SUTab
    Public WithEvents picTabs_TabPage0 As System.Windows.Forms.TabPage
    Public WithEvents ocxTabAssist1 As SUControls.SUTabAssist
    Public WithEvents tgrBase As SUControls.SUGrid
    Public WithEvents picTabs_TabPage1 As System.Windows.Forms.TabPage
    Public WithEvents ocxTabAssist2 As SUControls.SUTabAssist
    Public WithEvents TgrFuncao As SUControls.SUGrid
    Public WithEvents picTabs_TabPage2 As System.Windows.Forms.TabPage
    Public WithEvents ocxTabAssist3 As SUControls.SUTabAssist
    Public WithEvents tgrOutras As SUControls.SUGrid
    Public WithEvents picTabs_TabPage3 As System.Windows.Forms.TabPage
    Public WithEvents ocxTabAssist4 As SUControls.SUTabAssist
    Public WithEvents tgrDesconto As SUControls.SUGrid
    Public WithEvents picTabs_TabPage4 As System.Windows.Forms.TabPage
    Public WithEvents ocxTabAssist5 As SUControls.SUTabAssist
    Public WithEvents tgrPrevidencia As SUControls.SUGrid
    Public WithEvents picTabs_TabPage5 As System.Windows.Forms.TabPage
    Public WithEvents tgrDiarias As SUControls.SUGrid
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SUGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem1 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem2 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem3 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn4 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem4 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem5 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridLayout2 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn5 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn6 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem6 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn7 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn8 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem7 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem8 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn9 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem9 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem10 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridLayout3 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn10 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn11 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem11 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn12 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn13 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem12 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem13 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn14 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem14 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem15 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridLayout4 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn15 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn16 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem16 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn17 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem17 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem18 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn18 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem19 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem20 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridLayout5 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn19 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn20 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem21 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn21 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem22 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem23 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn22 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem24 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem25 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridLayout6 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn23 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn24 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem26 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn25 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem27 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem28 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn26 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem29 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem30 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.picTabs = New SUControls.SUTab()
        Me.picTabs_TabPage0 = New System.Windows.Forms.TabPage()
        Me.ocxTabAssist1 = New SUControls.SUTabAssist()
        Me.tgrBase = New SUControls.SUGrid()
        Me.picTabs_TabPage1 = New System.Windows.Forms.TabPage()
        Me.ocxTabAssist2 = New SUControls.SUTabAssist()
        Me.TgrFuncao = New SUControls.SUGrid()
        Me.picTabs_TabPage2 = New System.Windows.Forms.TabPage()
        Me.ocxTabAssist3 = New SUControls.SUTabAssist()
        Me.tgrOutras = New SUControls.SUGrid()
        Me.picTabs_TabPage3 = New System.Windows.Forms.TabPage()
        Me.ocxTabAssist4 = New SUControls.SUTabAssist()
        Me.tgrDesconto = New SUControls.SUGrid()
        Me.picTabs_TabPage4 = New System.Windows.Forms.TabPage()
        Me.ocxTabAssist5 = New SUControls.SUTabAssist()
        Me.tgrPrevidencia = New SUControls.SUGrid()
        Me.picTabs_TabPage5 = New System.Windows.Forms.TabPage()
        Me.tgrDiarias = New SUControls.SUGrid()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        CType(Me.picTabs, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picTabs.SuspendLayout()
        Me.picTabs_TabPage0.SuspendLayout()
        CType(Me.tgrBase, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picTabs_TabPage1.SuspendLayout()
        CType(Me.TgrFuncao, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picTabs_TabPage2.SuspendLayout()
        CType(Me.tgrOutras, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picTabs_TabPage3.SuspendLayout()
        CType(Me.tgrDesconto, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picTabs_TabPage4.SuspendLayout()
        CType(Me.tgrPrevidencia, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picTabs_TabPage5.SuspendLayout()
        CType(Me.tgrDiarias, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'picTabs
        '
        Me.picTabs.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.picTabs.Controls.Add(Me.picTabs_TabPage0)
        Me.picTabs.Controls.Add(Me.picTabs_TabPage1)
        Me.picTabs.Controls.Add(Me.picTabs_TabPage2)
        Me.picTabs.Controls.Add(Me.picTabs_TabPage3)
        Me.picTabs.Controls.Add(Me.picTabs_TabPage4)
        Me.picTabs.Controls.Add(Me.picTabs_TabPage5)
        Me.picTabs.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picTabs.ItemSize = New System.Drawing.Size(62, 20)
        Me.picTabs.Location = New System.Drawing.Point(0, 43)
        Me.picTabs.Multiline = True
        Me.picTabs.Name = "picTabs"
        Me.picTabs.SelectedIndex = 0
        Me.picTabs.ShowToolTips = True
        Me.picTabs.Size = New System.Drawing.Size(781, 297)
        Me.picTabs.SizeMode = System.Windows.Forms.TabSizeMode.FillToRight
        Me.picTabs.Tab = CType(0, Short)
        Me.picTabs.TabCaptionAlignment = System.Drawing.StringAlignment.Center
        Me.picTabs.TabIndex = 15
        Me.picTabs.TabMaxWidth = 0!
        Me.picTabs.TabStop = False
        '
        'picTabs_TabPage0
        '
        Me.picTabs_TabPage0.BackColor = System.Drawing.SystemColors.Control
        Me.picTabs_TabPage0.Controls.Add(Me.ocxTabAssist1)
        Me.picTabs_TabPage0.Controls.Add(Me.tgrBase)
        Me.picTabs_TabPage0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picTabs_TabPage0.Location = New System.Drawing.Point(4, 24)
        Me.picTabs_TabPage0.Name = "picTabs_TabPage0"
        Me.picTabs_TabPage0.Size = New System.Drawing.Size(773, 269)
        Me.picTabs_TabPage0.TabIndex = 0
        Me.picTabs_TabPage0.Text = "Remuneração Base"
        '
        'ocxTabAssist1
        '
        Me.ocxTabAssist1.BackColor = System.Drawing.SystemColors.ControlDark
        Me.ocxTabAssist1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ocxTabAssist1.Location = New System.Drawing.Point(356, 232)
        Me.ocxTabAssist1.Name = "ocxTabAssist1"
        Me.ocxTabAssist1.Size = New System.Drawing.Size(57, 13)
        Me.ocxTabAssist1.TabIndex = 1
        Me.ocxTabAssist1.TabObject = "picTabs"
        Me.ocxTabAssist1.TabPage = CType(0, Short)
        '
        'tgrBase
        '
        Me.tgrBase.AutoRedraw = True
        Me.tgrBase.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tgrBase.Editable = True
        Me.tgrBase.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.tgrBase.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tgrBase.HelpContextID = 225050
        Me.tgrBase.KeyPreview = True
        SUGridColumn1.Alignment = SUControls.SUGridAlignment.Center
        SUGridColumn1.DataType = SUControls.SUGridColumnDataType.sgcInteger
        SUGridColumn1.Editable = True
        SUGridColumn1.Field = "cdVerba"
        SUGridColumn1.Header = "Verba"
        SUGridColumn1.HelpContextID = 510544
        SUGridColumn1.LeaveIfEmpty = True
        SUGridColumn1.LeaveIfZero = True
        SUGridColumn1.Length = 0
        SUGridColumn1.Mask = "####0"
        SUGridColumn1.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn1.VListStyle = SUControls.SUGridVListStyle.sgcVListStyleSimple
        SUGridColumn1.Width = 8
        SUGridColumn1.ZeroIsValid = False
        SUGridColumn2.Alignment = SUControls.SUGridAlignment.LeftJustify
        SUGridColumn2.Field = "dsVerba"
        SUGridColumn2.Header = "Descrição"
        SUGridColumn2.HelpContextID = 510545
        SUGridColumn2.Length = 0
        SUGridColumn2.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridVListItem1.Data = "A"
        SUGridVListItem1.Text = "A"
        SUGridColumn2.VList.Add(SUGridVListItem1)
        SUGridColumn2.VListDefault = 1
        SUGridColumn2.VListStyle = SUControls.SUGridVListStyle.sgcVListStyleSimple
        SUGridColumn2.Width = 52
        SUGridColumn2.ZeroIsValid = False
        SUGridColumn3.Editable = True
        SUGridColumn3.Header = "(+/-)"
        SUGridColumn3.HeaderAlign = SUControls.SUGridAlignment.LeftJustify
        SUGridColumn3.HelpContextID = 510546
        SUGridColumn3.Length = 1
        SUGridColumn3.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridVListItem2.Data = "A"
        SUGridVListItem2.Text = "A"
        SUGridVListItem3.Data = "O"
        SUGridVListItem3.Text = "O"
        SUGridColumn3.VList.Add(SUGridVListItem2)
        SUGridColumn3.VList.Add(SUGridVListItem3)
        SUGridColumn3.VListDefault = 1
        SUGridColumn3.VListStyle = SUControls.SUGridVListStyle.sgcVListStyleSimple
        SUGridColumn3.Width = 5
        SUGridColumn3.ZeroIsValid = False
        SUGridColumn4.Editable = True
        SUGridColumn4.Header = "Valor Mensal/Integral"
        SUGridColumn4.HelpContextID = 510547
        SUGridColumn4.Length = 0
        SUGridColumn4.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridVListItem4.Data = "A"
        SUGridVListItem4.Text = "O"
        SUGridVListItem5.Data = "O"
        SUGridVListItem5.Text = "O"
        SUGridColumn4.VList.Add(SUGridVListItem4)
        SUGridColumn4.VList.Add(SUGridVListItem5)
        SUGridColumn4.VListDefault = 1
        SUGridColumn4.VListStyle = SUControls.SUGridVListStyle.sgcVListStyleSimple
        SUGridColumn4.Width = 26
        SUGridColumn4.ZeroIsValid = False
        SUGridLayout1.Columns.Add(SUGridColumn1)
        SUGridLayout1.Columns.Add(SUGridColumn2)
        SUGridLayout1.Columns.Add(SUGridColumn3)
        SUGridLayout1.Columns.Add(SUGridColumn4)
        Me.tgrBase.Layouts.Add(SUGridLayout1)
        Me.tgrBase.LineInsertType = SUControls.SUGridLineInsertType.sglPositional
        Me.tgrBase.Location = New System.Drawing.Point(0, 0)
        Me.tgrBase.Name = "tgrBase"
        Me.tgrBase.Size = New System.Drawing.Size(773, 269)
        Me.tgrBase.TabIndex = 0
        '
        'picTabs_TabPage1
        '
        Me.picTabs_TabPage1.BackColor = System.Drawing.SystemColors.Control
        Me.picTabs_TabPage1.Controls.Add(Me.ocxTabAssist2)
        Me.picTabs_TabPage1.Controls.Add(Me.TgrFuncao)
        Me.picTabs_TabPage1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picTabs_TabPage1.Location = New System.Drawing.Point(4, 24)
        Me.picTabs_TabPage1.Name = "picTabs_TabPage1"
        Me.picTabs_TabPage1.Size = New System.Drawing.Size(773, 269)
        Me.picTabs_TabPage1.TabIndex = 1
        Me.picTabs_TabPage1.Text = "Gratificação Função"
        '
        'ocxTabAssist2
        '
        Me.ocxTabAssist2.BackColor = System.Drawing.SystemColors.ControlDark
        Me.ocxTabAssist2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ocxTabAssist2.Location = New System.Drawing.Point(164, 228)
        Me.ocxTabAssist2.Name = "ocxTabAssist2"
        Me.ocxTabAssist2.Size = New System.Drawing.Size(57, 13)
        Me.ocxTabAssist2.TabIndex = 4
        Me.ocxTabAssist2.TabObject = "picTabs"
        Me.ocxTabAssist2.TabPage = CType(1, Short)
        '
        'TgrFuncao
        '
        Me.TgrFuncao.AutoRedraw = True
        Me.TgrFuncao.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TgrFuncao.Editable = True
        Me.TgrFuncao.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.TgrFuncao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TgrFuncao.HelpContextID = 225050
        Me.TgrFuncao.KeyPreview = True
        SUGridColumn5.Alignment = SUControls.SUGridAlignment.Center
        SUGridColumn5.DataType = SUControls.SUGridColumnDataType.sgcInteger
        SUGridColumn5.Editable = True
        SUGridColumn5.Field = "cdVerba"
        SUGridColumn5.Header = "Verba"
        SUGridColumn5.HelpContextID = 510548
        SUGridColumn5.LeaveIfEmpty = True
        SUGridColumn5.LeaveIfZero = True
        SUGridColumn5.Length = 0
        SUGridColumn5.Mask = "####0"
        SUGridColumn5.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn5.VListStyle = SUControls.SUGridVListStyle.sgcVListStyleSimple
        SUGridColumn5.Width = 9
        SUGridColumn5.ZeroIsValid = False
        SUGridColumn6.Alignment = SUControls.SUGridAlignment.LeftJustify
        SUGridColumn6.Field = "dsVerba"
        SUGridColumn6.Header = "Descrição"
        SUGridColumn6.HelpContextID = 510549
        SUGridColumn6.Length = 0
        SUGridColumn6.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridVListItem6.Data = "A"
        SUGridVListItem6.Text = "A"
        SUGridColumn6.VList.Add(SUGridVListItem6)
        SUGridColumn6.VListDefault = 1
        SUGridColumn6.VListStyle = SUControls.SUGridVListStyle.sgcVListStyleSimple
        SUGridColumn6.Width = 37
        SUGridColumn6.ZeroIsValid = False
        SUGridColumn7.Editable = True
        SUGridColumn7.Header = "Tipos de Gratificação de Funções"
        SUGridColumn7.HelpContextID = 510550
        SUGridColumn7.Length = 0
        SUGridColumn7.Mask = " "
        SUGridColumn7.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn7.VListStyle = SUControls.SUGridVListStyle.sgcVListStyleSimple
        SUGridColumn7.Width = 43
        SUGridColumn7.ZeroIsValid = False
        SUGridColumn8.Editable = True
        SUGridColumn8.Header = "(+/-)"
        SUGridColumn8.HeaderAlign = SUControls.SUGridAlignment.LeftJustify
        SUGridColumn8.HelpContextID = 510551
        SUGridColumn8.Length = 1
        SUGridColumn8.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridVListItem7.Data = "A"
        SUGridVListItem7.Text = "A"
        SUGridVListItem8.Data = "O"
        SUGridVListItem8.Text = "O"
        SUGridColumn8.VList.Add(SUGridVListItem7)
        SUGridColumn8.VList.Add(SUGridVListItem8)
        SUGridColumn8.VListDefault = 1
        SUGridColumn8.VListStyle = SUControls.SUGridVListStyle.sgcVListStyleSimple
        SUGridColumn8.Width = 5
        SUGridColumn8.ZeroIsValid = False
        SUGridColumn9.Editable = True
        SUGridColumn9.Header = "Valor Mensal/Integral"
        SUGridColumn9.HelpContextID = 510552
        SUGridColumn9.Length = 0
        SUGridColumn9.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridVListItem9.Data = "A"
        SUGridVListItem9.Text = "O"
        SUGridVListItem10.Data = "O"
        SUGridVListItem10.Text = "O"
        SUGridColumn9.VList.Add(SUGridVListItem9)
        SUGridColumn9.VList.Add(SUGridVListItem10)
        SUGridColumn9.VListDefault = 1
        SUGridColumn9.VListStyle = SUControls.SUGridVListStyle.sgcVListStyleSimple
        SUGridColumn9.Width = 23
        SUGridColumn9.ZeroIsValid = False
        SUGridLayout2.Columns.Add(SUGridColumn5)
        SUGridLayout2.Columns.Add(SUGridColumn6)
        SUGridLayout2.Columns.Add(SUGridColumn7)
        SUGridLayout2.Columns.Add(SUGridColumn8)
        SUGridLayout2.Columns.Add(SUGridColumn9)
        Me.TgrFuncao.Layouts.Add(SUGridLayout2)
        Me.TgrFuncao.LineInsertType = SUControls.SUGridLineInsertType.sglPositional
        Me.TgrFuncao.Location = New System.Drawing.Point(0, 0)
        Me.TgrFuncao.Name = "TgrFuncao"
        Me.TgrFuncao.Size = New System.Drawing.Size(773, 269)
        Me.TgrFuncao.TabIndex = 3
        '
        'picTabs_TabPage2
        '
        Me.picTabs_TabPage2.BackColor = System.Drawing.SystemColors.Control
        Me.picTabs_TabPage2.Controls.Add(Me.ocxTabAssist3)
        Me.picTabs_TabPage2.Controls.Add(Me.tgrOutras)
        Me.picTabs_TabPage2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picTabs_TabPage2.Location = New System.Drawing.Point(4, 24)
        Me.picTabs_TabPage2.Name = "picTabs_TabPage2"
        Me.picTabs_TabPage2.Size = New System.Drawing.Size(773, 269)
        Me.picTabs_TabPage2.TabIndex = 2
        Me.picTabs_TabPage2.Text = "Outras Remunerações"
        '
        'ocxTabAssist3
        '
        Me.ocxTabAssist3.BackColor = System.Drawing.SystemColors.ControlDark
        Me.ocxTabAssist3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ocxTabAssist3.Location = New System.Drawing.Point(144, 224)
        Me.ocxTabAssist3.Name = "ocxTabAssist3"
        Me.ocxTabAssist3.Size = New System.Drawing.Size(57, 13)
        Me.ocxTabAssist3.TabIndex = 6
        Me.ocxTabAssist3.TabObject = "picTabs"
        Me.ocxTabAssist3.TabPage = CType(2, Short)
        '
        'tgrOutras
        '
        Me.tgrOutras.AutoRedraw = True
        Me.tgrOutras.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tgrOutras.Editable = True
        Me.tgrOutras.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.tgrOutras.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tgrOutras.HelpContextID = 225050
        Me.tgrOutras.KeyPreview = True
        SUGridColumn10.Alignment = SUControls.SUGridAlignment.Center
        SUGridColumn10.DataType = SUControls.SUGridColumnDataType.sgcInteger
        SUGridColumn10.Editable = True
        SUGridColumn10.Field = "cdVerba"
        SUGridColumn10.Header = "Verba"
        SUGridColumn10.HelpContextID = 510553
        SUGridColumn10.LeaveIfEmpty = True
        SUGridColumn10.LeaveIfZero = True
        SUGridColumn10.Length = 0
        SUGridColumn10.Mask = "####"
        SUGridColumn10.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn10.VListStyle = SUControls.SUGridVListStyle.sgcVListStyleSimple
        SUGridColumn10.Width = 9
        SUGridColumn10.ZeroIsValid = False
        SUGridColumn11.Alignment = SUControls.SUGridAlignment.LeftJustify
        SUGridColumn11.Field = "dsVerba"
        SUGridColumn11.Header = "Descrição"
        SUGridColumn11.HelpContextID = 510554
        SUGridColumn11.Length = 0
        SUGridColumn11.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridVListItem11.Data = "A"
        SUGridVListItem11.Text = "A"
        SUGridColumn11.VList.Add(SUGridVListItem11)
        SUGridColumn11.VListDefault = 1
        SUGridColumn11.VListStyle = SUControls.SUGridVListStyle.sgcVListStyleSimple
        SUGridColumn11.Width = 40
        SUGridColumn11.ZeroIsValid = False
        SUGridColumn12.Editable = True
        SUGridColumn12.Header = "Tipo de Outras Remunerações"
        SUGridColumn12.HelpContextID = 510650
        SUGridColumn12.Length = 0
        SUGridColumn12.Mask = " "
        SUGridColumn12.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn12.VListStyle = SUControls.SUGridVListStyle.sgcVListStyleSimple
        SUGridColumn12.Width = 43
        SUGridColumn12.ZeroIsValid = False
        SUGridColumn13.Editable = True
        SUGridColumn13.Header = "(+/-)"
        SUGridColumn13.HeaderAlign = SUControls.SUGridAlignment.LeftJustify
        SUGridColumn13.HelpContextID = 510651
        SUGridColumn13.Length = 1
        SUGridColumn13.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridVListItem12.Data = "A"
        SUGridVListItem12.Text = "A"
        SUGridVListItem13.Data = "O"
        SUGridVListItem13.Text = "O"
        SUGridColumn13.VList.Add(SUGridVListItem12)
        SUGridColumn13.VList.Add(SUGridVListItem13)
        SUGridColumn13.VListDefault = 1
        SUGridColumn13.VListStyle = SUControls.SUGridVListStyle.sgcVListStyleSimple
        SUGridColumn13.Width = 5
        SUGridColumn13.ZeroIsValid = False
        SUGridColumn14.Editable = True
        SUGridColumn14.Header = "Valor Mensal/Integral"
        SUGridColumn14.HelpContextID = 510652
        SUGridColumn14.Length = 0
        SUGridColumn14.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridVListItem14.Data = "A"
        SUGridVListItem14.Text = "O"
        SUGridVListItem15.Data = "O"
        SUGridVListItem15.Text = "O"
        SUGridColumn14.VList.Add(SUGridVListItem14)
        SUGridColumn14.VList.Add(SUGridVListItem15)
        SUGridColumn14.VListDefault = 1
        SUGridColumn14.VListStyle = SUControls.SUGridVListStyle.sgcVListStyleSimple
        SUGridColumn14.Width = 23
        SUGridColumn14.ZeroIsValid = False
        SUGridLayout3.Columns.Add(SUGridColumn10)
        SUGridLayout3.Columns.Add(SUGridColumn11)
        SUGridLayout3.Columns.Add(SUGridColumn12)
        SUGridLayout3.Columns.Add(SUGridColumn13)
        SUGridLayout3.Columns.Add(SUGridColumn14)
        Me.tgrOutras.Layouts.Add(SUGridLayout3)
        Me.tgrOutras.LineInsertType = SUControls.SUGridLineInsertType.sglPositional
        Me.tgrOutras.Location = New System.Drawing.Point(0, 0)
        Me.tgrOutras.Name = "tgrOutras"
        Me.tgrOutras.Size = New System.Drawing.Size(773, 269)
        Me.tgrOutras.TabIndex = 5
        '
        'picTabs_TabPage3
        '
        Me.picTabs_TabPage3.BackColor = System.Drawing.SystemColors.Control
        Me.picTabs_TabPage3.Controls.Add(Me.ocxTabAssist4)
        Me.picTabs_TabPage3.Controls.Add(Me.tgrDesconto)
        Me.picTabs_TabPage3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picTabs_TabPage3.Location = New System.Drawing.Point(4, 24)
        Me.picTabs_TabPage3.Name = "picTabs_TabPage3"
        Me.picTabs_TabPage3.Size = New System.Drawing.Size(773, 269)
        Me.picTabs_TabPage3.TabIndex = 3
        Me.picTabs_TabPage3.Text = "Total de Descontos"
        '
        'ocxTabAssist4
        '
        Me.ocxTabAssist4.BackColor = System.Drawing.SystemColors.ControlDark
        Me.ocxTabAssist4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ocxTabAssist4.Location = New System.Drawing.Point(132, 228)
        Me.ocxTabAssist4.Name = "ocxTabAssist4"
        Me.ocxTabAssist4.Size = New System.Drawing.Size(57, 13)
        Me.ocxTabAssist4.TabIndex = 8
        Me.ocxTabAssist4.TabObject = "picTabs"
        Me.ocxTabAssist4.TabPage = CType(3, Short)
        '
        'tgrDesconto
        '
        Me.tgrDesconto.AutoRedraw = True
        Me.tgrDesconto.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tgrDesconto.Editable = True
        Me.tgrDesconto.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.tgrDesconto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tgrDesconto.HelpContextID = 225050
        Me.tgrDesconto.KeyPreview = True
        SUGridColumn15.Alignment = SUControls.SUGridAlignment.Center
        SUGridColumn15.DataType = SUControls.SUGridColumnDataType.sgcInteger
        SUGridColumn15.Editable = True
        SUGridColumn15.Field = "cdVerba"
        SUGridColumn15.Header = "Verba"
        SUGridColumn15.HelpContextID = 510653
        SUGridColumn15.LeaveIfEmpty = True
        SUGridColumn15.LeaveIfZero = True
        SUGridColumn15.Length = 0
        SUGridColumn15.Mask = "####0"
        SUGridColumn15.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn15.VListStyle = SUControls.SUGridVListStyle.sgcVListStyleSimple
        SUGridColumn15.Width = 12
        SUGridColumn15.ZeroIsValid = False
        SUGridColumn16.Alignment = SUControls.SUGridAlignment.LeftJustify
        SUGridColumn16.Field = "dsVerba"
        SUGridColumn16.Header = "Descrição"
        SUGridColumn16.HelpContextID = 510654
        SUGridColumn16.Length = 0
        SUGridColumn16.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridVListItem16.Data = "A"
        SUGridVListItem16.Text = "A"
        SUGridColumn16.VList.Add(SUGridVListItem16)
        SUGridColumn16.VListDefault = 1
        SUGridColumn16.VListStyle = SUControls.SUGridVListStyle.sgcVListStyleSimple
        SUGridColumn16.Width = 52
        SUGridColumn16.ZeroIsValid = False
        SUGridColumn17.Editable = True
        SUGridColumn17.Header = "(+/-)"
        SUGridColumn17.HeaderAlign = SUControls.SUGridAlignment.LeftJustify
        SUGridColumn17.HelpContextID = 510654
        SUGridColumn17.Length = 1
        SUGridColumn17.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridVListItem17.Data = "A"
        SUGridVListItem17.Text = "A"
        SUGridVListItem18.Data = "O"
        SUGridVListItem18.Text = "O"
        SUGridColumn17.VList.Add(SUGridVListItem17)
        SUGridColumn17.VList.Add(SUGridVListItem18)
        SUGridColumn17.VListDefault = 1
        SUGridColumn17.VListStyle = SUControls.SUGridVListStyle.sgcVListStyleSimple
        SUGridColumn17.Width = 5
        SUGridColumn17.ZeroIsValid = False
        SUGridColumn18.Editable = True
        SUGridColumn18.Header = "Valor Mensal/Integral"
        SUGridColumn18.HelpContextID = 510655
        SUGridColumn18.Length = 0
        SUGridColumn18.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridVListItem19.Data = "A"
        SUGridVListItem19.Text = "O"
        SUGridVListItem20.Data = "O"
        SUGridVListItem20.Text = "O"
        SUGridColumn18.VList.Add(SUGridVListItem19)
        SUGridColumn18.VList.Add(SUGridVListItem20)
        SUGridColumn18.VListDefault = 1
        SUGridColumn18.VListStyle = SUControls.SUGridVListStyle.sgcVListStyleSimple
        SUGridColumn18.Width = 26
        SUGridColumn18.ZeroIsValid = False
        SUGridLayout4.Columns.Add(SUGridColumn15)
        SUGridLayout4.Columns.Add(SUGridColumn16)
        SUGridLayout4.Columns.Add(SUGridColumn17)
        SUGridLayout4.Columns.Add(SUGridColumn18)
        Me.tgrDesconto.Layouts.Add(SUGridLayout4)
        Me.tgrDesconto.LineInsertType = SUControls.SUGridLineInsertType.sglPositional
        Me.tgrDesconto.Location = New System.Drawing.Point(0, 0)
        Me.tgrDesconto.Name = "tgrDesconto"
        Me.tgrDesconto.Size = New System.Drawing.Size(773, 269)
        Me.tgrDesconto.TabIndex = 7
        '
        'picTabs_TabPage4
        '
        Me.picTabs_TabPage4.BackColor = System.Drawing.SystemColors.Control
        Me.picTabs_TabPage4.Controls.Add(Me.ocxTabAssist5)
        Me.picTabs_TabPage4.Controls.Add(Me.tgrPrevidencia)
        Me.picTabs_TabPage4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picTabs_TabPage4.Location = New System.Drawing.Point(4, 24)
        Me.picTabs_TabPage4.Name = "picTabs_TabPage4"
        Me.picTabs_TabPage4.Size = New System.Drawing.Size(773, 269)
        Me.picTabs_TabPage4.TabIndex = 4
        Me.picTabs_TabPage4.Text = "Cont. Previdenciária"
        '
        'ocxTabAssist5
        '
        Me.ocxTabAssist5.BackColor = System.Drawing.SystemColors.ControlDark
        Me.ocxTabAssist5.Enabled = False
        Me.ocxTabAssist5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ocxTabAssist5.Location = New System.Drawing.Point(244, 228)
        Me.ocxTabAssist5.Name = "ocxTabAssist5"
        Me.ocxTabAssist5.Size = New System.Drawing.Size(57, 13)
        Me.ocxTabAssist5.TabIndex = 10
        Me.ocxTabAssist5.TabObject = "picTabs"
        Me.ocxTabAssist5.TabPage = CType(4, Short)
        '
        'tgrPrevidencia
        '
        Me.tgrPrevidencia.AutoRedraw = True
        Me.tgrPrevidencia.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tgrPrevidencia.Editable = True
        Me.tgrPrevidencia.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.tgrPrevidencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tgrPrevidencia.HelpContextID = 225050
        Me.tgrPrevidencia.KeyPreview = True
        SUGridColumn19.Alignment = SUControls.SUGridAlignment.Center
        SUGridColumn19.DataType = SUControls.SUGridColumnDataType.sgcInteger
        SUGridColumn19.Editable = True
        SUGridColumn19.Field = "cdVerba"
        SUGridColumn19.Header = "Verba"
        SUGridColumn19.HelpContextID = 510657
        SUGridColumn19.LeaveIfEmpty = True
        SUGridColumn19.LeaveIfZero = True
        SUGridColumn19.Length = 0
        SUGridColumn19.Mask = "####"
        SUGridColumn19.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn19.VListStyle = SUControls.SUGridVListStyle.sgcVListStyleSimple
        SUGridColumn19.Width = 12
        SUGridColumn19.ZeroIsValid = False
        SUGridColumn20.Alignment = SUControls.SUGridAlignment.LeftJustify
        SUGridColumn20.Field = "dsVerba"
        SUGridColumn20.Header = "Descrição"
        SUGridColumn20.HelpContextID = 510658
        SUGridColumn20.Length = 0
        SUGridColumn20.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridVListItem21.Data = "A"
        SUGridVListItem21.Text = "A"
        SUGridColumn20.VList.Add(SUGridVListItem21)
        SUGridColumn20.VListDefault = 1
        SUGridColumn20.VListStyle = SUControls.SUGridVListStyle.sgcVListStyleSimple
        SUGridColumn20.Width = 52
        SUGridColumn20.ZeroIsValid = False
        SUGridColumn21.Editable = True
        SUGridColumn21.Header = "(+/-)"
        SUGridColumn21.HeaderAlign = SUControls.SUGridAlignment.LeftJustify
        SUGridColumn21.HelpContextID = 510659
        SUGridColumn21.Length = 1
        SUGridColumn21.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridVListItem22.Data = "A"
        SUGridVListItem22.Text = "A"
        SUGridVListItem23.Data = "O"
        SUGridVListItem23.Text = "O"
        SUGridColumn21.VList.Add(SUGridVListItem22)
        SUGridColumn21.VList.Add(SUGridVListItem23)
        SUGridColumn21.VListDefault = 1
        SUGridColumn21.VListStyle = SUControls.SUGridVListStyle.sgcVListStyleSimple
        SUGridColumn21.Width = 5
        SUGridColumn21.ZeroIsValid = False
        SUGridColumn22.Editable = True
        SUGridColumn22.Header = "Valor Mensal/Integral"
        SUGridColumn22.HelpContextID = 510660
        SUGridColumn22.Length = 0
        SUGridColumn22.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridVListItem24.Data = "A"
        SUGridVListItem24.Text = "O"
        SUGridVListItem25.Data = "O"
        SUGridVListItem25.Text = "O"
        SUGridColumn22.VList.Add(SUGridVListItem24)
        SUGridColumn22.VList.Add(SUGridVListItem25)
        SUGridColumn22.VListDefault = 1
        SUGridColumn22.VListStyle = SUControls.SUGridVListStyle.sgcVListStyleSimple
        SUGridColumn22.Width = 26
        SUGridColumn22.ZeroIsValid = False
        SUGridLayout5.Columns.Add(SUGridColumn19)
        SUGridLayout5.Columns.Add(SUGridColumn20)
        SUGridLayout5.Columns.Add(SUGridColumn21)
        SUGridLayout5.Columns.Add(SUGridColumn22)
        Me.tgrPrevidencia.Layouts.Add(SUGridLayout5)
        Me.tgrPrevidencia.LineInsertType = SUControls.SUGridLineInsertType.sglPositional
        Me.tgrPrevidencia.Location = New System.Drawing.Point(0, 0)
        Me.tgrPrevidencia.Name = "tgrPrevidencia"
        Me.tgrPrevidencia.Size = New System.Drawing.Size(773, 269)
        Me.tgrPrevidencia.TabIndex = 9
        '
        'picTabs_TabPage5
        '
        Me.picTabs_TabPage5.BackColor = System.Drawing.SystemColors.Control
        Me.picTabs_TabPage5.Controls.Add(Me.tgrDiarias)
        Me.picTabs_TabPage5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picTabs_TabPage5.Location = New System.Drawing.Point(4, 24)
        Me.picTabs_TabPage5.Name = "picTabs_TabPage5"
        Me.picTabs_TabPage5.Size = New System.Drawing.Size(773, 269)
        Me.picTabs_TabPage5.TabIndex = 5
        Me.picTabs_TabPage5.Text = "PicDiarias"
        '
        'tgrDiarias
        '
        Me.tgrDiarias.AutoRedraw = True
        Me.tgrDiarias.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tgrDiarias.Editable = True
        Me.tgrDiarias.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.tgrDiarias.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tgrDiarias.HelpContextID = 225050
        Me.tgrDiarias.KeyPreview = True
        SUGridColumn23.Alignment = SUControls.SUGridAlignment.Center
        SUGridColumn23.DataType = SUControls.SUGridColumnDataType.sgcInteger
        SUGridColumn23.Editable = True
        SUGridColumn23.Field = "cdVerba"
        SUGridColumn23.Header = "Verba"
        SUGridColumn23.HelpContextID = 510661
        SUGridColumn23.LeaveIfEmpty = True
        SUGridColumn23.LeaveIfZero = True
        SUGridColumn23.Length = 0
        SUGridColumn23.Mask = "####0"
        SUGridColumn23.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn23.VListStyle = SUControls.SUGridVListStyle.sgcVListStyleSimple
        SUGridColumn23.Width = 12
        SUGridColumn23.ZeroIsValid = False
        SUGridColumn24.Alignment = SUControls.SUGridAlignment.LeftJustify
        SUGridColumn24.Field = "dsVerba"
        SUGridColumn24.Header = "Descrição"
        SUGridColumn24.HelpContextID = 510662
        SUGridColumn24.Length = 0
        SUGridColumn24.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridVListItem26.Data = "A"
        SUGridVListItem26.Text = "A"
        SUGridColumn24.VList.Add(SUGridVListItem26)
        SUGridColumn24.VListDefault = 1
        SUGridColumn24.VListStyle = SUControls.SUGridVListStyle.sgcVListStyleSimple
        SUGridColumn24.Width = 52
        SUGridColumn24.ZeroIsValid = False
        SUGridColumn25.Editable = True
        SUGridColumn25.Header = "(+/-)"
        SUGridColumn25.HeaderAlign = SUControls.SUGridAlignment.LeftJustify
        SUGridColumn25.HelpContextID = 510663
        SUGridColumn25.Length = 1
        SUGridColumn25.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridVListItem27.Data = "A"
        SUGridVListItem27.Text = "A"
        SUGridVListItem28.Data = "O"
        SUGridVListItem28.Text = "O"
        SUGridColumn25.VList.Add(SUGridVListItem27)
        SUGridColumn25.VList.Add(SUGridVListItem28)
        SUGridColumn25.VListDefault = 1
        SUGridColumn25.VListStyle = SUControls.SUGridVListStyle.sgcVListStyleSimple
        SUGridColumn25.Width = 5
        SUGridColumn25.ZeroIsValid = False
        SUGridColumn26.Editable = True
        SUGridColumn26.Header = "Valor Mensal/Integral"
        SUGridColumn26.HelpContextID = 510664
        SUGridColumn26.Length = 0
        SUGridColumn26.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridVListItem29.Data = "A"
        SUGridVListItem29.Text = "O"
        SUGridVListItem30.Data = "O"
        SUGridVListItem30.Text = "O"
        SUGridColumn26.VList.Add(SUGridVListItem29)
        SUGridColumn26.VList.Add(SUGridVListItem30)
        SUGridColumn26.VListDefault = 1
        SUGridColumn26.VListStyle = SUControls.SUGridVListStyle.sgcVListStyleSimple
        SUGridColumn26.Width = 26
        SUGridColumn26.ZeroIsValid = False
        SUGridLayout6.Columns.Add(SUGridColumn23)
        SUGridLayout6.Columns.Add(SUGridColumn24)
        SUGridLayout6.Columns.Add(SUGridColumn25)
        SUGridLayout6.Columns.Add(SUGridColumn26)
        Me.tgrDiarias.Layouts.Add(SUGridLayout6)
        Me.tgrDiarias.LineInsertType = SUControls.SUGridLineInsertType.sglPositional
        Me.tgrDiarias.Location = New System.Drawing.Point(0, 0)
        Me.tgrDiarias.Name = "tgrDiarias"
        Me.tgrDiarias.Size = New System.Drawing.Size(773, 269)
        Me.tgrDiarias.TabIndex = 11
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
        Me.sbbButtonBar.Size = New System.Drawing.Size(782, 39)
        Me.sbbButtonBar.TabIndex = 12
        '
        'frmTORSATECVerbas
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(782, 343)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.picTabs)
        Me.HelpContextID = 510000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(173, 246)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmTORSATECVerbas"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Instalação de Verbas"
        CType(Me.picTabs, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picTabs.ResumeLayout(False)
        Me.picTabs_TabPage0.ResumeLayout(False)
        CType(Me.tgrBase, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picTabs_TabPage1.ResumeLayout(False)
        CType(Me.TgrFuncao, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picTabs_TabPage2.ResumeLayout(False)
        CType(Me.tgrOutras, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picTabs_TabPage3.ResumeLayout(False)
        CType(Me.tgrDesconto, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picTabs_TabPage4.ResumeLayout(False)
        CType(Me.tgrPrevidencia, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picTabs_TabPage5.ResumeLayout(False)
        CType(Me.tgrDiarias, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
