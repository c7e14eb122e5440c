<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEstruturaLotacaoContabil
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmEstruturaLotacaoContabil))
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem1 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem2 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem3 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem4 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem5 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn4 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn5 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem6 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem7 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem8 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.tgrnrCampo = New SUControls.SUGrid()
        Me.mskNivelLancamento = New SUControls.SUMask()
        Me.mskNrNivel = New SUControls.SUMask()
        Me.mskNrAnoExercicio = New SUControls.SUMask()
        Me.lblPorCategoriaEconomica = New SUControls.SULabel()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.sbbButtonBar.SuspendLayout()
        CType(Me.tgrnrCampo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tgrnrCampo.SuspendLayout()
        CType(Me.mskNivelLancamento, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskNrNivel, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskNrAnoExercicio, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'sbbButtonBar
        '
        Me.CancelButton = Me.sbbButtonBar
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton3)
        Me.sbbButtonBar.CausesValidation = False
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(674, 39)
        Me.sbbButtonBar.TabIndex = 4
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
        'tgrnrCampo
        '
        Me.tgrnrCampo.Editable = True
        Me.tgrnrCampo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tgrnrCampo.HeaderBackColor = System.Drawing.SystemColors.Control
        Me.tgrnrCampo.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.tgrnrCampo.Layouts.Add(SUGridLayout1)
        Me.tgrnrCampo.LineInsertType = SUControls.SUGridLineInsertType.Before
        Me.tgrnrCampo.Location = New System.Drawing.Point(12, 142)
        Me.tgrnrCampo.MarqueeStyle = SUControls.SUGridMarqueeStyle.DottedCellBorder
        Me.tgrnrCampo.Name = "tgrnrCampo"
        Me.tgrnrCampo.SelectedBackColor = System.Drawing.SystemColors.Highlight
        Me.tgrnrCampo.SelectedForeColor = System.Drawing.SystemColors.HighlightText
        Me.tgrnrCampo.Size = New System.Drawing.Size(651, 52)
        Me.tgrnrCampo.TabIndex = 3
        Me.tgrnrCampo.Tag = "0"
        '
        'SUGridLayout1
        '
        SUGridLayout1.Columns.Add(SUGridColumn1)
        SUGridLayout1.Columns.Add(SUGridColumn2)
        SUGridLayout1.Columns.Add(SUGridColumn3)
        SUGridLayout1.Columns.Add(SUGridColumn4)
        SUGridLayout1.Columns.Add(SUGridColumn5)
        SUGridColumn2.VList.Add(SUGridVListItem1)
        SUGridColumn2.VList.Add(SUGridVListItem2)
        SUGridColumn2.VList.Add(SUGridVListItem3)
        SUGridColumn2.VList.Add(SUGridVListItem4)
        SUGridColumn2.VList.Add(SUGridVListItem5)
        SUGridColumn5.VList.Add(SUGridVListItem6)
        SUGridColumn5.VList.Add(SUGridVListItem7)
        SUGridColumn5.VList.Add(SUGridVListItem8)
        SUGridColumn1.Alignment = SUControls.SUGridAlignment.Center
        SUGridColumn1.ColumnType = SUControls.SUGridColumnType.Normal
        SUGridColumn1.DataType = SUControls.SUGridColumnDataType.Numeric
        SUGridColumn1.Editable = False
        SUGridColumn1.FetchAttributes = False
        SUGridColumn1.Field = ""
        SUGridColumn1.FontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn1.Header = "Nível"
        SUGridColumn1.HeaderAlign = SUControls.SUGridAlignment.Center
        SUGridColumn1.HeaderFontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn1.HelpButton = False
        SUGridColumn1.HelpContextID = 0
        SUGridColumn1.LeaveIfEmpty = True
        SUGridColumn1.LeaveIfZero = True
        SUGridColumn1.Length = 0
        SUGridColumn1.Mask = "##"
        SUGridColumn1.Required = True
        SUGridColumn1.VListType = SUControls.SUGridVListType.None
        SUGridColumn1.Visible = True
        SUGridColumn1.Width = 6
        SUGridColumn2.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn2.ColumnType = SUControls.SUGridColumnType.Normal
        SUGridColumn2.DataType = SUControls.SUGridColumnDataType.Text
        SUGridColumn2.Editable = True
        SUGridColumn2.FetchAttributes = False
        SUGridColumn2.Field = ""
        SUGridColumn2.FontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn2.Header = "Tipo de Referência"
        SUGridColumn2.HeaderAlign = SUControls.SUGridAlignment.Left
        SUGridColumn2.HeaderFontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn2.HelpButton = False
        SUGridColumn2.HelpContextID = 0
        SUGridColumn2.LeaveIfEmpty = False
        SUGridColumn2.LeaveIfZero = False
        SUGridColumn2.Length = 15
        SUGridColumn2.Mask = ""
        SUGridColumn2.Required = True
        SUGridColumn2.VListTranslate = True
        SUGridColumn2.VListType = SUControls.SUGridVListType.Fixed
        SUGridColumn2.Visible = True
        SUGridColumn2.Width = 18
        SUGridVListItem1.Data = "A"
        SUGridVListItem1.Text = ""
        SUGridVListItem2.Data = "F"
        SUGridVListItem2.Text = "Fato Contábil"
        SUGridVListItem3.Data = "I"
        SUGridVListItem3.Text = "Indicador Funcional"
        SUGridVListItem4.Data = "C"
        SUGridVListItem4.Text = "Local Contábil"
        SUGridVListItem5.Data = "L"
        SUGridVListItem5.Text = "Lotação"
        SUGridColumn3.Alignment = SUControls.SUGridAlignment.Center
        SUGridColumn3.ColumnType = SUControls.SUGridColumnType.Normal
        SUGridColumn3.DataType = SUControls.SUGridColumnDataType.Numeric
        SUGridColumn3.Editable = True
        SUGridColumn3.FetchAttributes = False
        SUGridColumn3.Field = ""
        SUGridColumn3.FontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn3.Header = "Referência"
        SUGridColumn3.HeaderAlign = SUControls.SUGridAlignment.Center
        SUGridColumn3.HeaderFontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn3.HelpButton = True
        SUGridColumn3.HelpContextID = 0
        SUGridColumn3.LeaveIfEmpty = False
        SUGridColumn3.LeaveIfZero = False
        SUGridColumn3.Length = 0
        SUGridColumn3.Mask = "###0"
        SUGridColumn3.Required = False
        SUGridColumn3.VListType = SUControls.SUGridVListType.None
        SUGridColumn3.Visible = True
        SUGridColumn3.Width = 12
        SUGridColumn4.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn4.ColumnType = SUControls.SUGridColumnType.Normal
        SUGridColumn4.DataType = SUControls.SUGridColumnDataType.Text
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
        SUGridColumn4.VListType = SUControls.SUGridVListType.None
        SUGridColumn4.Visible = True
        SUGridColumn4.Width = 45
        SUGridColumn5.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn5.ColumnType = SUControls.SUGridColumnType.Normal
        SUGridColumn5.DataType = SUControls.SUGridColumnDataType.Text
        SUGridColumn5.Editable = True
        SUGridColumn5.FetchAttributes = False
        SUGridColumn5.Field = ""
        SUGridColumn5.FontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn5.Header = "Máscara"
        SUGridColumn5.HeaderAlign = SUControls.SUGridAlignment.Left
        SUGridColumn5.HeaderFontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn5.HelpButton = False
        SUGridColumn5.HelpContextID = 0
        SUGridColumn5.LeaveIfEmpty = False
        SUGridColumn5.LeaveIfZero = False
        SUGridColumn5.Length = 1
        SUGridColumn5.Mask = ""
        SUGridColumn5.Required = False
        SUGridColumn5.VListTranslate = True
        SUGridColumn5.VListType = SUControls.SUGridVListType.Fixed
        SUGridColumn5.Visible = True
        SUGridColumn5.Width = 20
        SUGridVListItem6.Data = "A"
        SUGridVListItem6.Text = ""
        SUGridVListItem7.Data = "C"
        SUGridVListItem7.Text = "Código do Nível"
        SUGridVListItem8.Data = "I"
        SUGridVListItem8.Text = "Informado"
        '
        'mskNivelLancamento
        '
        Me.mskNivelLancamento.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskNivelLancamento.Caption = "Informação do Lançamento:"
        Me.mskNivelLancamento.ConsiderNullAsZero = False
        Me.mskNivelLancamento.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskNivelLancamento.DescriptionLength = 30
        Me.mskNivelLancamento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskNivelLancamento.HelpButton = True
        Me.mskNivelLancamento.Location = New System.Drawing.Point(6, 66)
        Me.mskNivelLancamento.Mask = "##"
        Me.mskNivelLancamento.Name = "mskNivelLancamento"
        Me.mskNivelLancamento.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskNivelLancamento.Size = New System.Drawing.Size(523, 19)
        Me.mskNivelLancamento.TabIndex = 1
        Me.mskNivelLancamento.Text = ""
        '
        'mskNrNivel
        '
        Me.mskNrNivel.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskNrNivel.Caption = "Níveis de Referência:"
        Me.mskNrNivel.ConsiderNullAsZero = False
        Me.mskNrNivel.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskNrNivel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskNrNivel.Location = New System.Drawing.Point(38, 120)
        Me.mskNrNivel.Mask = "##"
        Me.mskNrNivel.Name = "mskNrNivel"
        Me.mskNrNivel.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskNrNivel.Size = New System.Drawing.Size(134, 19)
        Me.mskNrNivel.TabIndex = 2
        Me.mskNrNivel.Text = ""
        '
        'mskNrAnoExercicio
        '
        Me.mskNrAnoExercicio.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskNrAnoExercicio.Caption = "Ano do Exercício:"
        Me.mskNrAnoExercicio.ConsiderNullAsZero = False
        Me.mskNrAnoExercicio.DataType = SUControls.SUMaskDataType.Date
        Me.mskNrAnoExercicio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskNrAnoExercicio.HelpButton = True
        Me.mskNrAnoExercicio.Location = New System.Drawing.Point(54, 43)
        Me.mskNrAnoExercicio.Mask = "YYYY"
        Me.mskNrAnoExercicio.Name = "mskNrAnoExercicio"
        Me.mskNrAnoExercicio.Size = New System.Drawing.Size(151, 19)
        Me.mskNrAnoExercicio.TabIndex = 0
        Me.mskNrAnoExercicio.Text = ""
        Me.mskNrAnoExercicio.Version = SUControls.SUMaskButton.Version1
        '
        'lblPorCategoriaEconomica
        '
        Me.lblPorCategoriaEconomica.AutoSize = False
        Me.lblPorCategoriaEconomica.BackColor = System.Drawing.SystemColors.Control
        Me.lblPorCategoriaEconomica.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPorCategoriaEconomica.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPorCategoriaEconomica.Location = New System.Drawing.Point(20, 89)
        Me.lblPorCategoriaEconomica.Name = "lblPorCategoriaEconomica"
        Me.lblPorCategoriaEconomica.Size = New System.Drawing.Size(645, 29)
        Me.lblPorCategoriaEconomica.TabIndex = 5
        Me.lblPorCategoriaEconomica.Text = "Informação com Referência por Local Contábil e Categoria Econômica da Verba de Fo" & _
    "lha, para buscar o conteúdo no Organograma contábil importado do sistema CP:"
        Me.lblPorCategoriaEconomica.Visible = False
        '
        'frmEstruturaLotacaoContabil
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.ClientSize = New System.Drawing.Size(674, 201)
        Me.HelpContextID = 377000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(17, 180)
        Me.MDIChild = True
        Me.MaxButton = False
        Me.Name = "frmEstruturaLotacaoContabil"
        Me.StartUpPosition = VBLibrary.VBRUN.StartUpPositionConstants.vbStartUpManual
        Me.Text = "Estrutura por Informação de Lançamento"
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.tgrnrCampo)
        Me.Controls.Add(Me.mskNivelLancamento)
        Me.Controls.Add(Me.mskNrNivel)
        Me.Controls.Add(Me.mskNrAnoExercicio)
        Me.Controls.Add(Me.lblPorCategoriaEconomica)
        Me.Controls.SetChildIndex(Me.sbbButtonBar, 0)
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.sbbButtonBar.ResumeLayout(False)
        CType(Me.tgrnrCampo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tgrnrCampo.ResumeLayout(False)
        CType(Me.mskNivelLancamento, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskNrNivel, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskNrAnoExercicio, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents tgrnrCampo As SUControls.SUGrid
    Public WithEvents mskNivelLancamento As SUControls.SUMask
    Public WithEvents mskNrNivel As SUControls.SUMask
    Public WithEvents mskNrAnoExercicio As SUControls.SUMask
    Public WithEvents lblPorCategoriaEconomica As SUControls.SULabel
End Class
