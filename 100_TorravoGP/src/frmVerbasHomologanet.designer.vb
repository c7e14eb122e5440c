Imports System.ComponentModel
Imports VBLibrary
Imports SUControls

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmVerbasHomologanet
    Inherits frmBase

    Private components As System.ComponentModel.IContainer

    ' Overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing Then
                If Not (components Is Nothing) Then
                    components.Dispose()
                End If
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SUGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem1 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem2 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem3 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem4 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem5 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem6 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn4 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem7 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem8 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn5 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridLayout2 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn6 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem9 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem10 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem11 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn7 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem12 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn8 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem13 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem14 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn9 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem15 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem16 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn10 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.TabProventos = New SUControls.SUTab()
        Me.TabProventos_TabPage0 = New System.Windows.Forms.TabPage()
        Me.GrdProventos = New SUControls.SUGrid()
        Me.TabProventos_TabPage1 = New System.Windows.Forms.TabPage()
        Me.GrdDescontos = New SUControls.SUGrid()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        CType(Me.TabProventos, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabProventos.SuspendLayout()
        Me.TabProventos_TabPage0.SuspendLayout()
        CType(Me.GrdProventos, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabProventos_TabPage1.SuspendLayout()
        CType(Me.GrdDescontos, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TabProventos
        '
        Me.TabProventos.Controls.Add(Me.TabProventos_TabPage0)
        Me.TabProventos.Controls.Add(Me.TabProventos_TabPage1)
        Me.TabProventos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TabProventos.ItemSize = New System.Drawing.Size(62, 20)
        Me.TabProventos.Location = New System.Drawing.Point(5, 45)
        Me.TabProventos.Multiline = True
        Me.TabProventos.Name = "TabProventos"
        Me.TabProventos.SelectedIndex = 0
        Me.TabProventos.ShowToolTips = True
        Me.TabProventos.Size = New System.Drawing.Size(685, 414)
        Me.TabProventos.SizeMode = System.Windows.Forms.TabSizeMode.FillToRight
        Me.TabProventos.Tab = CType(0, Short)
        Me.TabProventos.TabCaptionAlignment = System.Drawing.StringAlignment.Center
        Me.TabProventos.TabIndex = 1
        Me.TabProventos.TabMaxWidth = 0.0!
        '
        'TabProventos_TabPage0
        '
        Me.TabProventos_TabPage0.BackColor = System.Drawing.SystemColors.Control
        Me.TabProventos_TabPage0.Controls.Add(Me.GrdProventos)
        Me.TabProventos_TabPage0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TabProventos_TabPage0.Location = New System.Drawing.Point(4, 24)
        Me.TabProventos_TabPage0.Name = "TabProventos_TabPage0"
        Me.TabProventos_TabPage0.Size = New System.Drawing.Size(677, 386)
        Me.TabProventos_TabPage0.TabIndex = 0
        Me.TabProventos_TabPage0.Text = "Proventos"
        '
        'GrdProventos
        '
        Me.GrdProventos.AutoRedraw = True
        Me.GrdProventos.Editable = True
        Me.GrdProventos.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.GrdProventos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GrdProventos.HorzScrollBar = SUControls.SUGridScrollBar.Automatic
        Me.GrdProventos.KeyPreview = True
        SUGridVListItem1.Data = "N"
        SUGridVListItem1.Text = "N 4"
        SUGridVListItem2.Data = "O"
        SUGridVListItem2.Text = "O"
        SUGridVListItem3.Data = "S"
        SUGridVListItem3.Text = "S"
        SUGridColumn1.Alignment = SUControls.SUGridAlignment.AlignLeftBottom
        SUGridColumn1.Editable = True
        SUGridColumn1.Header = "Campo"
        SUGridColumn1.HeaderAlign = SUControls.SUGridAlignment.AlignCenterBottom
        SUGridColumn1.LeaveIfEmpty = True
        SUGridColumn1.LeaveIfZero = True
        SUGridColumn1.Length = 6
        SUGridColumn1.Scrollbar = SUControls.SUGridScrollBar.Automatic
        SUGridColumn1.VList.Add(SUGridVListItem1)
        SUGridColumn1.VList.Add(SUGridVListItem2)
        SUGridColumn1.VList.Add(SUGridVListItem3)
        SUGridColumn1.VListDefault = 1
        SUGridColumn1.VListStyle = SUControls.SUGridVListStyle.Default
        SUGridColumn1.Width = 10
        SUGridColumn1.ZeroIsValid = False
        SUGridVListItem4.Data = "A"
        SUGridVListItem4.Text = "A"
        SUGridColumn2.Alignment = SUControls.SUGridAlignment.AlignLeftBottom
        SUGridColumn2.Editable = True
        SUGridColumn2.Header = "Descrição"
        SUGridColumn2.HeaderAlign = SUControls.SUGridAlignment.AlignCenterBottom
        SUGridColumn2.Length = 150
        SUGridColumn2.Scrollbar = SUControls.SUGridScrollBar.Automatic
        SUGridColumn2.VList.Add(SUGridVListItem4)
        SUGridColumn2.VListDefault = 1
        SUGridColumn2.VListStyle = SUControls.SUGridVListStyle.Default
        SUGridColumn2.Width = 70
        SUGridColumn2.ZeroIsValid = False
        SUGridVListItem5.Data = "+"
        SUGridVListItem5.Text = "+"
        SUGridVListItem6.Data = "-"
        SUGridVListItem6.Text = "-"
        SUGridColumn3.Editable = True
        SUGridColumn3.Header = "(+/-)"
        SUGridColumn3.Length = 1
        SUGridColumn3.Scrollbar = SUControls.SUGridScrollBar.Automatic
        SUGridColumn3.VList.Add(SUGridVListItem5)
        SUGridColumn3.VList.Add(SUGridVListItem6)
        SUGridColumn3.VListStyle = SUControls.SUGridVListStyle.FillInVListType
        SUGridColumn3.VListTranslate = True
        SUGridColumn3.VListType = SUControls.SUGridVListType.VListItem
        SUGridColumn3.Width = 7
        SUGridColumn3.ZeroIsValid = False
        SUGridVListItem7.Data = "Mensal"
        SUGridVListItem7.Text = "Mensal"
        SUGridVListItem8.Data = "Integral"
        SUGridVListItem8.Text = "Integral"
        SUGridColumn4.Editable = True
        SUGridColumn4.Header = "Valor Mensal/Integral"
        SUGridColumn4.Length = 2
        SUGridColumn4.Mask = "&&&&&"
        SUGridColumn4.Scrollbar = SUControls.SUGridScrollBar.Automatic
        SUGridColumn4.VList.Add(SUGridVListItem7)
        SUGridColumn4.VList.Add(SUGridVListItem8)
        SUGridColumn4.VListStyle = SUControls.SUGridVListStyle.FillInVListType
        SUGridColumn4.VListTranslate = True
        SUGridColumn4.VListType = SUControls.SUGridVListType.VListItem
        SUGridColumn4.Width = 21
        SUGridColumn4.ZeroIsValid = False
        SUGridColumn5.Header = "Tipo"
        SUGridColumn5.Mask = "&&&&&"
        SUGridColumn5.Scrollbar = SUControls.SUGridScrollBar.Automatic
        SUGridColumn5.Visible = False
        SUGridColumn5.VListStyle = SUControls.SUGridVListStyle.Default
        SUGridColumn5.ZeroIsValid = False
        SUGridLayout1.Columns.Add(SUGridColumn1)
        SUGridLayout1.Columns.Add(SUGridColumn2)
        SUGridLayout1.Columns.Add(SUGridColumn3)
        SUGridLayout1.Columns.Add(SUGridColumn4)
        SUGridLayout1.Columns.Add(SUGridColumn5)
        Me.GrdProventos.Layouts.Add(SUGridLayout1)
        Me.GrdProventos.LineInsertType = SUControls.SUGridLineInsertType.HappensAfterLastColumnFromAnyLine
        Me.GrdProventos.Location = New System.Drawing.Point(11, 19)
        Me.GrdProventos.Name = "GrdProventos"
        Me.GrdProventos.Size = New System.Drawing.Size(658, 340)
        Me.GrdProventos.TabIndex = 2
        Me.GrdProventos.Tag = "3"
        '
        'TabProventos_TabPage1
        '
        Me.TabProventos_TabPage1.BackColor = System.Drawing.SystemColors.Control
        Me.TabProventos_TabPage1.Controls.Add(Me.GrdDescontos)
        Me.TabProventos_TabPage1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TabProventos_TabPage1.Location = New System.Drawing.Point(4, 24)
        Me.TabProventos_TabPage1.Name = "TabProventos_TabPage1"
        Me.TabProventos_TabPage1.Size = New System.Drawing.Size(677, 386)
        Me.TabProventos_TabPage1.TabIndex = 1
        Me.TabProventos_TabPage1.Text = "Descontos"
        '
        'GrdDescontos
        '
        Me.GrdDescontos.AutoRedraw = True
        Me.GrdDescontos.Editable = True
        Me.GrdDescontos.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.GrdDescontos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GrdDescontos.HorzScrollBar = SUControls.SUGridScrollBar.Automatic
        Me.GrdDescontos.InsertEmptyRowOnEnter = True
        Me.GrdDescontos.KeyPreview = True
        SUGridVListItem9.Data = "N"
        SUGridVListItem9.Text = "N 4"
        SUGridVListItem10.Data = "O"
        SUGridVListItem10.Text = "O"
        SUGridVListItem11.Data = "S"
        SUGridVListItem11.Text = "S"
        SUGridColumn6.Alignment = SUControls.SUGridAlignment.AlignLeftBottom
        SUGridColumn6.Editable = True
        SUGridColumn6.Header = "Campo"
        SUGridColumn6.HeaderAlign = SUControls.SUGridAlignment.AlignCenterBottom
        SUGridColumn6.LeaveIfEmpty = True
        SUGridColumn6.LeaveIfZero = True
        SUGridColumn6.Length = 6
        SUGridColumn6.Scrollbar = SUControls.SUGridScrollBar.Automatic
        SUGridColumn6.VList.Add(SUGridVListItem9)
        SUGridColumn6.VList.Add(SUGridVListItem10)
        SUGridColumn6.VList.Add(SUGridVListItem11)
        SUGridColumn6.VListDefault = 1
        SUGridColumn6.VListStyle = SUControls.SUGridVListStyle.Default
        SUGridColumn6.Width = 10
        SUGridColumn6.ZeroIsValid = False
        SUGridVListItem12.Data = "A"
        SUGridVListItem12.Text = "A"
        SUGridColumn7.Alignment = SUControls.SUGridAlignment.AlignLeftBottom
        SUGridColumn7.Editable = True
        SUGridColumn7.Header = "Descrição"
        SUGridColumn7.HeaderAlign = SUControls.SUGridAlignment.AlignCenterBottom
        SUGridColumn7.Length = 150
        SUGridColumn7.Scrollbar = SUControls.SUGridScrollBar.Automatic
        SUGridColumn7.VList.Add(SUGridVListItem12)
        SUGridColumn7.VListDefault = 1
        SUGridColumn7.VListStyle = SUControls.SUGridVListStyle.Default
        SUGridColumn7.Width = 70
        SUGridColumn7.ZeroIsValid = False
        SUGridVListItem13.Data = "+"
        SUGridVListItem13.Text = "+"
        SUGridVListItem14.Data = "-"
        SUGridVListItem14.Text = "-"
        SUGridColumn8.Editable = True
        SUGridColumn8.Header = "(+/-)"
        SUGridColumn8.Length = 1
        SUGridColumn8.Scrollbar = SUControls.SUGridScrollBar.Automatic
        SUGridColumn8.VList.Add(SUGridVListItem13)
        SUGridColumn8.VList.Add(SUGridVListItem14)
        SUGridColumn8.VListStyle = SUControls.SUGridVListStyle.FillInVListType
        SUGridColumn8.VListTranslate = True
        SUGridColumn8.VListType = SUControls.SUGridVListType.VListItem
        SUGridColumn8.Width = 7
        SUGridColumn8.ZeroIsValid = False
        SUGridVListItem15.Data = "Mensal"
        SUGridVListItem15.Text = "Mensal"
        SUGridVListItem16.Data = "Integral"
        SUGridVListItem16.Text = "Integral"
        SUGridColumn9.Editable = True
        SUGridColumn9.Header = "Valor Mensal/Integral"
        SUGridColumn9.Length = 2
        SUGridColumn9.Mask = "&&&&&"
        SUGridColumn9.Scrollbar = SUControls.SUGridScrollBar.Automatic
        SUGridColumn9.VList.Add(SUGridVListItem15)
        SUGridColumn9.VList.Add(SUGridVListItem16)
        SUGridColumn9.VListStyle = SUControls.SUGridVListStyle.FillInVListType
        SUGridColumn9.VListTranslate = True
        SUGridColumn9.VListType = SUControls.SUGridVListType.VListItem
        SUGridColumn9.Width = 21
        SUGridColumn9.ZeroIsValid = False
        SUGridColumn10.Header = "Tipo"
        SUGridColumn10.Mask = "&&&&&"
        SUGridColumn10.Scrollbar = SUControls.SUGridScrollBar.Automatic
        SUGridColumn10.Visible = False
        SUGridColumn10.VListStyle = SUControls.SUGridVListStyle.Default
        SUGridColumn10.ZeroIsValid = False
        SUGridLayout2.Columns.Add(SUGridColumn6)
        SUGridLayout2.Columns.Add(SUGridColumn7)
        SUGridLayout2.Columns.Add(SUGridColumn8)
        SUGridLayout2.Columns.Add(SUGridColumn9)
        SUGridLayout2.Columns.Add(SUGridColumn10)
        Me.GrdDescontos.Layouts.Add(SUGridLayout2)
        Me.GrdDescontos.LineInsertType = SUControls.SUGridLineInsertType.HappensAfterLastColumnFromAnyLine
        Me.GrdDescontos.Location = New System.Drawing.Point(11, 19)
        Me.GrdDescontos.Name = "GrdDescontos"
        Me.GrdDescontos.Size = New System.Drawing.Size(658, 340)
        Me.GrdDescontos.TabIndex = 3
        Me.GrdDescontos.Tag = "3"
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SUButtonBarButton1.AccessKey = "G"
        SUButtonBarButton1.Default = True
        SUButtonBarButton1.Enabled = False
        SUButtonBarButton1.Tag = "Grava"
        SUButtonBarButton1.Text = "Grava"
        SUButtonBarButton2.AccessKey = "L"
        SUButtonBarButton2.CausesValidation = False
        SUButtonBarButton2.Default = True
        SUButtonBarButton2.Tag = "Limpa"
        SUButtonBarButton2.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton2)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(702, 39)
        Me.sbbButtonBar.TabIndex = 0
        '
        'frmVerbasHomologanet
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(702, 468)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.TabProventos)
        Me.HelpContextID = 586000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(234, 149)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmVerbasHomologanet"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Verbas Financeiras (TRCT)"
        CType(Me.TabProventos, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabProventos.ResumeLayout(False)
        Me.TabProventos_TabPage0.ResumeLayout(False)
        CType(Me.GrdProventos, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabProventos_TabPage1.ResumeLayout(False)
        CType(Me.GrdDescontos, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents TabProventos As SUTab
    Public WithEvents TabProventos_TabPage0 As System.Windows.Forms.TabPage
    Public WithEvents GrdProventos As SUGrid
    Public WithEvents TabProventos_TabPage1 As System.Windows.Forms.TabPage
    Public WithEvents GrdDescontos As SUGrid
    Public WithEvents sbbButtonBar As SUButtonBar
End Class
