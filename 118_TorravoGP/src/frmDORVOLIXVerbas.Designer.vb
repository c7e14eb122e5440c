<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDORVOLIXVerbas
    Inherits frmBase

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
        Me.components = New System.ComponentModel.Container()
        Dim GridLayout6 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim GridColumn13 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim GridVListItem19 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim GridVListItem20 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim GridVListItem21 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim GridColumn14 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim GridVListItem22 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim GridVListItem23 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim GridColumn15 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim GridVListItem24 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim GridVListItem25 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim GridVListItem26 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim GridLayout7 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim GridColumn16 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim GridLayout8 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim GridColumn17 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim GridLayout9 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim GridColumn18 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.ocxTab = New SUControls.SUTab()
        Me.ocxTab_TabPage0 = New System.Windows.Forms.TabPage()
        Me.tgrBase = New SUControls.SUGrid()
        Me.ocxTabAssist1 = New SUControls.SUTabAssist()
        Me.ocxTab_TabPage1 = New System.Windows.Forms.TabPage()
        Me.trgEncargos = New SUControls.SUGrid()
        Me.ocxTabAssist2 = New SUControls.SUTabAssist()
        Me.ocxTab_TabPage2 = New System.Windows.Forms.TabPage()
        Me.trgAposentadoria = New SUControls.SUGrid()
        Me.ocxTabAssist3 = New SUControls.SUTabAssist()
        Me.ocxTab_TabPage3 = New System.Windows.Forms.TabPage()
        Me.trgPensaoAposentadoria = New SUControls.SUGrid()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        CType(Me.ocxTab, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ocxTab.SuspendLayout()
        Me.ocxTab_TabPage0.SuspendLayout()
        CType(Me.tgrBase, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ocxTab_TabPage1.SuspendLayout()
        CType(Me.trgEncargos, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ocxTab_TabPage2.SuspendLayout()
        CType(Me.trgAposentadoria, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ocxTab_TabPage3.SuspendLayout()
        CType(Me.trgPensaoAposentadoria, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ocxTab
        '
        Me.ocxTab.Controls.Add(Me.ocxTab_TabPage0)
        Me.ocxTab.Controls.Add(Me.ocxTab_TabPage1)
        Me.ocxTab.Controls.Add(Me.ocxTab_TabPage2)
        Me.ocxTab.Controls.Add(Me.ocxTab_TabPage3)
        Me.ocxTab.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ocxTab.ItemSize = New System.Drawing.Size(62, 0)
        Me.ocxTab.Location = New System.Drawing.Point(16, 47)
        Me.ocxTab.Multiline = True
        Me.ocxTab.Name = "ocxTab"
        Me.ocxTab.SelectedIndex = 0
        Me.ocxTab.ShowToolTips = True
        Me.ocxTab.Size = New System.Drawing.Size(644, 302)
        Me.ocxTab.SizeMode = System.Windows.Forms.TabSizeMode.FillToRight
        Me.ocxTab.Tab = CType(3, Short)
        Me.ocxTab.TabCaptionAlignment = System.Drawing.StringAlignment.Center
        Me.ocxTab.TabIndex = 8
        Me.ocxTab.TabMaxWidth = 0!
        '
        'ocxTab_TabPage0
        '
        Me.ocxTab_TabPage0.BackColor = System.Drawing.SystemColors.Control
        Me.ocxTab_TabPage0.Controls.Add(Me.tgrBase)
        Me.ocxTab_TabPage0.Controls.Add(Me.ocxTabAssist1)
        Me.ocxTab_TabPage0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ocxTab_TabPage0.Location = New System.Drawing.Point(4, 22)
        Me.ocxTab_TabPage0.Name = "ocxTab_TabPage0"
        Me.ocxTab_TabPage0.Size = New System.Drawing.Size(636, 276)
        Me.ocxTab_TabPage0.TabIndex = 0
        Me.ocxTab_TabPage0.Text = "Salário de Contribuição"
        '
        'tgrBase
        '
        Me.tgrBase.AutoRedraw = True
        Me.tgrBase.Editable = True
        Me.tgrBase.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.tgrBase.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tgrBase.HelpContextID = 225050
        Me.tgrBase.KeyPreview = True
        GridColumn13.Alignment = SUControls.SUGridAlignment.Center
        GridColumn13.DataType = SUControls.SUGridColumnDataType.Char
        GridColumn13.Editable = True
        GridColumn13.Field = "cdVerba"
        GridColumn13.Header = "Verba"
        GridColumn13.HelpContextID = 538010
        GridColumn13.LeaveIfEmpty = True
        GridColumn13.LeaveIfZero = True
        GridColumn13.Length = 0
        GridColumn13.Mask = "####"
        GridColumn13.Required = True
        GridColumn13.Scrollbar = SUControls.SUGridScrollBar.None
        GridVListItem19.Data = "N"
        GridVListItem19.Text = "A"
        GridVListItem20.Data = "O"
        GridVListItem20.Text = "O"
        GridVListItem21.Data = "S"
        GridVListItem21.Text = "S"
        GridColumn13.VList.Add(GridVListItem19)
        GridColumn13.VList.Add(GridVListItem20)
        GridColumn13.VList.Add(GridVListItem21)
        GridColumn13.VListDefault = 1
        GridColumn13.VListStyle = 0
        GridColumn13.Width = 9
        GridColumn13.ZeroIsValid = False
        GridColumn14.Alignment = SUControls.SUGridAlignment.Left
        GridColumn14.Field = "dsVerba"
        GridColumn14.Header = "Descrição"
        GridColumn14.LeaveIfEmpty = True
        GridColumn14.LeaveIfZero = True
        GridColumn14.Length = 0
        GridColumn14.Scrollbar = SUControls.SUGridScrollBar.None
        GridVListItem22.Data = "A"
        GridVListItem22.Text = "A"
        GridVListItem23.Data = "S"
        GridVListItem23.Text = "S"
        GridColumn14.VList.Add(GridVListItem22)
        GridColumn14.VList.Add(GridVListItem23)
        GridColumn14.VListDefault = 1
        GridColumn14.VListStyle = 0
        GridColumn14.Width = 52
        GridColumn14.ZeroIsValid = False
        GridColumn15.Alignment = SUControls.SUGridAlignment.Left
        GridColumn15.Editable = True
        GridColumn15.Header = "Salário de Contribuição"
        GridColumn15.HelpContextID = 538020
        GridColumn15.Length = 1
        GridColumn15.Mask = " "
        GridColumn15.Scrollbar = SUControls.SUGridScrollBar.None
        GridVListItem24.Data = " "
        GridVListItem24.Text = " "
        GridVListItem25.Data = "S"
        GridVListItem25.Text = "Sim"
        GridVListItem26.Data = "N"
        GridVListItem26.Text = "Não"
        GridColumn15.VList.Add(GridVListItem24)
        GridColumn15.VList.Add(GridVListItem25)
        GridColumn15.VList.Add(GridVListItem26)
        GridColumn15.VListStyle = 17
        GridColumn15.VListTranslate = True
        GridColumn15.VListType = SUControls.SUGridVListType.fgvtData
        GridColumn15.Width = 23
        GridColumn15.ZeroIsValid = False
        GridLayout6.Columns.Add(GridColumn13)
        GridLayout6.Columns.Add(GridColumn14)
        GridLayout6.Columns.Add(GridColumn15)
        Me.tgrBase.Layouts.Add(GridLayout6)
        Me.tgrBase.LineInsertType = SUControls.SUGridLineInsertType.NewLine
        Me.tgrBase.Location = New System.Drawing.Point(18, 15)
        Me.tgrBase.Name = "tgrBase"
        Me.tgrBase.RemoveEmptyRowOnExit = True
        Me.tgrBase.Size = New System.Drawing.Size(605, 250)
        Me.tgrBase.TabIndex = 0
        '
        'ocxTabAssist1
        '
        Me.ocxTabAssist1.BackColor = System.Drawing.SystemColors.ControlDark
        Me.ocxTabAssist1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ocxTabAssist1.Location = New System.Drawing.Point(587, 274)
        Me.ocxTabAssist1.Name = "ocxTabAssist1"
        Me.ocxTabAssist1.Size = New System.Drawing.Size(55, 13)
        Me.ocxTabAssist1.TabIndex = 1
        Me.ocxTabAssist1.TabObject = "ocxTab"
        Me.ocxTabAssist1.TabPage = CType(0, Short)
        '
        'ocxTab_TabPage1
        '
        Me.ocxTab_TabPage1.BackColor = System.Drawing.SystemColors.Control
        Me.ocxTab_TabPage1.Controls.Add(Me.trgEncargos)
        Me.ocxTab_TabPage1.Controls.Add(Me.ocxTabAssist2)
        Me.ocxTab_TabPage1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ocxTab_TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.ocxTab_TabPage1.Name = "ocxTab_TabPage1"
        Me.ocxTab_TabPage1.Size = New System.Drawing.Size(636, 276)
        Me.ocxTab_TabPage1.TabIndex = 1
        Me.ocxTab_TabPage1.Text = "Encargos"
        '
        'trgEncargos
        '
        Me.trgEncargos.AutoRedraw = True
        Me.trgEncargos.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgEncargos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgEncargos.KeyPreview = True
        GridColumn16.Editable = True
        GridColumn16.Mask = "&&&&&"
        GridColumn16.Scrollbar = SUControls.SUGridScrollBar.None
        GridColumn16.VListStyle = 0
        GridColumn16.ZeroIsValid = False
        GridLayout7.Columns.Add(GridColumn16)
        Me.trgEncargos.Layouts.Add(GridLayout7)
        Me.trgEncargos.Location = New System.Drawing.Point(18, 14)
        Me.trgEncargos.MarqueeStyle = SUControls.SUGridMarqueeStyle.Disabled
        Me.trgEncargos.Name = "trgEncargos"
        Me.trgEncargos.Size = New System.Drawing.Size(563, 250)
        Me.trgEncargos.TabIndex = 2
        Me.trgEncargos.UserLayout = False
        '
        'ocxTabAssist2
        '
        Me.ocxTabAssist2.BackColor = System.Drawing.SystemColors.ControlDark
        Me.ocxTabAssist2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ocxTabAssist2.Location = New System.Drawing.Point(566, 276)
        Me.ocxTabAssist2.Name = "ocxTabAssist2"
        Me.ocxTabAssist2.Size = New System.Drawing.Size(55, 13)
        Me.ocxTabAssist2.TabIndex = 3
        Me.ocxTabAssist2.TabObject = "ocxTab"
        Me.ocxTabAssist2.TabPage = CType(1, Short)
        '
        'ocxTab_TabPage2
        '
        Me.ocxTab_TabPage2.BackColor = System.Drawing.SystemColors.Control
        Me.ocxTab_TabPage2.Controls.Add(Me.trgAposentadoria)
        Me.ocxTab_TabPage2.Controls.Add(Me.ocxTabAssist3)
        Me.ocxTab_TabPage2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ocxTab_TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.ocxTab_TabPage2.Name = "ocxTab_TabPage2"
        Me.ocxTab_TabPage2.Size = New System.Drawing.Size(636, 276)
        Me.ocxTab_TabPage2.TabIndex = 2
        Me.ocxTab_TabPage2.Text = "Complemento de Aposentadoria"
        '
        'trgAposentadoria
        '
        Me.trgAposentadoria.AutoRedraw = True
        Me.trgAposentadoria.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgAposentadoria.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgAposentadoria.KeyPreview = True
        GridColumn17.Editable = True
        GridColumn17.Mask = "&&&&&"
        GridColumn17.Scrollbar = SUControls.SUGridScrollBar.None
        GridColumn17.VListStyle = 0
        GridColumn17.ZeroIsValid = False
        GridLayout8.Columns.Add(GridColumn17)
        Me.trgAposentadoria.Layouts.Add(GridLayout8)
        Me.trgAposentadoria.Location = New System.Drawing.Point(18, 14)
        Me.trgAposentadoria.MarqueeStyle = SUControls.SUGridMarqueeStyle.Disabled
        Me.trgAposentadoria.Name = "trgAposentadoria"
        Me.trgAposentadoria.Size = New System.Drawing.Size(563, 250)
        Me.trgAposentadoria.TabIndex = 4
        Me.trgAposentadoria.UserLayout = False
        '
        'ocxTabAssist3
        '
        Me.ocxTabAssist3.BackColor = System.Drawing.SystemColors.ControlDark
        Me.ocxTabAssist3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ocxTabAssist3.Location = New System.Drawing.Point(559, 271)
        Me.ocxTabAssist3.Name = "ocxTabAssist3"
        Me.ocxTabAssist3.Size = New System.Drawing.Size(55, 13)
        Me.ocxTabAssist3.TabIndex = 5
        Me.ocxTabAssist3.TabObject = "ocxTab"
        Me.ocxTabAssist3.TabPage = CType(2, Short)
        '
        'ocxTab_TabPage3
        '
        Me.ocxTab_TabPage3.BackColor = System.Drawing.SystemColors.Control
        Me.ocxTab_TabPage3.Controls.Add(Me.trgPensaoAposentadoria)
        Me.ocxTab_TabPage3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ocxTab_TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.ocxTab_TabPage3.Name = "ocxTab_TabPage3"
        Me.ocxTab_TabPage3.Size = New System.Drawing.Size(636, 276)
        Me.ocxTab_TabPage3.TabIndex = 3
        Me.ocxTab_TabPage3.Text = "Complemento de Pensão de Aposentadoria"
        '
        'trgPensaoAposentadoria
        '
        Me.trgPensaoAposentadoria.AutoRedraw = True
        Me.trgPensaoAposentadoria.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgPensaoAposentadoria.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgPensaoAposentadoria.KeyPreview = True
        GridColumn18.Editable = True
        GridColumn18.Mask = "&&&&&"
        GridColumn18.Scrollbar = SUControls.SUGridScrollBar.None
        GridColumn18.VListStyle = 0
        GridColumn18.ZeroIsValid = False
        GridLayout9.Columns.Add(GridColumn18)
        Me.trgPensaoAposentadoria.Layouts.Add(GridLayout9)
        Me.trgPensaoAposentadoria.Location = New System.Drawing.Point(18, 14)
        Me.trgPensaoAposentadoria.MarqueeStyle = SUControls.SUGridMarqueeStyle.Disabled
        Me.trgPensaoAposentadoria.Name = "trgPensaoAposentadoria"
        Me.trgPensaoAposentadoria.Size = New System.Drawing.Size(563, 250)
        Me.trgPensaoAposentadoria.TabIndex = 6
        Me.trgPensaoAposentadoria.UserLayout = False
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
        Me.sbbButtonBar.Size = New System.Drawing.Size(672, 39)
        Me.sbbButtonBar.TabIndex = 7
        '
        'frmDORVOLIXVerbas
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(672, 360)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.ocxTab)
        Me.HelpContextID = 538000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(169, 118)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmDORVOLIXVerbas"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Verbas"
        CType(Me.ocxTab, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ocxTab.ResumeLayout(False)
        Me.ocxTab_TabPage0.ResumeLayout(False)
        CType(Me.tgrBase, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ocxTab_TabPage1.ResumeLayout(False)
        CType(Me.trgEncargos, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ocxTab_TabPage2.ResumeLayout(False)
        CType(Me.trgAposentadoria, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ocxTab_TabPage3.ResumeLayout(False)
        CType(Me.trgPensaoAposentadoria, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents ocxTab As SUControls.SUTab
    Public WithEvents ocxTab_TabPage0 As System.Windows.Forms.TabPage
    Public WithEvents tgrBase As SUControls.SUGrid
    Public WithEvents ocxTabAssist1 As SUControls.SUTabAssist
    Public WithEvents ocxTab_TabPage1 As System.Windows.Forms.TabPage
    Public WithEvents trgEncargos As SUControls.SUGrid
    Public WithEvents ocxTabAssist2 As SUControls.SUTabAssist
    Public WithEvents ocxTab_TabPage2 As System.Windows.Forms.TabPage
    Public WithEvents trgAposentadoria As SUControls.SUGrid
    Public WithEvents ocxTabAssist3 As SUControls.SUTabAssist
    Public WithEvents ocxTab_TabPage3 As System.Windows.Forms.TabPage
    Public WithEvents trgPensaoAposentadoria As SUControls.SUGrid
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
End Class
