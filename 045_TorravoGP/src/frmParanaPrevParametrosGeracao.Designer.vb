<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmParanaPrevParametrosGeracao
#Region "Windows Form Designer generated code "
	'Form overrides dispose to clean up the component list.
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
	Public WithEvents fraVerbas As SUControls.SUFrame
    Public WithEvents trgVerbas As SUControls.SUGrid
    Public WithEvents cboOrgao As SUControls.SUComboBox
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents mskcdVerbaSeguroObrig As SUControls.SUMask
    Public WithEvents Label3 As SUControls.SULabel
    'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container
		Dim GridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout
		Dim GridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn
		Dim GridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn
		Dim GridColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn
		Dim GridColumn4 As SUControls.SUGridColumn = New SUControls.SUGridColumn
		Dim GridColumn5 As SUControls.SUGridColumn = New SUControls.SUGridColumn
		Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
		Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
		Me.fraVerbas = New SUControls.SUFrame
		Me.trgVerbas = New SUControls.SUGrid
		Me.cboOrgao = New SUControls.SUComboBox
		Me.sbbButtonBar = New SUControls.SUButtonBar
		Me.mskcdVerbaSeguroObrig = New SUControls.SUMask
		Me.Label3 = New SUControls.SULabel
		Me.fraVerbas.SuspendLayout()
		CType(Me.trgVerbas, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.mskcdVerbaSeguroObrig, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		Me.fraVerbas.BackColor = System.Drawing.SystemColors.Control
		Me.fraVerbas.Controls.Add(Me.trgVerbas)
		Me.fraVerbas.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.fraVerbas.ForeColor = System.Drawing.SystemColors.ControlText
		Me.fraVerbas.Location = New System.Drawing.Point(4, 92)
		Me.fraVerbas.Name = "fraVerbas"
		Me.fraVerbas.Size = New System.Drawing.Size(815, 75)
		Me.fraVerbas.TabIndex = 4
		Me.fraVerbas.TabStop = False
		Me.fraVerbas.Text = "Verbas"
		Me.trgVerbas.AutoRedraw = True
		Me.trgVerbas.Editable = True
		Me.trgVerbas.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
		Me.trgVerbas.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.trgVerbas.KeyPreview = True
		GridColumn1.Alignment = SUControls.SUGridAlignment.LeftAlign
		GridColumn1.Header = "Tipo de Fundo"
		GridColumn1.HeaderAlign = SUControls.SUGridAlignment.LeftAlign
		GridColumn1.Mask = "&&&&&"
		GridColumn1.Scrollbar = SUControls.SUGridScrollBar.None
		GridColumn1.VListStyle = 0
		GridColumn1.Width = 18
		GridColumn1.ZeroIsValid = False
		GridColumn2.Alignment = SUControls.SUGridAlignment.RightAlign
		GridColumn2.DataType = SUControls.SUGridColumnDataType.dtVarChar
		GridColumn2.Editable = True
		GridColumn2.Header = "Verba da Base de Cálculo"
		GridColumn2.HeaderAlign = SUControls.SUGridAlignment.RightAlign
		GridColumn2.HelpButton = True
		GridColumn2.LeaveIfEmpty = True
		GridColumn2.LeaveIfZero = True
		GridColumn2.Length = 0
		GridColumn2.Mask = "####"
		GridColumn2.Scrollbar = SUControls.SUGridScrollBar.None
		GridColumn2.VListStyle = 0
		GridColumn2.Width = 21
		GridColumn2.ZeroIsValid = False
		GridColumn3.Alignment = SUControls.SUGridAlignment.LeftAlign
		GridColumn3.Header = "Descrição"
		GridColumn3.HeaderAlign = SUControls.SUGridAlignment.LeftAlign
		GridColumn3.Mask = "&&&&&"
		GridColumn3.Scrollbar = SUControls.SUGridScrollBar.None
		GridColumn3.VListStyle = 0
		GridColumn3.Width = 30
		GridColumn3.ZeroIsValid = False
		GridColumn4.Alignment = SUControls.SUGridAlignment.RightAlign
		GridColumn4.DataType = SUControls.SUGridColumnDataType.dtVarChar
		GridColumn4.Editable = True
		GridColumn4.Header = "Verba de Desconto de Previdência"
		GridColumn4.HeaderAlign = SUControls.SUGridAlignment.RightAlign
		GridColumn4.HelpButton = True
		GridColumn4.Length = 0
		GridColumn4.Mask = "####"
		GridColumn4.Scrollbar = SUControls.SUGridScrollBar.None
		GridColumn4.VListStyle = 0
		GridColumn4.Width = 28
		GridColumn4.ZeroIsValid = False
		GridColumn5.Alignment = SUControls.SUGridAlignment.LeftAlign
		GridColumn5.Header = "Descrição"
		GridColumn5.HeaderAlign = SUControls.SUGridAlignment.LeftAlign
		GridColumn5.Length = 30
		GridColumn5.Scrollbar = SUControls.SUGridScrollBar.None
		GridColumn5.VListStyle = 0
		GridColumn5.Width = 30
		GridColumn5.ZeroIsValid = False
		GridLayout1.Columns.Add(GridColumn1)
		GridLayout1.Columns.Add(GridColumn2)
		GridLayout1.Columns.Add(GridColumn3)
		GridLayout1.Columns.Add(GridColumn4)
		GridLayout1.Columns.Add(GridColumn5)
		Me.trgVerbas.Layouts.Add(GridLayout1)
		Me.trgVerbas.LineInsertType = SUControls.SUGridLineInsertType.FirstLine
		Me.trgVerbas.Location = New System.Drawing.Point(8, 16)
		Me.trgVerbas.Name = "trgVerbas"
		Me.trgVerbas.RemoveEmptyRowOnExit = True
		Me.trgVerbas.Size = New System.Drawing.Size(800, 52)
		Me.trgVerbas.TabIndex = 5
		Me.cboOrgao.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cboOrgao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cboOrgao.Location = New System.Drawing.Point(152, 42)
		Me.cboOrgao.Name = "cboOrgao"
		Me.cboOrgao.Size = New System.Drawing.Size(164, 21)
		Me.cboOrgao.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
		Me.cboOrgao.TabIndex = 0
		Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
		Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
		SUButtonBarButton1.AccessKey = "G"
		SUButtonBarButton1.Default = True
		SUButtonBarButton1.Enabled = False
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
		Me.sbbButtonBar.Size = New System.Drawing.Size(819, 39)
		Me.sbbButtonBar.TabIndex = 2
		Me.mskcdVerbaSeguroObrig.Alignment = SUControls.SUMaskAlignment.Right
		Me.mskcdVerbaSeguroObrig.Caption = "Verba do Seguro Obrigatório:"
		Me.mskcdVerbaSeguroObrig.ConsiderNullAsZero = False
		Me.mskcdVerbaSeguroObrig.DataType = SUControls.SUMaskDataType.Numeric
		Me.mskcdVerbaSeguroObrig.DescriptionLength = 35
		Me.mskcdVerbaSeguroObrig.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.mskcdVerbaSeguroObrig.HelpButton = True
		Me.mskcdVerbaSeguroObrig.KeyPreview = True
		Me.mskcdVerbaSeguroObrig.Location = New System.Drawing.Point(4, 68)
		Me.mskcdVerbaSeguroObrig.Mask = "###0"
		Me.mskcdVerbaSeguroObrig.Name = "mskcdVerbaSeguroObrig"
		Me.mskcdVerbaSeguroObrig.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
		Me.mskcdVerbaSeguroObrig.Size = New System.Drawing.Size(596, 20)
		Me.mskcdVerbaSeguroObrig.TabIndex = 1
		Me.Label3.AutoSize = True
		Me.Label3.BackColor = System.Drawing.SystemColors.Control
		Me.Label3.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
		Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label3.Location = New System.Drawing.Point(59, 46)
		Me.Label3.Name = "Label3"
		Me.Label3.Size = New System.Drawing.Size(90, 13)
		Me.Label3.TabIndex = 3
		Me.Label3.Text = "Código do Órgão:"
		Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopRight
		Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
		Me.CancelButton = Me.sbbButtonBar
		Me.ClientSize = New System.Drawing.Size(819, 170)
		Me.Controls.Add(Me.sbbButtonBar)
		Me.Controls.Add(Me.fraVerbas)
		Me.Controls.Add(Me.cboOrgao)
		Me.Controls.Add(Me.mskcdVerbaSeguroObrig)
		Me.Controls.Add(Me.Label3)
		Me.HelpContextID = 682000
		Me.KeyPreview = True
		Me.Location = New System.Drawing.Point(187, 119)
		Me.MaxButton = False
		Me.MDIChild = True
		Me.Name = "frmParanaPrevParametrosGeracao"
		Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
		Me.Tag = "menuTabelasC"
		Me.Text = "Parâmetros de Geração"
		Me.fraVerbas.ResumeLayout(False)
		CType(Me.trgVerbas, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.mskcdVerbaSeguroObrig, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)
		Me.PerformLayout()
	End Sub
#End Region 
End Class
