<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPhobosFaltas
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
        Dim SUGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem1 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.tgrBase = New SUControls.SUGrid()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        CType(Me.tgrBase, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tgrBase
        '
        Me.tgrBase.AutoRedraw = True
        Me.tgrBase.Editable = True
        Me.tgrBase.FillStyle = VBLibrary.VBRUN.FillStyleConstants.flFillStandard
        Me.tgrBase.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tgrBase.HelpContextID = 225050
        Me.tgrBase.KeyPreview = True
        SUGridColumn1.Alignment = SUControls.SUGridAlignment.sugAlignLeftCenter
        SUGridColumn1.DataType = SUControls.SUGridColumnDataType.sugTypeNumeric
        SUGridColumn1.Editable = True
        SUGridColumn1.Field = "cdVerba"
        SUGridColumn1.Header = "Código"
        SUGridColumn1.LeaveIfEmpty = True
        SUGridColumn1.Length = 4
        SUGridColumn1.Mask = "###0"
        SUGridColumn1.Required = True
        SUGridColumn1.Scrollbar = SUControls.SUGridScrollBar.sugScrollbarNone
        SUGridVListItem1.Data = "S"
        SUGridVListItem1.Text = "A"
        SUGridColumn1.VList.Add(SUGridVListItem1)
        SUGridColumn1.VListStyle = SUControls.SUGridVListStlye.sugVListStylePopUp
        SUGridColumn1.Width = 12
        SUGridColumn1.ZeroIsValid = True
        SUGridColumn2.Alignment = SUControls.SUGridAlignment.sugAlignLeftTop
        SUGridColumn2.Field = "dsVerba"
        SUGridColumn2.Header = "Descrição"
        SUGridColumn2.LeaveIfEmpty = True
        SUGridColumn2.LeaveIfZero = True
        SUGridColumn2.Length = 0
        SUGridColumn2.Scrollbar = SUControls.SUGridScrollBar.sugScrollbarNone
        SUGridColumn2.VListStyle = SUControls.SUGridVListStlye.sugVListStylePopUp
        SUGridColumn2.Width = 52
        SUGridColumn2.ZeroIsValid = False
        SUGridLayout1.Columns.Add(SUGridColumn1)
        SUGridLayout1.Columns.Add(SUGridColumn2)
        Me.tgrBase.Layouts.Add(SUGridLayout1)
        Me.tgrBase.LineInsertType = SUControls.SUGridLineInsertType.sugAddLineAtEnd
        Me.tgrBase.Location = New System.Drawing.Point(8, 43)
        Me.tgrBase.Name = "tgrBase"
        Me.tgrBase.RemoveEmptyRowOnExit = True
        Me.tgrBase.Size = New System.Drawing.Size(449, 196)
        Me.tgrBase.TabIndex = 0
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
        Me.sbbButtonBar.Size = New System.Drawing.Size(462, 39)
        Me.sbbButtonBar.TabIndex = 1
        '
        'frmPhobosFaltas
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.FixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(462, 259)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.tgrBase)
        Me.HelpContextID = 225000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(214, 180)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmPhobosFaltas"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Seleção de Faltas do Sistema"
        CType(Me.tgrBase, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents tgrBase As SUControls.SUGrid
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
End Class
