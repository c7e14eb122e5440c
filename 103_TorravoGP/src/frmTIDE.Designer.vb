<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTIDE
#Region "Windows Form Designer generated code"
    Private components As System.ComponentModel.IContainer
    Public WithEvents trgTIDE As SUControls.SUGrid
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        ObjectIsInitializing = True
        InitializeComponent()
        ObjectIsInitializing = False
    End Sub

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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SuGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SuGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn4 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn5 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn6 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn7 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.trgTIDE = New SUControls.SUGrid()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        CType(Me.trgTIDE, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        Me.trgTIDE.AutoRedraw = True
        Me.trgTIDE.Editable = True
        Me.trgTIDE.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgTIDE.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgTIDE.HelpContextID = 248001
        Me.trgTIDE.KeyPreview = True
        SuGridColumn1.Alignment = SUControls.SUGridAlignment.SUCenterAlign
        SuGridColumn1.DataType = SUControls.SUGridColumnDataType.SUMaskDate
        SuGridColumn1.Editable = True
        SuGridColumn1.Header = "Competência"
        SuGridColumn1.LeaveIfEmpty = True
        SuGridColumn1.LeaveIfZero = True
        SuGridColumn1.Length = 0
        SuGridColumn1.Mask = "MM/YYYY"
        SuGridColumn1.Scrollbar = SUControls.SUGridScrollBar.SUVariable
        SuGridColumn1.VListStyle = SUControls.SUGridAppearance.SUListStandard
        SuGridColumn1.Width = 11
        SuGridColumn1.ZeroIsValid = False
        SuGridColumn2.Editable = True
        SuGridColumn2.Header = "Estrutura Sal."
        SuGridColumn2.LeaveIfEmpty = True
        SuGridColumn2.Length = 0
        SuGridColumn2.Scrollbar = SUControls.SUGridScrollBar.SUVariable
        SuGridColumn2.ValidateWithClick = True
        SuGridColumn2.VListStyle = SUControls.SUGridAppearance.SUListStandard
        SuGridColumn2.Width = 11
        SuGridColumn2.ZeroIsValid = False
        SuGridColumn3.Alignment = SUControls.SUGridAlignment.SULeftAlign
        SuGridColumn3.Header = "Descrição"
        SuGridColumn3.HeaderAlign = SUControls.SUGridAlignment.SULeftAlign
        SuGridColumn3.LeaveIfEmpty = True
        SuGridColumn3.Length = 0
        SuGridColumn3.Scrollbar = SUControls.SUGridScrollBar.SUVariable
        SuGridColumn3.ValidateWithClick = True
        SuGridColumn3.VListStyle = SUControls.SUGridAppearance.SUListStandard
        SuGridColumn3.Width = 28
        SuGridColumn3.ZeroIsValid = False
        SuGridColumn4.Editable = True
        SuGridColumn4.Header = "Grupo Sal."
        SuGridColumn4.LeaveIfEmpty = True
        SuGridColumn4.Length = 25
        SuGridColumn4.Scrollbar = SUControls.SUGridScrollBar.SUVariable
        SuGridColumn4.VListStyle = SUControls.SUGridAppearance.SUListStandard
        SuGridColumn4.Width = 10
        SuGridColumn4.ZeroIsValid = False
        SuGridColumn5.Alignment = SUControls.SUGridAlignment.SULeftAlign
        SuGridColumn5.Header = "Descrição"
        SuGridColumn5.HeaderAlign = SUControls.SUGridAlignment.SULeftAlign
        SuGridColumn5.LeaveIfEmpty = True
        SuGridColumn5.Length = 0
        SuGridColumn5.Scrollbar = SUControls.SUGridScrollBar.SUVariable
        SuGridColumn5.ValidateWithClick = True
        SuGridColumn5.VListStyle = SUControls.SUGridAppearance.SUListStandard
        SuGridColumn5.Width = 28
        SuGridColumn5.ZeroIsValid = False
        SuGridColumn6.Editable = True
        SuGridColumn6.Header = "Faixa Sal."
        SuGridColumn6.LeaveIfEmpty = True
        SuGridColumn6.Length = 60
        SuGridColumn6.Scrollbar = SUControls.SUGridScrollBar.SUVariable
        SuGridColumn6.ValidateWithClick = True
        SuGridColumn6.VListStyle = SUControls.SUGridAppearance.SUListStandard
        SuGridColumn6.Width = 10
        SuGridColumn6.ZeroIsValid = False
        SuGridColumn7.Alignment = SUControls.SUGridAlignment.SULeftAlign
        SuGridColumn7.Header = "Descrição"
        SuGridColumn7.HeaderAlign = SUControls.SUGridAlignment.SULeftAlign
        SuGridColumn7.LeaveIfEmpty = True
        SuGridColumn7.Length = 0
        SuGridColumn7.Scrollbar = SUControls.SUGridScrollBar.SUVariable
        SuGridColumn7.ValidateWithClick = True
        SuGridColumn7.VListStyle = SUControls.SUGridAppearance.SUListStandard
        SuGridColumn7.Width = 28
        SuGridColumn7.ZeroIsValid = False
        SuGridLayout1.Columns.Add(SuGridColumn1)
        SuGridLayout1.Columns.Add(SuGridColumn2)
        SuGridLayout1.Columns.Add(SuGridColumn3)
        SuGridLayout1.Columns.Add(SuGridColumn4)
        SuGridLayout1.Columns.Add(SuGridColumn5)
        SuGridLayout1.Columns.Add(SuGridColumn6)
        SuGridLayout1.Columns.Add(SuGridColumn7)
        Me.trgTIDE.Layouts.Add(SuGridLayout1)
        Me.trgTIDE.LineInsertType = SUControls.SUGridLineInsertType.SUPosition
        Me.trgTIDE.Location = New System.Drawing.Point(16, 48)
        Me.trgTIDE.Name = "trgTIDE"
        Me.trgTIDE.RemoveEmptyRowOnExit = True
        Me.trgTIDE.Size = New System.Drawing.Size(785, 250)
        Me.trgTIDE.TabIndex = 0
        Me.trgTIDE.Tag = "3"
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton1.AccessKey = "G"
        SuButtonBarButton1.Default = True
        SuButtonBarButton1.Enabled = False
        SuButtonBarButton1.Text = "Grava"
        SuButtonBarButton2.AccessKey = "E"
        SuButtonBarButton2.CausesValidation = False
        SuButtonBarButton2.Default = True
        SuButtonBarButton2.Enabled = False
        SuButtonBarButton2.Text = "Exclui"
        SuButtonBarButton3.AccessKey = "L"
        SuButtonBarButton3.CausesValidation = False
        SuButtonBarButton3.Default = True
        SuButtonBarButton3.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton3)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(818, 39)
        Me.sbbButtonBar.TabIndex = 1
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(818, 311)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.trgTIDE)
        Me.HelpContextID = 248000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(129, 190)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmTIDE"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "TIDE"
        CType(Me.trgTIDE, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
#End Region


End Class
