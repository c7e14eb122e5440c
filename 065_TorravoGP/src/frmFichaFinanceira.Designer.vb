Partial Class frmFichaFinanceira
    Inherits Torravo.GP.frmBase

    'NOTA: O procedimento a seguir é exigido pelo Windows Form Designer
    'Ele pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim SuGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout
        Dim SuGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SuGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SuGridColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SuGridColumn4 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SuGridColumn5 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SuGridColumn6 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SuGridColumn7 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SuGridColumn8 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SuGridColumn9 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SuGridColumn10 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SuGridColumn11 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SuGridColumn12 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SuGridColumn13 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SuGridColumn14 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SuGridColumn15 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SuGridColumn16 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SuGridVListItem1 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim SuGridVListItem2 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmFichaFinanceira))
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SuButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SuGridLayout2 As SUControls.SUGridLayout = New SUControls.SUGridLayout
        Dim SuGridColumn17 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SuGridVListItem8 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim SuGridVListItem9 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim SuGridColumn18 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SuGridColumn19 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SuGridColumn20 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SuGridColumn21 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SuGridColumn22 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SuGridColumn23 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Me.chkConsDadosAlt = New SUControls.SUCheckBox
        Me.CmdBotaoConsultaEspecifica = New SUControls.SUFocusButton
        Me.cboTipoProcesso = New SUControls.SUComboBox
        Me.mskSqContrato = New SUControls.SUMask
        Me.txtNmFuncionario = New SUControls.SUMask
        Me.txtCdMatricula = New SUControls.SUMask
        Me.trgFichaFinanceira = New SUControls.SUGrid
        Me.mskLiquido = New SUControls.SUMask
        Me.mskDescontos = New SUControls.SUMask
        Me.mskVantagens = New SUControls.SUMask
        Me.mskProventos = New SUControls.SUMask
        Me.mskDtPgto = New SUControls.SUMask
        Me.mskNrRecibo = New SUControls.SUMask
        Me.cmdMesFichaAnterior = New SUControls.SUFocusButton
        Me.cmdProximoMesFicha = New SUControls.SUFocusButton
        Me.mskDtFicha = New SUControls.SUMask
        Me.sbbButtonBar = New SUControls.SUButtonBar
        Me.lblNBCASP = New SUControls.SULabel
        Me.lbldtNBCASP = New SUControls.SULabel
        Me.lbldtBloqueio = New SUControls.SULabel
        Me.lblBloqueio = New SUControls.SULabel
        Me.Label_000 = New SUControls.SULabel
        Me.lblSimulada = New SUControls.SULabel
        Me.lblSemFichas = New SUControls.SULabel
        Me.picTabs = New System.Windows.Forms.TabControl
        Me.TabInfoEmpregado = New System.Windows.Forms.TabPage
        Me.trgHistorico = New SUControls.SUGrid
        Me.TabVerbas = New System.Windows.Forms.TabPage
        Me.TabTpCalculos = New System.Windows.Forms.TabControl
        Me.tabGridVerbasModelo = New System.Windows.Forms.TabPage
        Me.lblCarregandoFichas = New SUControls.SULabel
        CType(Me.mskSqContrato, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNmFuncionario, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtCdMatricula, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trgFichaFinanceira, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskLiquido, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDescontos, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskVantagens, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskProventos, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtPgto, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskNrRecibo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtFicha, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picTabs.SuspendLayout()
        Me.TabInfoEmpregado.SuspendLayout()
        CType(Me.trgHistorico, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabVerbas.SuspendLayout()
        Me.TabTpCalculos.SuspendLayout()
        Me.tabGridVerbasModelo.SuspendLayout()
        Me.SuspendLayout()
        '
        'chkConsDadosAlt
        '
        Me.chkConsDadosAlt.BackColor = System.Drawing.SystemColors.Control
        Me.chkConsDadosAlt.Checked = True
        Me.chkConsDadosAlt.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkConsDadosAlt.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkConsDadosAlt.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkConsDadosAlt.Location = New System.Drawing.Point(109, 86)
        Me.chkConsDadosAlt.Name = "chkConsDadosAlt"
        Me.chkConsDadosAlt.Size = New System.Drawing.Size(203, 18)
        Me.chkConsDadosAlt.TabIndex = 4
        Me.chkConsDadosAlt.Text = "&Considera dados históricos alterados"
        Me.chkConsDadosAlt.UseVisualStyleBackColor = False
        '
        'CmdBotaoConsultaEspecifica
        '
        Me.CmdBotaoConsultaEspecifica.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.CmdBotaoConsultaEspecifica.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdBotaoConsultaEspecifica.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdBotaoConsultaEspecifica.Location = New System.Drawing.Point(288, 61)
        Me.CmdBotaoConsultaEspecifica.Name = "CmdBotaoConsultaEspecifica"
        Me.CmdBotaoConsultaEspecifica.Size = New System.Drawing.Size(17, 19)
        Me.CmdBotaoConsultaEspecifica.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.CmdBotaoConsultaEspecifica.TabIndex = 27
        Me.CmdBotaoConsultaEspecifica.TabStop = False
        Me.CmdBotaoConsultaEspecifica.Text = "?"
        Me.CmdBotaoConsultaEspecifica.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.CmdBotaoConsultaEspecifica.UseVisualStyleBackColor = False
        '
        'cboTipoProcesso
        '
        Me.cboTipoProcesso.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTipoProcesso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboTipoProcesso.Location = New System.Drawing.Point(385, 83)
        Me.cboTipoProcesso.Name = "cboTipoProcesso"
        Me.cboTipoProcesso.Size = New System.Drawing.Size(201, 21)
        Me.cboTipoProcesso.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboTipoProcesso.TabIndex = 5
        '
        'mskSqContrato
        '
        Me.mskSqContrato.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskSqContrato.Caption = "Contrato:"
        Me.mskSqContrato.ConsiderNullAsZero = False
        Me.mskSqContrato.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskSqContrato.Enabled = False
        Me.mskSqContrato.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskSqContrato.KeyPreview = True
        Me.mskSqContrato.Location = New System.Drawing.Point(208, 61)
        Me.mskSqContrato.Mask = "##"
        Me.mskSqContrato.Name = "mskSqContrato"
        Me.mskSqContrato.Scrollbars = SUControls.SUMaskScrollbars.Never
        Me.mskSqContrato.Size = New System.Drawing.Size(77, 20)
        Me.mskSqContrato.TabIndex = 2
        '
        'txtNmFuncionario
        '
        Me.txtNmFuncionario.Caption = "Pessoa:"
        Me.txtNmFuncionario.ConsiderNullAsZero = False
        Me.txtNmFuncionario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNmFuncionario.HelpButton = True
        Me.txtNmFuncionario.KeyPreview = True
        Me.txtNmFuncionario.Location = New System.Drawing.Point(61, 39)
        Me.txtNmFuncionario.MaxLength = 50
        Me.txtNmFuncionario.Name = "txtNmFuncionario"
        Me.txtNmFuncionario.Size = New System.Drawing.Size(544, 20)
        Me.txtNmFuncionario.TabIndex = 0
        '
        'txtCdMatricula
        '
        Me.txtCdMatricula.Alignment = SUControls.SUMaskAlignment.Left
        Me.txtCdMatricula.Caption = "Matrícula:"
        Me.txtCdMatricula.ConsiderNullAsZero = False
        Me.txtCdMatricula.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCdMatricula.HelpButton = True
        Me.txtCdMatricula.KeyPreview = True
        Me.txtCdMatricula.Location = New System.Drawing.Point(53, 61)
        Me.txtCdMatricula.MaxLength = 8
        Me.txtCdMatricula.Name = "txtCdMatricula"
        Me.txtCdMatricula.Size = New System.Drawing.Size(139, 20)
        Me.txtCdMatricula.TabIndex = 1
        '
        'trgFichaFinanceira
        '
        Me.trgFichaFinanceira.AutoRedraw = True
        Me.trgFichaFinanceira.Dock = System.Windows.Forms.DockStyle.Fill
        Me.trgFichaFinanceira.Editable = True
        Me.trgFichaFinanceira.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgFichaFinanceira.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgFichaFinanceira.KeyPreview = True
        SuGridColumn1.Alignment = SUControls.SUGridAlignment.Right
        SuGridColumn1.DataType = SUControls.SUGridColumnDataType.Numeric
        SuGridColumn1.Editable = True
        SuGridColumn1.Header = "Verba"
        SuGridColumn1.HelpButton = True
        SuGridColumn1.LeaveIfEmpty = True
        SuGridColumn1.LeaveIfZero = True
        SuGridColumn1.Length = 0
        SuGridColumn1.Mask = "####"
        SuGridColumn1.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn1.VListStyle = 0
        SuGridColumn1.Width = 8
        SuGridColumn1.ZeroIsValid = False
        SuGridColumn2.Alignment = SUControls.SUGridAlignment.Left
        SuGridColumn2.Header = "Descrição"
        SuGridColumn2.HeaderAlign = SUControls.SUGridAlignment.Left
        SuGridColumn2.Length = 25
        SuGridColumn2.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn2.VListStyle = 0
        SuGridColumn2.Width = 40
        SuGridColumn2.ZeroIsValid = False
        SuGridColumn3.Alignment = SUControls.SUGridAlignment.Left
        SuGridColumn3.Header = "Cat."
        SuGridColumn3.HeaderAlign = SUControls.SUGridAlignment.Left
        SuGridColumn3.Length = 1
        SuGridColumn3.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn3.VListStyle = 0
        SuGridColumn3.Width = 4
        SuGridColumn3.ZeroIsValid = False
        SuGridColumn4.Alignment = SUControls.SUGridAlignment.Left
        SuGridColumn4.Editable = True
        SuGridColumn4.Header = "Ret."
        SuGridColumn4.HeaderAlign = SUControls.SUGridAlignment.Left
        SuGridColumn4.Length = 1
        SuGridColumn4.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn4.VListStyle = 0
        SuGridColumn4.Width = 4
        SuGridColumn4.ZeroIsValid = False
        SuGridColumn5.Alignment = SUControls.SUGridAlignment.Left
        SuGridColumn5.Editable = True
        SuGridColumn5.Header = "Complemento"
        SuGridColumn5.HeaderAlign = SUControls.SUGridAlignment.Left
        SuGridColumn5.Length = 8
        SuGridColumn5.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn5.VListStyle = 0
        SuGridColumn5.Width = 12
        SuGridColumn5.ZeroIsValid = False
        SuGridColumn6.Alignment = SUControls.SUGridAlignment.Right
        SuGridColumn6.DataType = SUControls.SUGridColumnDataType.Numeric
        SuGridColumn6.Editable = True
        SuGridColumn6.Header = "Base de Cálculo"
        SuGridColumn6.HeaderAlign = SUControls.SUGridAlignment.Right
        SuGridColumn6.Length = 0
        SuGridColumn6.Mask = "########0.00"
        SuGridColumn6.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn6.ThousandDelimiter = True
        SuGridColumn6.VListStyle = 0
        SuGridColumn6.Width = 13
        SuGridColumn6.ZeroIsValid = False
        SuGridColumn7.Alignment = SUControls.SUGridAlignment.Right
        SuGridColumn7.DataType = SUControls.SUGridColumnDataType.Numeric
        SuGridColumn7.Editable = True
        SuGridColumn7.Header = "Valor Integral"
        SuGridColumn7.HeaderAlign = SUControls.SUGridAlignment.Right
        SuGridColumn7.Length = 0
        SuGridColumn7.Mask = "########0.00"
        SuGridColumn7.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn7.ThousandDelimiter = True
        SuGridColumn7.VListStyle = 0
        SuGridColumn7.Width = 11
        SuGridColumn7.ZeroIsValid = False
        SuGridColumn8.Alignment = SUControls.SUGridAlignment.Right
        SuGridColumn8.DataType = SUControls.SUGridColumnDataType.Numeric
        SuGridColumn8.Editable = True
        SuGridColumn8.Header = "Valor Mensal"
        SuGridColumn8.HeaderAlign = SUControls.SUGridAlignment.Right
        SuGridColumn8.Length = 0
        SuGridColumn8.Mask = "########0.00"
        SuGridColumn8.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn8.ThousandDelimiter = True
        SuGridColumn8.VListStyle = 0
        SuGridColumn8.Width = 11
        SuGridColumn8.ZeroIsValid = False
        SuGridColumn9.Alignment = SUControls.SUGridAlignment.Right
        SuGridColumn9.DataType = SUControls.SUGridColumnDataType.Numeric
        SuGridColumn9.Editable = True
        SuGridColumn9.Header = "Quant. Integral"
        SuGridColumn9.HeaderAlign = SUControls.SUGridAlignment.Right
        SuGridColumn9.Length = 0
        SuGridColumn9.Mask = "##0.00"
        SuGridColumn9.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn9.VListStyle = 0
        SuGridColumn9.Width = 12
        SuGridColumn9.ZeroIsValid = False
        SuGridColumn10.Alignment = SUControls.SUGridAlignment.Right
        SuGridColumn10.DataType = SUControls.SUGridColumnDataType.Numeric
        SuGridColumn10.Editable = True
        SuGridColumn10.Header = "Quant. Mensal"
        SuGridColumn10.HeaderAlign = SUControls.SUGridAlignment.Right
        SuGridColumn10.Length = 0
        SuGridColumn10.Mask = "##0.0000"
        SuGridColumn10.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn10.VListStyle = 0
        SuGridColumn10.Width = 12
        SuGridColumn10.ZeroIsValid = False
        SuGridColumn11.Alignment = SUControls.SUGridAlignment.Right
        SuGridColumn11.Header = "Horas Integral"
        SuGridColumn11.HeaderAlign = SUControls.SUGridAlignment.Right
        SuGridColumn11.Length = 0
        SuGridColumn11.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn11.VListStyle = 0
        SuGridColumn11.Width = 12
        SuGridColumn11.ZeroIsValid = False
        SuGridColumn12.Alignment = SUControls.SUGridAlignment.Right
        SuGridColumn12.Header = "Horas Mensal"
        SuGridColumn12.HeaderAlign = SUControls.SUGridAlignment.Right
        SuGridColumn12.Length = 0
        SuGridColumn12.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn12.VListStyle = 0
        SuGridColumn12.Width = 12
        SuGridColumn12.ZeroIsValid = False
        SuGridColumn13.Alignment = SUControls.SUGridAlignment.Left
        SuGridColumn13.Header = "Sit."
        SuGridColumn13.HeaderAlign = SUControls.SUGridAlignment.Left
        SuGridColumn13.Length = 0
        SuGridColumn13.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn13.VListStyle = 0
        SuGridColumn13.Width = 3
        SuGridColumn13.ZeroIsValid = False
        SuGridColumn14.Alignment = SUControls.SUGridAlignment.Right
        SuGridColumn14.DataType = SUControls.SUGridColumnDataType.Numeric
        SuGridColumn14.Editable = True
        SuGridColumn14.Header = "Valor Lançado"
        SuGridColumn14.HeaderAlign = SUControls.SUGridAlignment.Right
        SuGridColumn14.Length = 0
        SuGridColumn14.Mask = "########0.00"
        SuGridColumn14.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn14.ThousandDelimiter = True
        SuGridColumn14.VListStyle = 0
        SuGridColumn14.Width = 12
        SuGridColumn14.ZeroIsValid = False
        SuGridColumn15.Alignment = SUControls.SUGridAlignment.Right
        SuGridColumn15.DataType = SUControls.SUGridColumnDataType.Numeric
        SuGridColumn15.Editable = True
        SuGridColumn15.Header = "Valor Média"
        SuGridColumn15.HeaderAlign = SUControls.SUGridAlignment.Right
        SuGridColumn15.Length = 0
        SuGridColumn15.Mask = "########0.00"
        SuGridColumn15.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn15.ThousandDelimiter = True
        SuGridColumn15.VListStyle = 0
        SuGridColumn15.Width = 11
        SuGridColumn15.ZeroIsValid = False
        SuGridColumn16.DataType = SUControls.SUGridColumnDataType.Numeric
        SuGridColumn16.Header = "Memória de cálculo"
        SuGridColumn16.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn16.ToolTipType = SUControls.SUGridToolTipType.Yes
        SuGridVListItem1.Data = "0"
        SuGridVListItem1.Text = ""
        SuGridVListItem2.Data = "1"
        SuGridVListItem2.Picture = CType(resources.GetObject("SuGridVListItem2.Picture"), System.Drawing.Image)
        SuGridVListItem2.Text = ""
        SuGridColumn16.VList.Add(SuGridVListItem1)
        SuGridColumn16.VList.Add(SuGridVListItem2)
        SuGridColumn16.VListStyle = 16
        SuGridColumn16.VListTranslate = True
        SuGridColumn16.VListType = SUControls.SUGridVListType.ColumnData
        SuGridColumn16.Width = 16
        SuGridColumn16.ZeroIsValid = True
        SuGridLayout1.Columns.Add(SuGridColumn1)
        SuGridLayout1.Columns.Add(SuGridColumn2)
        SuGridLayout1.Columns.Add(SuGridColumn3)
        SuGridLayout1.Columns.Add(SuGridColumn4)
        SuGridLayout1.Columns.Add(SuGridColumn5)
        SuGridLayout1.Columns.Add(SuGridColumn6)
        SuGridLayout1.Columns.Add(SuGridColumn7)
        SuGridLayout1.Columns.Add(SuGridColumn8)
        SuGridLayout1.Columns.Add(SuGridColumn9)
        SuGridLayout1.Columns.Add(SuGridColumn10)
        SuGridLayout1.Columns.Add(SuGridColumn11)
        SuGridLayout1.Columns.Add(SuGridColumn12)
        SuGridLayout1.Columns.Add(SuGridColumn13)
        SuGridLayout1.Columns.Add(SuGridColumn14)
        SuGridLayout1.Columns.Add(SuGridColumn15)
        SuGridLayout1.Columns.Add(SuGridColumn16)
        Me.trgFichaFinanceira.Layouts.Add(SuGridLayout1)
        Me.trgFichaFinanceira.LineInsertType = SUControls.SUGridLineInsertType.Current
        Me.trgFichaFinanceira.Location = New System.Drawing.Point(3, 3)
        Me.trgFichaFinanceira.Name = "trgFichaFinanceira"
        Me.trgFichaFinanceira.RemoveEmptyRowOnExit = True
        Me.trgFichaFinanceira.Size = New System.Drawing.Size(1070, 284)
        Me.trgFichaFinanceira.TabIndex = 39
        Me.trgFichaFinanceira.Visible = False
        '
        'mskLiquido
        '
        Me.mskLiquido.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskLiquido.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.mskLiquido.Caption = "Líquido:"
        Me.mskLiquido.ConsiderNullAsZero = False
        Me.mskLiquido.Enabled = False
        Me.mskLiquido.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskLiquido.KeyPreview = True
        Me.mskLiquido.Location = New System.Drawing.Point(489, 325)
        Me.mskLiquido.MaxLength = 32767
        Me.mskLiquido.Name = "mskLiquido"
        Me.mskLiquido.Size = New System.Drawing.Size(139, 20)
        Me.mskLiquido.TabIndex = 37
        '
        'mskDescontos
        '
        Me.mskDescontos.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskDescontos.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.mskDescontos.Caption = "Descontos:"
        Me.mskDescontos.ConsiderNullAsZero = False
        Me.mskDescontos.Enabled = False
        Me.mskDescontos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDescontos.KeyPreview = True
        Me.mskDescontos.Location = New System.Drawing.Point(327, 325)
        Me.mskDescontos.MaxLength = 32767
        Me.mskDescontos.Name = "mskDescontos"
        Me.mskDescontos.Size = New System.Drawing.Size(155, 20)
        Me.mskDescontos.TabIndex = 36
        '
        'mskVantagens
        '
        Me.mskVantagens.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskVantagens.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.mskVantagens.Caption = "Vantagens:"
        Me.mskVantagens.ConsiderNullAsZero = False
        Me.mskVantagens.Enabled = False
        Me.mskVantagens.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskVantagens.KeyPreview = True
        Me.mskVantagens.Location = New System.Drawing.Point(168, 325)
        Me.mskVantagens.MaxLength = 32767
        Me.mskVantagens.Name = "mskVantagens"
        Me.mskVantagens.Size = New System.Drawing.Size(155, 20)
        Me.mskVantagens.TabIndex = 35
        '
        'mskProventos
        '
        Me.mskProventos.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskProventos.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.mskProventos.Caption = "Proventos:"
        Me.mskProventos.ConsiderNullAsZero = False
        Me.mskProventos.Enabled = False
        Me.mskProventos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskProventos.KeyPreview = True
        Me.mskProventos.Location = New System.Drawing.Point(9, 325)
        Me.mskProventos.MaxLength = 32767
        Me.mskProventos.Name = "mskProventos"
        Me.mskProventos.Size = New System.Drawing.Size(151, 20)
        Me.mskProventos.TabIndex = 34
        '
        'mskDtPgto
        '
        Me.mskDtPgto.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.mskDtPgto.Caption = "Data de Pagamento:"
        Me.mskDtPgto.ConsiderNullAsZero = False
        Me.mskDtPgto.DataType = SUControls.SUMaskDataType.Data
        Me.mskDtPgto.Enabled = False
        Me.mskDtPgto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtPgto.HelpButton = True
        Me.mskDtPgto.KeyPreview = True
        Me.mskDtPgto.Location = New System.Drawing.Point(633, 325)
        Me.mskDtPgto.Mask = "DD/MM/YYYY"
        Me.mskDtPgto.Name = "mskDtPgto"
        Me.mskDtPgto.Scrollbars = SUControls.SUMaskScrollbars.Never
        Me.mskDtPgto.Size = New System.Drawing.Size(210, 20)
        Me.mskDtPgto.TabIndex = 8
        Me.mskDtPgto.Version = SUControls.SUMaskButton.Default
        '
        'mskNrRecibo
        '
        Me.mskNrRecibo.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskNrRecibo.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.mskNrRecibo.Caption = "Número do Recibo:"
        Me.mskNrRecibo.ConsiderNullAsZero = False
        Me.mskNrRecibo.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskNrRecibo.Enabled = False
        Me.mskNrRecibo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskNrRecibo.KeyPreview = True
        Me.mskNrRecibo.Location = New System.Drawing.Point(847, 325)
        Me.mskNrRecibo.Mask = "######"
        Me.mskNrRecibo.Name = "mskNrRecibo"
        Me.mskNrRecibo.Size = New System.Drawing.Size(159, 20)
        Me.mskNrRecibo.TabIndex = 38
        '
        'cmdMesFichaAnterior
        '
        Me.cmdMesFichaAnterior.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdMesFichaAnterior.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdMesFichaAnterior.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdMesFichaAnterior.Image = CType(resources.GetObject("cmdMesFichaAnterior.Image"), System.Drawing.Image)
        Me.cmdMesFichaAnterior.Location = New System.Drawing.Point(432, 61)
        Me.cmdMesFichaAnterior.Name = "cmdMesFichaAnterior"
        Me.cmdMesFichaAnterior.Picture = CType(resources.GetObject("cmdMesFichaAnterior.Picture"), System.Drawing.Image)
        Me.cmdMesFichaAnterior.Size = New System.Drawing.Size(17, 19)
        Me.cmdMesFichaAnterior.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdMesFichaAnterior.TabIndex = 11
        Me.cmdMesFichaAnterior.TabStop = False
        Me.cmdMesFichaAnterior.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdMesFichaAnterior.UseVisualStyleBackColor = False
        '
        'cmdProximoMesFicha
        '
        Me.cmdProximoMesFicha.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdProximoMesFicha.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdProximoMesFicha.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdProximoMesFicha.Image = CType(resources.GetObject("cmdProximoMesFicha.Image"), System.Drawing.Image)
        Me.cmdProximoMesFicha.Location = New System.Drawing.Point(448, 61)
        Me.cmdProximoMesFicha.Name = "cmdProximoMesFicha"
        Me.cmdProximoMesFicha.Picture = CType(resources.GetObject("cmdProximoMesFicha.Picture"), System.Drawing.Image)
        Me.cmdProximoMesFicha.Size = New System.Drawing.Size(17, 19)
        Me.cmdProximoMesFicha.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdProximoMesFicha.TabIndex = 10
        Me.cmdProximoMesFicha.TabStop = False
        Me.cmdProximoMesFicha.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdProximoMesFicha.UseVisualStyleBackColor = False
        '
        'mskDtFicha
        '
        Me.mskDtFicha.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskDtFicha.Caption = "Data:"
        Me.mskDtFicha.ConsiderNullAsZero = False
        Me.mskDtFicha.DataType = SUControls.SUMaskDataType.Data
        Me.mskDtFicha.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtFicha.HelpButton = True
        Me.mskDtFicha.KeyPreview = True
        Me.mskDtFicha.Location = New System.Drawing.Point(316, 61)
        Me.mskDtFicha.Mask = "MM/YYYY"
        Me.mskDtFicha.Name = "mskDtFicha"
        Me.mskDtFicha.Scrollbars = SUControls.SUMaskScrollbars.Never
        Me.mskDtFicha.Size = New System.Drawing.Size(115, 20)
        Me.mskDtFicha.TabIndex = 3
        Me.mskDtFicha.Version = SUControls.SUMaskButton.Default
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton1.AccessKey = "G"
        SuButtonBarButton1.Default = True
        SuButtonBarButton1.Text = "Grava"
        SuButtonBarButton2.AccessKey = "E"
        SuButtonBarButton2.CausesValidation = False
        SuButtonBarButton2.Default = True
        SuButtonBarButton2.Text = "Exclui"
        SuButtonBarButton3.AccessKey = "I"
        SuButtonBarButton3.Default = True
        SuButtonBarButton3.Text = "Imprime"
        SuButtonBarButton4.AccessKey = "L"
        SuButtonBarButton4.CausesValidation = False
        SuButtonBarButton4.Default = True
        SuButtonBarButton4.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton3)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton4)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(1116, 39)
        Me.sbbButtonBar.TabIndex = 9
        '
        'lblNBCASP
        '
        Me.lblNBCASP.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblNBCASP.BackColor = System.Drawing.SystemColors.Control
        Me.lblNBCASP.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNBCASP.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblNBCASP.Location = New System.Drawing.Point(990, 86)
        Me.lblNBCASP.Name = "lblNBCASP"
        Me.lblNBCASP.Size = New System.Drawing.Size(57, 14)
        Me.lblNBCASP.TabIndex = 33
        Me.lblNBCASP.Text = "NBCASP:"
        '
        'lbldtNBCASP
        '
        Me.lbldtNBCASP.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbldtNBCASP.BackColor = System.Drawing.SystemColors.Highlight
        Me.lbldtNBCASP.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbldtNBCASP.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbldtNBCASP.Location = New System.Drawing.Point(1049, 85)
        Me.lbldtNBCASP.Name = "lbldtNBCASP"
        Me.lbldtNBCASP.Size = New System.Drawing.Size(56, 18)
        Me.lbldtNBCASP.TabIndex = 32
        '
        'lbldtBloqueio
        '
        Me.lbldtBloqueio.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbldtBloqueio.BackColor = System.Drawing.SystemColors.Highlight
        Me.lbldtBloqueio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbldtBloqueio.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbldtBloqueio.Location = New System.Drawing.Point(1049, 64)
        Me.lbldtBloqueio.Name = "lbldtBloqueio"
        Me.lbldtBloqueio.Size = New System.Drawing.Size(56, 18)
        Me.lbldtBloqueio.TabIndex = 31
        '
        'lblBloqueio
        '
        Me.lblBloqueio.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblBloqueio.BackColor = System.Drawing.SystemColors.Control
        Me.lblBloqueio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBloqueio.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblBloqueio.Location = New System.Drawing.Point(990, 64)
        Me.lblBloqueio.Name = "lblBloqueio"
        Me.lblBloqueio.Size = New System.Drawing.Size(57, 14)
        Me.lblBloqueio.TabIndex = 30
        Me.lblBloqueio.Text = "Bloqueio :"
        '
        'Label_000
        '
        Me.Label_000.BackColor = System.Drawing.SystemColors.Control
        Me.Label_000.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.Label_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label_000.Location = New System.Drawing.Point(318, 87)
        Me.Label_000.Name = "Label_000"
        Me.Label_000.Size = New System.Drawing.Size(65, 17)
        Me.Label_000.TabIndex = 14
        Me.Label_000.Text = "Formadoras:"
        '
        'lblSimulada
        '
        Me.lblSimulada.BackColor = System.Drawing.SystemColors.Control
        Me.lblSimulada.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSimulada.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSimulada.Location = New System.Drawing.Point(480, 64)
        Me.lblSimulada.Name = "lblSimulada"
        Me.lblSimulada.Size = New System.Drawing.Size(66, 17)
        Me.lblSimulada.TabIndex = 20
        Me.lblSimulada.Text = "Simulada"
        Me.lblSimulada.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.lblSimulada.Visible = False
        '
        'lblSemFichas
        '
        Me.lblSemFichas.AutoSize = True
        Me.lblSemFichas.BackColor = System.Drawing.SystemColors.Control
        Me.lblSemFichas.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSemFichas.ForeColor = System.Drawing.Color.Maroon
        Me.lblSemFichas.Location = New System.Drawing.Point(200, 113)
        Me.lblSemFichas.Name = "lblSemFichas"
        Me.lblSemFichas.Size = New System.Drawing.Size(307, 13)
        Me.lblSemFichas.TabIndex = 34
        Me.lblSemFichas.Text = "Não existem fichas financeiras para a competência selecionada"
        Me.lblSemFichas.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.lblSemFichas.Visible = False
        '
        'picTabs
        '
        Me.picTabs.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.picTabs.Controls.Add(Me.TabInfoEmpregado)
        Me.picTabs.Controls.Add(Me.TabVerbas)
        Me.picTabs.Location = New System.Drawing.Point(6, 109)
        Me.picTabs.Name = "picTabs"
        Me.picTabs.SelectedIndex = 0
        Me.picTabs.Size = New System.Drawing.Size(1104, 376)
        Me.picTabs.TabIndex = 35
        '
        'TabInfoEmpregado
        '
        Me.TabInfoEmpregado.BackColor = System.Drawing.SystemColors.Control
        Me.TabInfoEmpregado.Controls.Add(Me.trgHistorico)
        Me.TabInfoEmpregado.Location = New System.Drawing.Point(4, 22)
        Me.TabInfoEmpregado.Name = "TabInfoEmpregado"
        Me.TabInfoEmpregado.Padding = New System.Windows.Forms.Padding(3)
        Me.TabInfoEmpregado.Size = New System.Drawing.Size(1096, 350)
        Me.TabInfoEmpregado.TabIndex = 0
        Me.TabInfoEmpregado.Text = "Informações do Empregado"
        '
        'trgHistorico
        '
        Me.trgHistorico.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.trgHistorico.AutoRedraw = True
        Me.trgHistorico.Editable = True
        Me.trgHistorico.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgHistorico.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgHistorico.KeyPreview = True
        SuGridColumn17.DataType = SUControls.SUGridColumnDataType.Numeric
        SuGridColumn17.Header = " "
        SuGridColumn17.Length = 0
        SuGridColumn17.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn17.ToolTipType = SUControls.SUGridToolTipType.Yes
        SuGridVListItem8.Data = "0"
        SuGridVListItem8.Text = ""
        SuGridVListItem9.Data = "1"
        SuGridVListItem9.Text = ""
        SuGridColumn17.VList.Add(SuGridVListItem8)
        SuGridColumn17.VList.Add(SuGridVListItem9)
        SuGridColumn17.VListDefault = 1
        SuGridColumn17.VListStyle = 16
        SuGridColumn17.VListTranslate = True
        SuGridColumn17.Width = 3
        SuGridColumn17.ZeroIsValid = False
        SuGridColumn18.Alignment = SUControls.SUGridAlignment.Left
        SuGridColumn18.Header = "Campo"
        SuGridColumn18.HeaderAlign = SUControls.SUGridAlignment.Left
        SuGridColumn18.Length = 0
        SuGridColumn18.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn18.VListStyle = 0
        SuGridColumn18.Width = 40
        SuGridColumn18.ZeroIsValid = False
        SuGridColumn19.Alignment = SUControls.SUGridAlignment.Left
        SuGridColumn19.Editable = True
        SuGridColumn19.Header = "Valor"
        SuGridColumn19.HeaderAlign = SUControls.SUGridAlignment.Left
        SuGridColumn19.LeaveIfEmpty = True
        SuGridColumn19.Length = 12
        SuGridColumn19.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn19.VListStyle = 0
        SuGridColumn19.Width = 21
        SuGridColumn19.ZeroIsValid = False
        SuGridColumn20.Alignment = SUControls.SUGridAlignment.Left
        SuGridColumn20.Header = "Descrição"
        SuGridColumn20.HeaderAlign = SUControls.SUGridAlignment.Left
        SuGridColumn20.Length = 20
        SuGridColumn20.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn20.VListStyle = 0
        SuGridColumn20.Width = 70
        SuGridColumn20.ZeroIsValid = False
        SuGridColumn21.Alignment = SUControls.SUGridAlignment.Left
        SuGridColumn21.Header = "Movim. de Contrato"
        SuGridColumn21.HeaderAlign = SUControls.SUGridAlignment.Left
        SuGridColumn21.Mask = "&&&&&"
        SuGridColumn21.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn21.VListStyle = 0
        SuGridColumn21.Width = 16
        SuGridColumn21.ZeroIsValid = False
        SuGridColumn22.Alignment = SUControls.SUGridAlignment.Left
        SuGridColumn22.Header = "Descrição"
        SuGridColumn22.HeaderAlign = SUControls.SUGridAlignment.Left
        SuGridColumn22.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn22.VListStyle = 0
        SuGridColumn22.Width = 50
        SuGridColumn22.ZeroIsValid = False
        SuGridColumn23.Editable = True
        SuGridColumn23.Header = "Cor"
        SuGridColumn23.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn23.VListStyle = 0
        SuGridColumn23.ZeroIsValid = False
        SuGridLayout2.Columns.Add(SuGridColumn17)
        SuGridLayout2.Columns.Add(SuGridColumn18)
        SuGridLayout2.Columns.Add(SuGridColumn19)
        SuGridLayout2.Columns.Add(SuGridColumn20)
        SuGridLayout2.Columns.Add(SuGridColumn21)
        SuGridLayout2.Columns.Add(SuGridColumn22)
        SuGridLayout2.Columns.Add(SuGridColumn23)
        Me.trgHistorico.Layouts.Add(SuGridLayout2)
        Me.trgHistorico.LineInsertType = SUControls.SUGridLineInsertType.Current
        Me.trgHistorico.Location = New System.Drawing.Point(6, 6)
        Me.trgHistorico.Name = "trgHistorico"
        Me.trgHistorico.RemoveEmptyRowOnExit = True
        Me.trgHistorico.Size = New System.Drawing.Size(1084, 340)
        Me.trgHistorico.TabIndex = 29
        '
        'TabVerbas
        '
        Me.TabVerbas.BackColor = System.Drawing.SystemColors.Control
        Me.TabVerbas.Controls.Add(Me.TabTpCalculos)
        Me.TabVerbas.Controls.Add(Me.mskLiquido)
        Me.TabVerbas.Controls.Add(Me.mskDescontos)
        Me.TabVerbas.Controls.Add(Me.mskVantagens)
        Me.TabVerbas.Controls.Add(Me.mskProventos)
        Me.TabVerbas.Controls.Add(Me.mskDtPgto)
        Me.TabVerbas.Controls.Add(Me.mskNrRecibo)
        Me.TabVerbas.Controls.Add(Me.lblCarregandoFichas)
        Me.TabVerbas.Location = New System.Drawing.Point(4, 22)
        Me.TabVerbas.Name = "TabVerbas"
        Me.TabVerbas.Padding = New System.Windows.Forms.Padding(3)
        Me.TabVerbas.Size = New System.Drawing.Size(1096, 350)
        Me.TabVerbas.TabIndex = 1
        Me.TabVerbas.Text = "Verbas"
        '
        'TabTpCalculos
        '
        Me.TabTpCalculos.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TabTpCalculos.Controls.Add(Me.tabGridVerbasModelo)
        Me.TabTpCalculos.Location = New System.Drawing.Point(6, 6)
        Me.TabTpCalculos.Name = "TabTpCalculos"
        Me.TabTpCalculos.SelectedIndex = 0
        Me.TabTpCalculos.Size = New System.Drawing.Size(1084, 316)
        Me.TabTpCalculos.TabIndex = 39
        '
        'tabGridVerbasModelo
        '
        Me.tabGridVerbasModelo.BackColor = System.Drawing.SystemColors.Control
        Me.tabGridVerbasModelo.Controls.Add(Me.trgFichaFinanceira)
        Me.tabGridVerbasModelo.Location = New System.Drawing.Point(4, 22)
        Me.tabGridVerbasModelo.Name = "tabGridVerbasModelo"
        Me.tabGridVerbasModelo.Padding = New System.Windows.Forms.Padding(3)
        Me.tabGridVerbasModelo.Size = New System.Drawing.Size(1076, 290)
        Me.tabGridVerbasModelo.TabIndex = 0
        Me.tabGridVerbasModelo.Text = "GridVerbasModelo"
        '
        'lblCarregandoFichas
        '
        Me.lblCarregandoFichas.BackColor = System.Drawing.SystemColors.Control
        Me.lblCarregandoFichas.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.lblCarregandoFichas.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblCarregandoFichas.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCarregandoFichas.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCarregandoFichas.Location = New System.Drawing.Point(3, 3)
        Me.lblCarregandoFichas.Name = "lblCarregandoFichas"
        Me.lblCarregandoFichas.Size = New System.Drawing.Size(1090, 344)
        Me.lblCarregandoFichas.TabIndex = 40
        Me.lblCarregandoFichas.Text = "Carregando. Aguarde..."
        Me.lblCarregandoFichas.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'frmFichaFinanceira
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(1116, 488)
        Me.Controls.Add(Me.lblSemFichas)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.chkConsDadosAlt)
        Me.Controls.Add(Me.CmdBotaoConsultaEspecifica)
        Me.Controls.Add(Me.cboTipoProcesso)
        Me.Controls.Add(Me.mskSqContrato)
        Me.Controls.Add(Me.txtNmFuncionario)
        Me.Controls.Add(Me.txtCdMatricula)
        Me.Controls.Add(Me.cmdMesFichaAnterior)
        Me.Controls.Add(Me.cmdProximoMesFicha)
        Me.Controls.Add(Me.mskDtFicha)
        Me.Controls.Add(Me.lblNBCASP)
        Me.Controls.Add(Me.lbldtNBCASP)
        Me.Controls.Add(Me.lbldtBloqueio)
        Me.Controls.Add(Me.lblBloqueio)
        Me.Controls.Add(Me.Label_000)
        Me.Controls.Add(Me.lblSimulada)
        Me.Controls.Add(Me.picTabs)
        Me.HelpContextID = 11430
        Me.HelpFile = Torravo.GP.frmBase.HelpFiles.Modulo_CalculoPagamento
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(251, 143)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmFichaFinanceira"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Tag = "menuFichasF"
        Me.Text = "Ficha Financeira"
        CType(Me.mskSqContrato, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNmFuncionario, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtCdMatricula, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trgFichaFinanceira, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskLiquido, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDescontos, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskVantagens, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskProventos, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtPgto, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskNrRecibo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtFicha, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picTabs.ResumeLayout(False)
        Me.TabInfoEmpregado.ResumeLayout(False)
        CType(Me.trgHistorico, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabVerbas.ResumeLayout(False)
        Me.TabTpCalculos.ResumeLayout(False)
        Me.tabGridVerbasModelo.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
