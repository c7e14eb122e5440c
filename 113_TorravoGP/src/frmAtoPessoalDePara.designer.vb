Imports System.ComponentModel
Imports SULibrary
Imports SUControls
Imports VBLibrary

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAtoPessoalDePara
    Inherits frmBase

    'Form overrides dispose to clean up the component list.
    <DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <DebuggerStepThrough()> _
    Private Sub InitializeComponent()
		Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
		Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
		Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
		Dim SUGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
		Dim SUGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
		Dim SUGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
		Dim SUGridVListItem1 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
		Me.sbbButtonBar = New SUControls.SUButtonBar()
		Me.trgAtoPessoalDePara = New SUControls.SUGrid()
		CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.trgAtoPessoalDePara, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'sbbButtonBar
		'
		Me.sbbButtonBar.Align = VBRUN.AlignConstants.vbAlignTop
		Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
		SUButtonBarButton1.AccessKey = "G"
		SUButtonBarButton1.[Default] = True
		SUButtonBarButton1.Enabled = False
		SUButtonBarButton1.Text = "Grava"
		SUButtonBarButton2.AccessKey = "E"
		SUButtonBarButton2.CausesValidation = False
		SUButtonBarButton2.[Default] = True
		SUButtonBarButton2.Enabled = False
		SUButtonBarButton2.Text = "Exclui"
		SUButtonBarButton3.AccessKey = "L"
		SUButtonBarButton3.CausesValidation = False
		SUButtonBarButton3.[Default] = True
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
		Me.sbbButtonBar.Size = New System.Drawing.Size(1079, 39)
		Me.sbbButtonBar.TabIndex = 1
		'
		'trgAtoPessoalDePara
		'
		Me.trgAtoPessoalDePara.AutoRedraw = True
		Me.trgAtoPessoalDePara.Editable = True
		Me.trgAtoPessoalDePara.FillStyle = VBRUN.FillStyleConstants.vbFSSolid
		Me.trgAtoPessoalDePara.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.trgAtoPessoalDePara.KeyPreview = True
		SUGridColumn1.Alignment = SUControls.SUGridAlignment.LeftJustify
		SUGridColumn1.Header = "Tipo do Ato Legal"
		SUGridColumn1.HeaderAlign = SUControls.SUGridAlignment.LeftJustify
		SUGridColumn1.Scrollbar = SUControls.SUGridScrollBar.None
		SUGridColumn1.ToolTipType = SUControls.SUGridToolTipType.Lookup
		SUGridColumn1.VListStyle = 0
		SUGridColumn1.Width = 50
		SUGridColumn1.ZeroIsValid = False
		SUGridColumn2.Alignment = SUControls.SUGridAlignment.LeftJustify
		SUGridColumn2.Editable = True
		SUGridColumn2.Header = "Ato de Pessoal "
		SUGridColumn2.HeaderAlign = SUControls.SUGridAlignment.LeftJustify
		SUGridColumn2.Length = 0
		SUGridColumn2.Scrollbar = SUControls.SUGridScrollBar.None
		SUGridColumn2.ToolTipType = SUControls.SUGridToolTipType.Lookup
		SUGridVListItem1.Data = "N"
		SUGridVListItem1.Text = "A"
		SUGridColumn2.VList.Add(SUGridVListItem1)
		SUGridColumn2.VListDefault = 1
		SUGridColumn2.VListStyle = 0
		SUGridColumn2.Width = 120
		SUGridColumn2.ZeroIsValid = True
		SUGridLayout1.Columns.Add(SUGridColumn1)
		SUGridLayout1.Columns.Add(SUGridColumn2)
		Me.trgAtoPessoalDePara.Layouts.Add(SUGridLayout1)
		Me.trgAtoPessoalDePara.LineInsertType = SUControls.SUGridLineInsertType.Above
		Me.trgAtoPessoalDePara.Location = New System.Drawing.Point(8, 40)
		Me.trgAtoPessoalDePara.Name = "trgAtoPessoalDePara"
		Me.trgAtoPessoalDePara.RemoveEmptyRowOnExit = True
		Me.trgAtoPessoalDePara.Size = New System.Drawing.Size(1061, 268)
		Me.trgAtoPessoalDePara.TabIndex = 0
		Me.trgAtoPessoalDePara.Tag = "3"
		'
		'frmAtoPessoalDePara
		'
		Me.BorderStyle = VBRUN.FormBorderStyleConstants.vbFixedSingle
		Me.CancelButton = Me.sbbButtonBar
		Me.ClientSize = New System.Drawing.Size(1079, 317)
		Me.Controls.Add(Me.sbbButtonBar)
		Me.Controls.Add(Me.trgAtoPessoalDePara)
		Me.HelpContextID = 771000
		Me.KeyPreview = True
		Me.Location = New System.Drawing.Point(90, 123)
		Me.MaxButton = False
		Me.MDIChild = True
		Me.Name = "frmAtoPessoalDePara"
		Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
		Me.Text = "Ato de Pessoal"
		CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.trgAtoPessoalDePara, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)

	End Sub

	Public WithEvents sbbButtonBar As SUButtonBar
	Public WithEvents trgAtoPessoalDePara As SUGrid
End Class
