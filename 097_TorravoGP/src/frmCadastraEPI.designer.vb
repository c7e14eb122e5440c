Partial Class frmCadastraEPI
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overrides Sub InitializeComponents()
		ObjectIsInitializing = True
		InitializeComponent()
		ObjectIsInitializing = False
	End Sub

	<System.Diagnostics.DebuggerNonUserCode()> Protected Overrides Sub Dispose(ByVal disposing As Boolean)
		Try
			If disposing Then
				If Not components Is Nothing Then
					components.Dispose()
				End If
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
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container
		Dim CellLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout
		Dim Column1 As SUControls.SUGridColumn = New SUControls.SUGridColumn
		Dim VListItem1 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
		Dim VListItem2 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
		Dim VListItem3 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
		Dim Column2 As SUControls.SUGridColumn = New SUControls.SUGridColumn
		Dim VListItem4 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
		Dim VListItem5 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
		Dim VListItem6 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
		Dim Column3 As SUControls.SUGridColumn = New SUControls.SUGridColumn
		Dim Button1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
		Dim Button2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
		Me.trgEPI = New SUControls.SUGrid
		Me.sbbButtonBar = New SUControls.SUButtonBar
		CType(Me.trgEPI, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		Me.trgEPI.AutoRedraw = True
		Me.trgEPI.Editable = True
		Me.trgEPI.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
		Me.trgEPI.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.trgEPI.HorzScrollBar = SUControls.SUGridScrollBar.[Default]
		Me.trgEPI.KeyPreview = True
		Column1.Alignment = SUControls.SUGridAlignment.Left
		Column1.Header = "Perguntas"
		Column1.HeaderAlign = SUControls.SUGridAlignment.Left
		Column1.LeaveIfEmpty = True
		Column1.LeaveIfZero = True
		Column1.Length = 110
		Column1.Required = True
		Column1.Scrollbar = SUControls.SUGridScrollBar.[Default]
		Column1.ToolTipType = SUControls.SUGridToolTipType.[ReadOnly]
		VListItem1.Data = " "
		VListItem1.Text = "  "
		VListItem2.Data = "S"
		VListItem2.Text = "Sim "
		VListItem3.Data = "N"
		VListItem3.Text = "Não"
		Column1.VList.Add(VListItem1)
		Column1.VList.Add(VListItem2)
		Column1.VList.Add(VListItem3)
		Column1.VListStyle = 0
		Column1.Width = 110
		Column1.ZeroIsValid = False
		Column2.Alignment = SUControls.SUGridAlignment.Left
		Column2.Editable = True
		Column2.FetchAttributes = True
		Column2.Header = "S/N"
		Column2.HeaderAlign = SUControls.SUGridAlignment.Left
		Column2.LeaveIfEmpty = True
		Column2.LeaveIfZero = True
		Column2.Length = 3
		Column2.Scrollbar = SUControls.SUGridScrollBar.[Default]
		VListItem4.Data = " "
		VListItem4.Text = " "
		VListItem5.Data = "Sim"
		VListItem5.Text = "Sim"
		VListItem6.Data = "Não"
		VListItem6.Text = "Não"
		Column2.VList.Add(VListItem4)
		Column2.VList.Add(VListItem5)
		Column2.VList.Add(VListItem6)
		Column2.VListStyle = 17
		Column2.VListTranslate = True
		Column2.VListType = SUControls.SUGridVListType.VListData
		Column2.Width = 5
		Column2.ZeroIsValid = False
		Column3.Editable = True
		Column3.Header = "Pinta"
		Column3.Mask = "&"
		Column3.Scrollbar = SUControls.SUGridScrollBar.[Default]
		Column3.Visible = False
		Column3.VListStyle = 0
		Column3.ZeroIsValid = False
		CellLayout1.Columns.Add(Column1)
		CellLayout1.Columns.Add(Column2)
		CellLayout1.Columns.Add(Column3)
		Me.trgEPI.Layouts.Add(CellLayout1)
		Me.trgEPI.LineInsertType = SUControls.SUGridLineInsertType.Current
		Me.trgEPI.Location = New System.Drawing.Point(4, 40)
		Me.trgEPI.Name = "trgEPI"
		Me.trgEPI.Size = New System.Drawing.Size(753, 250)
		Me.trgEPI.TabIndex = 0
		Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
		Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
		Button1.AccessKey = "G"
		Button1.[Default] = True
		Button1.Text = "Grava"
		Button2.AccessKey = "L"
		Button2.CausesValidation = False
		Button2.[Default] = True
		Button2.Text = "Limpa"
		Me.sbbButtonBar.Buttons.Add(Button1)
		Me.sbbButtonBar.Buttons.Add(Button2)
		Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
		Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.sbbButtonBar.KeyPreview = True
		Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
		Me.sbbButtonBar.Name = "sbbButtonBar"
		Me.sbbButtonBar.Size = New System.Drawing.Size(760, 39)
		Me.sbbButtonBar.TabIndex = 1
		Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
		Me.CancelButton = Me.sbbButtonBar
		Me.ClientSize = New System.Drawing.Size(760, 295)
		Me.Controls.Add(Me.sbbButtonBar)
		Me.Controls.Add(Me.trgEPI)
		Me.HelpContextID = 473000
		Me.KeyPreview = True
		Me.Location = New System.Drawing.Point(117, 217)
		Me.MaxButton = False
		Me.Name = "frmCadastraEPI"
		Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
		Me.Text = "Cadastro do EPI"
		CType(Me.trgEPI, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)

	End Sub
	Public WithEvents trgEPI As SUControls.SUGrid
	Public WithEvents sbbButtonBar As SUControls.SUButtonBar
#End Region 
End Class
