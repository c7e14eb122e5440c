<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPEFormaIngresso
    Inherits frmBase

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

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
        Dim SUGridVListItem2 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem3 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem4 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.trgGrau = New SUControls.SUGrid()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        CType(Me.trgGrau, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'trgGrau
        '
        Me.trgGrau.AutoRedraw = True
        Me.trgGrau.Editable = True
        Me.trgGrau.FillStyle = CType(0, VBLibrary.VBRUN.FillStyleConstants)
        Me.trgGrau.Font = New Global.System.Drawing.Font("Microsoft Sans Serif", 8.0!, Global.System.Drawing.FontStyle.Regular, Global.System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgGrau.KeyPreview = True
        SUGridColumn1.Alignment = CType(1, SUControls.SUGridAlignment)
        SUGridColumn1.DataType = CType(1, SUControls.SUGridColumnDataType)
        SUGridColumn1.Header = "Forma de Ingresso SIAI"
        SUGridColumn1.LeaveIfEmpty = True
        SUGridColumn1.LeaveIfZero = True
        SUGridColumn1.Length = 0
        SUGridColumn1.Mask = "####"
        SUGridColumn1.Required = True
        SUGridColumn1.Scrollbar = CType(0, SUControls.SUGridScrollBar)
        SUGridVListItem1.Data = "N"
        SUGridVListItem1.Text = "N 4"
        SUGridVListItem2.Data = "O"
        SUGridVListItem2.Text = "O"
        SUGridVListItem3.Data = "S"
        SUGridVListItem3.Text = "S"
        SUGridColumn1.VList.Add(SUGridVListItem1)
        SUGridColumn1.VList.Add(SUGridVListItem2)
        SUGridColumn1.VList.Add(SUGridVListItem3)
        SUGridColumn1.VListDefault = 1
        SUGridColumn1.VListStyle = 0
        SUGridColumn1.Width = 19
        SUGridColumn1.ZeroIsValid = False
        SUGridColumn2.Alignment = CType(0, SUControls.SUGridAlignment)
        SUGridColumn2.Header = "Descrição"
        SUGridColumn2.HeaderAlign = CType(0, SUControls.SUGridAlignment)
        SUGridColumn2.Length = 0
        SUGridColumn2.Scrollbar = CType(0, SUControls.SUGridScrollBar)
        SUGridVListItem4.Data = "A"
        SUGridVListItem4.Text = "A"
        SUGridColumn2.VList.Add(SUGridVListItem4)
        SUGridColumn2.VListDefault = 1
        SUGridColumn2.VListStyle = 0
        SUGridColumn2.Width = 31
        SUGridColumn2.ZeroIsValid = False
        SUGridColumn3.Alignment = CType(0, SUControls.SUGridAlignment)
        SUGridColumn3.Editable = True
        SUGridColumn3.Header = "Tipo do Cargo"
        SUGridColumn3.Length = 0
        SUGridColumn3.Scrollbar = CType(0, SUControls.SUGridScrollBar)
        SUGridColumn3.VListStyle = 0
        SUGridColumn3.Width = 13
        SUGridColumn3.ZeroIsValid = False
        SUGridLayout1.Columns.Add(SUGridColumn1)
        SUGridLayout1.Columns.Add(SUGridColumn2)
        SUGridLayout1.Columns.Add(SUGridColumn3)
        Me.trgGrau.Layouts.Add(SUGridLayout1)
        Me.trgGrau.LineInsertType = CType(0, SUControls.SUGridLineInsertType)
        Me.trgGrau.Location = New Global.System.Drawing.Point(2, 42)
        Me.trgGrau.Name = "trgGrau"
        Me.trgGrau.RemoveEmptyRowOnExit = True
        Me.trgGrau.Size = New Global.System.Drawing.Size(513, 232)
        Me.trgGrau.TabIndex = 0
        Me.trgGrau.Tag = "3"
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = CType(1, VBLibrary.VBRUN.AlignConstants)
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SUButtonBarButton1.AccessKey = "G"
        SUButtonBarButton1.Default = True
        SUButtonBarButton1.Enabled = False
        SUButtonBarButton1.Text = "Grava"
        SUButtonBarButton2.AccessKey = "E"
        SUButtonBarButton2.CausesValidation = False
        SUButtonBarButton2.Default = True
        SUButtonBarButton2.Enabled = False
        SUButtonBarButton2.Text = "Exclui"
        SUButtonBarButton3.AccessKey = "L"
        SUButtonBarButton3.CausesValidation = False
        SUButtonBarButton3.Default = True
        SUButtonBarButton3.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton3)
        Me.sbbButtonBar.DialogResult = Global.System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = Global.System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New Global.System.Drawing.Font("Microsoft Sans Serif", 8.0!, Global.System.Drawing.FontStyle.Regular, Global.System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New Global.System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New Global.System.Drawing.Size(517, 39)
        Me.sbbButtonBar.TabIndex = 1
        '
        'frmPEFormaIngresso
        '
        Me.BorderStyle = CType(1, VBLibrary.VBRUN.FormBorderStyleConstants)
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New Global.System.Drawing.Size(517, 281)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.trgGrau)
        Me.HelpContextID = 787000
        Me.KeyPreview = True
        Me.Location = New Global.System.Drawing.Point(111, 132)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmPEFormaIngresso"
        Me.StartPosition = Global.System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Forma de Ingresso"
        CType(Me.trgGrau, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents trgGrau As SUControls.SUGrid
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
End Class
