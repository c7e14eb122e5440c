<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEmpresaVTVerba
    Inherits Torravo.GP.frmBase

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
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmEmpresaVTVerba))
		Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
		Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
		Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
		Dim SUButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
		Dim SUGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
		Dim SUGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
		Dim SUGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
		Dim SUGridColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
		Dim SUGridColumn4 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
		Dim SUGridColumn5 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
		Dim SUGridColumn6 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
		Me.pnlAviso = New SUControls.SUSSPanel()
		Me.sbbButtonBar = New SUControls.SUButtonBar()
		Me.trgEmpresa = New SUControls.SUGrid()
		CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.sbbButtonBar.SuspendLayout()
		CType(Me.trgEmpresa, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.trgEmpresa.SuspendLayout()
		Me.SuspendLayout()
		'
		'pnlAviso
		'
		Me.pnlAviso.BackColor = VBLibrary.VB6Support.FromOleColor6(8454143)
		Me.pnlAviso.BevelOuter = 0
		Me.pnlAviso.Caption = "Aguarde... Verificação da Sequência de Cálculo."
		Me.pnlAviso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.24!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.pnlAviso.ForeColor = System.Drawing.SystemColors.ControlText
		Me.pnlAviso.Location = New System.Drawing.Point(168, 126)
		Me.pnlAviso.Name = "pnlAviso"
		Me.pnlAviso.Size = New System.Drawing.Size(332, 21)
		Me.pnlAviso.TabIndex = 2
		Me.pnlAviso.Visible = False
		'
		'sbbButtonBar
		'
		Me.CancelButton = Me.sbbButtonBar
		Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
		Me.sbbButtonBar.Buttons.Add(SUButtonBarButton1)
		Me.sbbButtonBar.Buttons.Add(SUButtonBarButton2)
		Me.sbbButtonBar.Buttons.Add(SUButtonBarButton3)
		Me.sbbButtonBar.Buttons.Add(SUButtonBarButton4)
		Me.sbbButtonBar.CausesValidation = False
		Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
		Me.sbbButtonBar.Name = "sbbButtonBar"
		Me.sbbButtonBar.Size = New System.Drawing.Size(662, 39)
		Me.sbbButtonBar.TabIndex = 1
		'
		'SUButtonBarButton1
		'
		SUButtonBarButton1.AccessKey = "G"
		SUButtonBarButton1.CausesValidation = True
		SUButtonBarButton1.Default = True
		SUButtonBarButton1.Enabled = True
		SUButtonBarButton1.Name = "sbbButtonBar_B01"
		SUButtonBarButton1.SeparatorAfter = False
		SUButtonBarButton1.Tag = ""
		SUButtonBarButton1.Text = "Grava"
		SUButtonBarButton1.Visible = True
		'
		'SUButtonBarButton2
		'
		SUButtonBarButton2.AccessKey = "E"
		SUButtonBarButton2.CausesValidation = False
		SUButtonBarButton2.Default = True
		SUButtonBarButton2.Enabled = False
		SUButtonBarButton2.Name = "sbbButtonBar_B02"
		SUButtonBarButton2.SeparatorAfter = False
		SUButtonBarButton2.Tag = ""
		SUButtonBarButton2.Text = "Exclui"
		SUButtonBarButton2.Visible = True
		'
		'SUButtonBarButton3
		'
		SUButtonBarButton3.AccessKey = "I"
		SUButtonBarButton3.CausesValidation = True
		SUButtonBarButton3.Default = True
		SUButtonBarButton3.Enabled = True
		SUButtonBarButton3.Name = "sbbButtonBar_B03"
		SUButtonBarButton3.SeparatorAfter = False
		SUButtonBarButton3.Tag = ""
		SUButtonBarButton3.Text = "Imprime"
		SUButtonBarButton3.Visible = True
		'
		'SUButtonBarButton4
		'
		SUButtonBarButton4.AccessKey = "L"
		SUButtonBarButton4.CausesValidation = False
		SUButtonBarButton4.Default = True
		SUButtonBarButton4.Enabled = True
		SUButtonBarButton4.Name = "sbbButtonBar_B04"
		SUButtonBarButton4.SeparatorAfter = False
		SUButtonBarButton4.Tag = ""
		SUButtonBarButton4.Text = "Limpa"
		SUButtonBarButton4.Visible = True
		'
		'trgEmpresa
		'
		Me.trgEmpresa.Editable = True
		Me.trgEmpresa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.trgEmpresa.HeaderBackColor = System.Drawing.SystemColors.Control
		Me.trgEmpresa.HeaderForeColor = System.Drawing.SystemColors.ControlText
		Me.trgEmpresa.HelpContextID = 11320
		Me.trgEmpresa.Layouts.Add(SUGridLayout1)
		Me.trgEmpresa.LineInsertType = SUControls.SUGridLineInsertType.AboveCurrent
		Me.trgEmpresa.Location = New System.Drawing.Point(0, 40)
		Me.trgEmpresa.MarqueeStyle = SUControls.SUGridMarqueeStyle.RaisedLight
		Me.trgEmpresa.Name = "trgEmpresa"
		Me.trgEmpresa.Size = New System.Drawing.Size(661, 304)
		Me.trgEmpresa.TabIndex = 0
		'
		'SUGridLayout1
		'
		SUGridColumn1.Alignment = SUControls.SUGridAlignment.Center
		SUGridColumn1.ColumnType = SUControls.SUGridColumnType.Text
		SUGridColumn1.DataType = SUControls.SUGridColumnDataType.Integer
		SUGridColumn1.Editable = False
		SUGridColumn1.FetchAttributes = False
		SUGridColumn1.Field = ""
		SUGridColumn1.FontStyle = SUControls.SUGridFontStyle.Regular
		SUGridColumn1.Header = "Empresa"
		SUGridColumn1.HeaderAlign = SUControls.SUGridAlignment.Center
		SUGridColumn1.HeaderFontStyle = SUControls.SUGridFontStyle.Regular
		SUGridColumn1.HelpButton = False
		SUGridColumn1.HelpContextID = 0
		SUGridColumn1.LeaveIfEmpty = False
		SUGridColumn1.LeaveIfZero = False
		SUGridColumn1.Length = 0
		SUGridColumn1.Mask = ""
		SUGridColumn1.Required = False
		SUGridColumn1.VListType = SUControls.SUGridVListType.Off
		SUGridColumn1.Visible = True
		SUGridColumn1.Width = 7
		SUGridColumn2.Alignment = SUControls.SUGridAlignment.Left
		SUGridColumn2.ColumnType = SUControls.SUGridColumnType.Text
		SUGridColumn2.DataType = SUControls.SUGridColumnDataType.Integer
		SUGridColumn2.Editable = False
		SUGridColumn2.FetchAttributes = False
		SUGridColumn2.Field = ""
		SUGridColumn2.FontStyle = SUControls.SUGridFontStyle.Regular
		SUGridColumn2.Header = "Nome"
		SUGridColumn2.HeaderAlign = SUControls.SUGridAlignment.Left
		SUGridColumn2.HeaderFontStyle = SUControls.SUGridFontStyle.Regular
		SUGridColumn2.HelpButton = False
		SUGridColumn2.HelpContextID = 0
		SUGridColumn2.LeaveIfEmpty = False
		SUGridColumn2.LeaveIfZero = False
		SUGridColumn2.Length = 0
		SUGridColumn2.Mask = " "
		SUGridColumn2.Required = False
		SUGridColumn2.VListType = SUControls.SUGridVListType.Off
		SUGridColumn2.Visible = True
		SUGridColumn2.Width = 30
		SUGridColumn3.Alignment = SUControls.SUGridAlignment.Center
		SUGridColumn3.ColumnType = SUControls.SUGridColumnType.Text
		SUGridColumn3.DataType = SUControls.SUGridColumnDataType.String
		SUGridColumn3.Editable = True
		SUGridColumn3.FetchAttributes = False
		SUGridColumn3.Field = ""
		SUGridColumn3.FontStyle = SUControls.SUGridFontStyle.Regular
		SUGridColumn3.Header = "Verba da Empresa"
		SUGridColumn3.HeaderAlign = SUControls.SUGridAlignment.Center
		SUGridColumn3.HeaderFontStyle = SUControls.SUGridFontStyle.Regular
		SUGridColumn3.HelpButton = False
		SUGridColumn3.HelpContextID = 0
		SUGridColumn3.LeaveIfEmpty = False
		SUGridColumn3.LeaveIfZero = False
		SUGridColumn3.Length = 0
		SUGridColumn3.Mask = "####"
		SUGridColumn3.Required = False
		SUGridColumn3.VListType = SUControls.SUGridVListType.Off
		SUGridColumn3.Visible = True
		SUGridColumn3.Width = 16
		SUGridColumn4.Alignment = SUControls.SUGridAlignment.Left
		SUGridColumn4.ColumnType = SUControls.SUGridColumnType.Text
		SUGridColumn4.DataType = SUControls.SUGridColumnDataType.Integer
		SUGridColumn4.Editable = False
		SUGridColumn4.FetchAttributes = False
		SUGridColumn4.Field = ""
		SUGridColumn4.FontStyle = SUControls.SUGridFontStyle.Regular
		SUGridColumn4.Header = "Descrição"
		SUGridColumn4.HeaderAlign = SUControls.SUGridAlignment.Left
		SUGridColumn4.HeaderFontStyle = SUControls.SUGridFontStyle.Regular
		SUGridColumn4.HelpButton = False
		SUGridColumn4.HelpContextID = 0
		SUGridColumn4.LeaveIfEmpty = False
		SUGridColumn4.LeaveIfZero = False
		SUGridColumn4.Length = 0
		SUGridColumn4.Mask = ""
		SUGridColumn4.Required = False
		SUGridColumn4.VListType = SUControls.SUGridVListType.Off
		SUGridColumn4.Visible = True
		SUGridColumn4.Width = 30
		SUGridColumn5.Alignment = SUControls.SUGridAlignment.Center
		SUGridColumn5.ColumnType = SUControls.SUGridColumnType.Text
		SUGridColumn5.DataType = SUControls.SUGridColumnDataType.String
		SUGridColumn5.Editable = True
		SUGridColumn5.FetchAttributes = False
		SUGridColumn5.Field = ""
		SUGridColumn5.FontStyle = SUControls.SUGridFontStyle.Regular
		SUGridColumn5.Header = "Verba de Desconto para o Funcionário"
		SUGridColumn5.HeaderAlign = SUControls.SUGridAlignment.Center
		SUGridColumn5.HeaderFontStyle = SUControls.SUGridFontStyle.Regular
		SUGridColumn5.HelpButton = False
		SUGridColumn5.HelpContextID = 0
		SUGridColumn5.LeaveIfEmpty = False
		SUGridColumn5.LeaveIfZero = False
		SUGridColumn5.Length = 0
		SUGridColumn5.Mask = "####"
		SUGridColumn5.Required = False
		SUGridColumn5.VListType = SUControls.SUGridVListType.Off
		SUGridColumn5.Visible = True
		SUGridColumn5.Width = 36
		SUGridColumn6.Alignment = SUControls.SUGridAlignment.Left
		SUGridColumn6.ColumnType = SUControls.SUGridColumnType.Text
		SUGridColumn6.DataType = SUControls.SUGridColumnDataType.Integer
		SUGridColumn6.Editable = False
		SUGridColumn6.FetchAttributes = False
		SUGridColumn6.Field = ""
		SUGridColumn6.FontStyle = SUControls.SUGridFontStyle.Regular
		SUGridColumn6.Header = "Descrição"
		SUGridColumn6.HeaderAlign = SUControls.SUGridAlignment.Left
		SUGridColumn6.HeaderFontStyle = SUControls.SUGridFontStyle.Regular
		SUGridColumn6.HelpButton = False
		SUGridColumn6.HelpContextID = 0
		SUGridColumn6.LeaveIfEmpty = False
		SUGridColumn6.LeaveIfZero = False
		SUGridColumn6.Length = 0
		SUGridColumn6.Mask = ""
		SUGridColumn6.Required = False
		SUGridColumn6.VListType = SUControls.SUGridVListType.Off
		SUGridColumn6.Visible = True
		SUGridColumn6.Width = 50
		SUGridLayout1.Columns.Add(SUGridColumn1)
		SUGridLayout1.Columns.Add(SUGridColumn2)
		SUGridLayout1.Columns.Add(SUGridColumn3)
		SUGridLayout1.Columns.Add(SUGridColumn4)
		SUGridLayout1.Columns.Add(SUGridColumn5)
		SUGridLayout1.Columns.Add(SUGridColumn6)
		'
		'frmEmpresaVTVerba
		'
		Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
		Me.ClientSize = New System.Drawing.Size(662, 352)
		Me.HelpContextID = 379000
		Me.KeyPreview = True
		Me.Location = New System.Drawing.Point(220, 424)
		Me.MDIChild = True
		Me.MaxButton = False
		Me.Name = "frmEmpresaVTVerba"
		Me.StartUpPosition = VBLibrary.VBRUN.StartUpPositionConstants.vbStartUpManual
		Me.Tag = "menuTabelasI"
		Me.Text = "Verbas de Vale Transporte"
		Me.Controls.Add(Me.pnlAviso)
		Me.Controls.Add(Me.sbbButtonBar)
		Me.Controls.Add(Me.trgEmpresa)
		Me.Controls.SetChildIndex(Me.sbbButtonBar, 0)
		CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
		Me.sbbButtonBar.ResumeLayout(False)
		CType(Me.trgEmpresa, System.ComponentModel.ISupportInitialize).EndInit()
		Me.trgEmpresa.ResumeLayout(False)
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub 'InitializeComponent

	Public WithEvents pnlAviso As SUControls.SUSSPanel
	Public WithEvents sbbButtonBar As SUControls.SUButtonBar
	Public WithEvents trgEmpresa As SUControls.SUGrid

End Class
