<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmConsultaFichaPorVerba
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

    Public Label3 As VBLibrary.VB6ControlArray(Of SUControls.SULabel)
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim GridLayout3 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim GridColumn4 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim GridVListItem4 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim GridVListItem5 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim GridVListItem6 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim GridColumn5 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim GridColumn6 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim GridColumn7 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim GridVListItem7 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim GridVListItem8 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim GridColumn8 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim GridVListItem9 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim GridColumn9 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim GridVListItem10 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim GridVListItem11 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim GridColumn10 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim GridVListItem12 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim GridColumn11 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim GridVListItem13 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim GridColumn12 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUButtonBarButton11 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton12 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.mskSqContrato = New SUControls.SUMask()
        Me.txtNmFuncionario = New SUControls.SUMask()
        Me.txtCdMatricula = New SUControls.SUMask()
        Me.mskCdVerba = New SUControls.SUMask()
        Me.mskDtInicio = New SUControls.SUMask()
        Me.trgFichaFinanceira = New SUControls.SUGrid()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.Label3_001 = New SUControls.SULabel()
        Me.Label4 = New SUControls.SULabel()
        Me.lblLotacao = New SUControls.SULabel()
        Me.lblDsVerba = New SUControls.SULabel()
        Me.lblDtRescisao = New SUControls.SULabel()
        Me.lblDtAdmissao = New SUControls.SULabel()
        Me.Label3_000 = New SUControls.SULabel()
        CType(Me.mskSqContrato, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNmFuncionario, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtCdMatricula, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCdVerba, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtInicio, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trgFichaFinanceira, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'mskSqContrato
        '
        Me.mskSqContrato.Alignment = SUControls.SUMaskAlignment.RightJustify
        Me.mskSqContrato.Caption = "Contrato:"
        Me.mskSqContrato.ConsiderNullAsZero = False
        Me.mskSqContrato.DataType = SUControls.SUMaskDataType.DataTypeInteger
        Me.mskSqContrato.Enabled = False
        Me.mskSqContrato.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskSqContrato.KeyPreview = True
        Me.mskSqContrato.Location = New System.Drawing.Point(242, 59)
        Me.mskSqContrato.Mask = "#0"
        Me.mskSqContrato.Name = "mskSqContrato"
        Me.mskSqContrato.Scrollbars = SUControls.SUMaskScrollbars.Right
        Me.mskSqContrato.Size = New System.Drawing.Size(78, 20)
        Me.mskSqContrato.TabIndex = 2
        '
        'txtNmFuncionario
        '
        Me.txtNmFuncionario.Caption = "Pessoa:"
        Me.txtNmFuncionario.ConsiderNullAsZero = False
        Me.txtNmFuncionario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNmFuncionario.HelpButton = True
        Me.txtNmFuncionario.KeyPreview = True
        Me.txtNmFuncionario.Location = New System.Drawing.Point(89, 37)
        Me.txtNmFuncionario.MaxLength = 50
        Me.txtNmFuncionario.Name = "txtNmFuncionario"
        Me.txtNmFuncionario.Size = New System.Drawing.Size(451, 20)
        Me.txtNmFuncionario.TabIndex = 0
        '
        'txtCdMatricula
        '
        Me.txtCdMatricula.Alignment = SUControls.SUMaskAlignment.RightJustify
        Me.txtCdMatricula.Caption = "Matrícula:"
        Me.txtCdMatricula.ConsiderNullAsZero = False
        Me.txtCdMatricula.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCdMatricula.HelpButton = True
        Me.txtCdMatricula.KeyPreview = True
        Me.txtCdMatricula.Location = New System.Drawing.Point(81, 59)
        Me.txtCdMatricula.MaxLength = 8
        Me.txtCdMatricula.Name = "txtCdMatricula"
        Me.txtCdMatricula.Size = New System.Drawing.Size(139, 20)
        Me.txtCdMatricula.TabIndex = 1
        '
        'mskCdVerba
        '
        Me.mskCdVerba.Alignment = SUControls.SUMaskAlignment.RightJustify
        Me.mskCdVerba.Caption = "Verba:"
        Me.mskCdVerba.ConsiderNullAsZero = False
        Me.mskCdVerba.DataType = SUControls.SUMaskDataType.DataTypeInteger
        Me.mskCdVerba.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdVerba.HelpButton = True
        Me.mskCdVerba.KeyPreview = True
        Me.mskCdVerba.Location = New System.Drawing.Point(315, 110)
        Me.mskCdVerba.Mask = "####"
        Me.mskCdVerba.Name = "mskCdVerba"
        Me.mskCdVerba.Scrollbars = SUControls.SUMaskScrollbars.Right
        Me.mskCdVerba.Size = New System.Drawing.Size(99, 20)
        Me.mskCdVerba.TabIndex = 4
        '
        'mskDtInicio
        '
        Me.mskDtInicio.Caption = "Data Inicial:"
        Me.mskDtInicio.ConsiderNullAsZero = False
        Me.mskDtInicio.DataType = SUControls.SUMaskDataType.DataTypeDateMaskable
        Me.mskDtInicio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtInicio.HelpButton = True
        Me.mskDtInicio.KeyPreview = True
        Me.mskDtInicio.Location = New System.Drawing.Point(72, 110)
        Me.mskDtInicio.Mask = "MM/YYYY"
        Me.mskDtInicio.Name = "mskDtInicio"
        Me.mskDtInicio.Scrollbars = SUControls.SUMaskScrollbars.Right
        Me.mskDtInicio.Size = New System.Drawing.Size(143, 20)
        Me.mskDtInicio.TabIndex = 3
        Me.mskDtInicio.Version = SUControls.SUMaskButton.Version1
        '
        'trgFichaFinanceira
        '
        Me.trgFichaFinanceira.AutoRedraw = True
        Me.trgFichaFinanceira.DataMode = SUControls.SUGridDataMode.TypeTable
        Me.trgFichaFinanceira.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgFichaFinanceira.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgFichaFinanceira.KeyPreview = True
        GridColumn4.ColumnType = SUControls.SUGridColumnType.ColumnVerticalList
        GridColumn4.DataType = SUControls.SUGridColumnDataType.Integer
        GridColumn4.Field = "DtCompetencia"
        GridColumn4.Header = "Data de Competência"
        GridColumn4.LeaveIfEmpty = True
        GridColumn4.LeaveIfZero = True
        GridColumn4.Length = 0
        GridColumn4.Mask = "MM/YYYY"
        GridColumn4.Required = True
        GridColumn4.Scrollbar = SUControls.SUGridScrollBar.Auto
        GridVListItem4.Data = "N"
        GridVListItem4.Text = "N 4"
        GridVListItem5.Data = "O"
        GridVListItem5.Text = "O"
        GridVListItem6.Data = "S"
        GridVListItem6.Text = "S"
        GridColumn4.VList.Add(GridVListItem4)
        GridColumn4.VList.Add(GridVListItem5)
        GridColumn4.VList.Add(GridVListItem6)
        GridColumn4.VListDefault = 1
        GridColumn4.VListStyle = SUControls.SUGridVListStyle.Editable
        GridColumn4.Width = 19
        GridColumn4.ZeroIsValid = False
        GridColumn5.Alignment = SUControls.SUGridAlignment.LeftJustify
        GridColumn5.ColumnType = SUControls.SUGridColumnType.ColumnVerticalList
        GridColumn5.Field = "DsTipoCalculo"
        GridColumn5.Header = "Tipo de Cálculo"
        GridColumn5.HeaderAlign = SUControls.SUGridAlignment.LeftJustify
        GridColumn5.Length = 0
        GridColumn5.Scrollbar = SUControls.SUGridScrollBar.Auto
        GridColumn5.VListStyle = SUControls.SUGridVListStyle.Editable
        GridColumn5.Width = 23
        GridColumn5.ZeroIsValid = False
        GridColumn6.Alignment = SUControls.SUGridAlignment.CenterJustify
        GridColumn6.ColumnType = SUControls.SUGridColumnType.ColumnVerticalList
        GridColumn6.Field = "SqHabilitacao"
        GridColumn6.Header = "Sequência"
        GridColumn6.HeaderAlign = SUControls.SUGridAlignment.CenterJustify
        GridColumn6.Length = 2
        GridColumn6.Scrollbar = SUControls.SUGridScrollBar.Auto
        GridColumn6.VListStyle = SUControls.SUGridVListStyle.Editable
        GridColumn6.Width = 9
        GridColumn6.ZeroIsValid = False
        GridColumn7.Alignment = SUControls.SUGridAlignment.LeftJustify
        GridColumn7.ColumnType = SUControls.SUGridColumnType.ColumnVerticalList
        GridColumn7.Field = "teste"
        GridColumn7.Header = "Ret."
        GridColumn7.HeaderAlign = SUControls.SUGridAlignment.LeftJustify
        GridColumn7.Length = 1
        GridColumn7.Required = True
        GridColumn7.Scrollbar = SUControls.SUGridScrollBar.Auto
        GridColumn7.ToolTipType = SUControls.SUGridToolTipType.Constant
        GridVListItem7.Data = "A"
        GridVListItem7.Text = ""
        GridVListItem8.Data = "O"
        GridVListItem8.Text = ""
        GridColumn7.VList.Add(GridVListItem7)
        GridColumn7.VList.Add(GridVListItem8)
        GridColumn7.VListDefault = 2
        GridColumn7.VListStyle = SUControls.SUGridVListStyle.Editable
        GridColumn7.Width = 4
        GridColumn7.ZeroIsValid = False
        GridColumn8.Alignment = SUControls.SUGridAlignment.LeftJustify
        GridColumn8.ColumnType = SUControls.SUGridColumnType.ColumnVerticalList
        GridColumn8.Field = "VlComplemento"
        GridColumn8.Header = "Complemento"
        GridColumn8.HeaderAlign = SUControls.SUGridAlignment.LeftJustify
        GridColumn8.Length = 12
        GridColumn8.Scrollbar = SUControls.SUGridScrollBar.Auto
        GridVListItem9.Data = "N 9,2"
        GridVListItem9.Text = "N"
        GridColumn8.VList.Add(GridVListItem9)
        GridColumn8.VListDefault = 1
        GridColumn8.VListStyle = SUControls.SUGridVListStyle.Editable
        GridColumn8.Width = 11
        GridColumn8.ZeroIsValid = False
        GridColumn9.Alignment = SUControls.SUGridAlignment.CenterJustify
        GridColumn9.ColumnType = SUControls.SUGridColumnType.ColumnVerticalList
        GridColumn9.DataType = SUControls.SUGridColumnDataType.Double
        GridColumn9.Field = "VlBaseCalculo"
        GridColumn9.Header = "Base de Cálculo"
        GridColumn9.HeaderAlign = SUControls.SUGridAlignment.CenterJustify
        GridColumn9.Length = 0
        GridColumn9.Mask = "0.00"
        GridColumn9.Required = True
        GridColumn9.Scrollbar = SUControls.SUGridScrollBar.Auto
        GridVListItem10.Data = "N 15,2"
        GridVListItem10.Text = "N"
        GridVListItem11.Data = "O"
        GridVListItem11.Text = "O"
        GridColumn9.VList.Add(GridVListItem10)
        GridColumn9.VList.Add(GridVListItem11)
        GridColumn9.VListDefault = 1
        GridColumn9.VListStyle = SUControls.SUGridVListStyle.Editable
        GridColumn9.ZeroIsValid = False
        GridColumn10.Alignment = SUControls.SUGridAlignment.CenterJustify
        GridColumn10.ColumnType = SUControls.SUGridColumnType.ColumnVerticalList
        GridColumn10.DataType = SUControls.SUGridColumnDataType.Double
        GridColumn10.Field = "VlIntegral"
        GridColumn10.Header = "Valor Integral"
        GridColumn10.HeaderAlign = SUControls.SUGridAlignment.CenterJustify
        GridColumn10.Length = 0
        GridColumn10.Mask = "0.00"
        GridColumn10.Scrollbar = SUControls.SUGridScrollBar.Auto
        GridVListItem12.Data = "N 9,2"
        GridVListItem12.Text = "N"
        GridColumn10.VList.Add(GridVListItem12)
        GridColumn10.VListDefault = 1
        GridColumn10.VListStyle = SUControls.SUGridVListStyle.Editable
        GridColumn10.Width = 14
        GridColumn10.ZeroIsValid = False
        GridColumn11.Alignment = SUControls.SUGridAlignment.CenterJustify
        GridColumn11.ColumnType = SUControls.SUGridColumnType.ColumnVerticalList
        GridColumn11.DataType = SUControls.SUGridColumnDataType.Double
        GridColumn11.Field = "VlMensal"
        GridColumn11.Header = "Valor Mensal"
        GridColumn11.HeaderAlign = SUControls.SUGridAlignment.CenterJustify
        GridColumn11.Length = 0
        GridColumn11.Mask = "0.00"
        GridColumn11.Scrollbar = SUControls.SUGridScrollBar.Auto
        GridVListItem13.Data = "N 9,2"
        GridVListItem13.Text = "N 9,2"
        GridColumn11.VList.Add(GridVListItem13)
        GridColumn11.VListDefault = 1
        GridColumn11.VListStyle = SUControls.SUGridVListStyle.Editable
        GridColumn11.ZeroIsValid = False
        GridColumn12.ColumnType = SUControls.SUGridColumnType.ColumnVerticalList
        GridColumn12.Field = "DtPagamento"
        GridColumn12.Header = "Data de Pagamento"
        GridColumn12.Length = 10
        GridColumn12.Scrollbar = SUControls.SUGridScrollBar.Auto
        GridColumn12.VListStyle = SUControls.SUGridVListStyle.Editable
        GridColumn12.Width = 17
        GridColumn12.ZeroIsValid = False
        GridLayout3.Columns.Add(GridColumn4)
        GridLayout3.Columns.Add(GridColumn5)
        GridLayout3.Columns.Add(GridColumn6)
        GridLayout3.Columns.Add(GridColumn7)
        GridLayout3.Columns.Add(GridColumn8)
        GridLayout3.Columns.Add(GridColumn9)
        GridLayout3.Columns.Add(GridColumn10)
        GridLayout3.Columns.Add(GridColumn11)
        GridLayout3.Columns.Add(GridColumn12)
        Me.trgFichaFinanceira.Layouts.Add(GridLayout3)
        Me.trgFichaFinanceira.LineInsertType = SUControls.SUGridLineInsertType.InsertAtEnd
        Me.trgFichaFinanceira.Location = New System.Drawing.Point(0, 135)
        Me.trgFichaFinanceira.MarqueeStyle = SUControls.SUGridMarqueeStyle.DottedCellBorder
        Me.trgFichaFinanceira.Name = "trgFichaFinanceira"
        Me.trgFichaFinanceira.Size = New System.Drawing.Size(823, 214)
        Me.trgFichaFinanceira.TabIndex = 5
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SUButtonBarButton11.AccessKey = "I"
        SUButtonBarButton11.CausesValidation = False
        SUButtonBarButton11.Default = True
        SUButtonBarButton11.Text = "Imprime"
        SUButtonBarButton12.AccessKey = "L"
        SUButtonBarButton12.CausesValidation = False
        SUButtonBarButton12.Default = True
        SUButtonBarButton12.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton11)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton12)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(827, 39)
        Me.sbbButtonBar.TabIndex = 12
        '
        'Label3_001
        '
        Me.Label3_001.AutoSize = True
        Me.Label3_001.BackColor = System.Drawing.SystemColors.Control
        Me.Label3_001.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label3_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3_001.Location = New System.Drawing.Point(520, 90)
        Me.Label3_001.Name = "Label3_001"
        Me.Label3_001.Size = New System.Drawing.Size(95, 13)
        Me.Label3_001.TabIndex = 13
        Me.Label3_001.Text = "Data de Rescisão:"
        Me.Label3_001.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.SystemColors.Control
        Me.Label4.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(85, 85)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(49, 13)
        Me.Label4.TabIndex = 14
        Me.Label4.Text = "Lotação:"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblLotacao
        '
        Me.lblLotacao.BackColor = System.Drawing.SystemColors.Control
        Me.lblLotacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLotacao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblLotacao.Location = New System.Drawing.Point(138, 85)
        Me.lblLotacao.Name = "lblLotacao"
        Me.lblLotacao.Size = New System.Drawing.Size(319, 17)
        Me.lblLotacao.TabIndex = 19
        '
        'lblDsVerba
        '
        Me.lblDsVerba.BackColor = System.Drawing.SystemColors.Control
        Me.lblDsVerba.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDsVerba.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDsVerba.Location = New System.Drawing.Point(420, 113)
        Me.lblDsVerba.Name = "lblDsVerba"
        Me.lblDsVerba.Size = New System.Drawing.Size(265, 19)
        Me.lblDsVerba.TabIndex = 17
        '
        'lblDtRescisao
        '
        Me.lblDtRescisao.BackColor = System.Drawing.SystemColors.Control
        Me.lblDtRescisao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDtRescisao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDtRescisao.Location = New System.Drawing.Point(612, 91)
        Me.lblDtRescisao.Name = "lblDtRescisao"
        Me.lblDtRescisao.Size = New System.Drawing.Size(74, 18)
        Me.lblDtRescisao.TabIndex = 18
        '
        'lblDtAdmissao
        '
        Me.lblDtAdmissao.BackColor = System.Drawing.SystemColors.Control
        Me.lblDtAdmissao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDtAdmissao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDtAdmissao.Location = New System.Drawing.Point(612, 71)
        Me.lblDtAdmissao.Name = "lblDtAdmissao"
        Me.lblDtAdmissao.Size = New System.Drawing.Size(73, 18)
        Me.lblDtAdmissao.TabIndex = 16
        '
        'Label3_000
        '
        Me.Label3_000.AutoSize = True
        Me.Label3_000.BackColor = System.Drawing.SystemColors.Control
        Me.Label3_000.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label3_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3_000.Location = New System.Drawing.Point(519, 70)
        Me.Label3_000.Name = "Label3_000"
        Me.Label3_000.Size = New System.Drawing.Size(96, 13)
        Me.Label3_000.TabIndex = 15
        Me.Label3_000.Text = "Data de Admissão:"
        Me.Label3_000.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'frmConsultaFichaPorVerba
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(827, 348)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.mskSqContrato)
        Me.Controls.Add(Me.txtNmFuncionario)
        Me.Controls.Add(Me.txtCdMatricula)
        Me.Controls.Add(Me.mskCdVerba)
        Me.Controls.Add(Me.mskDtInicio)
        Me.Controls.Add(Me.trgFichaFinanceira)
        Me.Controls.Add(Me.Label3_001)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.lblLotacao)
        Me.Controls.Add(Me.lblDsVerba)
        Me.Controls.Add(Me.lblDtRescisao)
        Me.Controls.Add(Me.lblDtAdmissao)
        Me.Controls.Add(Me.Label3_000)
        Me.HelpContextID = 11450
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(173, 121)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmConsultaFichaPorVerba"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Tag = "menuFichasC"
        Me.Text = "Ficha por Verba"
        CType(Me.mskSqContrato, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNmFuncionario, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtCdMatricula, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCdVerba, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtInicio, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trgFichaFinanceira, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents mskSqContrato As SUControls.SUMask
    Public WithEvents txtNmFuncionario As SUControls.SUMask
    Public WithEvents txtCdMatricula As SUControls.SUMask
    Public WithEvents mskCdVerba As SUControls.SUMask
    Public WithEvents mskDtInicio As SUControls.SUMask
    Public WithEvents trgFichaFinanceira As SUControls.SUGrid
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents Label3_001 As SUControls.SULabel
    Public WithEvents Label4 As SUControls.SULabel
    Public WithEvents lblLotacao As SUControls.SULabel
    Public WithEvents lblDsVerba As SUControls.SULabel
    Public WithEvents lblDtRescisao As SUControls.SULabel
    Public WithEvents lblDtAdmissao As SUControls.SULabel
    Public WithEvents Label3_000 As SUControls.SULabel
End Class
