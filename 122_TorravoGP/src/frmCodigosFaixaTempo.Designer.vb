<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCodigosFaixaTempo
    Inherits frmBase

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
    'Pode ser modificado no Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCodigosFaixaTempo))
        Dim SuGridLayout9 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SuGridColumn17 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn18 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.trgFaixasTempo = New SUControls.SUGrid()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        CType(Me.trgFaixasTempo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.trgFaixasTempo.SuspendLayout()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.sbbButtonBar.SuspendLayout()
        Me.SuspendLayout()
        '
        'trgFaixasTempo
        '
        Me.trgFaixasTempo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgFaixasTempo.HeaderBackColor = System.Drawing.SystemColors.Control
        Me.trgFaixasTempo.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.trgFaixasTempo.Layouts.Add(SuGridLayout9)
        Me.trgFaixasTempo.Location = New System.Drawing.Point(8, 48)
        Me.trgFaixasTempo.MarqueeStyle = SUControls.SUGridMarqueeStyle.HighlightRow
        Me.trgFaixasTempo.Name = "trgFaixasTempo"
        Me.trgFaixasTempo.SelectedBackColor = System.Drawing.SystemColors.Highlight
        Me.trgFaixasTempo.SelectedForeColor = System.Drawing.SystemColors.HighlightText
        Me.trgFaixasTempo.Size = New System.Drawing.Size(353, 196)
        Me.trgFaixasTempo.TabIndex = 0
        Me.trgFaixasTempo.UserLayout = False
        SuGridLayout9.Columns.Add(SuGridColumn17)
        SuGridLayout9.Columns.Add(SuGridColumn18)
        '
        'SuGridColumn17
        '
        SuGridColumn17.Alignment = SUControls.SUGridAlignment.aCenter
        SuGridColumn17.ColumnType = SUControls.SUGridColumnType.ctText
        SuGridColumn17.DataType = SUControls.SUGridColumnDataType.gcString
        SuGridColumn17.Editable = True
        SuGridColumn17.FetchAttributes = False
        SuGridColumn17.Field = ""
        SuGridColumn17.FontStyle = SUControls.SUGridFontStyle.Regular
        SuGridColumn17.Header = ""
        SuGridColumn17.HeaderAlign = SUControls.SUGridAlignment.aCenter
        SuGridColumn17.HeaderFontStyle = SUControls.SUGridFontStyle.Regular
        SuGridColumn17.HelpButton = False
        SuGridColumn17.HelpContextID = 0
        SuGridColumn17.LeaveIfEmpty = False
        SuGridColumn17.LeaveIfZero = False
        SuGridColumn17.Length = 5
        SuGridColumn17.Mask = "&&&&&"
        SuGridColumn17.Required = False
        SuGridColumn17.VListType = SUControls.SUGridVListType.vltNone
        SuGridColumn17.Visible = True
        SuGridColumn17.Width = 15
        '
        'SuGridColumn18
        '
        SuGridColumn18.Alignment = SUControls.SUGridAlignment.aCenter
        SuGridColumn18.ColumnType = SUControls.SUGridColumnType.ctText
        SuGridColumn18.DataType = SUControls.SUGridColumnDataType.gcString
        SuGridColumn18.Editable = True
        SuGridColumn18.FetchAttributes = False
        SuGridColumn18.Field = ""
        SuGridColumn18.FontStyle = SUControls.SUGridFontStyle.Regular
        SuGridColumn18.Header = ""
        SuGridColumn18.HeaderAlign = SUControls.SUGridAlignment.aCenter
        SuGridColumn18.HeaderFontStyle = SUControls.SUGridFontStyle.Regular
        SuGridColumn18.HelpButton = False
        SuGridColumn18.HelpContextID = 0
        SuGridColumn18.LeaveIfEmpty = False
        SuGridColumn18.LeaveIfZero = False
        SuGridColumn18.Length = 5
        SuGridColumn18.Mask = "&&&&&"
        SuGridColumn18.Required = False
        SuGridColumn18.VListType = SUControls.SUGridVListType.vltNone
        SuGridColumn18.Visible = True
        SuGridColumn18.Width = 15
        '
        'sbbButtonBar
        '
        Me.CancelButton = Me.sbbButtonBar
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton3)
        Me.sbbButtonBar.CausesValidation = False
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(370, 39)
        Me.sbbButtonBar.TabIndex = 1
        '
        'sbbButtonBar_B01
        '
        SuButtonBarButton1.AccessKey = "O"
        SuButtonBarButton1.CausesValidation = False
        SuButtonBarButton1.[Default] = False
        SuButtonBarButton1.Enabled = True
        SuButtonBarButton1.Name = "sbbButtonBar_B01"
        SuButtonBarButton1.Picture = CType(resources.GetObject("sbbButtonBar_B01.Picture"), System.Drawing.Image)
        SuButtonBarButton1.SeparatorAfter = False
        SuButtonBarButton1.Tag = ""
        SuButtonBarButton1.Text = "OK"
        SuButtonBarButton1.Visible = True
        '
        'sbbButtonBar_B02
        '
        SuButtonBarButton2.AccessKey = "E"
        SuButtonBarButton2.CausesValidation = False
        SuButtonBarButton2.[Default] = True
        SuButtonBarButton2.Enabled = True
        SuButtonBarButton2.Name = "sbbButtonBar_B02"
        SuButtonBarButton2.SeparatorAfter = False
        SuButtonBarButton2.Tag = ""
        SuButtonBarButton2.Text = "Exclui"
        SuButtonBarButton2.Visible = True
        '
        'sbbButtonBar_B03
        '
        SuButtonBarButton3.AccessKey = "C"
        SuButtonBarButton3.CausesValidation = False
        SuButtonBarButton3.[Default] = False
        SuButtonBarButton3.Enabled = True
        SuButtonBarButton3.Name = "sbbButtonBar_B03"
        SuButtonBarButton3.Picture = CType(resources.GetObject("sbbButtonBar_B03.Picture"), System.Drawing.Image)
        SuButtonBarButton3.SeparatorAfter = False
        SuButtonBarButton3.Tag = ""
        SuButtonBarButton3.Text = "Cancelar"
        SuButtonBarButton3.Visible = True
        '
        'frmCodigosFaixaTempo
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.ClientSize = New System.Drawing.Size(370, 256)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(0, 0)
        Me.MaxButton = False
        Me.MinButton = False
        Me.Name = "frmCodigosFaixaTempo"
        Me.StartUpPosition = VBLibrary.VBRUN.StartUpPositionConstants.vbStartUpManual
        Me.Text = "Códigos de Faixa de Tempo"
        Me.Controls.Add(Me.trgFaixasTempo)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.SetChildIndex(Me.sbbButtonBar, 0)
        CType(Me.trgFaixasTempo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.trgFaixasTempo.ResumeLayout(False)
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.sbbButtonBar.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents trgFaixasTempo As SUControls.SUGrid
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
End Class
