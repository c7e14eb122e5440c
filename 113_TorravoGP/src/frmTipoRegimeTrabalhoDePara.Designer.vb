<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTipoRegimeTrabalhoDePara
    Inherits frmBase

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        ObjectIsInitializing = True
        InitializeComponent()
        ObjectIsInitializing = False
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
		Dim SUGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
		Dim SUGridVListItem1 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
		Dim SUGridVListItem2 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
		Dim SUGridVListItem3 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
		Dim SUGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
		Dim SUGridVListItem4 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
		Dim SUGridColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
		Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
		Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
		Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
		Me.trgTpRegTrabDePara = New SUControls.SUGrid()
		Me.sbbButtonBar = New SUControls.SUButtonBar()
		CType(Me.trgTpRegTrabDePara, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'trgTpRegTrabDePara
		'
		Me.trgTpRegTrabDePara.AutoRedraw = True
		Me.trgTpRegTrabDePara.Editable = True
		Me.trgTpRegTrabDePara.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
		Me.trgTpRegTrabDePara.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.trgTpRegTrabDePara.KeyPreview = True
		SUGridColumn2.Alignment = SUControls.SUGridAlignment.suAlignCenter
		SUGridColumn2.DataType = SUControls.SUGridColumnDataType.suGridInteger
		SUGridColumn2.Header = "Código"
		SUGridColumn2.HeaderAlign = SUControls.SUGridAlignment.suAlignCenter
		SUGridColumn2.LeaveIfEmpty = True
		SUGridColumn2.LeaveIfZero = True
		SUGridColumn2.Length = 0
		SUGridColumn2.Mask = "####"
		SUGridColumn2.Required = True
		SUGridColumn2.Scrollbar = SUControls.SUGridScrollBar.suGridScrollBarNone
		SUGridVListItem1.Data = "N"
		SUGridVListItem1.Text = "N 4"
		SUGridVListItem2.Data = "O"
		SUGridVListItem2.Text = "O"
		SUGridVListItem3.Data = "S"
		SUGridVListItem3.Text = "S"
		SUGridColumn2.VList.Add(SUGridVListItem1)
		SUGridColumn2.VList.Add(SUGridVListItem2)
		SUGridColumn2.VList.Add(SUGridVListItem3)
		SUGridColumn2.VListDefault = 1
		SUGridColumn2.VListStyle = SUControls.SUGridVListStyle.suGridVListFixed
		SUGridColumn2.ZeroIsValid = False
		SUGridColumn1.Alignment = SUControls.SUGridAlignment.suAlignLeft
		SUGridColumn1.Header = "Descrição"
		SUGridColumn1.HeaderAlign = SUControls.SUGridAlignment.suAlignLeft
		SUGridColumn1.Length = 0
		SUGridColumn1.Scrollbar = SUControls.SUGridScrollBar.suGridScrollBarNone
		SUGridVListItem4.Data = "A"
		SUGridVListItem4.Text = "A"
		SUGridColumn1.VList.Add(SUGridVListItem4)
		SUGridColumn1.VListDefault = 1
		SUGridColumn1.VListStyle = SUControls.SUGridVListStyle.suGridVListFixed
		SUGridColumn1.Width = 56
		SUGridColumn1.ZeroIsValid = False
		SUGridColumn3.Alignment = SUControls.SUGridAlignment.suAlignLeft
		SUGridColumn3.Editable = True
		SUGridColumn3.Header = "Código Sagres"
		SUGridColumn3.HeaderAlign = SUControls.SUGridAlignment.suAlignLeft
		SUGridColumn3.Length = 0
		SUGridColumn3.Scrollbar = SUControls.SUGridScrollBar.suGridScrollBarNone
		SUGridColumn3.VListStyle = SUControls.SUGridVListStyle.suGridVListFixed
		SUGridColumn3.Width = 30
		SUGridColumn3.ZeroIsValid = False
		SUGridLayout1.Columns.Add(SUGridColumn2)
		SUGridLayout1.Columns.Add(SUGridColumn1)
		SUGridLayout1.Columns.Add(SUGridColumn3)
		Me.trgTpRegTrabDePara.Layouts.Add(SUGridLayout1)
		Me.trgTpRegTrabDePara.LineInsertType = SUControls.SUGridLineInsertType.suGridInsertLineBefore
		Me.trgTpRegTrabDePara.Location = New System.Drawing.Point(2, 42)
		Me.trgTpRegTrabDePara.Name = "trgTpRegTrabDePara"
		Me.trgTpRegTrabDePara.RemoveEmptyRowOnExit = True
		Me.trgTpRegTrabDePara.Size = New System.Drawing.Size(653, 232)
		Me.trgTpRegTrabDePara.TabIndex = 0
		Me.trgTpRegTrabDePara.Tag = "3"
		'
		'sbbButtonBar
		'
		Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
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
		Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
		Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.sbbButtonBar.KeyPreview = True
		Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
		Me.sbbButtonBar.Name = "sbbButtonBar"
		Me.sbbButtonBar.Size = New System.Drawing.Size(657, 39)
		Me.sbbButtonBar.TabIndex = 1
		'
		'frmTipoRegimeTrabalhoDePara
		'
		Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
		Me.CancelButton = Me.sbbButtonBar
		Me.ClientSize = New System.Drawing.Size(657, 279)
		Me.Controls.Add(Me.sbbButtonBar)
		Me.Controls.Add(Me.trgTpRegTrabDePara)
		Me.HelpContextID = 601000
		Me.KeyPreview = True
		Me.Location = New System.Drawing.Point(111, 132)
		Me.MaxButton = False
		Me.MDIChild = True
		Me.Name = "frmTipoRegimeTrabalhoDePara"
		Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
		Me.Text = "Tipo de Regime de Trabalho"
		CType(Me.trgTpRegTrabDePara, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)

	End Sub
	Public WithEvents trgTpRegTrabDePara As SUControls.SUGrid
	Public WithEvents sbbButtonBar As SUControls.SUButtonBar
End Class
