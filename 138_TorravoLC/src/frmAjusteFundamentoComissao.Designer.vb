<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAjusteFundamentoComissao
    Inherits SUControls.SUForm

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
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAjusteFundamentoComissao))
        Dim SuGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SuGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridVListItem1 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridVListItem2 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn4 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn5 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn6 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.SuPanel1 = New SUControls.SUPanel()
        Me.SuLabel2 = New SUControls.SULabel()
        Me.SuImage3 = New SUControls.SUImage()
        Me.trgComissoes = New SUControls.SUGrid()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuPanel1.SuspendLayout()
        CType(Me.SuImage3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trgComissoes, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton1.AccessKey = "G"
        SuButtonBarButton1.Default = True
        SuButtonBarButton1.Text = "Grava"
        SuButtonBarButton2.AccessKey = "L"
        SuButtonBarButton2.CausesValidation = False
        SuButtonBarButton2.Default = True
        SuButtonBarButton2.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton2)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(755, 39)
        Me.sbbButtonBar.TabIndex = 5
        '
        'SuPanel1
        '
        Me.SuPanel1.Controls.Add(Me.SuLabel2)
        Me.SuPanel1.Controls.Add(Me.SuImage3)
        Me.SuPanel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.SuPanel1.Location = New System.Drawing.Point(0, 39)
        Me.SuPanel1.Name = "SuPanel1"
        Me.SuPanel1.Size = New System.Drawing.Size(755, 45)
        Me.SuPanel1.TabIndex = 47
        '
        'SuLabel2
        '
        Me.SuLabel2.Location = New System.Drawing.Point(38, 2)
        Me.SuLabel2.Name = "SuLabel2"
        Me.SuLabel2.Size = New System.Drawing.Size(602, 42)
        Me.SuLabel2.TabIndex = 1
        Me.SuLabel2.Text = resources.GetString("SuLabel2.Text")
        '
        'SuImage3
        '
        Me.SuImage3.Image = CType(resources.GetObject("SuImage3.Image"), System.Drawing.Image)
        Me.SuImage3.Location = New System.Drawing.Point(3, 9)
        Me.SuImage3.Name = "SuImage3"
        Me.SuImage3.Size = New System.Drawing.Size(33, 33)
        Me.SuImage3.TabIndex = 0
        Me.SuImage3.TabStop = False
        '
        'trgComissoes
        '
        Me.trgComissoes.AutoRedraw = True
        Me.trgComissoes.Dock = System.Windows.Forms.DockStyle.Fill
        Me.trgComissoes.ExitMode = SUControls.SUGridSelectionExitMode.goRow
        Me.trgComissoes.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgComissoes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgComissoes.HasPopUpMenu = True
        Me.trgComissoes.Header = "Comissão de Licitação X Fundamento Legal"
        Me.trgComissoes.HeaderFontStyle = SUControls.SUGridFontStyle.goBold
        Me.trgComissoes.HorzScrollBar = SUControls.SUGridScrollBar.goNone
        Me.trgComissoes.KeyPreview = True
        SuGridColumn1.Scrollbar = SUControls.SUGridScrollBar.goNone
        SuGridColumn1.ToolTipType = SUControls.SUGridToolTipType.goData
        SuGridVListItem1.Data = "0"
        SuGridVListItem1.Picture = CType(resources.GetObject("SuGridVListItem1.Picture"), System.Drawing.Image)
        SuGridVListItem1.Text = ""
        SuGridVListItem2.Data = "-1"
        SuGridVListItem2.Picture = CType(resources.GetObject("SuGridVListItem2.Picture"), System.Drawing.Image)
        SuGridVListItem2.Text = ""
        SuGridColumn1.VList.Add(SuGridVListItem1)
        SuGridColumn1.VList.Add(SuGridVListItem2)
        SuGridColumn1.VListCycle = True
        SuGridColumn1.VListStyle = SUControls.SUGridVListStyleConstants.goPicture
        SuGridColumn1.VListTranslate = True
        SuGridColumn1.Width = 3
        SuGridColumn1.ZeroIsValid = False
        SuGridColumn2.Alignment = SUControls.SUGridAlignment.goAlignLeft
        SuGridColumn2.Header = "Portaria"
        SuGridColumn2.HeaderAlign = SUControls.SUGridAlignment.goAlignLeft
        SuGridColumn2.Scrollbar = SUControls.SUGridScrollBar.goNone
        SuGridColumn2.VListStyle = SUControls.SUGridVListStyleConstants.goNone
        SuGridColumn2.Width = 10
        SuGridColumn2.ZeroIsValid = False
        SuGridColumn3.Alignment = SUControls.SUGridAlignment.goAlignLeft
        SuGridColumn3.Header = "Tipo de Comissão"
        SuGridColumn3.HeaderAlign = SUControls.SUGridAlignment.goAlignLeft
        SuGridColumn3.Scrollbar = SUControls.SUGridScrollBar.goNone
        SuGridColumn3.VListStyle = SUControls.SUGridVListStyleConstants.goNone
        SuGridColumn3.Width = 28
        SuGridColumn3.ZeroIsValid = False
        SuGridColumn4.Alignment = SUControls.SUGridAlignment.goAlignRight
        SuGridColumn4.Header = "Ano do Fundamento Legal"
        SuGridColumn4.HeaderAlign = SUControls.SUGridAlignment.goAlignRight
        SuGridColumn4.Scrollbar = SUControls.SUGridScrollBar.goNone
        SuGridColumn4.VListStyle = SUControls.SUGridVListStyleConstants.goNone
        SuGridColumn4.Width = 22
        SuGridColumn4.ZeroIsValid = False
        SuGridColumn5.Alignment = SUControls.SUGridAlignment.goAlignLeft
        SuGridColumn5.Header = "Número do Fundamento Legal"
        SuGridColumn5.HeaderAlign = SUControls.SUGridAlignment.goAlignLeft
        SuGridColumn5.Scrollbar = SUControls.SUGridScrollBar.goNone
        SuGridColumn5.VListStyle = SUControls.SUGridVListStyleConstants.goNone
        SuGridColumn5.Width = 25
        SuGridColumn5.ZeroIsValid = False
        SuGridColumn6.Alignment = SUControls.SUGridAlignment.goAlignLeft
        SuGridColumn6.Header = "Tipo do Fundamento Legal"
        SuGridColumn6.HeaderAlign = SUControls.SUGridAlignment.goAlignLeft
        SuGridColumn6.Scrollbar = SUControls.SUGridScrollBar.goNone
        SuGridColumn6.VListStyle = SUControls.SUGridVListStyleConstants.goNone
        SuGridColumn6.Width = 22
        SuGridColumn6.ZeroIsValid = False
        SuGridLayout1.Columns.Add(SuGridColumn1)
        SuGridLayout1.Columns.Add(SuGridColumn2)
        SuGridLayout1.Columns.Add(SuGridColumn3)
        SuGridLayout1.Columns.Add(SuGridColumn4)
        SuGridLayout1.Columns.Add(SuGridColumn5)
        SuGridLayout1.Columns.Add(SuGridColumn6)
        Me.trgComissoes.Layouts.Add(SuGridLayout1)
        Me.trgComissoes.LineInsertType = SUControls.SUGridLineInsertType.goInsertAfter
        Me.trgComissoes.Location = New System.Drawing.Point(0, 84)
        Me.trgComissoes.Name = "trgComissoes"
        Me.trgComissoes.RemoveEmptyRowOnExit = True
        Me.trgComissoes.Size = New System.Drawing.Size(755, 389)
        Me.trgComissoes.TabIndex = 48
        '
        'frmAjusteFundamentoComissao
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.FixedSingle
        Me.ClientSize = New System.Drawing.Size(755, 473)
        Me.Controls.Add(Me.trgComissoes)
        Me.Controls.Add(Me.SuPanel1)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.KeyPreview = True
        Me.MaxButton = False
        Me.Name = "frmAjusteFundamentoComissao"
        Me.Text = "Ajuste - Comissão de Licitação X Fundamento Logal"
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SuPanel1.ResumeLayout(False)
        CType(Me.SuImage3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trgComissoes, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Friend WithEvents SuPanel1 As SUControls.SUPanel
    Friend WithEvents SuLabel2 As SUControls.SULabel
    Friend WithEvents SuImage3 As SUControls.SUImage
    Public WithEvents trgComissoes As SUControls.SUGrid
End Class
