<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSelecaoEstornoLiquidacao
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSelecaoEstornoLiquidacao))
        Dim SUGridLayout2 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn13 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem1 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem2 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem43 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn5 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem37 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem44 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn9 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem50 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUMenu1 As SUControls.SUMenu = New SUControls.SUMenu()
        Dim SUMenu2 As SUControls.SUMenu = New SUControls.SUMenu()
        Dim SUGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn12 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.ImageList1 = New SUControls.SUImageList()
        Me.fraResumo = New SUControls.SUFrame()
        Me.txtVlSaldo = New SUControls.SUMask()
        Me.txtSomaRetencoesSelecionadas = New SUControls.SUMask()
        Me.txtVlSaldoLiquidacao = New SUControls.SUMask()
        Me.txtVlEstornoLiquidacao = New SUControls.SUMask()
        Me.fraLiquidacao = New SUControls.SUFrame()
        Me.fraEstornoVencimento = New SUControls.SUFrame()
        Me.trgEstornoVencimento = New SUControls.SUGrid()
        Me.txtVlLiquidadoLiquido = New SUControls.SUMask()
        Me.fraRetencoes = New SUControls.SUFrame()
        Me.trgRetencoes = New SUControls.SUGrid()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.ImageList1_Control = New System.Windows.Forms.ImageList(Me.components)
        CType(Me.ImageList1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraResumo.SuspendLayout()
        CType(Me.txtVlSaldo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSomaRetencoesSelecionadas, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtVlSaldoLiquidacao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtVlEstornoLiquidacao, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraLiquidacao.SuspendLayout()
        Me.fraEstornoVencimento.SuspendLayout()
        CType(Me.trgEstornoVencimento, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.trgEstornoVencimento.SuspendLayout()
        CType(Me.txtVlLiquidadoLiquido, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraRetencoes.SuspendLayout()
        CType(Me.trgRetencoes, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.trgRetencoes.SuspendLayout()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.sbbButtonBar.SuspendLayout()
        Me.SuspendLayout()
        '
        'ImageList1
        '
        Me.ImageList1.BackColor = System.Drawing.SystemColors.Window
        Me.ImageList1.ImageList = Me.ImageList1_Control
        Me.ImageList1.MaskColor = System.Drawing.Color.Silver
        Me.ImageList1.Name = "ImageList1"
        Me.ImageList1.Name6 = "ImageList1"
        Me.ImageList1.ParentForm = CType(Me, VBLibrary.IVB6ComponentContainer)
        '
        'ImageList1_Control
        '
        Me.ImageList1_Control.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.ImageList1_Control.ImageSize = New System.Drawing.Size(13, 13)
        Me.ImageList1_Control.ImageStream = CType(resources.GetObject("ImageList1_Control.ImageStream"), System.Windows.Forms.ImageListStreamer)
        '
        'fraResumo
        '
        Me.fraResumo.BackColor = System.Drawing.SystemColors.Control
        Me.fraResumo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraResumo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraResumo.Location = New System.Drawing.Point(8, 340)
        Me.fraResumo.Name = "fraResumo"
        Me.fraResumo.Size = New System.Drawing.Size(581, 117)
        Me.fraResumo.TabIndex = 7
        Me.fraResumo.Text = "Resumo"
        '
        'txtVlSaldo
        '
        Me.txtVlSaldo.Alignment = SUControls.SUMaskAlignment.suRight
        Me.txtVlSaldo.Caption = "Total do Estorno da Liquidação:"
        Me.txtVlSaldo.ConsiderNullAsZero = False
        Me.txtVlSaldo.Enabled = False
        Me.txtVlSaldo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtVlSaldo.Location = New System.Drawing.Point(280, 88)
        Me.txtVlSaldo.MaxLength = 20
        Me.txtVlSaldo.Name = "txtVlSaldo"
        Me.txtVlSaldo.Size = New System.Drawing.Size(293, 19)
        Me.txtVlSaldo.TabIndex = 8
        Me.txtVlSaldo.Tag = "N 13,2"
        Me.txtVlSaldo.Text = ""
        '
        'txtSomaRetencoesSelecionadas
        '
        Me.txtSomaRetencoesSelecionadas.Alignment = SUControls.SUMaskAlignment.suRight
        Me.txtSomaRetencoesSelecionadas.Caption = "Valor do Estorno das Retenções:"
        Me.txtSomaRetencoesSelecionadas.ConsiderNullAsZero = False
        Me.txtSomaRetencoesSelecionadas.Enabled = False
        Me.txtSomaRetencoesSelecionadas.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSomaRetencoesSelecionadas.Location = New System.Drawing.Point(276, 64)
        Me.txtSomaRetencoesSelecionadas.MaxLength = 20
        Me.txtSomaRetencoesSelecionadas.Name = "txtSomaRetencoesSelecionadas"
        Me.txtSomaRetencoesSelecionadas.Size = New System.Drawing.Size(297, 19)
        Me.txtSomaRetencoesSelecionadas.TabIndex = 9
        Me.txtSomaRetencoesSelecionadas.Tag = "N 13,2"
        Me.txtSomaRetencoesSelecionadas.Text = ""
        '
        'txtVlSaldoLiquidacao
        '
        Me.txtVlSaldoLiquidacao.Alignment = SUControls.SUMaskAlignment.suRight
        Me.txtVlSaldoLiquidacao.Caption = "Saldo da Liquidação a Estornar:"
        Me.txtVlSaldoLiquidacao.ConsiderNullAsZero = False
        Me.txtVlSaldoLiquidacao.Enabled = False
        Me.txtVlSaldoLiquidacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtVlSaldoLiquidacao.Location = New System.Drawing.Point(280, 16)
        Me.txtVlSaldoLiquidacao.MaxLength = 20
        Me.txtVlSaldoLiquidacao.Name = "txtVlSaldoLiquidacao"
        Me.txtVlSaldoLiquidacao.Size = New System.Drawing.Size(293, 19)
        Me.txtVlSaldoLiquidacao.TabIndex = 10
        Me.txtVlSaldoLiquidacao.Tag = "N 13,2"
        Me.txtVlSaldoLiquidacao.Text = ""
        '
        'txtVlEstornoLiquidacao
        '
        Me.txtVlEstornoLiquidacao.Alignment = SUControls.SUMaskAlignment.suRight
        Me.txtVlEstornoLiquidacao.Caption = "Valor do Estorno da Liquidação:"
        Me.txtVlEstornoLiquidacao.ConsiderNullAsZero = False
        Me.txtVlEstornoLiquidacao.Enabled = False
        Me.txtVlEstornoLiquidacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtVlEstornoLiquidacao.Location = New System.Drawing.Point(280, 40)
        Me.txtVlEstornoLiquidacao.MaxLength = 20
        Me.txtVlEstornoLiquidacao.Name = "txtVlEstornoLiquidacao"
        Me.txtVlEstornoLiquidacao.Size = New System.Drawing.Size(293, 19)
        Me.txtVlEstornoLiquidacao.TabIndex = 11
        Me.txtVlEstornoLiquidacao.Tag = "N 13,2"
        Me.txtVlEstornoLiquidacao.Text = ""
        '
        'fraLiquidacao
        '
        Me.fraLiquidacao.BackColor = System.Drawing.SystemColors.Control
        Me.fraLiquidacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraLiquidacao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraLiquidacao.Location = New System.Drawing.Point(8, 40)
        Me.fraLiquidacao.Name = "fraLiquidacao"
        Me.fraLiquidacao.Size = New System.Drawing.Size(581, 121)
        Me.fraLiquidacao.TabIndex = 0
        Me.fraLiquidacao.Text = "Liquidação"
        '
        'fraEstornoVencimento
        '
        Me.fraEstornoVencimento.BackColor = System.Drawing.SystemColors.Control
        Me.fraEstornoVencimento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraEstornoVencimento.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraEstornoVencimento.Location = New System.Drawing.Point(8, 36)
        Me.fraEstornoVencimento.Name = "fraEstornoVencimento"
        Me.fraEstornoVencimento.Size = New System.Drawing.Size(566, 77)
        Me.fraEstornoVencimento.TabIndex = 1
        Me.fraEstornoVencimento.Text = "Vencimentos"
        Me.fraEstornoVencimento.Visible = False
        '
        'trgEstornoVencimento
        '
        Me.trgEstornoVencimento.Editable = True
        Me.trgEstornoVencimento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgEstornoVencimento.HeaderBackColor = System.Drawing.SystemColors.Control
        Me.trgEstornoVencimento.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.trgEstornoVencimento.InsertEmptyRowOnEnter = True
        Me.trgEstornoVencimento.Layouts.Add(SUGridLayout2)
        Me.trgEstornoVencimento.LineInsertType = SUControls.SUGridLineInsertType.suAfter
        Me.trgEstornoVencimento.Location = New System.Drawing.Point(8, 16)
        Me.trgEstornoVencimento.MarqueeStyle = SUControls.SUGridMarqueeStyle.suHeaderAndRowHighlight
        Me.trgEstornoVencimento.Name = "trgEstornoVencimento"
        Me.trgEstornoVencimento.RemoveEmptyRowOnExit = True
        Me.trgEstornoVencimento.Size = New System.Drawing.Size(551, 52)
        Me.trgEstornoVencimento.TabIndex = 1
        '
        'SUGridLayout2
        '
        SUGridLayout2.Columns.Add(SUGridColumn13)
        SUGridLayout2.Columns.Add(SUGridColumn1)
        SUGridLayout2.Columns.Add(SUGridColumn2)
        SUGridLayout2.Columns.Add(SUGridColumn5)
        SUGridLayout2.Columns.Add(SUGridColumn9)
        SUGridColumn2.VList.Add(SUGridVListItem1)
        SUGridColumn2.VList.Add(SUGridVListItem2)
        SUGridColumn2.VList.Add(SUGridVListItem43)
        SUGridColumn5.VList.Add(SUGridVListItem37)
        SUGridColumn5.VList.Add(SUGridVListItem44)
        SUGridColumn9.VList.Add(SUGridVListItem50)
        '
        'SUGridColumn13
        '
        SUGridColumn13.Alignment = SUControls.SUGridAlignment.suCenter
        SUGridColumn13.ColumnType = SUControls.SUGridColumnType.suColumnTypeData
        SUGridColumn13.DataType = SUControls.SUGridColumnDataType.suDate
        SUGridColumn13.Editable = False
        SUGridColumn13.FetchAttributes = False
        SUGridColumn13.Field = ""
        SUGridColumn13.FontStyle = SUControls.SUGridFontStyle.suFontStyleRegular
        SUGridColumn13.Header = "Data Liquidação"
        SUGridColumn13.HeaderAlign = SUControls.SUGridAlignment.suCenter
        SUGridColumn13.HeaderFontStyle = SUControls.SUGridFontStyle.suFontStyleRegular
        SUGridColumn13.HelpButton = False
        SUGridColumn13.HelpContextID = 0
        SUGridColumn13.LeaveIfEmpty = False
        SUGridColumn13.LeaveIfZero = False
        SUGridColumn13.Length = 5
        SUGridColumn13.Mask = "DD/MM/YYYY"
        SUGridColumn13.Required = False
        SUGridColumn13.VListType = SUControls.SUGridVListType.suVListFull
        SUGridColumn13.Visible = True
        SUGridColumn13.Width = 15
        '
        'SUGridColumn1
        '
        SUGridColumn1.Alignment = SUControls.SUGridAlignment.suRight
        SUGridColumn1.ColumnType = SUControls.SUGridColumnType.suColumnTypeData
        SUGridColumn1.DataType = SUControls.SUGridColumnDataType.suNumeric
        SUGridColumn1.Editable = False
        SUGridColumn1.FetchAttributes = False
        SUGridColumn1.Field = ""
        SUGridColumn1.FontStyle = SUControls.SUGridFontStyle.suFontStyleRegular
        SUGridColumn1.Header = "Saldo"
        SUGridColumn1.HeaderAlign = SUControls.SUGridAlignment.suRight
        SUGridColumn1.HeaderFontStyle = SUControls.SUGridFontStyle.suFontStyleRegular
        SUGridColumn1.HelpButton = False
        SUGridColumn1.HelpContextID = 0
        SUGridColumn1.LeaveIfEmpty = False
        SUGridColumn1.LeaveIfZero = False
        SUGridColumn1.Length = 5
        SUGridColumn1.Mask = "#,###,###,##0.00"
        SUGridColumn1.Required = False
        SUGridColumn1.VListType = SUControls.SUGridVListType.suVListFull
        SUGridColumn1.Visible = True
        SUGridColumn1.Width = 18
        '
        'SUGridColumn2
        '
        SUGridColumn2.Alignment = SUControls.SUGridAlignment.suCenter
        SUGridColumn2.ColumnType = SUControls.SUGridColumnType.suColumnTypeData
        SUGridColumn2.DataType = SUControls.SUGridColumnDataType.suDate
        SUGridColumn2.Editable = False
        SUGridColumn2.FetchAttributes = False
        SUGridColumn2.Field = ""
        SUGridColumn2.FontStyle = SUControls.SUGridFontStyle.suFontStyleRegular
        SUGridColumn2.Header = "Data Vencimento"
        SUGridColumn2.HeaderAlign = SUControls.SUGridAlignment.suCenter
        SUGridColumn2.HeaderFontStyle = SUControls.SUGridFontStyle.suFontStyleRegular
        SUGridColumn2.HelpButton = False
        SUGridColumn2.HelpContextID = 0
        SUGridColumn2.LeaveIfEmpty = True
        SUGridColumn2.LeaveIfZero = True
        SUGridColumn2.Length = 10
        SUGridColumn2.Mask = "DD/MM/YYYY"
        SUGridColumn2.Required = True
        SUGridColumn2.VListDefault = 1
        SUGridColumn2.VListType = SUControls.SUGridVListType.suVListFull
        SUGridColumn2.Visible = True
        SUGridColumn2.Width = 15
        '
        'SUGridVListItem1
        '
        SUGridVListItem1.Data = "D"
        SUGridVListItem1.Text = "N"
        '
        'SUGridVListItem2
        '
        SUGridVListItem2.Data = "O"
        SUGridVListItem2.Text = "O"
        '
        'SUGridVListItem43
        '
        SUGridVListItem43.Data = "S"
        SUGridVListItem43.Text = "S"
        '
        'SUGridColumn5
        '
        SUGridColumn5.Alignment = SUControls.SUGridAlignment.suRight
        SUGridColumn5.ColumnType = SUControls.SUGridColumnType.suColumnTypeData
        SUGridColumn5.DataType = SUControls.SUGridColumnDataType.suNumeric
        SUGridColumn5.Editable = False
        SUGridColumn5.FetchAttributes = False
        SUGridColumn5.Field = ""
        SUGridColumn5.FontStyle = SUControls.SUGridFontStyle.suFontStyleRegular
        SUGridColumn5.Header = "Saldo"
        SUGridColumn5.HeaderAlign = SUControls.SUGridAlignment.suRight
        SUGridColumn5.HeaderFontStyle = SUControls.SUGridFontStyle.suFontStyleRegular
        SUGridColumn5.HelpButton = False
        SUGridColumn5.HelpContextID = 0
        SUGridColumn5.LeaveIfEmpty = False
        SUGridColumn5.LeaveIfZero = False
        SUGridColumn5.Length = 15
        SUGridColumn5.Mask = "#,###,###,##0.00"
        SUGridColumn5.Required = False
        SUGridColumn5.VListDefault = 1
        SUGridColumn5.VListType = SUControls.SUGridVListType.suVListFull
        SUGridColumn5.Visible = True
        SUGridColumn5.Width = 18
        '
        'SUGridVListItem37
        '
        SUGridVListItem37.Data = "N 13,2"
        SUGridVListItem37.Text = "A"
        '
        'SUGridVListItem44
        '
        SUGridVListItem44.Data = "O"
        SUGridVListItem44.Text = "O"
        '
        'SUGridColumn9
        '
        SUGridColumn9.Alignment = SUControls.SUGridAlignment.suRight
        SUGridColumn9.ColumnType = SUControls.SUGridColumnType.suColumnTypeData
        SUGridColumn9.DataType = SUControls.SUGridColumnDataType.suNumeric
        SUGridColumn9.Editable = True
        SUGridColumn9.FetchAttributes = False
        SUGridColumn9.Field = ""
        SUGridColumn9.FontStyle = SUControls.SUGridFontStyle.suFontStyleRegular
        SUGridColumn9.Header = "Valor Estorno"
        SUGridColumn9.HeaderAlign = SUControls.SUGridAlignment.suRight
        SUGridColumn9.HeaderFontStyle = SUControls.SUGridFontStyle.suFontStyleRegular
        SUGridColumn9.HelpButton = False
        SUGridColumn9.HelpContextID = 0
        SUGridColumn9.LeaveIfEmpty = False
        SUGridColumn9.LeaveIfZero = False
        SUGridColumn9.Length = 5
        SUGridColumn9.Mask = "#,###,###,##0.00"
        SUGridColumn9.Required = False
        SUGridColumn9.ThousandDelimiter = True
        SUGridColumn9.VListDefault = 1
        SUGridColumn9.VListType = SUControls.SUGridVListType.suVListFull
        SUGridColumn9.Visible = True
        SUGridColumn9.Width = 18
        '
        'SUGridVListItem50
        '
        SUGridVListItem50.Data = "N 13,2"
        SUGridVListItem50.Text = ""
        '
        'txtVlLiquidadoLiquido
        '
        Me.txtVlLiquidadoLiquido.Alignment = SUControls.SUMaskAlignment.suRight
        Me.txtVlLiquidadoLiquido.Caption = "Valor do Estorno Líquido:"
        Me.txtVlLiquidadoLiquido.ConsiderNullAsZero = False
        Me.txtVlLiquidadoLiquido.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtVlLiquidadoLiquido.Location = New System.Drawing.Point(304, 16)
        Me.txtVlLiquidadoLiquido.MaxLength = 18
        Me.txtVlLiquidadoLiquido.Name = "txtVlLiquidadoLiquido"
        Me.txtVlLiquidadoLiquido.Size = New System.Drawing.Size(261, 19)
        Me.txtVlLiquidadoLiquido.TabIndex = 0
        Me.txtVlLiquidadoLiquido.Tag = "N 13,2"
        Me.txtVlLiquidadoLiquido.Text = ""
        '
        'fraRetencoes
        '
        Me.fraRetencoes.BackColor = System.Drawing.SystemColors.Control
        Me.fraRetencoes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraRetencoes.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraRetencoes.Location = New System.Drawing.Point(8, 168)
        Me.fraRetencoes.Name = "fraRetencoes"
        Me.fraRetencoes.Size = New System.Drawing.Size(581, 165)
        Me.fraRetencoes.TabIndex = 2
        Me.fraRetencoes.Text = "Retenções"
        '
        'trgRetencoes
        '
        Me.trgRetencoes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgRetencoes.HasPopUpMenu = True
        Me.trgRetencoes.HeaderBackColor = System.Drawing.SystemColors.Control
        Me.trgRetencoes.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.trgRetencoes.Layouts.Add(SUGridLayout1)
        Me.trgRetencoes.Location = New System.Drawing.Point(8, 16)
        Me.trgRetencoes.MarqueeStyle = SUControls.SUGridMarqueeStyle.suHeaderAndRowHighlight
        Me.trgRetencoes.Menus.Add(SUMenu1)
        Me.trgRetencoes.Menus.Add(SUMenu2)
        Me.trgRetencoes.Name = "trgRetencoes"
        Me.trgRetencoes.Size = New System.Drawing.Size(565, 142)
        Me.trgRetencoes.TabIndex = 2
        Me.trgRetencoes.UserLayout = False
        '
        'SUGridLayout1
        '
        SUGridLayout1.Columns.Add(SUGridColumn12)
        '
        'SUGridColumn12
        '
        SUGridColumn12.Alignment = SUControls.SUGridAlignment.suCenter
        SUGridColumn12.ColumnType = SUControls.SUGridColumnType.suColumnTypeData
        SUGridColumn12.DataType = SUControls.SUGridColumnDataType.suString
        SUGridColumn12.Editable = True
        SUGridColumn12.FetchAttributes = False
        SUGridColumn12.Field = ""
        SUGridColumn12.FontStyle = SUControls.SUGridFontStyle.suFontStyleRegular
        SUGridColumn12.Header = ""
        SUGridColumn12.HeaderAlign = SUControls.SUGridAlignment.suRight
        SUGridColumn12.HeaderFontStyle = SUControls.SUGridFontStyle.suFontStyleRegular
        SUGridColumn12.HelpButton = False
        SUGridColumn12.HelpContextID = 0
        SUGridColumn12.LeaveIfEmpty = False
        SUGridColumn12.LeaveIfZero = False
        SUGridColumn12.Length = 5
        SUGridColumn12.Mask = ""
        SUGridColumn12.Required = False
        SUGridColumn12.VListType = SUControls.SUGridVListType.suVListFull
        SUGridColumn12.Visible = True
        SUGridColumn12.Width = 0
        '
        'SUMenu1
        '
        SUMenu1.Caption = "Marcar Todas"
        SUMenu1.Enabled = True
        SUMenu1.HelpContextID = 0
        SUMenu1.Name = "trgRetencoes_M00"
        SUMenu1.Visible = True
        '
        'SUMenu2
        '
        SUMenu2.Caption = "Desmarcar Todas"
        SUMenu2.Enabled = True
        SUMenu2.HelpContextID = 1
        SUMenu2.Name = "trgRetencoes_M01"
        SUMenu2.Visible = True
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
        Me.sbbButtonBar.Size = New System.Drawing.Size(599, 39)
        Me.sbbButtonBar.TabIndex = 3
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
        SUButtonBarButton2.AccessKey = "C"
        SUButtonBarButton2.CausesValidation = False
        SUButtonBarButton2.Default = True
        SUButtonBarButton2.Enabled = True
        SUButtonBarButton2.Name = "sbbButtonBar_B02"
        SUButtonBarButton2.SeparatorAfter = False
        SUButtonBarButton2.Tag = ""
        SUButtonBarButton2.Text = "Consulta"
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
        'frmSelecaoEstornoLiquidacao
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.ClientSize = New System.Drawing.Size(599, 461)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(0, -2)
        Me.MaxButton = False
        Me.MinButton = False
        Me.Name = "frmSelecaoEstornoLiquidacao"
        Me.StartUpPosition = VBLibrary.VBRUN.StartUpPositionConstants.vbStartUpScreen
        Me.Text = "Seleção dos valores a estornar"
        Me.Controls.Add(Me.fraResumo)
        Me.fraResumo.Controls.Add(Me.txtVlSaldo)
        Me.fraResumo.Controls.Add(Me.txtSomaRetencoesSelecionadas)
        Me.fraResumo.Controls.Add(Me.txtVlSaldoLiquidacao)
        Me.fraResumo.Controls.Add(Me.txtVlEstornoLiquidacao)
        Me.Controls.Add(Me.fraLiquidacao)
        Me.fraLiquidacao.Controls.Add(Me.fraEstornoVencimento)
        Me.fraEstornoVencimento.Controls.Add(Me.trgEstornoVencimento)
        Me.fraLiquidacao.Controls.Add(Me.txtVlLiquidadoLiquido)
        Me.Controls.Add(Me.fraRetencoes)
        Me.fraRetencoes.Controls.Add(Me.trgRetencoes)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.SetChildIndex(Me.sbbButtonBar, 0)
        CType(Me.ImageList1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraResumo.ResumeLayout(False)
        CType(Me.txtVlSaldo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSomaRetencoesSelecionadas, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtVlSaldoLiquidacao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtVlEstornoLiquidacao, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraLiquidacao.ResumeLayout(False)
        Me.fraEstornoVencimento.ResumeLayout(False)
        CType(Me.trgEstornoVencimento, System.ComponentModel.ISupportInitialize).EndInit()
        Me.trgEstornoVencimento.ResumeLayout(False)
        CType(Me.txtVlLiquidadoLiquido, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraRetencoes.ResumeLayout(False)
        CType(Me.trgRetencoes, System.ComponentModel.ISupportInitialize).EndInit()
        Me.trgRetencoes.ResumeLayout(False)
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.sbbButtonBar.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents ImageList1 As SUControls.SUImageList
    Public WithEvents fraResumo As SUControls.SUFrame
    Public WithEvents txtVlSaldo As SUControls.SUMask
    Public WithEvents txtSomaRetencoesSelecionadas As SUControls.SUMask
    Public WithEvents txtVlSaldoLiquidacao As SUControls.SUMask
    Public WithEvents txtVlEstornoLiquidacao As SUControls.SUMask
    Public WithEvents fraLiquidacao As SUControls.SUFrame
    Public WithEvents fraEstornoVencimento As SUControls.SUFrame
    Public WithEvents trgEstornoVencimento As SUControls.SUGrid
    Public WithEvents txtVlLiquidadoLiquido As SUControls.SUMask
    Public WithEvents fraRetencoes As SUControls.SUFrame
    Public WithEvents trgRetencoes As SUControls.SUGrid
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents ImageList1_Control As System.Windows.Forms.ImageList

End Class
