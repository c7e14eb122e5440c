<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRelacContaSinteticaImportaDados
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmRelacContaSinteticaImportaDados))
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
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.fraLocalizar = New SUControls.SUFrame()
        Me.mskContaContabil = New SUControls.SUMask()
        Me.fraDados = New SUControls.SUFrameNoBorder()
        Me.trgContas = New SUControls.SUGrid()
        Me.sspanOrigem = New SUControls.SUSSPanel()
        Me.sspanDestino = New SUControls.SUSSPanel()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.sbbButtonBar.SuspendLayout()
        Me.fraLocalizar.SuspendLayout()
        CType(Me.mskContaContabil, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraDados.SuspendLayout()
        CType(Me.trgContas, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.trgContas.SuspendLayout()
        Me.SuspendLayout()
        '
        'sbbButtonBar
        '
        Me.CancelButton = Me.sbbButtonBar
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        SUButtonBarButton1.AccessKey = "G"
        SUButtonBarButton1.CausesValidation = True
        SUButtonBarButton1.Default = True
        SUButtonBarButton1.Enabled = True
        SUButtonBarButton1.Name = "sbbButtonBar_B01"
        SUButtonBarButton1.SeparatorAfter = False
        SUButtonBarButton1.Tag = ""
        SUButtonBarButton1.Text = "Grava"
        SUButtonBarButton1.Visible = True
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton1)
        SUButtonBarButton2.AccessKey = "B"
        SUButtonBarButton2.CausesValidation = True
        SUButtonBarButton2.Default = False
        SUButtonBarButton2.Enabled = True
        SUButtonBarButton2.Name = "sbbButtonBar_B02"
        SUButtonBarButton2.Picture = CType(resources.GetObject("sbbButtonBar_B02.Picture"), System.Drawing.Image)
        SUButtonBarButton2.SeparatorAfter = False
        SUButtonBarButton2.Tag = ""
        SUButtonBarButton2.Text = "Localizar Conta"
        SUButtonBarButton2.Visible = True
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton2)
        SUButtonBarButton3.AccessKey = "O"
        SUButtonBarButton3.CausesValidation = True
        SUButtonBarButton3.Default = False
        SUButtonBarButton3.Enabled = False
        SUButtonBarButton3.Name = "sbbButtonBar_B03"
        SUButtonBarButton3.Picture = CType(resources.GetObject("sbbButtonBar_B03.Picture"), System.Drawing.Image)
        SUButtonBarButton3.SeparatorAfter = False
        SUButtonBarButton3.Tag = ""
        SUButtonBarButton3.Text = "Oculta Localizar"
        SUButtonBarButton3.Visible = True
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton3)
        SUButtonBarButton4.AccessKey = "L"
        SUButtonBarButton4.CausesValidation = False
        SUButtonBarButton4.Default = True
        SUButtonBarButton4.Enabled = True
        SUButtonBarButton4.Name = "sbbButtonBar_B04"
        SUButtonBarButton4.SeparatorAfter = False
        SUButtonBarButton4.Tag = ""
        SUButtonBarButton4.Text = "Limpa"
        SUButtonBarButton4.Visible = True
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton4)
        Me.sbbButtonBar.CausesValidation = False
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(944, 39)
        Me.sbbButtonBar.TabIndex = 0
        '
        'fraLocalizar
        '
        Me.fraLocalizar.BackColor = System.Drawing.SystemColors.Control
        Me.fraLocalizar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraLocalizar.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraLocalizar.Location = New System.Drawing.Point(8, 38)
        Me.fraLocalizar.Name = "fraLocalizar"
        Me.fraLocalizar.Size = New System.Drawing.Size(925, 53)
        Me.fraLocalizar.TabIndex = 1
        Me.fraLocalizar.Text = "Localizar Contas Contábeis"
        '
        'mskContaContabil
        '
        Me.mskContaContabil.Alignment = SUControls.SUMaskAlignment.SUMaskAlignment_Right
        Me.mskContaContabil.Caption = "Conta Contábil:"
        Me.mskContaContabil.ConsiderNullAsZero = False
        Me.mskContaContabil.ConsiderNumberAsString = True
        Me.mskContaContabil.DataType = SUControls.SUMaskDataType.SUInteger
        Me.mskContaContabil.DescriptionLength = 40
        Me.mskContaContabil.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskContaContabil.HelpButton = True
        Me.mskContaContabil.HelpContextID = 1
        Me.mskContaContabil.Location = New System.Drawing.Point(8, 20)
        Me.mskContaContabil.Mask = "######"
        Me.mskContaContabil.Name = "mskContaContabil"
        Me.mskContaContabil.Scrollbars = SUControls.SUMaskScrollbars.SUMaskScrollbars_Horizontal
        Me.mskContaContabil.Size = New System.Drawing.Size(597, 19)
        Me.mskContaContabil.TabIndex = 2
        Me.mskContaContabil.Text = ""
        '
        'fraDados
        '
        Me.fraDados.BackColor = System.Drawing.SystemColors.Control
        Me.fraDados.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraDados.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraDados.Location = New System.Drawing.Point(8, 92)
        Me.fraDados.Name = "fraDados"
        Me.fraDados.Size = New System.Drawing.Size(927, 439)
        Me.fraDados.TabIndex = 3
        '
        'trgContas
        '
        Me.trgContas.Editable = True
        Me.trgContas.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgContas.HeaderBackColor = System.Drawing.SystemColors.Control
        Me.trgContas.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.trgContas.Layouts.Add(SUGridLayout1)
        Me.trgContas.Location = New System.Drawing.Point(0, 24)
        Me.trgContas.MarqueeStyle = SUControls.SUGridMarqueeStyle.DottedCellBorder
        Me.trgContas.Name = "trgContas"
        Me.trgContas.SelectedBackColor = System.Drawing.SystemColors.Highlight
        Me.trgContas.SelectedForeColor = System.Drawing.SystemColors.HighlightText
        Me.trgContas.Size = New System.Drawing.Size(925, 412)
        Me.trgContas.TabIndex = 4
        Me.trgContas.UserLayout = False
        SUGridLayout1.Columns.Add(SUGridColumn1)
        SUGridLayout1.Columns.Add(SUGridColumn2)
        SUGridLayout1.Columns.Add(SUGridColumn3)
        SUGridLayout1.Columns.Add(SUGridColumn4)
        SUGridLayout1.Columns.Add(SUGridColumn5)
        SUGridLayout1.Columns.Add(SUGridColumn6)
        SUGridColumn1.Alignment = SUControls.SUGridAlignment.Center
        SUGridColumn1.ColumnType = SUControls.SUGridColumnType.Edit
        SUGridColumn1.DataType = SUControls.SUGridColumnDataType.Text
        SUGridColumn1.Editable = True
        SUGridColumn1.FetchAttributes = False
        SUGridColumn1.Field = ""
        SUGridColumn1.FontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn1.Header = "Código"
        SUGridColumn1.HeaderAlign = SUControls.SUGridAlignment.Right
        SUGridColumn1.HeaderFontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn1.HelpButton = False
        SUGridColumn1.HelpContextID = 0
        SUGridColumn1.LeaveIfEmpty = False
        SUGridColumn1.LeaveIfZero = False
        SUGridColumn1.Length = 5
        SUGridColumn1.Mask = "&&&&&"
        SUGridColumn1.Required = False
        SUGridColumn1.VListType = SUControls.SUGridVListType.None
        SUGridColumn1.Visible = True
        SUGridColumn1.Width = 10
        SUGridColumn2.Alignment = SUControls.SUGridAlignment.Center
        SUGridColumn2.ColumnType = SUControls.SUGridColumnType.Edit
        SUGridColumn2.DataType = SUControls.SUGridColumnDataType.Text
        SUGridColumn2.Editable = True
        SUGridColumn2.FetchAttributes = False
        SUGridColumn2.Field = ""
        SUGridColumn2.FontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn2.Header = "Nível"
        SUGridColumn2.HeaderAlign = SUControls.SUGridAlignment.Left
        SUGridColumn2.HeaderFontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn2.HelpButton = False
        SUGridColumn2.HelpContextID = 0
        SUGridColumn2.LeaveIfEmpty = False
        SUGridColumn2.LeaveIfZero = False
        SUGridColumn2.Length = 5
        SUGridColumn2.Mask = "&&&&&"
        SUGridColumn2.Required = False
        SUGridColumn2.VListType = SUControls.SUGridVListType.None
        SUGridColumn2.Visible = True
        SUGridColumn2.Width = 25
        SUGridColumn3.Alignment = SUControls.SUGridAlignment.Center
        SUGridColumn3.ColumnType = SUControls.SUGridColumnType.Edit
        SUGridColumn3.DataType = SUControls.SUGridColumnDataType.Text
        SUGridColumn3.Editable = True
        SUGridColumn3.FetchAttributes = False
        SUGridColumn3.Field = ""
        SUGridColumn3.FontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn3.Header = "Descrição"
        SUGridColumn3.HeaderAlign = SUControls.SUGridAlignment.Left
        SUGridColumn3.HeaderFontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn3.HelpButton = False
        SUGridColumn3.HelpContextID = 0
        SUGridColumn3.LeaveIfEmpty = False
        SUGridColumn3.LeaveIfZero = False
        SUGridColumn3.Length = 5
        SUGridColumn3.Mask = "&&&&&"
        SUGridColumn3.Required = False
        SUGridColumn3.VListType = SUControls.SUGridVListType.None
        SUGridColumn3.Visible = True
        SUGridColumn3.Width = 40
        SUGridColumn4.Alignment = SUControls.SUGridAlignment.Center
        SUGridColumn4.ColumnType = SUControls.SUGridColumnType.Edit
        SUGridColumn4.DataType = SUControls.SUGridColumnDataType.Text
        SUGridColumn4.Editable = True
        SUGridColumn4.FetchAttributes = False
        SUGridColumn4.Field = ""
        SUGridColumn4.FontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn4.Header = "Código"
        SUGridColumn4.HeaderAlign = SUControls.SUGridAlignment.Right
        SUGridColumn4.HeaderFontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn4.HelpButton = False
        SUGridColumn4.HelpContextID = 0
        SUGridColumn4.LeaveIfEmpty = False
        SUGridColumn4.LeaveIfZero = False
        SUGridColumn4.Length = 5
        SUGridColumn4.Mask = "&&&&&"
        SUGridColumn4.Required = False
        SUGridColumn4.VListType = SUControls.SUGridVListType.None
        SUGridColumn4.Visible = True
        SUGridColumn4.Width = 10
        SUGridColumn5.Alignment = SUControls.SUGridAlignment.Center
        SUGridColumn5.ColumnType = SUControls.SUGridColumnType.Edit
        SUGridColumn5.DataType = SUControls.SUGridColumnDataType.Text
        SUGridColumn5.Editable = True
        SUGridColumn5.FetchAttributes = False
        SUGridColumn5.Field = ""
        SUGridColumn5.FontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn5.Header = "Nível"
        SUGridColumn5.HeaderAlign = SUControls.SUGridAlignment.Left
        SUGridColumn5.HeaderFontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn5.HelpButton = False
        SUGridColumn5.HelpContextID = 0
        SUGridColumn5.LeaveIfEmpty = False
        SUGridColumn5.LeaveIfZero = False
        SUGridColumn5.Length = 5
        SUGridColumn5.Mask = "&&&&&"
        SUGridColumn5.Required = False
        SUGridColumn5.VListType = SUControls.SUGridVListType.None
        SUGridColumn5.Visible = True
        SUGridColumn5.Width = 25
        SUGridColumn6.Alignment = SUControls.SUGridAlignment.Center
        SUGridColumn6.ColumnType = SUControls.SUGridColumnType.Edit
        SUGridColumn6.DataType = SUControls.SUGridColumnDataType.Text
        SUGridColumn6.Editable = True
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
        SUGridColumn6.Length = 5
        SUGridColumn6.Mask = "&&&&&"
        SUGridColumn6.Required = False
        SUGridColumn6.VListType = SUControls.SUGridVListType.None
        SUGridColumn6.Visible = True
        SUGridColumn6.Width = 40
        '
        'sspanOrigem
        '
        Me.sspanOrigem.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.sspanOrigem.Caption = "Conta Contábil Sintética"
        Me.sspanOrigem.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sspanOrigem.ForeColor = System.Drawing.SystemColors.ControlText
        Me.sspanOrigem.Location = New System.Drawing.Point(0, 8)
        Me.sspanOrigem.Name = "sspanOrigem"
        Me.sspanOrigem.Size = New System.Drawing.Size(463, 17)
        Me.sspanOrigem.TabIndex = 5
        '
        'sspanDestino
        '
        Me.sspanDestino.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.sspanDestino.Caption = "Conta Contábil Analítica"
        Me.sspanDestino.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sspanDestino.ForeColor = System.Drawing.SystemColors.ControlText
        Me.sspanDestino.Location = New System.Drawing.Point(462, 8)
        Me.sspanDestino.Name = "sspanDestino"
        Me.sspanDestino.Size = New System.Drawing.Size(463, 17)
        Me.sspanDestino.TabIndex = 6
        '
        'frmRelacContaSinteticaImportaDados
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.ClientSize = New System.Drawing.Size(944, 538)
        Me.HelpContextID = 3897
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(61, 127)
        Me.MaxButton = False
        Me.Name = "frmRelacContaSinteticaImportaDados"
        Me.StartUpPosition = VBLibrary.VBRUN.StartUpPositionConstants.vbStartUpManual
        Me.Text = "Relacionamento de Contas Contábeis Sintéticas"
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.fraLocalizar)
        Me.fraLocalizar.Controls.Add(Me.mskContaContabil)
        Me.Controls.Add(Me.fraDados)
        Me.fraDados.Controls.Add(Me.trgContas)
        Me.fraDados.Controls.Add(Me.sspanOrigem)
        Me.fraDados.Controls.Add(Me.sspanDestino)
        Me.Controls.SetChildIndex(Me.sbbButtonBar, 0)
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.sbbButtonBar.ResumeLayout(False)
        Me.fraLocalizar.ResumeLayout(False)
        CType(Me.mskContaContabil, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraDados.ResumeLayout(False)
        CType(Me.trgContas, System.ComponentModel.ISupportInitialize).EndInit()
        Me.trgContas.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents fraLocalizar As SUControls.SUFrame
    Public WithEvents mskContaContabil As SUControls.SUMask
    Public WithEvents fraDados As SUControls.SUFrameNoBorder
    Public WithEvents trgContas As SUControls.SUGrid
    Public WithEvents sspanOrigem As SUControls.SUSSPanel
    Public WithEvents sspanDestino As SUControls.SUSSPanel
End Class
