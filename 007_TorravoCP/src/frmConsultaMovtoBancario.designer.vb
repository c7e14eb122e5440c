<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmConsultaMovtoBancario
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
    Dim SUGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
    Dim SUGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
    Dim SUGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
    Dim SUGridColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
    Dim SUGridVListItem1 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
    Dim SUGridColumn4 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
    Dim SUGridColumn9 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
    Dim SUGridColumn10 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
    Dim SUGridColumn11 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
    Dim SUGridColumn12 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
    Dim SUGridColumn13 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
    Dim SUGridColumn14 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
    Dim SUGridColumn15 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
    Dim SUGridColumn17 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
    Dim SUGridColumn18 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
    Dim SUGridColumn19 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
    Dim SUGridColumn20 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
    Dim SUGridColumn21 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
    Dim SUGridColumn22 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
    Dim SUGridColumn23 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
    Dim SUGridColumn24 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
    Dim SUGridColumn25 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
    Dim ButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
    Dim ButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
    Me.mskcdUG = New SUControls.SUMask()
    Me.spndtDia = New VBLibrary.VB6UpDown()
    Me.SpndtMes = New VBLibrary.VB6UpDown()
    Me.trgContaContabil = New SUControls.SUGrid()
    Me.mskDia = New SUControls.SUMask()
    Me.mskDtMes = New SUControls.SUMask()
    Me.sbbButtonBar = New SUControls.SUButtonBar()
    Me.mskcdBanco = New SUControls.SUMask()
    Me.mskcdAgencia = New SUControls.SUMask()
    Me.mskContaCorrente = New SUControls.SUMask()
    Me.lblContaContabil = New SUControls.SULabel()
    Me.lbldsAgencia = New SUControls.SULabel()
    Me.lblDia = New SUControls.SULabel()
    Me.lblSaldoAtual = New SUControls.SULabel()
    Me.Label9 = New SUControls.SULabel()
    Me.lblCreditos = New SUControls.SULabel()
    Me.Label7 = New SUControls.SULabel()
    Me.lblDebitos = New SUControls.SULabel()
    Me.Label5 = New SUControls.SULabel()
    Me.lblSaldoAnterior = New SUControls.SULabel()
    Me.Label3 = New SUControls.SULabel()
    Me.lblDsMesExtenso = New SUControls.SULabel()
    CType(Me.mskcdUG,System.ComponentModel.ISupportInitialize).BeginInit
    CType(Me.spndtDia,System.ComponentModel.ISupportInitialize).BeginInit
    CType(Me.SpndtMes,System.ComponentModel.ISupportInitialize).BeginInit
    CType(Me.trgContaContabil,System.ComponentModel.ISupportInitialize).BeginInit
    CType(Me.mskDia,System.ComponentModel.ISupportInitialize).BeginInit
    CType(Me.mskDtMes,System.ComponentModel.ISupportInitialize).BeginInit
    CType(Me.sbbButtonBar,System.ComponentModel.ISupportInitialize).BeginInit
    CType(Me.mskcdBanco,System.ComponentModel.ISupportInitialize).BeginInit
    CType(Me.mskcdAgencia,System.ComponentModel.ISupportInitialize).BeginInit
    CType(Me.mskContaCorrente,System.ComponentModel.ISupportInitialize).BeginInit
    Me.SuspendLayout
    '
    'mskcdUG
    '
    Me.mskcdUG.Alignment = SUControls.SUMaskAlignment.Both
    Me.mskcdUG.Caption = "Unidade Gestora:"
    Me.mskcdUG.ConsiderNullAsZero = false
    Me.mskcdUG.DataType = SUControls.SUMaskDataType.Int
    Me.mskcdUG.DescriptionLength = 27
    Me.mskcdUG.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
    Me.mskcdUG.HelpButton = true
    Me.mskcdUG.KeyPreview = true
    Me.mskcdUG.Location = New System.Drawing.Point(52, 43)
    Me.mskcdUG.Mask = "0000"
    Me.mskcdUG.Name = "mskcdUG"
    Me.mskcdUG.Scrollbars = SUControls.SUMaskScrollbars.Both
    Me.mskcdUG.Size = New System.Drawing.Size(450, 20)
    Me.mskcdUG.TabIndex = 0
    '
    'spndtDia
    '
    Me.spndtDia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
    Me.spndtDia.Location = New System.Drawing.Point(377, 139)
    Me.spndtDia.Name = "spndtDia"
    Me.spndtDia.Size = New System.Drawing.Size(13, 19)
    Me.spndtDia.TabIndex = 6
    Me.spndtDia.TabStop = false
    '
    'SpndtMes
    '
    Me.SpndtMes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
    Me.SpndtMes.Location = New System.Drawing.Point(166, 139)
    Me.SpndtMes.Name = "SpndtMes"
    Me.SpndtMes.Size = New System.Drawing.Size(13, 19)
    Me.SpndtMes.TabIndex = 7
    Me.SpndtMes.TabStop = false
    '
    'trgContaContabil
    '
    Me.trgContaContabil.AutoRedraw = true
    Me.trgContaContabil.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
    Me.trgContaContabil.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
    Me.trgContaContabil.KeyPreview = true
    SUGridColumn1.ColumnType = SUControls.SUGridColumnType.BoundField
    SUGridColumn1.DataType = SUControls.SUGridColumnDataType.Int
    SUGridColumn1.Field = "cdUnidadeGestora"
    SUGridColumn1.Header = "UG"
    SUGridColumn1.Mask = "0000"
    SUGridColumn1.Scrollbar = SUControls.SUGridScrollBar.None
    SUGridColumn1.VListStyle = SUControls.SUGridVListStyle.vbsNone
    SUGridColumn1.Width = 5
    SUGridColumn1.ZeroIsValid = false
    SUGridColumn2.Alignment = SUControls.SUGridAlignment.Right
    SUGridColumn2.ColumnType = SUControls.SUGridColumnType.BoundField
    SUGridColumn2.DataType = SUControls.SUGridColumnDataType.Int
    SUGridColumn2.Field = "nrSequencia"
    SUGridColumn2.Header = "Lançamento"
    SUGridColumn2.HeaderAlign = SUControls.SUGridAlignment.Right
    SUGridColumn2.Length = 0
    SUGridColumn2.Mask = "##########"
    SUGridColumn2.Scrollbar = SUControls.SUGridScrollBar.None
    SUGridColumn2.VListStyle = SUControls.SUGridVListStyle.vbsNone
    SUGridColumn2.Width = 10
    SUGridColumn2.ZeroIsValid = false
    SUGridColumn3.Alignment = SUControls.SUGridAlignment.Left
    SUGridColumn3.ColumnType = SUControls.SUGridColumnType.BoundField
    SUGridColumn3.DataType = SUControls.SUGridColumnDataType.Date
    SUGridColumn3.Field = "dtMovimento"
    SUGridColumn3.Header = "Data"
    SUGridColumn3.HeaderAlign = SUControls.SUGridAlignment.Left
    SUGridColumn3.Length = 0
    SUGridColumn3.Mask = "DD/MM/YYYY"
    SUGridColumn3.Scrollbar = SUControls.SUGridScrollBar.None
    SUGridVListItem1.Data = "D"
    SUGridVListItem1.Text = "S"
    SUGridColumn3.VList.Add(SUGridVListItem1)
    SUGridColumn3.VListDefault = 1
    SUGridColumn3.VListStyle = SUControls.SUGridVListStyle.vbsNone
    SUGridColumn3.Width = 10
    SUGridColumn3.ZeroIsValid = false
    SUGridColumn4.ColumnType = SUControls.SUGridColumnType.CalculatedField
    SUGridColumn4.Expression = "iif(X < 0,""C"",""D"")"
    SUGridColumn4.Header = "D/C"
    SUGridColumn4.Length = 0
    SUGridColumn4.Scrollbar = SUControls.SUGridScrollBar.None
    SUGridColumn4.VListStyle = SUControls.SUGridVListStyle.vbsNone
    SUGridColumn4.Width = 4
    SUGridColumn4.ZeroIsValid = false
    SUGridColumn9.Alignment = SUControls.SUGridAlignment.Left
    SUGridColumn9.ColumnType = SUControls.SUGridColumnType.BoundField
    SUGridColumn9.Field = "dsHistoricoTela"
    SUGridColumn9.Header = "Histórico"
    SUGridColumn9.HeaderAlign = SUControls.SUGridAlignment.Left
    SUGridColumn9.Length = 0
    SUGridColumn9.Scrollbar = SUControls.SUGridScrollBar.None
    SUGridColumn9.VListStyle = SUControls.SUGridVListStyle.vbsNone
    SUGridColumn9.Width = 14
    SUGridColumn9.ZeroIsValid = false
    SUGridColumn10.Alignment = SUControls.SUGridAlignment.Left
    SUGridColumn10.ColumnType = SUControls.SUGridColumnType.BoundField
    SUGridColumn10.Field = "DsComplHistorico"
    SUGridColumn10.Header = "Complemento Histórico"
    SUGridColumn10.HeaderAlign = SUControls.SUGridAlignment.Left
    SUGridColumn10.Length = 0
    SUGridColumn10.Scrollbar = SUControls.SUGridScrollBar.None
    SUGridColumn10.ToolTipType = SUControls.SUGridToolTipType.Variable
    SUGridColumn10.VListStyle = SUControls.SUGridVListStyle.vbsNone
    SUGridColumn10.Width = 19
    SUGridColumn10.ZeroIsValid = false
    SUGridColumn11.ColumnType = SUControls.SUGridColumnType.BoundField
    SUGridColumn11.DataType = SUControls.SUGridColumnDataType.Int
    SUGridColumn11.Field = "cdContaContabil"
    SUGridColumn11.Header = "Conta"
    SUGridColumn11.Scrollbar = SUControls.SUGridScrollBar.None
    SUGridColumn11.ToolTipType = SUControls.SUGridToolTipType.Variable
    SUGridColumn11.VListStyle = SUControls.SUGridVListStyle.vbsNone
    SUGridColumn11.Width = 7
    SUGridColumn11.ZeroIsValid = false
    SUGridColumn12.Alignment = SUControls.SUGridAlignment.Right
    SUGridColumn12.ColumnType = SUControls.SUGridColumnType.CalculatedField
    SUGridColumn12.Expression = "iif(cdContrapartida > 0,cdContrapartida,iif(cdReceita > 0,cdReceita,iif(cdDespe"& _ 
    "sa > 0,cdDespesa,iif(cdFornecedor > 0,cdFornecedor,""""))))"
    SUGridColumn12.Field = "cdFornecedor"
    SUGridColumn12.Header = "Contrap."
    SUGridColumn12.HeaderAlign = SUControls.SUGridAlignment.Right
    SUGridColumn12.Length = 0
    SUGridColumn12.Scrollbar = SUControls.SUGridScrollBar.None
    SUGridColumn12.ToolTipType = SUControls.SUGridToolTipType.Variable
    SUGridColumn12.VListStyle = SUControls.SUGridVListStyle.vbsNone
    SUGridColumn12.Width = 7
    SUGridColumn12.ZeroIsValid = false
    SUGridColumn13.Alignment = SUControls.SUGridAlignment.Left
    SUGridColumn13.ColumnType = SUControls.SUGridColumnType.BoundField
    SUGridColumn13.Field = "idTipo"
    SUGridColumn13.Header = "Tipo"
    SUGridColumn13.HeaderAlign = SUControls.SUGridAlignment.Left
    SUGridColumn13.Length = 0
    SUGridColumn13.Scrollbar = SUControls.SUGridScrollBar.None
    SUGridColumn13.VListStyle = SUControls.SUGridVListStyle.vbsNone
    SUGridColumn13.Width = 6
    SUGridColumn13.ZeroIsValid = false
    SUGridColumn14.Alignment = SUControls.SUGridAlignment.Left
    SUGridColumn14.ColumnType = SUControls.SUGridColumnType.CalculatedField
    SUGridColumn14.Expression = "iif(LEN(TRIM(nroEmpenho)) = 10,Mid(TRIM(nroEmpenho),1,4) & ""/"" & Mid(TRIM(nro"& _ 
    "Empenho),5,6),"""")"
    SUGridColumn14.Header = "Empenho"
    SUGridColumn14.HeaderAlign = SUControls.SUGridAlignment.Left
    SUGridColumn14.Length = 0
    SUGridColumn14.Mask = "@@@@@@@@@@"
    SUGridColumn14.Scrollbar = SUControls.SUGridScrollBar.None
    SUGridColumn14.VListStyle = SUControls.SUGridVListStyle.vbsNone
    SUGridColumn14.Width = 12
    SUGridColumn14.ZeroIsValid = false
    SUGridColumn15.Alignment = SUControls.SUGridAlignment.Right
    SUGridColumn15.ColumnType = SUControls.SUGridColumnType.CalculatedField
    SUGridColumn15.Expression = "iif(nroSubempenho > 0,nroSubempenho,"""")"
    SUGridColumn15.Header = "Sub"
    SUGridColumn15.HeaderAlign = SUControls.SUGridAlignment.Right
    SUGridColumn15.Length = 0
    SUGridColumn15.Scrollbar = SUControls.SUGridScrollBar.None
    SUGridColumn15.VListStyle = SUControls.SUGridVListStyle.vbsNone
    SUGridColumn15.Width = 5
    SUGridColumn15.ZeroIsValid = false
    SUGridColumn17.Alignment = SUControls.SUGridAlignment.Right
    SUGridColumn17.ColumnType = SUControls.SUGridColumnType.BoundField
    SUGridColumn17.DataType = SUControls.SUGridColumnDataType.Int
    SUGridColumn17.Field = "Y"
    SUGridColumn17.Header = "Valor"
    SUGridColumn17.HeaderAlign = SUControls.SUGridAlignment.Right
    SUGridColumn17.Length = 0
    SUGridColumn17.Mask = "#,###,###,##0.00"
    SUGridColumn17.Scrollbar = SUControls.SUGridScrollBar.None
    SUGridColumn17.VListStyle = SUControls.SUGridVListStyle.vbsNone
    SUGridColumn17.ZeroIsValid = false
    SUGridColumn18.Alignment = SUControls.SUGridAlignment.Left
    SUGridColumn18.ColumnType = SUControls.SUGridColumnType.BoundField
    SUGridColumn18.Field = "nrDocumentoPagto"
    SUGridColumn18.Header = "nrDocumentoPagto"
    SUGridColumn18.HeaderAlign = SUControls.SUGridAlignment.Left
    SUGridColumn18.Length = 0
    SUGridColumn18.Scrollbar = SUControls.SUGridScrollBar.None
    SUGridColumn18.Visible = false
    SUGridColumn18.VListStyle = SUControls.SUGridVListStyle.vbsNone
    SUGridColumn18.Width = 20
    SUGridColumn18.ZeroIsValid = false
    SUGridColumn19.Alignment = SUControls.SUGridAlignment.Left
    SUGridColumn19.ColumnType = SUControls.SUGridColumnType.BoundField
    SUGridColumn19.Field = "dtDocumento"
    SUGridColumn19.Header = "dtDocumento"
    SUGridColumn19.HeaderAlign = SUControls.SUGridAlignment.Left
    SUGridColumn19.Length = 0
    SUGridColumn19.Scrollbar = SUControls.SUGridScrollBar.None
    SUGridColumn19.Visible = false
    SUGridColumn19.VListStyle = SUControls.SUGridVListStyle.vbsNone
    SUGridColumn19.Width = 20
    SUGridColumn19.ZeroIsValid = false
    SUGridColumn20.Alignment = SUControls.SUGridAlignment.Left
    SUGridColumn20.ColumnType = SUControls.SUGridColumnType.BoundField
    SUGridColumn20.Field = "idDocumentoPagto"
    SUGridColumn20.Header = "idDocumentoPagto"
    SUGridColumn20.HeaderAlign = SUControls.SUGridAlignment.Left
    SUGridColumn20.Length = 0
    SUGridColumn20.Scrollbar = SUControls.SUGridScrollBar.None
    SUGridColumn20.Visible = false
    SUGridColumn20.VListStyle = SUControls.SUGridVListStyle.vbsNone
    SUGridColumn20.Width = 20
    SUGridColumn20.ZeroIsValid = false
    SUGridColumn21.Alignment = SUControls.SUGridAlignment.Left
    SUGridColumn21.ColumnType = SUControls.SUGridColumnType.BoundField
    SUGridColumn21.Field = "idFundamentoLegal"
    SUGridColumn21.Header = "idFundamentoLegal"
    SUGridColumn21.HeaderAlign = SUControls.SUGridAlignment.Left
    SUGridColumn21.Length = 0
    SUGridColumn21.Scrollbar = SUControls.SUGridScrollBar.None
    SUGridColumn21.Visible = false
    SUGridColumn21.VListStyle = SUControls.SUGridVListStyle.vbsNone
    SUGridColumn21.Width = 20
    SUGridColumn21.ZeroIsValid = false
    SUGridColumn22.Alignment = SUControls.SUGridAlignment.Left
    SUGridColumn22.ColumnType = SUControls.SUGridColumnType.BoundField
    SUGridColumn22.Field = "nrFundamentoLegal"
    SUGridColumn22.Header = "nrFundamentoLegal"
    SUGridColumn22.HeaderAlign = SUControls.SUGridAlignment.Left
    SUGridColumn22.Length = 0
    SUGridColumn22.Scrollbar = SUControls.SUGridScrollBar.None
    SUGridColumn22.Visible = false
    SUGridColumn22.VListStyle = SUControls.SUGridVListStyle.vbsNone
    SUGridColumn22.Width = 20
    SUGridColumn22.ZeroIsValid = false
    SUGridColumn23.Alignment = SUControls.SUGridAlignment.Left
    SUGridColumn23.ColumnType = SUControls.SUGridColumnType.BoundField
    SUGridColumn23.Field = "cdEmenta"
    SUGridColumn23.Header = "cdEmenta"
    SUGridColumn23.HeaderAlign = SUControls.SUGridAlignment.Left
    SUGridColumn23.Length = 0
    SUGridColumn23.Scrollbar = SUControls.SUGridScrollBar.None
    SUGridColumn23.Visible = false
    SUGridColumn23.VListStyle = SUControls.SUGridVListStyle.vbsNone
    SUGridColumn23.Width = 20
    SUGridColumn23.ZeroIsValid = false
    SUGridColumn24.Alignment = SUControls.SUGridAlignment.Left
    SUGridColumn24.ColumnType = SUControls.SUGridColumnType.BoundField
    SUGridColumn24.DataType = SUControls.SUGridColumnDataType.Int
    SUGridColumn24.Field = "nrsequenciasistema"
    SUGridColumn24.Header = "nrSequenciaSistema"
    SUGridColumn24.HeaderAlign = SUControls.SUGridAlignment.Left
    SUGridColumn24.Length = 0
    SUGridColumn24.Mask = "##########"
    SUGridColumn24.Scrollbar = SUControls.SUGridScrollBar.None
    SUGridColumn24.Visible = false
    SUGridColumn24.VListStyle = SUControls.SUGridVListStyle.vbsNone
    SUGridColumn24.Width = 20
    SUGridColumn24.ZeroIsValid = false
    SUGridColumn25.Alignment = SUControls.SUGridAlignment.Left
    SUGridColumn25.ColumnType = SUControls.SUGridColumnType.BoundField
    SUGridColumn25.DataType = SUControls.SUGridColumnDataType.Int
    SUGridColumn25.Field = "cdhistoricosistema"
    SUGridColumn25.Header = "cdhistoricosistema"
    SUGridColumn25.HeaderAlign = SUControls.SUGridAlignment.Left
    SUGridColumn25.Length = 0
    SUGridColumn25.Mask = "###"
    SUGridColumn25.Scrollbar = SUControls.SUGridScrollBar.None
    SUGridColumn25.Visible = false
    SUGridColumn25.VListStyle = SUControls.SUGridVListStyle.vbsNone
    SUGridColumn25.Width = 4
    SUGridColumn25.ZeroIsValid = false
    SUGridLayout1.Columns.Add(SUGridColumn1)
    SUGridLayout1.Columns.Add(SUGridColumn2)
    SUGridLayout1.Columns.Add(SUGridColumn3)
    SUGridLayout1.Columns.Add(SUGridColumn4)
    SUGridLayout1.Columns.Add(SUGridColumn9)
    SUGridLayout1.Columns.Add(SUGridColumn10)
    SUGridLayout1.Columns.Add(SUGridColumn11)
    SUGridLayout1.Columns.Add(SUGridColumn12)
    SUGridLayout1.Columns.Add(SUGridColumn13)
    SUGridLayout1.Columns.Add(SUGridColumn14)
    SUGridLayout1.Columns.Add(SUGridColumn15)
    SUGridLayout1.Columns.Add(SUGridColumn17)
    SUGridLayout1.Columns.Add(SUGridColumn18)
    SUGridLayout1.Columns.Add(SUGridColumn19)
    SUGridLayout1.Columns.Add(SUGridColumn20)
    SUGridLayout1.Columns.Add(SUGridColumn21)
    SUGridLayout1.Columns.Add(SUGridColumn22)
    SUGridLayout1.Columns.Add(SUGridColumn23)
    SUGridLayout1.Columns.Add(SUGridColumn24)
    SUGridLayout1.Columns.Add(SUGridColumn25)
    Me.trgContaContabil.Layouts.Add(SUGridLayout1)
    Me.trgContaContabil.LineInsertType = SUControls.SUGridLineInsertType.None
    Me.trgContaContabil.Location = New System.Drawing.Point(4, 228)
    Me.trgContaContabil.Name = "trgContaContabil"
    Me.trgContaContabil.RemoveEmptyRowOnExit = true
    Me.trgContaContabil.Size = New System.Drawing.Size(749, 160)
    Me.trgContaContabil.TabIndex = 16
    Me.trgContaContabil.TabStop = false
    '
    'mskDia
    '
    Me.mskDia.Alignment = SUControls.SUMaskAlignment.Both
    Me.mskDia.Caption = "Dia:"
    Me.mskDia.ConsiderNullAsZero = false
    Me.mskDia.ConsiderNumberAsString = true
    Me.mskDia.DataType = SUControls.SUMaskDataType.Int
    Me.mskDia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
    Me.mskDia.KeyPreview = true
    Me.mskDia.Location = New System.Drawing.Point(328, 139)
    Me.mskDia.Mask = "##"
    Me.mskDia.Name = "mskDia"
    Me.mskDia.Scrollbars = SUControls.SUMaskScrollbars.Both
    Me.mskDia.Size = New System.Drawing.Size(49, 20)
    Me.mskDia.TabIndex = 5
    '
    'mskDtMes
    '
    Me.mskDtMes.Alignment = SUControls.SUMaskAlignment.Both
    Me.mskDtMes.Caption = "Mês:"
    Me.mskDtMes.ConsiderNullAsZero = false
    Me.mskDtMes.ConsiderNumberAsString = true
    Me.mskDtMes.DataType = SUControls.SUMaskDataType.Int
    Me.mskDtMes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
    Me.mskDtMes.KeyPreview = true
    Me.mskDtMes.Location = New System.Drawing.Point(112, 139)
    Me.mskDtMes.Mask = "##"
    Me.mskDtMes.Name = "mskDtMes"
    Me.mskDtMes.Scrollbars = SUControls.SUMaskScrollbars.Both
    Me.mskDtMes.Size = New System.Drawing.Size(53, 20)
    Me.mskDtMes.TabIndex = 4
    '
    'sbbButtonBar
    '
    Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
    Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
    ButtonBarButton1.AccessKey = Global.Microsoft.VisualBasic.ChrW(67)
    ButtonBarButton1.Default = true
    ButtonBarButton1.Text = "Consulta"
    ButtonBarButton2.AccessKey = Global.Microsoft.VisualBasic.ChrW(76)
    ButtonBarButton2.CausesValidation = false
    ButtonBarButton2.Default = true
    ButtonBarButton2.Text = "Limpa"
    Me.sbbButtonBar.Buttons.Add(ButtonBarButton1)
    Me.sbbButtonBar.Buttons.Add(ButtonBarButton2)
    Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
    Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
    Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
    Me.sbbButtonBar.KeyPreview = true
    Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
    Me.sbbButtonBar.Name = "sbbButtonBar"
    Me.sbbButtonBar.Size = New System.Drawing.Size(757, 39)
    Me.sbbButtonBar.TabIndex = 8
    '
    'mskcdBanco
    '
    Me.mskcdBanco.Alignment = SUControls.SUMaskAlignment.Both
    Me.mskcdBanco.Caption = "Código do Banco no Bacen:"
    Me.mskcdBanco.ConsiderNullAsZero = false
    Me.mskcdBanco.ConsiderNumberAsString = true
    Me.mskcdBanco.DataType = SUControls.SUMaskDataType.Int
    Me.mskcdBanco.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
    Me.mskcdBanco.HelpButton = true
    Me.mskcdBanco.KeyPreview = true
    Me.mskcdBanco.Location = New System.Drawing.Point(0, 68)
    Me.mskcdBanco.Mask = "#####"
    Me.mskcdBanco.Name = "mskcdBanco"
    Me.mskcdBanco.Scrollbars = SUControls.SUMaskScrollbars.Both
    Me.mskcdBanco.Size = New System.Drawing.Size(204, 20)
    Me.mskcdBanco.TabIndex = 1
    '
    'mskcdAgencia
    '
    Me.mskcdAgencia.Alignment = SUControls.SUMaskAlignment.Both
    Me.mskcdAgencia.Caption = "Agência:"
    Me.mskcdAgencia.ConsiderNullAsZero = false
    Me.mskcdAgencia.ConsiderNumberAsString = true
    Me.mskcdAgencia.DataType = SUControls.SUMaskDataType.Int
    Me.mskcdAgencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
    Me.mskcdAgencia.HelpButton = true
    Me.mskcdAgencia.KeyPreview = true
    Me.mskcdAgencia.Location = New System.Drawing.Point(92, 92)
    Me.mskcdAgencia.Mask = "####"
    Me.mskcdAgencia.Name = "mskcdAgencia"
    Me.mskcdAgencia.Scrollbars = SUControls.SUMaskScrollbars.Both
    Me.mskcdAgencia.Size = New System.Drawing.Size(108, 20)
    Me.mskcdAgencia.TabIndex = 2
    '
    'mskContaCorrente
    '
    Me.mskContaCorrente.Alignment = SUControls.SUMaskAlignment.Both
    Me.mskContaCorrente.Caption = "Conta Corrente:"
    Me.mskContaCorrente.ConsiderNullAsZero = false
    Me.mskContaCorrente.ConsiderNumberAsString = true
    Me.mskContaCorrente.DataType = SUControls.SUMaskDataType.Int
    Me.mskContaCorrente.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
    Me.mskContaCorrente.HelpButton = true
    Me.mskContaCorrente.KeyPreview = true
    Me.mskContaCorrente.Location = New System.Drawing.Point(60, 116)
    Me.mskContaCorrente.Mask = "##########"
    Me.mskContaCorrente.Name = "mskContaCorrente"
    Me.mskContaCorrente.Scrollbars = SUControls.SUMaskScrollbars.Both
    Me.mskContaCorrente.Size = New System.Drawing.Size(180, 20)
    Me.mskContaCorrente.TabIndex = 3
    '
    'lblContaContabil
    '
    Me.lblContaContabil.BackColor = System.Drawing.SystemColors.Control
    Me.lblContaContabil.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
    Me.lblContaContabil.ForeColor = System.Drawing.SystemColors.ControlText
    Me.lblContaContabil.Location = New System.Drawing.Point(208, 68)
    Me.lblContaContabil.Name = "lblContaContabil"
    Me.lblContaContabil.Size = New System.Drawing.Size(353, 13)
    Me.lblContaContabil.TabIndex = 21
    '
    'lbldsAgencia
    '
    Me.lbldsAgencia.BackColor = System.Drawing.SystemColors.Control
    Me.lbldsAgencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
    Me.lbldsAgencia.ForeColor = System.Drawing.SystemColors.ControlText
    Me.lbldsAgencia.Location = New System.Drawing.Point(204, 92)
    Me.lbldsAgencia.Name = "lbldsAgencia"
    Me.lbldsAgencia.Size = New System.Drawing.Size(361, 13)
    Me.lbldsAgencia.TabIndex = 20
    '
    'lblDia
    '
    Me.lblDia.BackColor = System.Drawing.SystemColors.Control
    Me.lblDia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
    Me.lblDia.ForeColor = System.Drawing.SystemColors.ControlText
    Me.lblDia.Location = New System.Drawing.Point(396, 143)
    Me.lblDia.Name = "lblDia"
    Me.lblDia.Size = New System.Drawing.Size(89, 13)
    Me.lblDia.TabIndex = 9
    '
    'lblSaldoAtual
    '
    Me.lblSaldoAtual.BackColor = System.Drawing.SystemColors.Control
    Me.lblSaldoAtual.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
    Me.lblSaldoAtual.ForeColor = System.Drawing.SystemColors.ControlText
    Me.lblSaldoAtual.Location = New System.Drawing.Point(148, 211)
    Me.lblSaldoAtual.Name = "lblSaldoAtual"
    Me.lblSaldoAtual.Size = New System.Drawing.Size(145, 13)
    Me.lblSaldoAtual.TabIndex = 14
    Me.lblSaldoAtual.TextAlign = System.Drawing.ContentAlignment.TopRight
    '
    'Label9
    '
    Me.Label9.BackColor = System.Drawing.SystemColors.Control
    Me.Label9.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
    Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
    Me.Label9.ForeColor = System.Drawing.SystemColors.ControlText
    Me.Label9.Location = New System.Drawing.Point(76, 211)
    Me.Label9.Name = "Label9"
    Me.Label9.Size = New System.Drawing.Size(65, 13)
    Me.Label9.TabIndex = 10
    Me.Label9.Text = "Saldo Atual:"
    Me.Label9.TextAlign = System.Drawing.ContentAlignment.TopRight
    '
    'lblCreditos
    '
    Me.lblCreditos.BackColor = System.Drawing.SystemColors.Control
    Me.lblCreditos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
    Me.lblCreditos.ForeColor = System.Drawing.SystemColors.ControlText
    Me.lblCreditos.Location = New System.Drawing.Point(148, 195)
    Me.lblCreditos.Name = "lblCreditos"
    Me.lblCreditos.Size = New System.Drawing.Size(145, 13)
    Me.lblCreditos.TabIndex = 11
    Me.lblCreditos.TextAlign = System.Drawing.ContentAlignment.TopRight
    '
    'Label7
    '
    Me.Label7.BackColor = System.Drawing.SystemColors.Control
    Me.Label7.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
    Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
    Me.Label7.ForeColor = System.Drawing.SystemColors.ControlText
    Me.Label7.Location = New System.Drawing.Point(84, 195)
    Me.Label7.Name = "Label7"
    Me.Label7.Size = New System.Drawing.Size(57, 13)
    Me.Label7.TabIndex = 13
    Me.Label7.Text = "Créditos:"
    Me.Label7.TextAlign = System.Drawing.ContentAlignment.TopRight
    '
    'lblDebitos
    '
    Me.lblDebitos.BackColor = System.Drawing.SystemColors.Control
    Me.lblDebitos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
    Me.lblDebitos.ForeColor = System.Drawing.SystemColors.ControlText
    Me.lblDebitos.Location = New System.Drawing.Point(148, 179)
    Me.lblDebitos.Name = "lblDebitos"
    Me.lblDebitos.Size = New System.Drawing.Size(145, 13)
    Me.lblDebitos.TabIndex = 15
    Me.lblDebitos.TextAlign = System.Drawing.ContentAlignment.TopRight
    '
    'Label5
    '
    Me.Label5.BackColor = System.Drawing.SystemColors.Control
    Me.Label5.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
    Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
    Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
    Me.Label5.Location = New System.Drawing.Point(96, 179)
    Me.Label5.Name = "Label5"
    Me.Label5.Size = New System.Drawing.Size(46, 13)
    Me.Label5.TabIndex = 19
    Me.Label5.Text = "Débitos:"
    Me.Label5.TextAlign = System.Drawing.ContentAlignment.TopRight
    '
    'lblSaldoAnterior
    '
    Me.lblSaldoAnterior.BackColor = System.Drawing.SystemColors.Control
    Me.lblSaldoAnterior.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
    Me.lblSaldoAnterior.ForeColor = System.Drawing.SystemColors.ControlText
    Me.lblSaldoAnterior.Location = New System.Drawing.Point(148, 163)
    Me.lblSaldoAnterior.Name = "lblSaldoAnterior"
    Me.lblSaldoAnterior.Size = New System.Drawing.Size(145, 13)
    Me.lblSaldoAnterior.TabIndex = 18
    Me.lblSaldoAnterior.TextAlign = System.Drawing.ContentAlignment.TopRight
    '
    'Label3
    '
    Me.Label3.BackColor = System.Drawing.SystemColors.Control
    Me.Label3.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
    Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
    Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
    Me.Label3.Location = New System.Drawing.Point(69, 163)
    Me.Label3.Name = "Label3"
    Me.Label3.Size = New System.Drawing.Size(76, 13)
    Me.Label3.TabIndex = 17
    Me.Label3.Text = "Saldo Anterior:"
    Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopRight
    '
    'lblDsMesExtenso
    '
    Me.lblDsMesExtenso.BackColor = System.Drawing.SystemColors.Control
    Me.lblDsMesExtenso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
    Me.lblDsMesExtenso.ForeColor = System.Drawing.SystemColors.ControlText
    Me.lblDsMesExtenso.Location = New System.Drawing.Point(184, 143)
    Me.lblDsMesExtenso.Name = "lblDsMesExtenso"
    Me.lblDsMesExtenso.Size = New System.Drawing.Size(117, 13)
    Me.lblDsMesExtenso.TabIndex = 12
    '
    'frmConsultaMovtoBancario
    '
    Me.AcceptButton = Me.sbbButtonBar
    Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
    Me.CancelButton = Me.sbbButtonBar
    Me.ClientSize = New System.Drawing.Size(757, 398)
    Me.Controls.Add(Me.sbbButtonBar)
    Me.Controls.Add(Me.mskcdUG)
    Me.Controls.Add(Me.spndtDia)
    Me.Controls.Add(Me.SpndtMes)
    Me.Controls.Add(Me.trgContaContabil)
    Me.Controls.Add(Me.mskDia)
    Me.Controls.Add(Me.mskDtMes)
    Me.Controls.Add(Me.mskcdBanco)
    Me.Controls.Add(Me.mskcdAgencia)
    Me.Controls.Add(Me.mskContaCorrente)
    Me.Controls.Add(Me.lblContaContabil)
    Me.Controls.Add(Me.lbldsAgencia)
    Me.Controls.Add(Me.lblDia)
    Me.Controls.Add(Me.lblSaldoAtual)
    Me.Controls.Add(Me.Label9)
    Me.Controls.Add(Me.lblCreditos)
    Me.Controls.Add(Me.Label7)
    Me.Controls.Add(Me.lblDebitos)
    Me.Controls.Add(Me.Label5)
    Me.Controls.Add(Me.lblSaldoAnterior)
    Me.Controls.Add(Me.Label3)
    Me.Controls.Add(Me.lblDsMesExtenso)
    Me.KeyPreview = true
    Me.Location = New System.Drawing.Point(154, 111)
    Me.MaxButton = false
    Me.MDIChild = true
    Me.Name = "frmConsultaMovtoBancario"
    Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
    Me.Text = "Consolidação da Conta Bancária"
    CType(Me.mskcdUG,System.ComponentModel.ISupportInitialize).EndInit
    CType(Me.spndtDia,System.ComponentModel.ISupportInitialize).EndInit
    CType(Me.SpndtMes,System.ComponentModel.ISupportInitialize).EndInit
    CType(Me.trgContaContabil,System.ComponentModel.ISupportInitialize).EndInit
    CType(Me.mskDia,System.ComponentModel.ISupportInitialize).EndInit
    CType(Me.mskDtMes,System.ComponentModel.ISupportInitialize).EndInit
    CType(Me.sbbButtonBar,System.ComponentModel.ISupportInitialize).EndInit
    CType(Me.mskcdBanco,System.ComponentModel.ISupportInitialize).EndInit
    CType(Me.mskcdAgencia,System.ComponentModel.ISupportInitialize).EndInit
    CType(Me.mskContaCorrente,System.ComponentModel.ISupportInitialize).EndInit
    Me.ResumeLayout(false)

End Sub
  Public WithEvents mskcdUG As SUControls.SUMask
  Public WithEvents spndtDia As VBLibrary.VB6UpDown
  Public WithEvents SpndtMes As VBLibrary.VB6UpDown
  Public WithEvents trgContaContabil As SUControls.SUGrid
  Public WithEvents mskDia As SUControls.SUMask
  Public WithEvents mskDtMes As SUControls.SUMask
  Public WithEvents sbbButtonBar As SUControls.SUButtonBar
  Public WithEvents mskcdBanco As SUControls.SUMask
  Public WithEvents mskcdAgencia As SUControls.SUMask
  Public WithEvents mskContaCorrente As SUControls.SUMask
  Public WithEvents lblContaContabil As SUControls.SULabel
  Public WithEvents lbldsAgencia As SUControls.SULabel
  Public WithEvents lblDia As SUControls.SULabel
  Public WithEvents lblSaldoAtual As SUControls.SULabel
  Public WithEvents Label9 As SUControls.SULabel
  Public WithEvents lblCreditos As SUControls.SULabel
  Public WithEvents Label7 As SUControls.SULabel
  Public WithEvents lblDebitos As SUControls.SULabel
  Public WithEvents Label5 As SUControls.SULabel
  Public WithEvents lblSaldoAnterior As SUControls.SULabel
  Public WithEvents Label3 As SUControls.SULabel
  Public WithEvents lblDsMesExtenso As SUControls.SULabel
End Class
