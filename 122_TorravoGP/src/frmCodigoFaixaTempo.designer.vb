<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCodigoFaixaTempo
    Inherits frmBase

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

    'Required by the Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Form Designer
    'It can be modified using the Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCodigoFaixaTempo))
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SUGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout
        Dim SUGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SUGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Me.sbbButtonBar = New SUControls.SUButtonBar
        Me.trgFaixaTempo = New SUControls.SUGrid
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.sbbButtonBar.SuspendLayout()
        CType(Me.trgFaixaTempo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.trgFaixaTempo.SuspendLayout()
        Me.SuspendLayout()
        Me.CancelButton = Me.sbbButtonBar
        '
        'sbbButtonBar
        '
        CType(Me.sbbButtonBar, VBLibrary.VB6UserControl).Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton3)
        Me.sbbButtonBar.CausesValidation = False
        CType(Me.sbbButtonBar, VBLibrary.VB6UserControl).Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        CType(Me.sbbButtonBar, VBLibrary.VB6UserControl).Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(448, 39)
        Me.sbbButtonBar.TabIndex = 1
        '
        'SUButtonBarButton1
        '
        SUButtonBarButton1.AccessKey = "O"
        SUButtonBarButton1.CausesValidation = False
        SUButtonBarButton1.Default = False
        SUButtonBarButton1.Enabled = True
        SUButtonBarButton1.Name = "sbbButtonBar_B01"
        SUButtonBarButton1.Picture = CType(resources.GetObject("sbbButtonBar_B01.Picture"), System.Drawing.Image)
        SUButtonBarButton1.SeparatorAfter = False
        SUButtonBarButton1.Tag = ""
        SUButtonBarButton1.Text = "OK"
        SUButtonBarButton1.Visible = True
        '
        'SUButtonBarButton2
        '
        SUButtonBarButton2.AccessKey = "E"
        SUButtonBarButton2.CausesValidation = False
        SUButtonBarButton2.Default = True
        SUButtonBarButton2.Enabled = True
        SUButtonBarButton2.Name = "sbbButtonBar_B02"
        SUButtonBarButton2.SeparatorAfter = False
        SUButtonBarButton2.Tag = ""
        SUButtonBarButton2.Text = "Exclui"
        SUButtonBarButton2.Visible = True
        '
        'SUButtonBarButton3
        '
        SUButtonBarButton3.AccessKey = "C"
        SUButtonBarButton3.CausesValidation = False
        SUButtonBarButton3.Default = False
        SUButtonBarButton3.Enabled = True
        SUButtonBarButton3.Name = "sbbButtonBar_B03"
        SUButtonBarButton3.Picture = CType(resources.GetObject("sbbButtonBar_B03.Picture"), System.Drawing.Image)
        SUButtonBarButton3.SeparatorAfter = False
        SUButtonBarButton3.Tag = ""
        SUButtonBarButton3.Text = "Cancela"
        SUButtonBarButton3.Visible = True
        '
        'trgFaixaTempo
        '
        Me.trgFaixaTempo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgFaixaTempo.HeaderBackColor = System.Drawing.SystemColors.Control
        Me.trgFaixaTempo.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.trgFaixaTempo.Layouts.Add(SUGridLayout1)
        Me.trgFaixaTempo.Location = New System.Drawing.Point(8, 40)
        Me.trgFaixaTempo.MarqueeStyle = SUControls.SUGridMarqueeStyle.sugridMarqueeRow
        CType(Me.trgFaixaTempo, VBLibrary.VB6UserControl).Name = "trgFaixaTempo"
        Me.trgFaixaTempo.SelectedBackColor = System.Drawing.SystemColors.Highlight
        Me.trgFaixaTempo.SelectedForeColor = System.Drawing.SystemColors.HighlightText
        Me.trgFaixaTempo.Size = New System.Drawing.Size(433, 196)
        Me.trgFaixaTempo.TabIndex = 0
        Me.trgFaixaTempo.UserLayout = False
        '
        'SUGridLayout1
        '
        SUGridLayout1.Columns.Add(SUGridColumn1)
        SUGridLayout1.Columns.Add(SUGridColumn2)
        '
        'SUGridColumn1
        '
        SUGridColumn1.Alignment = SUControls.SUGridAlignment.sugridAlignCenter
        SUGridColumn1.ColumnType = SUControls.SUGridColumnType.sugridColumnSingleLine
        SUGridColumn1.DataType = SUControls.SUGridColumnDataType.sugridStringData
        SUGridColumn1.Editable = True
        SUGridColumn1.FetchAttributes = False
        SUGridColumn1.Field = ""
        SUGridColumn1.FontStyle = SUControls.SUGridFontStyle.sugridFontRegular
        SUGridColumn1.Header = ""
        SUGridColumn1.HeaderAlign = SUControls.SUGridAlignment.sugridAlignCenter
        SUGridColumn1.HeaderFontStyle = SUControls.SUGridFontStyle.sugridFontRegular
        SUGridColumn1.HelpButton = True
        SUGridColumn1.HelpContextID = 0
        SUGridColumn1.LeaveIfEmpty = False
        SUGridColumn1.LeaveIfZero = False
        SUGridColumn1.Length = 5
        SUGridColumn1.Mask = "&&&&&"
        SUGridColumn1.Required = False
        SUGridColumn1.VListType = SUControls.SUGridVListType.sugridVListNone
        SUGridColumn1.Visible = True
        SUGridColumn1.Width = 15
        '
        'SUGridColumn2
        '
        SUGridColumn2.Alignment = SUControls.SUGridAlignment.sugridAlignCenter
        SUGridColumn2.ColumnType = SUControls.SUGridColumnType.sugridColumnSingleLine
        SUGridColumn2.DataType = SUControls.SUGridColumnDataType.sugridStringData
        SUGridColumn2.Editable = True
        SUGridColumn2.FetchAttributes = False
        SUGridColumn2.Field = ""
        SUGridColumn2.FontStyle = SUControls.SUGridFontStyle.sugridFontRegular
        SUGridColumn2.Header = ""
        SUGridColumn2.HeaderAlign = SUControls.SUGridAlignment.sugridAlignCenter
        SUGridColumn2.HeaderFontStyle = SUControls.SUGridFontStyle.sugridFontRegular
        SUGridColumn2.HelpButton = False
        SUGridColumn2.HelpContextID = 0
        SUGridColumn2.LeaveIfEmpty = False
        SUGridColumn2.LeaveIfZero = False
        SUGridColumn2.Length = 5
        SUGridColumn2.Mask = "&&&&&"
        SUGridColumn2.Required = False
        SUGridColumn2.VListType = SUControls.SUGridVListType.sugridVListNone
        SUGridColumn2.Visible = True
        SUGridColumn2.Width = 15
        '
        'frmCodigoFaixaTempo
        '
        Me.ClientSize = New System.Drawing.Size(448, 245)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(0, 0)
        Me.MaxButton = False
        Me.Name = "frmCodigoFaixaTempo"
        Me.StartUpPosition = VBLibrary.VBRUN.StartUpPositionConstants.vbStartUpManual
        Me.Text = "Códigos de Faixa de Tempo"
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.trgFaixaTempo)
        Me.Controls.SetChildIndex(Me.sbbButtonBar, 0)
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.sbbButtonBar.ResumeLayout(False)
        CType(Me.trgFaixaTempo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.trgFaixaTempo.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents trgFaixaTempo As SUControls.SUGrid
End Class
