Imports VBLibrary

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmParCategoriaEconomica
    Inherits Global.Torravo.GP.frmBase

    'Descartar substituições de formulário para limpar a lista de componentes.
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
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmParCategoriaEconomica))
		Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
		Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
		Dim SUGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
		Dim SUGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
		Dim SUGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
		Me.sbbButtonBar = New SUControls.SUButtonBar()
		Me.tgrnrCampo = New SUControls.SUGrid()
		CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.sbbButtonBar.SuspendLayout()
		CType(Me.tgrnrCampo, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.tgrnrCampo.SuspendLayout()
		Me.SuspendLayout()
		Me.CancelButton = Me.sbbButtonBar
		'
		'sbbButtonBar
		'
		Me.sbbButtonBar.Align = VBRUN.AlignConstants.vbAlignTop
		Me.sbbButtonBar.Buttons.Add(SUButtonBarButton1)
		Me.sbbButtonBar.Buttons.Add(SUButtonBarButton2)
		Me.sbbButtonBar.CausesValidation = False
		Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
		Me.sbbButtonBar.Name = "sbbButtonBar"
		Me.sbbButtonBar.Size = New System.Drawing.Size(707, 39)
		Me.sbbButtonBar.TabIndex = 1
		'
		'SUButtonBarButton1
		'
		SUButtonBarButton1.AccessKey = "G"
		SUButtonBarButton1.CausesValidation = True
		SUButtonBarButton1.Default = True
		SUButtonBarButton1.Enabled = False
		SUButtonBarButton1.Name = "sbbButtonBar_B01"
		SUButtonBarButton1.SeparatorAfter = False
		SUButtonBarButton1.Tag = ""
		SUButtonBarButton1.Text = "Grava"
		SUButtonBarButton1.Visible = True
		'
		'SUButtonBarButton2
		'
		SUButtonBarButton2.AccessKey = "L"
		SUButtonBarButton2.CausesValidation = False
		SUButtonBarButton2.Default = True
		SUButtonBarButton2.Enabled = True
		SUButtonBarButton2.Name = "sbbButtonBar_B02"
		SUButtonBarButton2.SeparatorAfter = False
		SUButtonBarButton2.Tag = ""
		SUButtonBarButton2.Text = "Limpa"
		SUButtonBarButton2.Visible = True
		'
		'tgrnrCampo
		'
		Me.tgrnrCampo.BackColor = System.Drawing.Color.White
		Me.tgrnrCampo.CausesValidation = False
		Me.tgrnrCampo.Editable = True
		Me.tgrnrCampo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.tgrnrCampo.HeaderBackColor = System.Drawing.SystemColors.Control
		Me.tgrnrCampo.HeaderForeColor = System.Drawing.SystemColors.ControlText
		Me.tgrnrCampo.HelpContextID = 553900
		Me.tgrnrCampo.InsertEmptyRowOnEnter = True
		Me.tgrnrCampo.Layouts.Add(SUGridLayout1)
		Me.tgrnrCampo.LineInsertType = SUControls.SUGridLineInsertType.Append
		Me.tgrnrCampo.Location = New System.Drawing.Point(6, 39)
		Me.tgrnrCampo.MarqueeStyle = SUControls.SUGridMarqueeStyle.KeepHighlight
		Me.tgrnrCampo.Name = "tgrnrCampo"
		Me.tgrnrCampo.SelectedBackColor = System.Drawing.SystemColors.Highlight
		Me.tgrnrCampo.SelectedForeColor = System.Drawing.SystemColors.HighlightText
		Me.tgrnrCampo.Size = New System.Drawing.Size(691, 214)
		Me.tgrnrCampo.TabIndex = 0
		Me.tgrnrCampo.Tag = "0"
		'
		'SUGridLayout1
		'
		SUGridLayout1.Columns.Add(SUGridColumn1)
		SUGridLayout1.Columns.Add(SUGridColumn2)
		'
		'SUGridColumn1
		'
		SUGridColumn1.Alignment = SUControls.SUGridAlignment.Left
		SUGridColumn1.ColumnType = SUControls.SUGridColumnType.Text
		SUGridColumn1.DataType = SUControls.SUGridColumnDataType.Texto
		SUGridColumn1.Editable = True
		SUGridColumn1.FetchAttributes = True
		SUGridColumn1.Field = ""
		SUGridColumn1.FontStyle = SUControls.SUGridFontStyle.Bold
		SUGridColumn1.Header = "Categoria Econômica"
		SUGridColumn1.HeaderAlign = SUControls.SUGridAlignment.Left
		SUGridColumn1.HeaderFontStyle = SUControls.SUGridFontStyle.Bold
		SUGridColumn1.HelpButton = False
		SUGridColumn1.HelpContextID = 0
		SUGridColumn1.LeaveIfEmpty = False
		SUGridColumn1.LeaveIfZero = False
		SUGridColumn1.Length = 0
		SUGridColumn1.Mask = ""
		SUGridColumn1.Required = False
		SUGridColumn1.VListType = SUControls.SUGridVListType.Text
		SUGridColumn1.Visible = True
		SUGridColumn1.Width = 17
		'
		'SUGridColumn2
		'
		SUGridColumn2.Alignment = SUControls.SUGridAlignment.Left
		SUGridColumn2.ColumnType = SUControls.SUGridColumnType.Text
		SUGridColumn2.DataType = SUControls.SUGridColumnDataType.Texto
		SUGridColumn2.Editable = True
		SUGridColumn2.FetchAttributes = True
		SUGridColumn2.Field = ""
		SUGridColumn2.FontStyle = SUControls.SUGridFontStyle.Bold
		SUGridColumn2.Header = "Descrição"
		SUGridColumn2.HeaderAlign = SUControls.SUGridAlignment.Left
		SUGridColumn2.HeaderFontStyle = SUControls.SUGridFontStyle.Bold
		SUGridColumn2.HelpButton = False
		SUGridColumn2.HelpContextID = 0
		SUGridColumn2.LeaveIfEmpty = False
		SUGridColumn2.LeaveIfZero = False
		SUGridColumn2.Length = 50
		SUGridColumn2.Mask = ""
		SUGridColumn2.Required = False
		SUGridColumn2.VListType = SUControls.SUGridVListType.Text
		SUGridColumn2.Visible = True
		SUGridColumn2.Width = 15
		'
		'frmParCategoriaEconomica
		'
		Me.BorderStyle = VBRUN.FormBorderStyleConstants.vbFixedSingle
		Me.ClientSize = New System.Drawing.Size(707, 260)
		Me.HelpContextID = 553900
		Me.KeyPreview = True
		Me.Location = New System.Drawing.Point(377, 187)
		Me.MDIChild = True
		Me.MaxButton = False
		Me.Name = "frmParCategoriaEconomica"
		Me.StartUpPosition = VBRUN.StartUpPositionConstants.vbStartUpManual
		Me.Text = "Categorias Econômicas"
		Me.Controls.Add(Me.sbbButtonBar)
		Me.Controls.Add(Me.tgrnrCampo)
		Me.Controls.SetChildIndex(Me.sbbButtonBar, 0)
		CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
		Me.sbbButtonBar.ResumeLayout(False)
		CType(Me.tgrnrCampo, System.ComponentModel.ISupportInitialize).EndInit()
		Me.tgrnrCampo.ResumeLayout(False)
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents tgrnrCampo As SUControls.SUGrid
End Class
