<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSituacaoFuncional
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overrides Sub InitializeComponents()
		Me.ObjectIsInitializing = True
		InitializeComponent()
		Me.ObjectIsInitializing = False
	End Sub
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Dim GridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout
		Dim GridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn
		Dim GridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn
		Dim GridColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn
		Dim GridVListItem1 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
		Dim GridVListItem2 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
		Dim GridVListItem3 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
		Dim GridVListItem4 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
		Dim GridVListItem5 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
		Dim GridVListItem6 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
		Dim GridVListItem7 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
		Dim GridVListItem8 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
		Dim GridVListItem9 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
		Dim GridVListItem10 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
		Dim GridVListItem11 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
		Dim SUButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
		Dim SUButtonBarButton5 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
		Dim SUButtonBarButton6 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
		Me.trgSituacaoFuncional = New SUControls.SUGrid
		Me.sbbButtonBar = New SUControls.SUButtonBar
		CType(Me.trgSituacaoFuncional, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		Me.trgSituacaoFuncional.AutoRedraw = True
		Me.trgSituacaoFuncional.Editable = True
		Me.trgSituacaoFuncional.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
		Me.trgSituacaoFuncional.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.trgSituacaoFuncional.HelpContextID = 261001
		Me.trgSituacaoFuncional.KeyPreview = True
		GridColumn1.Alignment = SUControls.SUGridAlignment.Center
		GridColumn1.DataType = SUControls.SUGridColumnDataType.Numeric
		GridColumn1.Header = "Código do Afastamento"
		GridColumn1.HeaderAlign = SUControls.SUGridAlignment.Center
		GridColumn1.LeaveIfEmpty = True
		GridColumn1.LeaveIfZero = True
		GridColumn1.Length = 0
		GridColumn1.Mask = "####"
		GridColumn1.Required = True
		GridColumn1.Scrollbar = SUControls.SUGridScrollBar.NoSuchBar
		GridColumn1.VListStyle = 0
		GridColumn1.Width = 21
		GridColumn1.ZeroIsValid = False
		GridColumn2.Alignment = SUControls.SUGridAlignment.Left
		GridColumn2.Header = "Descrição"
		GridColumn2.HeaderAlign = SUControls.SUGridAlignment.Left
		GridColumn2.Length = 25
		GridColumn2.Scrollbar = SUControls.SUGridScrollBar.NoSuchBar
		GridColumn2.VListStyle = 0
		GridColumn2.Width = 50
		GridColumn2.ZeroIsValid = False
		GridColumn3.Alignment = SUControls.SUGridAlignment.Left
		GridColumn3.Editable = True
		GridColumn3.Header = "Situação Funcional (CEF)"
		GridColumn3.HeaderAlign = SUControls.SUGridAlignment.Left
		GridColumn3.Length = 0
		GridColumn3.Scrollbar = SUControls.SUGridScrollBar.NoSuchBar
		GridVListItem1.Data = "1 - Em Exercício"
		GridVListItem1.Text = ""
		GridVListItem2.Data = "2 - Licenciado(a) com Remuneração"
		GridVListItem2.Text = ""
		GridVListItem3.Data = "3 - Licenciado(a) sem Remuneração"
		GridVListItem3.Text = ""
		GridVListItem4.Data = "4 - Cedido(a) com Ônus"
		GridVListItem4.Text = ""
		GridVListItem5.Data = "5 - Cedido(a) sem Ônus"
		GridVListItem5.Text = ""
		GridVListItem6.Data = "6 - Requisitado(a) com Ônus"
		GridVListItem6.Text = ""
		GridVListItem7.Data = "7 - Requisitado(a) sem Ônus"
		GridVListItem7.Text = ""
		GridVListItem8.Data = "8 - Em Disponibilidade"
		GridVListItem8.Text = ""
		GridVListItem9.Data = "9 - Afastado Mandato Eletivo"
		GridVListItem9.Text = ""
		GridVListItem10.Data = "10 - Recluso Ou Detido"
		GridVListItem10.Text = ""
		GridVListItem11.Data = "12 - Outros"
		GridVListItem11.Text = ""
		GridColumn3.VList.Add(GridVListItem1)
		GridColumn3.VList.Add(GridVListItem2)
		GridColumn3.VList.Add(GridVListItem3)
		GridColumn3.VList.Add(GridVListItem4)
		GridColumn3.VList.Add(GridVListItem5)
		GridColumn3.VList.Add(GridVListItem6)
		GridColumn3.VList.Add(GridVListItem7)
		GridColumn3.VList.Add(GridVListItem8)
		GridColumn3.VList.Add(GridVListItem9)
		GridColumn3.VList.Add(GridVListItem10)
		GridColumn3.VList.Add(GridVListItem11)
		GridColumn3.VListStyle = 1
		GridColumn3.VListType = SUControls.SUGridVListType.Response
		GridColumn3.Width = 30
		GridColumn3.ZeroIsValid = False
		GridLayout1.Columns.Add(GridColumn1)
		GridLayout1.Columns.Add(GridColumn2)
		GridLayout1.Columns.Add(GridColumn3)
		Me.trgSituacaoFuncional.Layouts.Add(GridLayout1)
		Me.trgSituacaoFuncional.LineInsertType = SUControls.SUGridLineInsertType.AfterActiveLine
		Me.trgSituacaoFuncional.Location = New System.Drawing.Point(4, 44)
		Me.trgSituacaoFuncional.Name = "trgSituacaoFuncional"
		Me.trgSituacaoFuncional.RemoveEmptyRowOnExit = True
		Me.trgSituacaoFuncional.Size = New System.Drawing.Size(650, 412)
		Me.trgSituacaoFuncional.TabIndex = 0
		Me.trgSituacaoFuncional.Tag = "3"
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
		Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.sbbButtonBar.KeyPreview = True
		Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
		Me.sbbButtonBar.Name = "sbbButtonBar"
		Me.sbbButtonBar.Size = New System.Drawing.Size(659, 39)
		Me.sbbButtonBar.TabIndex = 1
		Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
		Me.CancelButton = Me.sbbButtonBar
		Me.ClientSize = New System.Drawing.Size(659, 461)
		Me.Controls.Add(Me.sbbButtonBar)
		Me.Controls.Add(Me.trgSituacaoFuncional)
		Me.HelpContextID = 270000
		Me.KeyPreview = True
		Me.Location = New System.Drawing.Point(260, 166)
		Me.MaxButton = False
		Me.MDIChild = True
		Me.Name = "frmSituacaoFuncional"
		Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
		Me.Text = "Situação Funcional"
		CType(Me.trgSituacaoFuncional, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)

	End Sub
	Public WithEvents trgSituacaoFuncional As SUControls.SUGrid
	Public WithEvents sbbButtonBar As SUControls.SUButtonBar
#End Region 
End Class
