<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmGrauInstrucao
    Inherits frmBase
    Implements SULibrary.ISUFormControlado(Of clrGrauInstrucao)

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

    'Exigido pelo Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmGrauInstrucao))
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
		Me.trgEstadoCivil = New SUControls.SUGrid()
		Me.sbbButtonBar = New SUControls.SUButtonBar()
		CType(Me.trgEstadoCivil, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.trgEstadoCivil.SuspendLayout()
		CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.sbbButtonBar.SuspendLayout()
		Me.SuspendLayout()
		'
		'trgEstadoCivil
		'
		Me.trgEstadoCivil.Editable = True
		Me.trgEstadoCivil.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.trgEstadoCivil.HeaderBackColor = System.Drawing.SystemColors.Control
		Me.trgEstadoCivil.HeaderForeColor = System.Drawing.SystemColors.ControlText
		Me.trgEstadoCivil.HorzScrollBar = SUControls.SUGridScrollBar.None
		Me.trgEstadoCivil.Layouts.Add(SUGridLayout1)
		Me.trgEstadoCivil.LineInsertType = SUControls.SUGridLineInsertType.Bottom
		Me.trgEstadoCivil.Location = New System.Drawing.Point(0, 36)
		Me.trgEstadoCivil.MarqueeStyle = SUControls.SUGridMarqueeStyle.HeavyBorder
		Me.trgEstadoCivil.Name = "trgEstadoCivil"
		Me.trgEstadoCivil.Size = New System.Drawing.Size(977, 214)
		Me.trgEstadoCivil.TabIndex = 0
		Me.trgEstadoCivil.Tag = "3"
		SUGridLayout1.Columns.Add(SUGridColumn1)
		SUGridLayout1.Columns.Add(SUGridColumn2)
		SUGridLayout1.Columns.Add(SUGridColumn3)
		SUGridColumn1.VList.Add(SUGridVListItem1)
		SUGridColumn1.VList.Add(SUGridVListItem2)
		SUGridColumn1.VList.Add(SUGridVListItem3)
		SUGridColumn2.VList.Add(SUGridVListItem4)
		SUGridColumn1.Alignment = SUControls.SUGridAlignment.Center
		SUGridColumn1.ColumnType = SUControls.SUGridColumnType.Custom
		SUGridColumn1.DataType = SUControls.SUGridColumnDataType.Character
		SUGridColumn1.Editable = False
		SUGridColumn1.FetchAttributes = False
		SUGridColumn1.Field = ""
		SUGridColumn1.FontStyle = SUControls.SUGridFontStyle.Regular
		SUGridColumn1.Header = "Grau de Instrução"
		SUGridColumn1.HeaderAlign = SUControls.SUGridAlignment.Center
		SUGridColumn1.HeaderFontStyle = SUControls.SUGridFontStyle.Regular
		SUGridColumn1.HelpButton = False
		SUGridColumn1.HelpContextID = 0
		SUGridColumn1.LeaveIfEmpty = True
		SUGridColumn1.LeaveIfZero = True
		SUGridColumn1.Length = 0
		SUGridColumn1.Mask = "#"
		SUGridColumn1.Required = True
		SUGridColumn1.VListDefault = 1
		SUGridColumn1.VListType = SUControls.SUGridVListType.CodeLongName
		SUGridColumn1.Visible = True
		SUGridColumn1.Width = 15
		SUGridVListItem1.Data = "N"
		SUGridVListItem1.Text = "N 4"
		SUGridVListItem2.Data = "O"
		SUGridVListItem2.Text = "O"
		SUGridVListItem3.Data = "S"
		SUGridVListItem3.Text = "S"
		SUGridColumn2.Alignment = SUControls.SUGridAlignment.Left
		SUGridColumn2.ColumnType = SUControls.SUGridColumnType.Custom
		SUGridColumn2.DataType = SUControls.SUGridColumnDataType.Alphanumeric
		SUGridColumn2.Editable = False
		SUGridColumn2.FetchAttributes = False
		SUGridColumn2.Field = ""
		SUGridColumn2.FontStyle = SUControls.SUGridFontStyle.Regular
		SUGridColumn2.Header = "Descrição"
		SUGridColumn2.HeaderAlign = SUControls.SUGridAlignment.Left
		SUGridColumn2.HeaderFontStyle = SUControls.SUGridFontStyle.Regular
		SUGridColumn2.HelpButton = False
		SUGridColumn2.HelpContextID = 0
		SUGridColumn2.LeaveIfEmpty = False
		SUGridColumn2.LeaveIfZero = False
		SUGridColumn2.Length = 25
		SUGridColumn2.Mask = ""
		SUGridColumn2.Required = False
		SUGridColumn2.VListDefault = 1
		SUGridColumn2.VListType = SUControls.SUGridVListType.CodeLongName
		SUGridColumn2.Visible = True
		SUGridColumn2.Width = 30
		SUGridVListItem4.Data = "A"
		SUGridVListItem4.Text = "A"
		SUGridColumn3.Alignment = SUControls.SUGridAlignment.Left
		SUGridColumn3.ColumnType = SUControls.SUGridColumnType.Custom
		SUGridColumn3.DataType = SUControls.SUGridColumnDataType.Alphanumeric
		SUGridColumn3.Editable = True
		SUGridColumn3.FetchAttributes = False
		SUGridColumn3.Field = ""
		SUGridColumn3.FontStyle = SUControls.SUGridFontStyle.Regular
		SUGridColumn3.Header = "Grau de Instrução da RAIS"
		SUGridColumn3.HeaderAlign = SUControls.SUGridAlignment.Left
		SUGridColumn3.HeaderFontStyle = SUControls.SUGridFontStyle.Regular
		SUGridColumn3.HelpButton = False
		SUGridColumn3.HelpContextID = 0
		SUGridColumn3.LeaveIfEmpty = False
		SUGridColumn3.LeaveIfZero = False
		SUGridColumn3.Length = 0
		SUGridColumn3.Mask = ""
		SUGridColumn3.Required = False
		SUGridColumn3.VListType = SUControls.SUGridVListType.CodeLongName
		SUGridColumn3.Visible = True
		SUGridColumn3.Width = 50
		'
		'sbbButtonBar
		'
		Me.CancelButton = Me.sbbButtonBar
		Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.Top
		Me.sbbButtonBar.Buttons.Add(SUButtonBarButton1)
		Me.sbbButtonBar.Buttons.Add(SUButtonBarButton2)
		Me.sbbButtonBar.Buttons.Add(SUButtonBarButton3)
		Me.sbbButtonBar.CausesValidation = False
		Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
		Me.sbbButtonBar.Name = "sbbButtonBar"
		Me.sbbButtonBar.Size = New System.Drawing.Size(977, 39)
		Me.sbbButtonBar.TabIndex = 1
		SUButtonBarButton1.AccessKey = "G"
		SUButtonBarButton1.CausesValidation = True
		SUButtonBarButton1.Default = True
		SUButtonBarButton1.Enabled = False
		SUButtonBarButton1.Name = "sbbButtonBar_B01"
		SUButtonBarButton1.SeparatorAfter = False
		SUButtonBarButton1.Tag = ""
		SUButtonBarButton1.Text = "Grava"
		SUButtonBarButton1.Visible = True
		SUButtonBarButton2.AccessKey = "E"
		SUButtonBarButton2.CausesValidation = False
		SUButtonBarButton2.Default = True
		SUButtonBarButton2.Enabled = False
		SUButtonBarButton2.Name = "sbbButtonBar_B02"
		SUButtonBarButton2.SeparatorAfter = False
		SUButtonBarButton2.Tag = ""
		SUButtonBarButton2.Text = "Exclui"
		SUButtonBarButton2.Visible = True
		SUButtonBarButton3.AccessKey = "L"
		SUButtonBarButton3.CausesValidation = False
		SUButtonBarButton3.Default = True
		SUButtonBarButton3.Enabled = True
		SUButtonBarButton3.Name = "sbbButtonBar_B03"
		SUButtonBarButton3.SeparatorAfter = False
		SUButtonBarButton3.Tag = ""
		SUButtonBarButton3.Text = "Limpa"
		SUButtonBarButton3.Visible = True
		'
		'frmGrauInstrucao
		'
		Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.Single
		Me.ClientSize = New System.Drawing.Size(977, 250)
		Me.HelpContextID = 409000
		Me.KeyPreview = True
		Me.Location = New System.Drawing.Point(84, 195)
		Me.MDIChild = True
		Me.MaxButton = False
		Me.Name = "frmGrauInstrucao"
		Me.StartUpPosition = VBLibrary.VBRUN.StartUpPositionConstants.Manual
		Me.Text = "Grau de Instrução"
		Me.Controls.Add(Me.trgEstadoCivil)
		Me.Controls.Add(Me.sbbButtonBar)
		Me.Controls.SetChildIndex(Me.sbbButtonBar, 0)
		CType(Me.trgEstadoCivil, System.ComponentModel.ISupportInitialize).EndInit()
		Me.trgEstadoCivil.ResumeLayout(False)
		CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
		Me.sbbButtonBar.ResumeLayout(False)
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
	Public WithEvents trgEstadoCivil As SUControls.SUGrid
	Public WithEvents sbbButtonBar As SUControls.SUButtonBar
End Class
