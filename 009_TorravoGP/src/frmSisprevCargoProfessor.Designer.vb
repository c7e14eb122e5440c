<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSisprevCargoProfessor
#Region "Windows Form Designer generated code "
	Inherits frmBase
	'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

	<System.Diagnostics.DebuggerNonUserCode()> Protected Overrides Sub InitializeComponents()
		MyBase.ObjectIsInitializing = True
		InitializeComponent()
		MyBase.ObjectIsInitializing = False
	End Sub

	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overrides Sub Dispose(ByVal disposing As Boolean)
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
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SUGridLayout2 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem4 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem5 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem6 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem7 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton5 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton6 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.trgCargoProfessor = New SUControls.SUGrid()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        CType(Me.trgCargoProfessor, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'trgCargoProfessor
        '
        Me.trgCargoProfessor.AutoRedraw = True
        Me.trgCargoProfessor.Editable = True
        Me.trgCargoProfessor.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgCargoProfessor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgCargoProfessor.HorzScrollBar = SUControls.SUGridScrollBar.None
        Me.trgCargoProfessor.KeyPreview = True
        SUGridColumn2.Alignment = SUControls.SUGridAlignment.RightJustify
        SUGridColumn2.DataType = SUControls.SUGridColumnDataType.GridInteger
        SUGridColumn2.Editable = True
        SUGridColumn2.Header = "Código"
        SUGridColumn2.HeaderAlign = SUControls.SUGridAlignment.RightJustify
        SUGridColumn2.HelpContextID = 627001
        SUGridColumn2.LeaveIfEmpty = True
        SUGridColumn2.LeaveIfZero = True
        SUGridColumn2.Length = 0
        SUGridColumn2.Mask = "####"
        SUGridColumn2.Required = True
        SUGridColumn2.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridVListItem4.Data = "N"
        SUGridVListItem4.Text = "N 4"
        SUGridVListItem5.Data = "O"
        SUGridVListItem5.Text = "O"
        SUGridVListItem6.Data = "S"
        SUGridVListItem6.Text = "S"
        SUGridColumn2.VList.Add(SUGridVListItem4)
        SUGridColumn2.VList.Add(SUGridVListItem5)
        SUGridColumn2.VList.Add(SUGridVListItem6)
        SUGridColumn2.VListDefault = 1
        SUGridColumn2.VListStyle = SUControls.SUGridVListStyle.List
        SUGridColumn2.Width = 10
        SUGridColumn2.ZeroIsValid = False
        SUGridColumn3.Alignment = SUControls.SUGridAlignment.LeftJustify
        SUGridColumn3.Header = "Descrição"
        SUGridColumn3.HeaderAlign = SUControls.SUGridAlignment.LeftJustify
        SUGridColumn3.HelpContextID = 627002
        SUGridColumn3.Length = 25
        SUGridColumn3.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridVListItem7.Data = "A"
        SUGridVListItem7.Text = "A"
        SUGridColumn3.VList.Add(SUGridVListItem7)
        SUGridColumn3.VListDefault = 1
        SUGridColumn3.VListStyle = SUControls.SUGridVListStyle.List
        SUGridColumn3.Width = 50
        SUGridColumn3.ZeroIsValid = False
        SUGridLayout2.Columns.Add(SUGridColumn2)
        SUGridLayout2.Columns.Add(SUGridColumn3)
        Me.trgCargoProfessor.Layouts.Add(SUGridLayout2)
        Me.trgCargoProfessor.LineInsertType = SUControls.SUGridLineInsertType.Insert
        Me.trgCargoProfessor.Location = New System.Drawing.Point(4, 46)
        Me.trgCargoProfessor.Name = "trgCargoProfessor"
        Me.trgCargoProfessor.Size = New System.Drawing.Size(421, 214)
        Me.trgCargoProfessor.TabIndex = 0
        Me.trgCargoProfessor.Tag = "3"
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SUButtonBarButton4.AccessKey = "G"
        SUButtonBarButton4.Default = True
        SUButtonBarButton4.Enabled = False
        SUButtonBarButton4.Text = "Grava"
        SUButtonBarButton5.AccessKey = "E"
        SUButtonBarButton5.CausesValidation = False
        SUButtonBarButton5.Default = True
        SUButtonBarButton5.Enabled = False
        SUButtonBarButton5.Text = "Exclui"
        SUButtonBarButton6.AccessKey = "L"
        SUButtonBarButton6.CausesValidation = False
        SUButtonBarButton6.Default = True
        SUButtonBarButton6.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton4)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton5)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton6)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(426, 39)
        Me.sbbButtonBar.TabIndex = 1
        '
        'frmSisprevCargoProfessor
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(426, 264)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.trgCargoProfessor)
        Me.HelpContextID = 627000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(204, 229)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmSisprevCargoProfessor"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Cargos GP x Professor"
        CType(Me.trgCargoProfessor, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

	End Sub
	Public WithEvents trgCargoProfessor As SUControls.SUGrid
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
#End Region
End Class
