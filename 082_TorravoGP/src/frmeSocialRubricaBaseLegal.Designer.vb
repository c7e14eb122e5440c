<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmeSocialRubricaBaseLegal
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

    'OBSERVAÇÃO: O procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
    Me.components = New System.ComponentModel.Container()
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmeSocialRubricaBaseLegal))
    Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
    Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
    Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
    Dim SUGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
    Dim SUGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
    Dim SUGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
    Me.sbbButtonBar = New SUControls.SUButtonBar()
    Me.trgGrade = New SUControls.SUGrid()
    Me.imgConteudoInvalido = New SUControls.SUImage()
    Me.LabelPessoa_053 = New SUControls.SULabel()
    CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.sbbButtonBar.SuspendLayout
    CType(Me.trgGrade, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.trgGrade.SuspendLayout
    CType(Me.imgConteudoInvalido, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.SuspendLayout
    '
    'sbbButtonBar
    '
    Me.CancelButton = Me.sbbButtonBar

    Me.sbbButtonBar.Align = Global.VBLibrary.VBRUN.AlignConstants.vbAlignTop

    SUButtonBarButton1.AccessKey = "G"
    SUButtonBarButton1.CausesValidation = true
    SUButtonBarButton1.Default = true
    SUButtonBarButton1.Enabled = true
    SUButtonBarButton1.Name = "sbbButtonBar_B01"
    SUButtonBarButton1.SeparatorAfter = false
    SUButtonBarButton1.Tag = ""
    SUButtonBarButton1.Text = "Grava"
    SUButtonBarButton1.Visible = true
    SUButtonBarButton2.AccessKey = "E"
    SUButtonBarButton2.CausesValidation = false
    SUButtonBarButton2.Default = true
    SUButtonBarButton2.Enabled = true
    SUButtonBarButton2.Name = "sbbButtonBar_B02"
    SUButtonBarButton2.SeparatorAfter = false
    SUButtonBarButton2.Tag = ""
    SUButtonBarButton2.Text = "Exclui"
    SUButtonBarButton2.Visible = true
    SUButtonBarButton3.AccessKey = "L"
    SUButtonBarButton3.CausesValidation = false
    SUButtonBarButton3.Default = true
    SUButtonBarButton3.Enabled = true
    SUButtonBarButton3.Name = "sbbButtonBar_B03"
    SUButtonBarButton3.SeparatorAfter = false
    SUButtonBarButton3.Tag = ""
    SUButtonBarButton3.Text = "Limpa"
    SUButtonBarButton3.Visible = true
    Me.sbbButtonBar.Buttons.Add(SUButtonBarButton1)
    Me.sbbButtonBar.Buttons.Add(SUButtonBarButton2)
    Me.sbbButtonBar.Buttons.Add(SUButtonBarButton3)
    Me.sbbButtonBar.CausesValidation = false
    Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
    Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
    Me.sbbButtonBar.Name = "sbbButtonBar"
    Me.sbbButtonBar.Size = New System.Drawing.Size(1073, 39)
    Me.sbbButtonBar.TabIndex = 0
    '
    'trgGrade
    '
    Me.trgGrade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
    Me.trgGrade.HeaderBackColor = System.Drawing.SystemColors.Control
    Me.trgGrade.HeaderForeColor = System.Drawing.SystemColors.ControlText
    Me.trgGrade.Layouts.Add(SUGridLayout1)
    Me.trgGrade.Location = New System.Drawing.Point(8, 43)
    Me.trgGrade.MarqueeStyle = SUControls.SUGridMarqueeStyle.DottedCellBorder
    Me.trgGrade.Name = "trgGrade"
    Me.trgGrade.SelectedBackColor = System.Drawing.SystemColors.Highlight
    Me.trgGrade.SelectedForeColor = System.Drawing.SystemColors.HighlightText
    Me.trgGrade.Size = New System.Drawing.Size(1059, 448)
    Me.trgGrade.TabIndex = 2
    Me.trgGrade.UserLayout = false
    SUGridLayout1.Columns.Add(SUGridColumn1)
    SUGridLayout1.Columns.Add(SUGridColumn2)
    SUGridColumn1.Alignment = SUControls.SUGridAlignment.CenterJustify
    SUGridColumn1.ColumnType = SUControls.SUGridColumnType.gsCheckBoxColumn
    SUGridColumn1.DataType = SUControls.SUGridColumnDataType.gsString
    SUGridColumn1.Editable = true
    SUGridColumn1.FetchAttributes = false
    SUGridColumn1.Field = ""
    SUGridColumn1.FontStyle = SUControls.SUGridFontStyle.Regular
    SUGridColumn1.Header = ""
    SUGridColumn1.HeaderAlign = SUControls.SUGridAlignment.CenterJustify
    SUGridColumn1.HeaderFontStyle = SUControls.SUGridFontStyle.Regular
    SUGridColumn1.HelpButton = false
    SUGridColumn1.HelpContextID = 0
    SUGridColumn1.LeaveIfEmpty = false
    SUGridColumn1.LeaveIfZero = false
    SUGridColumn1.Length = 5
    SUGridColumn1.Mask = "&&&&&"
    SUGridColumn1.Required = false
    SUGridColumn1.VListType = SUControls.SUGridVListType.gsNoVList
    SUGridColumn1.Visible = true
    SUGridColumn1.Width = 15
    SUGridColumn2.Alignment = SUControls.SUGridAlignment.CenterJustify
    SUGridColumn2.ColumnType = SUControls.SUGridColumnType.gsCheckBoxColumn
    SUGridColumn2.DataType = SUControls.SUGridColumnDataType.gsString
    SUGridColumn2.Editable = true
    SUGridColumn2.FetchAttributes = false
    SUGridColumn2.Field = ""
    SUGridColumn2.FontStyle = SUControls.SUGridFontStyle.Regular
    SUGridColumn2.Header = ""
    SUGridColumn2.HeaderAlign = SUControls.SUGridAlignment.CenterJustify
    SUGridColumn2.HeaderFontStyle = SUControls.SUGridFontStyle.Regular
    SUGridColumn2.HelpButton = false
    SUGridColumn2.HelpContextID = 0
    SUGridColumn2.LeaveIfEmpty = false
    SUGridColumn2.LeaveIfZero = false
    SUGridColumn2.Length = 5
    SUGridColumn2.Mask = "&&&&&"
    SUGridColumn2.Required = false
    SUGridColumn2.VListType = SUControls.SUGridVListType.gsNoVList
    SUGridColumn2.Visible = true
    SUGridColumn2.Width = 15
    '
    'imgConteudoInvalido
    '
    Me.imgConteudoInvalido.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
    Me.imgConteudoInvalido.Location = New System.Drawing.Point(534, 550)
    Me.imgConteudoInvalido.Name = "imgConteudoInvalido"
    Me.imgConteudoInvalido.Picture = CType(resources.GetObject("imgConteudoInvalido.Picture"),System.Drawing.Image)
    Me.imgConteudoInvalido.Size = New System.Drawing.Size(16, 16)
    Me.imgConteudoInvalido.Stretch = false
    '
    'LabelPessoa_053
    '
    Me.LabelPessoa_053.Alignment = Global.VBLibrary.VBRUN.AlignmentConstants.vbRightJustify
    Me.LabelPessoa_053.AutoSize = true
    Me.LabelPessoa_053.BackColor = System.Drawing.SystemColors.Control
    Me.LabelPessoa_053.BackStyle = Global.VBLibrary.VB6BackStyleConstants._Transparent
    Me.LabelPessoa_053.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
    Me.LabelPessoa_053.ForeColor = System.Drawing.SystemColors.ControlText
    Me.LabelPessoa_053.Location = New System.Drawing.Point(172, 51)
    Me.LabelPessoa_053.Name = "LabelPessoa_053"
    Me.LabelPessoa_053.Size = New System.Drawing.Size(3, 13)
    Me.LabelPessoa_053.TabIndex = 1
    '
    'frmeSocialRubricaBaseLegal
    '
    Me.BorderStyle = Global.VBLibrary.VBRUN.FormBorderStyleConstants.FixedSingle
    Me.ClientSize = New System.Drawing.Size(1073, 500)
    Me.HelpContextID = 877000
    Me.KeyPreview = true
    Me.Location = New System.Drawing.Point(103, 122)
    Me.MDIChild = true
    Me.MaxButton = false
    Me.Name = "frmeSocialRubricaBaseLegal"
    Me.StartUpPosition = Global.VBLibrary.VBRUN.StartUpPositionConstants._Inherit
    Me.Tag = "menuTempoServico2T"
    Me.Text = "Rubricas x Base Legal"
    Me.Controls.Add(Me.sbbButtonBar)
    Me.Controls.Add(Me.trgGrade)
    Me.Controls.Add(Me.imgConteudoInvalido)
    Me.Controls.Add(Me.LabelPessoa_053)
    Me.Controls.SetChildIndex(Me.sbbButtonBar, 0)
    CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit
    Me.sbbButtonBar.ResumeLayout(false)
    CType(Me.trgGrade, System.ComponentModel.ISupportInitialize).EndInit
    Me.trgGrade.ResumeLayout(false)
    CType(Me.imgConteudoInvalido, System.ComponentModel.ISupportInitialize).EndInit
    Me.ResumeLayout(false)
    Me.PerformLayout

End Sub
    Public LabelPessoa As Global.VBLibrary.VB6ControlArray(Of SUControls.SULabel)
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents trgGrade As SUControls.SUGrid
    Public WithEvents imgConteudoInvalido As SUControls.SUImage
    Public WithEvents LabelPessoa_053 As SUControls.SULabel
End Class
