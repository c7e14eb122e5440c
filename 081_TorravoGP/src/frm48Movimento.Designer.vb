<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class frm48Movimento
	Inherits frmBase

	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		Try
			If Disposing AndAlso components IsNot Nothing Then
				components.Dispose()
			End If
		Finally
			MyBase.Dispose(Disposing)
		End Try
	End Sub

	Private components As System.ComponentModel.IContainer

	Public WithEvents trgGrade As SUControls.SUGrid
	Public WithEvents mskDtMov As SUControls.SUMask
	Public WithEvents sbbButtonBar As SUControls.SUButtonBar

	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Dim UI_trgGrade_Layout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout
		Dim UI_trgGradeLyt19_Col1 As SUControls.SUGridColumn = New SUControls.SUGridColumn
		Dim UI_sbbButtonBar_Button1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
		Dim UI_sbbButtonBar_Button2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
		Dim UI_sbbButtonBar_Button3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frm48Movimento))
		Dim UI_sbbButtonBar_Button4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
		Dim UI_sbbButtonBar_Button5 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
		Me.trgGrade = New SUControls.SUGrid()
		Me.mskDtMov = New SUControls.SUMask()
		Me.sbbButtonBar = New SUControls.SUButtonBar()
		CType(Me.trgGrade, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.mskDtMov, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'trgGrade
		'
		Me.trgGrade.AutoRedraw = True
		Me.trgGrade.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
		Me.trgGrade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.trgGrade.KeyPreview = True
		UI_trgGradeLyt19_Col1.Alignment = SUControls.SUGridAlignment.HorizonalCenter
		UI_trgGradeLyt19_Col1.ColumnType = SUControls.SUGridColumnType.Integers
		UI_trgGradeLyt19_Col1.Field = "cdMatricula"
		UI_trgGradeLyt19_Col1.Header = "Matrícula"
		UI_trgGradeLyt19_Col1.HeaderAlign = SUControls.SUGridAlignment.HorizonalCenter
		UI_trgGradeLyt19_Col1.HelpContextID = 540020
		UI_trgGradeLyt19_Col1.LeaveIfEmpty = True
		UI_trgGradeLyt19_Col1.LeaveIfZero = True
		UI_trgGradeLyt19_Col1.Length = 8
		UI_trgGradeLyt19_Col1.Mask = "&&&&&&-&"
		UI_trgGradeLyt19_Col1.Required = True
		UI_trgGradeLyt19_Col1.Scrollbar = SUControls.SUGridScrollBar.SUGridSBNone
		UI_trgGradeLyt19_Col1.VListStyle = 0
		UI_trgGradeLyt19_Col1.Width = 12
		UI_trgGradeLyt19_Col1.ZeroIsValid = False
		UI_trgGrade_Layout1.Columns.Add(UI_trgGradeLyt19_Col1)
		Me.trgGrade.Layouts.Add(UI_trgGrade_Layout1)
		Me.trgGrade.LineInsertType = SUControls.SUGridLineInsertType.LineInsertTypeNone
		Me.trgGrade.Location = New System.Drawing.Point(12, 74)
		Me.trgGrade.Name = "trgGrade"
		Me.trgGrade.RemoveEmptyRowOnExit = True
		Me.trgGrade.Size = New System.Drawing.Size(1052, 448)
		Me.trgGrade.TabIndex = 1
		'
		'mskDtMov
		'
		Me.mskDtMov.Caption = "Data de Referência:"
		Me.mskDtMov.ConsiderNullAsZero = False
		Me.mskDtMov.DataType = SUControls.SUMaskDataType.UserData
		Me.mskDtMov.Enabled = False
		Me.mskDtMov.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.mskDtMov.KeyPreview = True
		Me.mskDtMov.Location = New System.Drawing.Point(14, 43)
		Me.mskDtMov.Mask = "MM/YYYY"
		Me.mskDtMov.Name = "mskDtMov"
		Me.mskDtMov.Scrollbars = SUControls.SUMaskScrollbars.SUMaskSBNone
		Me.mskDtMov.Size = New System.Drawing.Size(164, 20)
		Me.mskDtMov.TabIndex = 0
		'
		'sbbButtonBar
		'
		Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
		Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
		UI_sbbButtonBar_Button1.AccessKey = "G"
		UI_sbbButtonBar_Button1.Default = True
		UI_sbbButtonBar_Button1.Enabled = False
		UI_sbbButtonBar_Button1.Text = "Grava"
		UI_sbbButtonBar_Button2.AccessKey = "E"
		UI_sbbButtonBar_Button2.CausesValidation = False
		UI_sbbButtonBar_Button2.Default = True
		UI_sbbButtonBar_Button2.Enabled = False
		UI_sbbButtonBar_Button2.Text = "Exclui"
		UI_sbbButtonBar_Button3.AccessKey = "S"
		UI_sbbButtonBar_Button3.Picture = CType(resources.GetObject("SuButtonBarButton3.Picture"), System.Drawing.Image)
		UI_sbbButtonBar_Button3.Text = "Seleciona"
		UI_sbbButtonBar_Button4.AccessKey = "I"
		UI_sbbButtonBar_Button4.CausesValidation = False
		UI_sbbButtonBar_Button4.Default = True
		UI_sbbButtonBar_Button4.Enabled = False
		UI_sbbButtonBar_Button4.Text = "Imprime"
		UI_sbbButtonBar_Button5.AccessKey = "L"
		UI_sbbButtonBar_Button5.CausesValidation = False
		UI_sbbButtonBar_Button5.Default = True
		UI_sbbButtonBar_Button5.Text = "Limpa"
		Me.sbbButtonBar.Buttons.Add(UI_sbbButtonBar_Button1)
		Me.sbbButtonBar.Buttons.Add(UI_sbbButtonBar_Button2)
		Me.sbbButtonBar.Buttons.Add(UI_sbbButtonBar_Button3)
		Me.sbbButtonBar.Buttons.Add(UI_sbbButtonBar_Button4)
		Me.sbbButtonBar.Buttons.Add(UI_sbbButtonBar_Button5)
		Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
		Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.sbbButtonBar.KeyPreview = True
		Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
		Me.sbbButtonBar.Name = "sbbButtonBar"
		Me.sbbButtonBar.Size = New System.Drawing.Size(1078, 39)
		Me.sbbButtonBar.TabIndex = 2
		'
		'frm48Movimento
		'
		Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
		Me.CancelButton = Me.sbbButtonBar
		Me.ClientSize = New System.Drawing.Size(1078, 535)
		Me.Controls.Add(Me.sbbButtonBar)
		Me.Controls.Add(Me.trgGrade)
		Me.Controls.Add(Me.mskDtMov)
		Me.HelpContextID = 794000
		Me.KeyPreview = True
		Me.Location = New System.Drawing.Point(70, 254)
		Me.MaxButton = False
		Me.MDIChild = True
		Me.Name = "frm48Movimento"
		Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
		Me.Tag = "menuEspE48"
		Me.Text = "Movimento do Prêmio Assiduidade "
		CType(Me.trgGrade, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.mskDtMov, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)

	End Sub
End Class
