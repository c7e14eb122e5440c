Imports VBLibrary

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSigfisVerbas
    Inherits frmBase

    'Form override dispose to clean up component list.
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
        Dim sgfNewLayout As New SUControls.SUGridLayout
        Dim sgcNewColumn As New SUControls.SUGridColumn
        Dim sviNewVListItem As New SUControls.SUGridVListItem
        Dim sviNewVListItem1 As New SUControls.SUGridVListItem
        Dim sviNewVListItem2 As New SUControls.SUGridVListItem
        Dim sgcNewColumn1 As New SUControls.SUGridColumn
        Dim sviNewVListItem3 As New SUControls.SUGridVListItem
        Dim sviNewVListItem4 As New SUControls.SUGridVListItem
        Dim sbbItem1 As New SUControls.SUButtonBarButton
        Dim sbbItem2 As New SUControls.SUButtonBarButton
        Me.tgrBase = New SUControls.SUGrid
        Me.sbbButtonBar = New SUControls.SUButtonBar
        CType(Me.tgrBase, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tgrBase
        '
        Me.tgrBase.AutoRedraw = True
        Me.tgrBase.Editable = True
        Me.tgrBase.FillStyle = VBRUN.FillStyleConstants.[False]
        Me.tgrBase.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tgrBase.KeyPreview = True
        sgcNewColumn.Alignment = SUControls.SUGridAlignment.Right
        sgcNewColumn.DataType = SUControls.SUGridColumnDataType.sgcInteger
        sgcNewColumn.Editable = True
        sgcNewColumn.Field = "cdVerba"
        sgcNewColumn.Header = "Verba"
        sgcNewColumn.LeaveIfEmpty = True
        sgcNewColumn.LeaveIfZero = True
        sgcNewColumn.Length = 4
        sgcNewColumn.Mask = "####"
        sgcNewColumn.Required = True
        sgcNewColumn.Scrollbar = SUControls.SUGridScrollBar.sbHorizontal
        sviNewVListItem.Data = "N"
        sviNewVListItem.Text = "A"
        sviNewVListItem1.Data = "O"
        sviNewVListItem1.Text = "O"
        sviNewVListItem2.Data = "S"
        sviNewVListItem2.Text = "S"
        sgcNewColumn.VList.Add(sviNewVListItem)
        sgcNewColumn.VList.Add(sviNewVListItem1)
        sgcNewColumn.VList.Add(sviNewVListItem2)
        sgcNewColumn.VListDefault = 1
        sgcNewColumn.VListStyle = SUControls.SUGridVListStyle.sgcCombo
        sgcNewColumn.Width = 12
        sgcNewColumn.ZeroIsValid = False
        sgcNewColumn1.Alignment = SUControls.SUGridAlignment.Left
        sgcNewColumn1.Field = "dsVerba"
        sgcNewColumn1.Header = "Descrição"
        sgcNewColumn1.LeaveIfEmpty = True
        sgcNewColumn1.LeaveIfZero = True
        sgcNewColumn1.Length = 0
        sgcNewColumn1.Scrollbar = SUControls.SUGridScrollBar.sbHorizontal
        sviNewVListItem3.Data = "A"
        sviNewVListItem3.Text = "A"
        sviNewVListItem4.Data = "S"
        sviNewVListItem4.Text = "S"
        sgcNewColumn1.VList.Add(sviNewVListItem3)
        sgcNewColumn1.VList.Add(sviNewVListItem4)
        sgcNewColumn1.VListDefault = 1
        sgcNewColumn1.VListStyle = SUControls.SUGridVListStyle.sgcCombo
        sgcNewColumn1.Width = 52
        sgcNewColumn1.ZeroIsValid = False
        sgfNewLayout.Columns.Add(sgcNewColumn)
        sgfNewLayout.Columns.Add(sgcNewColumn1)
        Me.tgrBase.Layouts.Add(sgfNewLayout)
        Me.tgrBase.LineInsertType = SUControls.SUGridLineInsertType.AfterCurrent
        Me.tgrBase.Location = New System.Drawing.Point(8, 43)
        Me.tgrBase.Name = "tgrBase"
        Me.tgrBase.RemoveEmptyRowOnExit = True
        Me.tgrBase.Size = New System.Drawing.Size(449, 196)
        Me.tgrBase.TabIndex = 0
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        sbbItem1.AccessKey = "G"
        sbbItem1.Default = True
        sbbItem1.Text = "Grava"
        sbbItem2.AccessKey = "L"
        sbbItem2.CausesValidation = False
        sbbItem2.Default = True
        sbbItem2.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(sbbItem1)
        Me.sbbButtonBar.Buttons.Add(sbbItem2)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(462, 39)
        Me.sbbButtonBar.TabIndex = 1
        '
        'frmSigfisVerbas
        '
        Me.BorderStyle = VBRUN.FormBorderStyleConstants.FixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(462, 245)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.tgrBase)
        Me.HelpContextID = 225000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(23, 96)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmsigfisVerbas"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Verbas"
        CType(Me.tgrBase, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents tgrBase As SUControls.SUGrid
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
End Class
