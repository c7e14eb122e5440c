Partial Class frmCalcSalRetroativo
    Inherits Torravo.GP.frmBase

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim Layout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout
        Dim Column1 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim Column2 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim Column3 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim Column4 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim Column5 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim Column6 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim Layout2 As SUControls.SUGridLayout = New SUControls.SUGridLayout
        Dim Column7 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SUGridVListItem1 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim SUGridVListItem2 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim Column8 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim Column9 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim Column10 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim Column11 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim Layout5 As SUControls.SUGridLayout = New SUControls.SUGridLayout
        Dim Column19 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim Column20 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim Column21 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim Layout6 As SUControls.SUGridLayout = New SUControls.SUGridLayout
        Dim Column22 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim Column23 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim Column24 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim Layout7 As SUControls.SUGridLayout = New SUControls.SUGridLayout
        Dim Column25 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim Column26 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim Column27 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim BtnImprimir As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim BtnLimpa As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Me.gridFaixas = New SUControls.SUGrid
        Me.mskSqContrato = New SUControls.SUMask
        Me.txtCdMatricula = New SUControls.SUMask
        Me.txtNmFuncionario = New SUControls.SUMask
        Me.GroupBoxFiltrosFuncionario = New System.Windows.Forms.GroupBox
        Me.GroupBoxDadosFuncionario = New System.Windows.Forms.GroupBox
        Me.lblInicio = New SUControls.SULabel
        Me.lblFaixa = New SUControls.SULabel
        Me.lblGrupo = New SUControls.SULabel
        Me.lblEstrutura = New SUControls.SULabel
        Me.lblDataAdmissao = New SUControls.SULabel
        Me.lblCargo = New SUControls.SULabel
        Me.lblTituloInicio = New SUControls.SULabel
        Me.lblTituloValor = New SUControls.SULabel
        Me.lblTituloFaixa = New SUControls.SULabel
        Me.lblTituloGrupo = New SUControls.SULabel
        Me.lblTituloEstrutura = New SUControls.SULabel
        Me.lblTituloDataAdmissao = New SUControls.SULabel
        Me.lblTituloCargo = New SUControls.SULabel
        Me.lblValor = New SUControls.SULabel
        Me.GroupBoxFaixasSalariais = New System.Windows.Forms.GroupBox
        Me.BtnConfirmacaoFaixas = New SUControls.SUCommandButton
        Me.GroupVerbas = New System.Windows.Forms.GroupBox
        Me.btnConfirmaParametrizacaoVerba = New SUControls.SUCommandButton
        Me.gridVerbas = New SUControls.SUGrid
        Me.btnHabilitarCalculoRetroativo = New SUControls.SUCommandButton
        Me.mskNrInscricao = New SUControls.SUMask
        Me.mskDtRegistro = New SUControls.SUMask
        Me.mskTpRegistro = New SUControls.SUMask
        Me.mskTpIncricao = New SUControls.SUMask
        Me.suTabCalcSalRetroativo = New SUControls.SUSSTab
        Me.tabProgressaoFaixaSalarial = New System.Windows.Forms.TabPage
        Me.GroupBoxOpcoesCalculo = New System.Windows.Forms.GroupBox
        Me.optTipoCalculoFaixaEVerba = New SUControls.SUOptionButton
        Me.optTipoCalculoVerba = New SUControls.SUOptionButton
        Me.optTipoCalculoFaixa = New SUControls.SUOptionButton
        Me.tabFaixasBeneficiosTempoServico = New System.Windows.Forms.TabPage
        Me.GroupBoxDifSalRetroativo = New System.Windows.Forms.GroupBox
        Me.lblTabValCalcTotalCalculado = New SUControls.SULabel
        Me.gridDifSalRetroativo = New SUControls.SUGrid
        Me.TabPagtoParcelamento = New System.Windows.Forms.TabPage
        Me.GroupBoxParcela = New System.Windows.Forms.GroupBox
        Me.mskNumeroParcelas = New SUControls.SUMask
        Me.mskValorParcela = New SUControls.SUMask
        Me.lblTabPagtoParcTotalCalculado = New SUControls.SULabel
        Me.btnDescartarValoresCalculados = New SUControls.SUCommandButton
        Me.btnConfirmarValoresCalculados = New SUControls.SUCommandButton
        Me.grdParcelas = New SUControls.SUGrid
        Me.mskVerbaTotalizadoraExercicioAtual = New SUControls.SUMask
        Me.mskVerbaTotalizadoraExercicioAnterior = New SUControls.SUMask
        Me.gbFormaPagto = New System.Windows.Forms.GroupBox
        Me.optSintetico = New SUControls.SUOptionButton
        Me.optAnalitico = New SUControls.SUOptionButton
        Me.TabResumoCalculo = New System.Windows.Forms.TabPage
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.GroupBoxParcelasResumo = New System.Windows.Forms.GroupBox
        Me.lblValorASerPagoResumo = New SUControls.SULabel
        Me.SuLabel15 = New SUControls.SULabel
        Me.lblValorPagoResumo = New SUControls.SULabel
        Me.SuLabel6 = New SUControls.SULabel
        Me.grdParcelasResumo = New SUControls.SUGrid
        Me.lblTotalParcelasPagasResumo = New SUControls.SULabel
        Me.SuLabel14 = New SUControls.SULabel
        Me.lblTotalParcelasResumo = New SUControls.SULabel
        Me.SuLabel2 = New SUControls.SULabel
        Me.lblValorTotalResumo = New SUControls.SULabel
        Me.SuLabel1 = New SUControls.SULabel
        Me.lblVerbaExercicioAnteriorResumo = New SUControls.SULabel
        Me.lblFormaPagamentoResumo = New SUControls.SULabel
        Me.SuLabel3 = New SUControls.SULabel
        Me.SuLabel4 = New SUControls.SULabel
        Me.SuLabel5 = New SUControls.SULabel
        Me.lblVerbaExercicioAtualResumo = New SUControls.SULabel
        Me.GroupBoxDadosOperacaoResumo = New System.Windows.Forms.GroupBox
        Me.lblDataCompetencia = New SUControls.SULabel
        Me.lblModalidadeCalculoResumo = New SUControls.SULabel
        Me.SuLabel22 = New SUControls.SULabel
        Me.SuLabel25 = New SUControls.SULabel
        Me.SuLabel26 = New SUControls.SULabel
        Me.lblDataExecucao = New SUControls.SULabel
        Me.GroupBoxDadosFuncionarioResumo = New System.Windows.Forms.GroupBox
        Me.lblInicioResumo = New SUControls.SULabel
        Me.lblFaixaResumo = New SUControls.SULabel
        Me.lblGrupoResumo = New SUControls.SULabel
        Me.lblEstruturaResumo = New SUControls.SULabel
        Me.lblDataAdmissaoResumo = New SUControls.SULabel
        Me.lblCargoResumo = New SUControls.SULabel
        Me.SuLabel7 = New SUControls.SULabel
        Me.SuLabel8 = New SUControls.SULabel
        Me.SuLabel9 = New SUControls.SULabel
        Me.SuLabel10 = New SUControls.SULabel
        Me.SuLabel11 = New SUControls.SULabel
        Me.SuLabel12 = New SUControls.SULabel
        Me.SuLabel13 = New SUControls.SULabel
        Me.lblValorResumo = New SUControls.SULabel
        Me.SuLine1 = New SUControls.SULine
        Me.sbbButtonBar = New SUControls.SUButtonBar
        CType(Me.gridFaixas, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskSqContrato, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtCdMatricula, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNmFuncionario, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBoxFiltrosFuncionario.SuspendLayout()
        Me.GroupBoxDadosFuncionario.SuspendLayout()
        Me.GroupBoxFaixasSalariais.SuspendLayout()
        Me.GroupVerbas.SuspendLayout()
        CType(Me.gridVerbas, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskNrInscricao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtRegistro, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskTpRegistro, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskTpIncricao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.suTabCalcSalRetroativo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.suTabCalcSalRetroativo.SuspendLayout()
        Me.tabProgressaoFaixaSalarial.SuspendLayout()
        Me.GroupBoxOpcoesCalculo.SuspendLayout()
        Me.tabFaixasBeneficiosTempoServico.SuspendLayout()
        Me.GroupBoxDifSalRetroativo.SuspendLayout()
        CType(Me.gridDifSalRetroativo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPagtoParcelamento.SuspendLayout()
        Me.GroupBoxParcela.SuspendLayout()
        CType(Me.mskNumeroParcelas, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskValorParcela, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grdParcelas, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskVerbaTotalizadoraExercicioAtual, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskVerbaTotalizadoraExercicioAnterior, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbFormaPagto.SuspendLayout()
        Me.TabResumoCalculo.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBoxParcelasResumo.SuspendLayout()
        CType(Me.grdParcelasResumo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBoxDadosOperacaoResumo.SuspendLayout()
        Me.GroupBoxDadosFuncionarioResumo.SuspendLayout()
        CType(Me.SuLine1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'gridFaixas
        '
        Me.gridFaixas.AutoRedraw = True
        Me.gridFaixas.Editable = True
        Me.gridFaixas.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vb6FillSolid
        Me.gridFaixas.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gridFaixas.KeyPreview = True
        Column1.Alignment = SUControls.SUGridAlignment.ssgAlignCenter
        Column1.DataType = SUControls.SUGridColumnDataType.ssgDataTypeInteger
        Column1.Editable = True
        Column1.Header = "Estrutura"
        Column1.HeaderAlign = SUControls.SUGridAlignment.ssgAlignCenter
        Column1.HelpButton = True
        Column1.LeaveIfEmpty = True
        Column1.LeaveIfZero = True
        Column1.Length = 10
        Column1.Mask = "####"
        Column1.Required = True
        Column1.Scrollbar = SUControls.SUGridScrollBar.ssgScrollNone
        Column1.ToolTipType = SUControls.SUGridToolTipType.ssgToolTipAutoOnFieldWidth
        Column1.ValidateWithClick = True
        Column1.VListStyle = SUControls.SUGridVListStyles.ssgVListKeyMode
        Column1.Width = 10
        Column1.ZeroIsValid = False
        Column2.Alignment = SUControls.SUGridAlignment.ssgAlignCenter
        Column2.DataType = SUControls.SUGridColumnDataType.ssgDataTypeInteger
        Column2.Editable = True
        Column2.Header = "Grupo"
        Column2.HeaderAlign = SUControls.SUGridAlignment.ssgAlignCenter
        Column2.HelpButton = True
        Column2.Length = 10
        Column2.Mask = "####"
        Column2.Required = True
        Column2.Scrollbar = SUControls.SUGridScrollBar.ssgScrollNone
        Column2.ToolTipType = SUControls.SUGridToolTipType.ssgToolTipAutoOnFieldWidth
        Column2.VListStyle = SUControls.SUGridVListStyles.ssgVListKeyMode
        Column2.Width = 10
        Column2.ZeroIsValid = False
        Column3.Alignment = SUControls.SUGridAlignment.ssgAlignCenter
        Column3.DataType = SUControls.SUGridColumnDataType.ssgDataTypeInteger
        Column3.Editable = True
        Column3.Header = "Faixa"
        Column3.HeaderAlign = SUControls.SUGridAlignment.ssgAlignCenter
        Column3.HelpButton = True
        Column3.Length = 10
        Column3.Mask = "####"
        Column3.Required = True
        Column3.Scrollbar = SUControls.SUGridScrollBar.ssgScrollNone
        Column3.ToolTipType = SUControls.SUGridToolTipType.ssgToolTipAutoOnFieldWidth
        Column3.VListStyle = SUControls.SUGridVListStyles.ssgVListKeyMode
        Column3.Width = 10
        Column3.ZeroIsValid = False
        Column4.DataType = SUControls.SUGridColumnDataType.ssgDataTypeDate
        Column4.Editable = True
        Column4.Header = "Início"
        Column4.Length = 15
        Column4.Mask = "DD/MM/YYYY"
        Column4.Required = True
        Column4.Scrollbar = SUControls.SUGridScrollBar.ssgScrollNone
        Column4.VListStyle = SUControls.SUGridVListStyles.ssgVListKeyMode
        Column4.ZeroIsValid = False
        Column5.DataType = SUControls.SUGridColumnDataType.ssgDataTypeDate
        Column5.Header = "Fim"
        Column5.Length = 15
        Column5.Mask = "DD/MM/YYYY"
        Column5.Scrollbar = SUControls.SUGridScrollBar.ssgScrollNone
        Column5.VListStyle = SUControls.SUGridVListStyles.ssgVListKeyMode
        Column5.ZeroIsValid = False
        Column6.DataType = SUControls.SUGridColumnDataType.ssgDataTypeDate
        Column6.Header = "Valor da Faixa"
        Column6.Length = 15
        Column6.Scrollbar = SUControls.SUGridScrollBar.ssgScrollNone
        Column6.VListStyle = SUControls.SUGridVListStyles.ssgVListKeyMode
        Column6.ZeroIsValid = False
        Layout1.Columns.Add(Column1)
        Layout1.Columns.Add(Column2)
        Layout1.Columns.Add(Column3)
        Layout1.Columns.Add(Column4)
        Layout1.Columns.Add(Column5)
        Layout1.Columns.Add(Column6)
        Me.gridFaixas.Layouts.Add(Layout1)
        Me.gridFaixas.LineInsertType = SUControls.SUGridLineInsertType.ssgLineInsertDisabled
        Me.gridFaixas.Location = New System.Drawing.Point(11, 18)
        Me.gridFaixas.Name = "gridFaixas"
        Me.gridFaixas.RemoveEmptyRowOnExit = True
        Me.gridFaixas.Size = New System.Drawing.Size(523, 88)
        Me.gridFaixas.TabIndex = 0
        '
        'mskSqContrato
        '
        Me.mskSqContrato.Alignment = SUControls.SUMaskAlignment.suRightAlign
        Me.mskSqContrato.Caption = "Contrato:"
        Me.mskSqContrato.ConsiderNullAsZero = False
        Me.mskSqContrato.DataType = SUControls.SUMaskDataType.suNumeric
        Me.mskSqContrato.Enabled = False
        Me.mskSqContrato.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskSqContrato.KeyPreview = True
        Me.mskSqContrato.Location = New System.Drawing.Point(151, 44)
        Me.mskSqContrato.Mask = "##"
        Me.mskSqContrato.Name = "mskSqContrato"
        Me.mskSqContrato.Scrollbars = SUControls.SUMaskScrollbars.suEndScroll
        Me.mskSqContrato.Size = New System.Drawing.Size(84, 20)
        Me.mskSqContrato.TabIndex = 2
        '
        'txtCdMatricula
        '
        Me.txtCdMatricula.Alignment = SUControls.SUMaskAlignment.suRightAlign
        Me.txtCdMatricula.Caption = "Matrícula:"
        Me.txtCdMatricula.ConsiderNullAsZero = False
        Me.txtCdMatricula.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCdMatricula.HelpButton = True
        Me.txtCdMatricula.KeyPreview = True
        Me.txtCdMatricula.Location = New System.Drawing.Point(6, 44)
        Me.txtCdMatricula.MaxLength = 8
        Me.txtCdMatricula.Name = "txtCdMatricula"
        Me.txtCdMatricula.Size = New System.Drawing.Size(139, 20)
        Me.txtCdMatricula.TabIndex = 1
        '
        'txtNmFuncionario
        '
        Me.txtNmFuncionario.Caption = "Pessoa:"
        Me.txtNmFuncionario.ConsiderNullAsZero = False
        Me.txtNmFuncionario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNmFuncionario.HelpButton = True
        Me.txtNmFuncionario.KeyPreview = True
        Me.txtNmFuncionario.Location = New System.Drawing.Point(14, 18)
        Me.txtNmFuncionario.MaxLength = 50
        Me.txtNmFuncionario.Name = "txtNmFuncionario"
        Me.txtNmFuncionario.Size = New System.Drawing.Size(444, 20)
        Me.txtNmFuncionario.TabIndex = 0
        '
        'GroupBoxFiltrosFuncionario
        '
        Me.GroupBoxFiltrosFuncionario.Controls.Add(Me.mskSqContrato)
        Me.GroupBoxFiltrosFuncionario.Controls.Add(Me.txtCdMatricula)
        Me.GroupBoxFiltrosFuncionario.Controls.Add(Me.txtNmFuncionario)
        Me.GroupBoxFiltrosFuncionario.Location = New System.Drawing.Point(7, 35)
        Me.GroupBoxFiltrosFuncionario.Name = "GroupBoxFiltrosFuncionario"
        Me.GroupBoxFiltrosFuncionario.Size = New System.Drawing.Size(557, 68)
        Me.GroupBoxFiltrosFuncionario.TabIndex = 1
        Me.GroupBoxFiltrosFuncionario.TabStop = False
        Me.GroupBoxFiltrosFuncionario.Text = "Filtros por Funcionário"
        '
        'GroupBoxDadosFuncionario
        '
        Me.GroupBoxDadosFuncionario.Controls.Add(Me.lblInicio)
        Me.GroupBoxDadosFuncionario.Controls.Add(Me.lblFaixa)
        Me.GroupBoxDadosFuncionario.Controls.Add(Me.lblGrupo)
        Me.GroupBoxDadosFuncionario.Controls.Add(Me.lblEstrutura)
        Me.GroupBoxDadosFuncionario.Controls.Add(Me.lblDataAdmissao)
        Me.GroupBoxDadosFuncionario.Controls.Add(Me.lblCargo)
        Me.GroupBoxDadosFuncionario.Controls.Add(Me.lblTituloInicio)
        Me.GroupBoxDadosFuncionario.Controls.Add(Me.lblTituloValor)
        Me.GroupBoxDadosFuncionario.Controls.Add(Me.lblTituloFaixa)
        Me.GroupBoxDadosFuncionario.Controls.Add(Me.lblTituloGrupo)
        Me.GroupBoxDadosFuncionario.Controls.Add(Me.lblTituloEstrutura)
        Me.GroupBoxDadosFuncionario.Controls.Add(Me.lblTituloDataAdmissao)
        Me.GroupBoxDadosFuncionario.Controls.Add(Me.lblTituloCargo)
        Me.GroupBoxDadosFuncionario.Controls.Add(Me.lblValor)
        Me.GroupBoxDadosFuncionario.Location = New System.Drawing.Point(7, 1)
        Me.GroupBoxDadosFuncionario.Name = "GroupBoxDadosFuncionario"
        Me.GroupBoxDadosFuncionario.Size = New System.Drawing.Size(537, 76)
        Me.GroupBoxDadosFuncionario.TabIndex = 0
        Me.GroupBoxDadosFuncionario.TabStop = False
        Me.GroupBoxDadosFuncionario.Text = "Dados do Funcionário"
        '
        'lblInicio
        '
        Me.lblInicio.BackColor = System.Drawing.SystemColors.Control
        Me.lblInicio.BackStyle = VBLibrary.VB6BackStyleConstants.vb6Transparent
        Me.lblInicio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblInicio.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblInicio.Location = New System.Drawing.Point(253, 53)
        Me.lblInicio.Name = "lblInicio"
        Me.lblInicio.Size = New System.Drawing.Size(142, 13)
        Me.lblInicio.TabIndex = 13
        Me.lblInicio.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblFaixa
        '
        Me.lblFaixa.BackColor = System.Drawing.SystemColors.Control
        Me.lblFaixa.BackStyle = VBLibrary.VB6BackStyleConstants.vb6Transparent
        Me.lblFaixa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFaixa.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblFaixa.Location = New System.Drawing.Point(251, 34)
        Me.lblFaixa.Name = "lblFaixa"
        Me.lblFaixa.Size = New System.Drawing.Size(56, 13)
        Me.lblFaixa.TabIndex = 9
        Me.lblFaixa.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblGrupo
        '
        Me.lblGrupo.BackColor = System.Drawing.SystemColors.Control
        Me.lblGrupo.BackStyle = VBLibrary.VB6BackStyleConstants.vb6Transparent
        Me.lblGrupo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblGrupo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblGrupo.Location = New System.Drawing.Point(161, 34)
        Me.lblGrupo.Name = "lblGrupo"
        Me.lblGrupo.Size = New System.Drawing.Size(51, 13)
        Me.lblGrupo.TabIndex = 7
        Me.lblGrupo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblEstrutura
        '
        Me.lblEstrutura.BackColor = System.Drawing.SystemColors.Control
        Me.lblEstrutura.BackStyle = VBLibrary.VB6BackStyleConstants.vb6Transparent
        Me.lblEstrutura.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEstrutura.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblEstrutura.Location = New System.Drawing.Point(103, 34)
        Me.lblEstrutura.Name = "lblEstrutura"
        Me.lblEstrutura.Size = New System.Drawing.Size(20, 13)
        Me.lblEstrutura.TabIndex = 5
        Me.lblEstrutura.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblDataAdmissao
        '
        Me.lblDataAdmissao.BackColor = System.Drawing.SystemColors.Control
        Me.lblDataAdmissao.BackStyle = VBLibrary.VB6BackStyleConstants.vb6Transparent
        Me.lblDataAdmissao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDataAdmissao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDataAdmissao.Location = New System.Drawing.Point(105, 16)
        Me.lblDataAdmissao.Name = "lblDataAdmissao"
        Me.lblDataAdmissao.Size = New System.Drawing.Size(66, 13)
        Me.lblDataAdmissao.TabIndex = 1
        Me.lblDataAdmissao.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblCargo
        '
        Me.lblCargo.BackColor = System.Drawing.SystemColors.Control
        Me.lblCargo.BackStyle = VBLibrary.VB6BackStyleConstants.vb6Transparent
        Me.lblCargo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCargo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCargo.Location = New System.Drawing.Point(252, 16)
        Me.lblCargo.Name = "lblCargo"
        Me.lblCargo.Size = New System.Drawing.Size(170, 13)
        Me.lblCargo.TabIndex = 3
        Me.lblCargo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblTituloInicio
        '
        Me.lblTituloInicio.BackColor = System.Drawing.SystemColors.Control
        Me.lblTituloInicio.BackStyle = VBLibrary.VB6BackStyleConstants.vb6Transparent
        Me.lblTituloInicio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTituloInicio.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTituloInicio.Location = New System.Drawing.Point(193, 53)
        Me.lblTituloInicio.Name = "lblTituloInicio"
        Me.lblTituloInicio.Size = New System.Drawing.Size(62, 13)
        Me.lblTituloInicio.TabIndex = 12
        Me.lblTituloInicio.Text = "Início:"
        Me.lblTituloInicio.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblTituloValor
        '
        Me.lblTituloValor.BackColor = System.Drawing.SystemColors.Control
        Me.lblTituloValor.BackStyle = VBLibrary.VB6BackStyleConstants.vb6Transparent
        Me.lblTituloValor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTituloValor.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTituloValor.Location = New System.Drawing.Point(44, 53)
        Me.lblTituloValor.Name = "lblTituloValor"
        Me.lblTituloValor.Size = New System.Drawing.Size(62, 13)
        Me.lblTituloValor.TabIndex = 10
        Me.lblTituloValor.Text = "Valor:"
        Me.lblTituloValor.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblTituloFaixa
        '
        Me.lblTituloFaixa.BackColor = System.Drawing.SystemColors.Control
        Me.lblTituloFaixa.BackStyle = VBLibrary.VB6BackStyleConstants.vb6Transparent
        Me.lblTituloFaixa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTituloFaixa.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTituloFaixa.Location = New System.Drawing.Point(218, 34)
        Me.lblTituloFaixa.Name = "lblTituloFaixa"
        Me.lblTituloFaixa.Size = New System.Drawing.Size(35, 13)
        Me.lblTituloFaixa.TabIndex = 8
        Me.lblTituloFaixa.Text = "Faixa:"
        Me.lblTituloFaixa.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblTituloGrupo
        '
        Me.lblTituloGrupo.BackColor = System.Drawing.SystemColors.Control
        Me.lblTituloGrupo.BackStyle = VBLibrary.VB6BackStyleConstants.vb6Transparent
        Me.lblTituloGrupo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTituloGrupo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTituloGrupo.Location = New System.Drawing.Point(124, 34)
        Me.lblTituloGrupo.Name = "lblTituloGrupo"
        Me.lblTituloGrupo.Size = New System.Drawing.Size(39, 13)
        Me.lblTituloGrupo.TabIndex = 6
        Me.lblTituloGrupo.Text = "Grupo:"
        Me.lblTituloGrupo.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblTituloEstrutura
        '
        Me.lblTituloEstrutura.BackColor = System.Drawing.SystemColors.Control
        Me.lblTituloEstrutura.BackStyle = VBLibrary.VB6BackStyleConstants.vb6Transparent
        Me.lblTituloEstrutura.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTituloEstrutura.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTituloEstrutura.Location = New System.Drawing.Point(44, 34)
        Me.lblTituloEstrutura.Name = "lblTituloEstrutura"
        Me.lblTituloEstrutura.Size = New System.Drawing.Size(62, 13)
        Me.lblTituloEstrutura.TabIndex = 4
        Me.lblTituloEstrutura.Text = "Estrutura:"
        Me.lblTituloEstrutura.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblTituloDataAdmissao
        '
        Me.lblTituloDataAdmissao.BackColor = System.Drawing.SystemColors.Control
        Me.lblTituloDataAdmissao.BackStyle = VBLibrary.VB6BackStyleConstants.vb6Transparent
        Me.lblTituloDataAdmissao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTituloDataAdmissao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTituloDataAdmissao.Location = New System.Drawing.Point(6, 16)
        Me.lblTituloDataAdmissao.Name = "lblTituloDataAdmissao"
        Me.lblTituloDataAdmissao.Size = New System.Drawing.Size(101, 13)
        Me.lblTituloDataAdmissao.TabIndex = 0
        Me.lblTituloDataAdmissao.Text = "Data de Admissão:"
        Me.lblTituloDataAdmissao.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblTituloCargo
        '
        Me.lblTituloCargo.BackColor = System.Drawing.SystemColors.Control
        Me.lblTituloCargo.BackStyle = VBLibrary.VB6BackStyleConstants.vb6Transparent
        Me.lblTituloCargo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTituloCargo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTituloCargo.Location = New System.Drawing.Point(204, 16)
        Me.lblTituloCargo.Name = "lblTituloCargo"
        Me.lblTituloCargo.Size = New System.Drawing.Size(50, 13)
        Me.lblTituloCargo.TabIndex = 2
        Me.lblTituloCargo.Text = "Cargo:"
        Me.lblTituloCargo.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblValor
        '
        Me.lblValor.BackColor = System.Drawing.SystemColors.Control
        Me.lblValor.BackStyle = VBLibrary.VB6BackStyleConstants.vb6Transparent
        Me.lblValor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblValor.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblValor.Location = New System.Drawing.Point(106, 53)
        Me.lblValor.Name = "lblValor"
        Me.lblValor.Size = New System.Drawing.Size(56, 13)
        Me.lblValor.TabIndex = 11
        Me.lblValor.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'GroupBoxFaixasSalariais
        '
        Me.GroupBoxFaixasSalariais.Controls.Add(Me.BtnConfirmacaoFaixas)
        Me.GroupBoxFaixasSalariais.Controls.Add(Me.gridFaixas)
        Me.GroupBoxFaixasSalariais.Location = New System.Drawing.Point(7, 129)
        Me.GroupBoxFaixasSalariais.Name = "GroupBoxFaixasSalariais"
        Me.GroupBoxFaixasSalariais.Size = New System.Drawing.Size(537, 140)
        Me.GroupBoxFaixasSalariais.TabIndex = 2
        Me.GroupBoxFaixasSalariais.TabStop = False
        Me.GroupBoxFaixasSalariais.Text = "Faixas Salariais"
        '
        'BtnConfirmacaoFaixas
        '
        Me.BtnConfirmacaoFaixas.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.BtnConfirmacaoFaixas.Enabled = False
        Me.BtnConfirmacaoFaixas.Location = New System.Drawing.Point(10, 111)
        Me.BtnConfirmacaoFaixas.Name = "BtnConfirmacaoFaixas"
        Me.BtnConfirmacaoFaixas.Size = New System.Drawing.Size(202, 23)
        Me.BtnConfirmacaoFaixas.TabIndex = 1
        Me.BtnConfirmacaoFaixas.Text = MSG_BTN_CONFIRMACAO_FAIXA
        Me.BtnConfirmacaoFaixas.UseVisualStyleBackColor = False
        '
        'GroupVerbas
        '
        Me.GroupVerbas.Controls.Add(Me.btnConfirmaParametrizacaoVerba)
        Me.GroupVerbas.Controls.Add(Me.gridVerbas)
        Me.GroupVerbas.Location = New System.Drawing.Point(10, 274)
        Me.GroupVerbas.Name = "GroupVerbas"
        Me.GroupVerbas.Size = New System.Drawing.Size(534, 135)
        Me.GroupVerbas.TabIndex = 3
        Me.GroupVerbas.TabStop = False
        Me.GroupVerbas.Text = "Verbas do Movimento Fixo"
        '
        'btnConfirmaParametrizacaoVerba
        '
        Me.btnConfirmaParametrizacaoVerba.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.btnConfirmaParametrizacaoVerba.Enabled = False
        Me.btnConfirmaParametrizacaoVerba.Location = New System.Drawing.Point(11, 106)
        Me.btnConfirmaParametrizacaoVerba.Name = "btnConfirmaParametrizacaoVerba"
        Me.btnConfirmaParametrizacaoVerba.Size = New System.Drawing.Size(202, 23)
        Me.btnConfirmaParametrizacaoVerba.TabIndex = 1
        Me.btnConfirmaParametrizacaoVerba.Text = MSG_BTN_CONFIRMACAO_VERBA
        Me.btnConfirmaParametrizacaoVerba.UseVisualStyleBackColor = False
        '
        'gridVerbas
        '
        Me.gridVerbas.AutoRedraw = True
        Me.gridVerbas.Editable = True
        Me.gridVerbas.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vb6FillSolid
        Me.gridVerbas.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gridVerbas.KeyPreview = True
        Column7.DataType = SUControls.SUGridColumnDataType.ssgDataTypeInteger
        Column7.Editable = True
        Column7.Header = "Calcular"
        Column7.Length = 10
        Column7.Scrollbar = SUControls.SUGridScrollBar.ssgScrollNone
        SUGridVListItem1.Data = "n"
        SUGridVListItem1.Text = " Não"
        SUGridVListItem2.Data = "s"
        SUGridVListItem2.Text = "Sim"
        Column7.VList.Add(SUGridVListItem1)
        Column7.VList.Add(SUGridVListItem2)
        Column7.VListStyle = SUControls.SUGridVListStyles.ssgVListKeyMode
        Column7.Width = 10
        Column7.ZeroIsValid = False
        Column8.Alignment = SUControls.SUGridAlignment.ssgAlignCenter
        Column8.DataType = SUControls.SUGridColumnDataType.ssgDataTypeInteger
        Column8.Header = "Cod."
        Column8.HeaderAlign = SUControls.SUGridAlignment.ssgAlignCenter
        Column8.Length = 7
        Column8.Mask = "####"
        Column8.Required = True
        Column8.Scrollbar = SUControls.SUGridScrollBar.ssgScrollNone
        Column8.ToolTipType = SUControls.SUGridToolTipType.ssgToolTipAutoOnFieldWidth
        Column8.VListStyle = SUControls.SUGridVListStyles.ssgVListKeyMode
        Column8.Width = 7
        Column8.ZeroIsValid = False
        Column9.Alignment = SUControls.SUGridAlignment.ssgAlignLeft
        Column9.Header = "Verba - Descrição"
        Column9.HeaderAlign = SUControls.SUGridAlignment.ssgAlignLeft
        Column9.Length = 30
        Column9.Required = True
        Column9.Scrollbar = SUControls.SUGridScrollBar.ssgScrollNone
        Column9.ToolTipType = SUControls.SUGridToolTipType.ssgToolTipAutoOnFieldWidth
        Column9.VListStyle = SUControls.SUGridVListStyles.ssgVListKeyMode
        Column9.Width = 30
        Column9.ZeroIsValid = False
        Column10.DataType = SUControls.SUGridColumnDataType.ssgDataTypeDate
        Column10.Header = "Início Validade"
        Column10.Length = 15
        Column10.Mask = "DD/MM/YYYY"
        Column10.Required = True
        Column10.Scrollbar = SUControls.SUGridScrollBar.ssgScrollNone
        Column10.ToolTipType = SUControls.SUGridToolTipType.ssgToolTipAutoOnFieldWidth
        Column10.VListStyle = SUControls.SUGridVListStyles.ssgVListKeyMode
        Column10.ZeroIsValid = False
        Column11.DataType = SUControls.SUGridColumnDataType.ssgDataTypeDate
        Column11.Header = "Início Movimento"
        Column11.Length = 15
        Column11.Mask = "DD/MM/YYYY"
        Column11.Required = True
        Column11.Scrollbar = SUControls.SUGridScrollBar.ssgScrollNone
        Column11.VListStyle = SUControls.SUGridVListStyles.ssgVListKeyMode
        Column11.ZeroIsValid = False
        Layout2.Columns.Add(Column7)
        Layout2.Columns.Add(Column8)
        Layout2.Columns.Add(Column9)
        Layout2.Columns.Add(Column10)
        Layout2.Columns.Add(Column11)
        Me.gridVerbas.Layouts.Add(Layout2)
        Me.gridVerbas.LineInsertType = SUControls.SUGridLineInsertType.ssgLineInsertDisabled
        Me.gridVerbas.Location = New System.Drawing.Point(11, 15)
        Me.gridVerbas.Name = "gridVerbas"
        Me.gridVerbas.RemoveEmptyRowOnExit = True
        Me.gridVerbas.Size = New System.Drawing.Size(516, 88)
        Me.gridVerbas.TabIndex = 0
        '
        'btnHabilitarCalculoRetroativo
        '
        Me.btnHabilitarCalculoRetroativo.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.btnHabilitarCalculoRetroativo.Location = New System.Drawing.Point(134, 411)
        Me.btnHabilitarCalculoRetroativo.Name = "btnHabilitarCalculoRetroativo"
        Me.btnHabilitarCalculoRetroativo.Size = New System.Drawing.Size(287, 21)
        Me.btnHabilitarCalculoRetroativo.TabIndex = 4
        Me.btnHabilitarCalculoRetroativo.Text = MSG_BTN_CALCULAR_SALARIO_RETROATIVO
        Me.btnHabilitarCalculoRetroativo.UseVisualStyleBackColor = False
        '
        'mskNrInscricao
        '
        Me.mskNrInscricao.Caption = "Numero de Incrição:"
        Me.mskNrInscricao.ConsiderNullAsZero = False
        Me.mskNrInscricao.DataType = SUControls.SUMaskDataType.suNumeric
        Me.mskNrInscricao.Enabled = False
        Me.mskNrInscricao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskNrInscricao.KeyPreview = True
        Me.mskNrInscricao.Location = New System.Drawing.Point(50, 109)
        Me.mskNrInscricao.Mask = "0"
        Me.mskNrInscricao.Name = "mskNrInscricao"
        Me.mskNrInscricao.Size = New System.Drawing.Size(231, 20)
        Me.mskNrInscricao.TabIndex = 21
        '
        'mskDtRegistro
        '
        Me.mskDtRegistro.Caption = "Data de Registro:"
        Me.mskDtRegistro.ConsiderNullAsZero = False
        Me.mskDtRegistro.DataType = SUControls.SUMaskDataType.suDate
        Me.mskDtRegistro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtRegistro.HelpButton = True
        Me.mskDtRegistro.KeyPreview = True
        Me.mskDtRegistro.Location = New System.Drawing.Point(62, 40)
        Me.mskDtRegistro.Mask = "DD/MM/YYYY"
        Me.mskDtRegistro.Name = "mskDtRegistro"
        Me.mskDtRegistro.Size = New System.Drawing.Size(191, 20)
        Me.mskDtRegistro.TabIndex = 18
        Me.mskDtRegistro.Version = SUControls.SUMaskButton.BtnCalendar
        '
        'mskTpRegistro
        '
        Me.mskTpRegistro.Caption = "Emissor da CAT:"
        Me.mskTpRegistro.ConsiderNullAsZero = False
        Me.mskTpRegistro.DataType = SUControls.SUMaskDataType.suNumeric
        Me.mskTpRegistro.DescriptionLength = 25
        Me.mskTpRegistro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskTpRegistro.HelpButton = True
        Me.mskTpRegistro.KeyPreview = True
        Me.mskTpRegistro.Location = New System.Drawing.Point(66, 63)
        Me.mskTpRegistro.Mask = "###"
        Me.mskTpRegistro.Name = "mskTpRegistro"
        Me.mskTpRegistro.Size = New System.Drawing.Size(417, 20)
        Me.mskTpRegistro.TabIndex = 19
        Me.mskTpRegistro.Tag = "tpRegistrador"
        '
        'mskTpIncricao
        '
        Me.mskTpIncricao.Caption = "Tipo de Inscrição:"
        Me.mskTpIncricao.ConsiderNullAsZero = False
        Me.mskTpIncricao.DataType = SUControls.SUMaskDataType.suNumeric
        Me.mskTpIncricao.DescriptionLength = 30
        Me.mskTpIncricao.Enabled = False
        Me.mskTpIncricao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskTpIncricao.HelpButton = True
        Me.mskTpIncricao.KeyPreview = True
        Me.mskTpIncricao.Location = New System.Drawing.Point(58, 86)
        Me.mskTpIncricao.Mask = "####"
        Me.mskTpIncricao.Name = "mskTpIncricao"
        Me.mskTpIncricao.Size = New System.Drawing.Size(487, 20)
        Me.mskTpIncricao.TabIndex = 20
        '
        'suTabCalcSalRetroativo
        '
        Me.suTabCalcSalRetroativo.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.suTabCalcSalRetroativo.Controls.Add(Me.tabProgressaoFaixaSalarial)
        Me.suTabCalcSalRetroativo.Controls.Add(Me.tabFaixasBeneficiosTempoServico)
        Me.suTabCalcSalRetroativo.Controls.Add(Me.TabPagtoParcelamento)
        Me.suTabCalcSalRetroativo.Controls.Add(Me.TabResumoCalculo)
        Me.suTabCalcSalRetroativo.Location = New System.Drawing.Point(9, 109)
        Me.suTabCalcSalRetroativo.Name = "suTabCalcSalRetroativo"
        Me.suTabCalcSalRetroativo.SelectedIndex = 0
        Me.suTabCalcSalRetroativo.Size = New System.Drawing.Size(555, 459)
        Me.suTabCalcSalRetroativo.Tab = CType(0, Short)
        Me.suTabCalcSalRetroativo.TabCaptionAlignment = System.Drawing.StringAlignment.Center
        Me.suTabCalcSalRetroativo.TabIndex = 2
        Me.suTabCalcSalRetroativo.TabMaxWidth = 0
        '
        'tabProgressaoFaixaSalarial
        '
        Me.tabProgressaoFaixaSalarial.BackColor = System.Drawing.SystemColors.Control
        Me.tabProgressaoFaixaSalarial.Controls.Add(Me.btnHabilitarCalculoRetroativo)
        Me.tabProgressaoFaixaSalarial.Controls.Add(Me.GroupBoxOpcoesCalculo)
        Me.tabProgressaoFaixaSalarial.Controls.Add(Me.GroupVerbas)
        Me.tabProgressaoFaixaSalarial.Controls.Add(Me.GroupBoxDadosFuncionario)
        Me.tabProgressaoFaixaSalarial.Controls.Add(Me.GroupBoxFaixasSalariais)
        Me.tabProgressaoFaixaSalarial.Location = New System.Drawing.Point(4, 22)
        Me.tabProgressaoFaixaSalarial.Name = "tabProgressaoFaixaSalarial"
        Me.tabProgressaoFaixaSalarial.Padding = New System.Windows.Forms.Padding(3)
        Me.tabProgressaoFaixaSalarial.Size = New System.Drawing.Size(547, 433)
        Me.tabProgressaoFaixaSalarial.TabIndex = 0
        Me.tabProgressaoFaixaSalarial.Text = "Faixas e Verbas"
        '
        'GroupBoxOpcoesCalculo
        '
        Me.GroupBoxOpcoesCalculo.Controls.Add(Me.optTipoCalculoFaixaEVerba)
        Me.GroupBoxOpcoesCalculo.Controls.Add(Me.optTipoCalculoVerba)
        Me.GroupBoxOpcoesCalculo.Controls.Add(Me.optTipoCalculoFaixa)
        Me.GroupBoxOpcoesCalculo.Location = New System.Drawing.Point(7, 82)
        Me.GroupBoxOpcoesCalculo.Name = "GroupBoxOpcoesCalculo"
        Me.GroupBoxOpcoesCalculo.Size = New System.Drawing.Size(537, 43)
        Me.GroupBoxOpcoesCalculo.TabIndex = 1
        Me.GroupBoxOpcoesCalculo.TabStop = False
        Me.GroupBoxOpcoesCalculo.Text = "Calcular Por:"
        '
        'optTipoCalculoFaixaEVerba
        '
        Me.optTipoCalculoFaixaEVerba.BackColor = System.Drawing.SystemColors.Control
        Me.optTipoCalculoFaixaEVerba.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optTipoCalculoFaixaEVerba.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optTipoCalculoFaixaEVerba.Location = New System.Drawing.Point(286, 18)
        Me.optTipoCalculoFaixaEVerba.Name = "optTipoCalculoFaixaEVerba"
        Me.optTipoCalculoFaixaEVerba.Size = New System.Drawing.Size(241, 19)
        Me.optTipoCalculoFaixaEVerba.TabIndex = 2
        Me.optTipoCalculoFaixaEVerba.Text = "Faixas Salariais e Verbas do Movimento Fixo"
        Me.optTipoCalculoFaixaEVerba.UseVisualStyleBackColor = False
        '
        'optTipoCalculoVerba
        '
        Me.optTipoCalculoVerba.BackColor = System.Drawing.SystemColors.Control
        Me.optTipoCalculoVerba.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optTipoCalculoVerba.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optTipoCalculoVerba.Location = New System.Drawing.Point(125, 18)
        Me.optTipoCalculoVerba.Name = "optTipoCalculoVerba"
        Me.optTipoCalculoVerba.Size = New System.Drawing.Size(155, 19)
        Me.optTipoCalculoVerba.TabIndex = 1
        Me.optTipoCalculoVerba.Text = "Verbas do Movimento Fixo"
        Me.optTipoCalculoVerba.UseVisualStyleBackColor = False
        '
        'optTipoCalculoFaixa
        '
        Me.optTipoCalculoFaixa.BackColor = System.Drawing.SystemColors.Control
        Me.optTipoCalculoFaixa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optTipoCalculoFaixa.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optTipoCalculoFaixa.Location = New System.Drawing.Point(17, 18)
        Me.optTipoCalculoFaixa.Name = "optTipoCalculoFaixa"
        Me.optTipoCalculoFaixa.Size = New System.Drawing.Size(102, 19)
        Me.optTipoCalculoFaixa.TabIndex = 0
        Me.optTipoCalculoFaixa.Text = "Faixas Salariais"
        Me.optTipoCalculoFaixa.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.optTipoCalculoFaixa.UseVisualStyleBackColor = False
        '
        'tabFaixasBeneficiosTempoServico
        '
        Me.tabFaixasBeneficiosTempoServico.BackColor = System.Drawing.SystemColors.Control
        Me.tabFaixasBeneficiosTempoServico.Controls.Add(Me.GroupBoxDifSalRetroativo)
        Me.tabFaixasBeneficiosTempoServico.Location = New System.Drawing.Point(4, 22)
        Me.tabFaixasBeneficiosTempoServico.Name = "tabFaixasBeneficiosTempoServico"
        Me.tabFaixasBeneficiosTempoServico.Padding = New System.Windows.Forms.Padding(3)
        Me.tabFaixasBeneficiosTempoServico.Size = New System.Drawing.Size(547, 433)
        Me.tabFaixasBeneficiosTempoServico.TabIndex = 1
        Me.tabFaixasBeneficiosTempoServico.Text = "Valores Calculados"
        '
        'GroupBoxDifSalRetroativo
        '
        Me.GroupBoxDifSalRetroativo.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBoxDifSalRetroativo.Controls.Add(Me.lblTabValCalcTotalCalculado)
        Me.GroupBoxDifSalRetroativo.Controls.Add(Me.gridDifSalRetroativo)
        Me.GroupBoxDifSalRetroativo.Location = New System.Drawing.Point(7, 9)
        Me.GroupBoxDifSalRetroativo.Name = "GroupBoxDifSalRetroativo"
        Me.GroupBoxDifSalRetroativo.Size = New System.Drawing.Size(533, 418)
        Me.GroupBoxDifSalRetroativo.TabIndex = 30
        Me.GroupBoxDifSalRetroativo.TabStop = False
        Me.GroupBoxDifSalRetroativo.Text = "Diferenças Retroativas:"
        '
        'lblTabValCalcTotalCalculado
        '
        Me.lblTabValCalcTotalCalculado.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblTabValCalcTotalCalculado.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTabValCalcTotalCalculado.Location = New System.Drawing.Point(223, 401)
        Me.lblTabValCalcTotalCalculado.Name = "lblTabValCalcTotalCalculado"
        Me.lblTabValCalcTotalCalculado.Size = New System.Drawing.Size(304, 14)
        Me.lblTabValCalcTotalCalculado.TabIndex = 7
        Me.lblTabValCalcTotalCalculado.Text = "Total do Cálculo Retroativo: 0,00"
        Me.lblTabValCalcTotalCalculado.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'gridDifSalRetroativo
        '
        Me.gridDifSalRetroativo.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gridDifSalRetroativo.AutoRedraw = True
        Me.gridDifSalRetroativo.ExtendLastColumn = False
        Me.gridDifSalRetroativo.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vb6FillSolid
        Me.gridDifSalRetroativo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gridDifSalRetroativo.KeyPreview = True
        Column19.DataType = SUControls.SUGridColumnDataType.ssgDataTypeDate
        Column19.Header = "Competência"
        Column19.Scrollbar = SUControls.SUGridScrollBar.ssgScrollNone
        Column19.VListStyle = SUControls.SUGridVListStyles.ssgVListKeyMode
        Column19.ZeroIsValid = False
        Column20.DataType = SUControls.SUGridColumnDataType.ssgDataTypeInteger
        Column20.Header = "Valor"
        Column20.Mask = "########0.00"
        Column20.Scrollbar = SUControls.SUGridScrollBar.ssgScrollNone
        Column20.VListStyle = SUControls.SUGridVListStyles.ssgVListKeyMode
        Column20.ZeroIsValid = False
        Column21.DataType = SUControls.SUGridColumnDataType.ssgDataTypeDate
        Column21.Header = "Pagamento"
        Column21.Scrollbar = SUControls.SUGridScrollBar.ssgScrollNone
        Column21.VListStyle = SUControls.SUGridVListStyles.ssgVListKeyMode
        Column21.ZeroIsValid = False
        Layout5.Columns.Add(Column19)
        Layout5.Columns.Add(Column20)
        Layout5.Columns.Add(Column21)
        Me.gridDifSalRetroativo.Layouts.Add(Layout5)
        Me.gridDifSalRetroativo.LineInsertType = SUControls.SUGridLineInsertType.ssgLineInsertDisabled
        Me.gridDifSalRetroativo.Location = New System.Drawing.Point(10, 18)
        Me.gridDifSalRetroativo.Name = "gridDifSalRetroativo"
        Me.gridDifSalRetroativo.RemoveEmptyRowOnExit = True
        Me.gridDifSalRetroativo.Size = New System.Drawing.Size(516, 376)
        Me.gridDifSalRetroativo.TabIndex = 6
        '
        'TabPagtoParcelamento
        '
        Me.TabPagtoParcelamento.BackColor = System.Drawing.SystemColors.Control
        Me.TabPagtoParcelamento.Controls.Add(Me.GroupBoxParcela)
        Me.TabPagtoParcelamento.Controls.Add(Me.lblTabPagtoParcTotalCalculado)
        Me.TabPagtoParcelamento.Controls.Add(Me.btnDescartarValoresCalculados)
        Me.TabPagtoParcelamento.Controls.Add(Me.btnConfirmarValoresCalculados)
        Me.TabPagtoParcelamento.Controls.Add(Me.grdParcelas)
        Me.TabPagtoParcelamento.Controls.Add(Me.mskVerbaTotalizadoraExercicioAtual)
        Me.TabPagtoParcelamento.Controls.Add(Me.mskVerbaTotalizadoraExercicioAnterior)
        Me.TabPagtoParcelamento.Controls.Add(Me.gbFormaPagto)
        Me.TabPagtoParcelamento.Location = New System.Drawing.Point(4, 22)
        Me.TabPagtoParcelamento.Name = "TabPagtoParcelamento"
        Me.TabPagtoParcelamento.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPagtoParcelamento.Size = New System.Drawing.Size(547, 433)
        Me.TabPagtoParcelamento.TabIndex = 2
        Me.TabPagtoParcelamento.Text = "Pagamento/Parcelamento"
        '
        'GroupBoxParcela
        '
        Me.GroupBoxParcela.Controls.Add(Me.mskNumeroParcelas)
        Me.GroupBoxParcela.Controls.Add(Me.mskValorParcela)
        Me.GroupBoxParcela.Location = New System.Drawing.Point(7, 111)
        Me.GroupBoxParcela.Name = "GroupBoxParcela"
        Me.GroupBoxParcela.Size = New System.Drawing.Size(529, 49)
        Me.GroupBoxParcela.TabIndex = 4
        Me.GroupBoxParcela.TabStop = False
        Me.GroupBoxParcela.Text = "Definir Parcelas por:"
        '
        'mskNumeroParcelas
        '
        Me.mskNumeroParcelas.Caption = "Número de parcelas:"
        Me.mskNumeroParcelas.ConsiderNullAsZero = False
        Me.mskNumeroParcelas.DataType = SUControls.SUMaskDataType.suNumeric
        Me.mskNumeroParcelas.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskNumeroParcelas.KeyPreview = True
        Me.mskNumeroParcelas.Location = New System.Drawing.Point(7, 19)
        Me.mskNumeroParcelas.Mask = "###0"
        Me.mskNumeroParcelas.Name = "mskNumeroParcelas"
        Me.mskNumeroParcelas.Size = New System.Drawing.Size(150, 20)
        Me.mskNumeroParcelas.TabIndex = 0
        '
        'mskValorParcela
        '
        Me.mskValorParcela.Alignment = SUControls.SUMaskAlignment.suRightAlign
        Me.mskValorParcela.Caption = "ou Valor das Parcelas:"
        Me.mskValorParcela.ConsiderNullAsZero = False
        Me.mskValorParcela.DataType = SUControls.SUMaskDataType.suNumeric
        Me.mskValorParcela.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskValorParcela.KeyPreview = True
        Me.mskValorParcela.Location = New System.Drawing.Point(154, 19)
        Me.mskValorParcela.Mask = "########0,00"
        Me.mskValorParcela.Name = "mskValorParcela"
        Me.mskValorParcela.Size = New System.Drawing.Size(212, 20)
        Me.mskValorParcela.TabIndex = 1
        '
        'lblTabPagtoParcTotalCalculado
        '
        Me.lblTabPagtoParcTotalCalculado.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblTabPagtoParcTotalCalculado.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTabPagtoParcTotalCalculado.Location = New System.Drawing.Point(267, 6)
        Me.lblTabPagtoParcTotalCalculado.Name = "lblTabPagtoParcTotalCalculado"
        Me.lblTabPagtoParcTotalCalculado.Size = New System.Drawing.Size(269, 13)
        Me.lblTabPagtoParcTotalCalculado.TabIndex = 0
        Me.lblTabPagtoParcTotalCalculado.Text = "Total: 0,00"
        Me.lblTabPagtoParcTotalCalculado.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'btnDescartarValoresCalculados
        '
        Me.btnDescartarValoresCalculados.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnDescartarValoresCalculados.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.btnDescartarValoresCalculados.Location = New System.Drawing.Point(334, 407)
        Me.btnDescartarValoresCalculados.Name = "btnDescartarValoresCalculados"
        Me.btnDescartarValoresCalculados.Size = New System.Drawing.Size(202, 23)
        Me.btnDescartarValoresCalculados.TabIndex = 7
        Me.btnDescartarValoresCalculados.Text = "Descartar valores calculados"
        Me.btnDescartarValoresCalculados.UseVisualStyleBackColor = False
        '
        'btnConfirmarValoresCalculados
        '
        Me.btnConfirmarValoresCalculados.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnConfirmarValoresCalculados.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.btnConfirmarValoresCalculados.Location = New System.Drawing.Point(7, 407)
        Me.btnConfirmarValoresCalculados.Name = "btnConfirmarValoresCalculados"
        Me.btnConfirmarValoresCalculados.Size = New System.Drawing.Size(202, 23)
        Me.btnConfirmarValoresCalculados.TabIndex = 6
        Me.btnConfirmarValoresCalculados.Text = "Confirmar valores calculados"
        Me.btnConfirmarValoresCalculados.UseVisualStyleBackColor = False
        '
        'grdParcelas
        '
        Me.grdParcelas.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grdParcelas.AutoRedraw = True
        Me.grdParcelas.Editable = True
        Me.grdParcelas.ExtendLastColumn = False
        Me.grdParcelas.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vb6FillSolid
        Me.grdParcelas.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdParcelas.Header = "Parcelas"
        Me.grdParcelas.KeyPreview = True
        Column22.DataType = SUControls.SUGridColumnDataType.ssgDataTypeInteger
        Column22.Header = "Parcela"
        Column22.Scrollbar = SUControls.SUGridScrollBar.ssgScrollNone
        Column22.VListStyle = SUControls.SUGridVListStyles.ssgVListKeyMode
        Column22.ZeroIsValid = False
        Column23.DataType = SUControls.SUGridColumnDataType.ssgDataTypeDate
        Column23.Header = "Competência"
        Column23.Scrollbar = SUControls.SUGridScrollBar.ssgScrollNone
        Column23.VListStyle = SUControls.SUGridVListStyles.ssgVListKeyMode
        Column23.ZeroIsValid = False
        Column24.DataType = SUControls.SUGridColumnDataType.ssgDataTypeInteger
        Column24.Header = "Valor"
        Column24.Mask = "########0.00"
        Column24.Scrollbar = SUControls.SUGridScrollBar.ssgScrollNone
        Column24.VListStyle = SUControls.SUGridVListStyles.ssgVListKeyMode
        Column24.ZeroIsValid = False
        Layout6.Columns.Add(Column22)
        Layout6.Columns.Add(Column23)
        Layout6.Columns.Add(Column24)
        Me.grdParcelas.Layouts.Add(Layout6)
        Me.grdParcelas.LineInsertType = SUControls.SUGridLineInsertType.ssgLineInsertDisabled
        Me.grdParcelas.Location = New System.Drawing.Point(7, 166)
        Me.grdParcelas.Name = "grdParcelas"
        Me.grdParcelas.Size = New System.Drawing.Size(529, 229)
        Me.grdParcelas.TabIndex = 5
        '
        'mskVerbaTotalizadoraExercicioAtual
        '
        Me.mskVerbaTotalizadoraExercicioAtual.Caption = "Verba totalizadora do exercício atual:"
        Me.mskVerbaTotalizadoraExercicioAtual.ConsiderNullAsZero = False
        Me.mskVerbaTotalizadoraExercicioAtual.DataType = SUControls.SUMaskDataType.suNumeric
        Me.mskVerbaTotalizadoraExercicioAtual.DescriptionLength = 24
        Me.mskVerbaTotalizadoraExercicioAtual.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskVerbaTotalizadoraExercicioAtual.HelpButton = True
        Me.mskVerbaTotalizadoraExercicioAtual.KeyPreview = True
        Me.mskVerbaTotalizadoraExercicioAtual.Location = New System.Drawing.Point(19, 85)
        Me.mskVerbaTotalizadoraExercicioAtual.Mask = "###0"
        Me.mskVerbaTotalizadoraExercicioAtual.Name = "mskVerbaTotalizadoraExercicioAtual"
        Me.mskVerbaTotalizadoraExercicioAtual.Size = New System.Drawing.Size(517, 20)
        Me.mskVerbaTotalizadoraExercicioAtual.TabIndex = 3
        '
        'mskVerbaTotalizadoraExercicioAnterior
        '
        Me.mskVerbaTotalizadoraExercicioAnterior.Caption = "Verba totalizadora do exercício anterior:"
        Me.mskVerbaTotalizadoraExercicioAnterior.ConsiderNullAsZero = False
        Me.mskVerbaTotalizadoraExercicioAnterior.DataType = SUControls.SUMaskDataType.suNumeric
        Me.mskVerbaTotalizadoraExercicioAnterior.DescriptionLength = 24
        Me.mskVerbaTotalizadoraExercicioAnterior.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskVerbaTotalizadoraExercicioAnterior.HelpButton = True
        Me.mskVerbaTotalizadoraExercicioAnterior.KeyPreview = True
        Me.mskVerbaTotalizadoraExercicioAnterior.Location = New System.Drawing.Point(7, 63)
        Me.mskVerbaTotalizadoraExercicioAnterior.Mask = "###0"
        Me.mskVerbaTotalizadoraExercicioAnterior.Name = "mskVerbaTotalizadoraExercicioAnterior"
        Me.mskVerbaTotalizadoraExercicioAnterior.Size = New System.Drawing.Size(529, 20)
        Me.mskVerbaTotalizadoraExercicioAnterior.TabIndex = 2
        '
        'gbFormaPagto
        '
        Me.gbFormaPagto.Controls.Add(Me.optSintetico)
        Me.gbFormaPagto.Controls.Add(Me.optAnalitico)
        Me.gbFormaPagto.Location = New System.Drawing.Point(7, 19)
        Me.gbFormaPagto.Name = "gbFormaPagto"
        Me.gbFormaPagto.Size = New System.Drawing.Size(529, 38)
        Me.gbFormaPagto.TabIndex = 1
        Me.gbFormaPagto.TabStop = False
        Me.gbFormaPagto.Text = "Forma de Pagamento:"
        '
        'optSintetico
        '
        Me.optSintetico.BackColor = System.Drawing.SystemColors.Control
        Me.optSintetico.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optSintetico.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optSintetico.Location = New System.Drawing.Point(159, 15)
        Me.optSintetico.Name = "optSintetico"
        Me.optSintetico.Size = New System.Drawing.Size(96, 19)
        Me.optSintetico.TabIndex = 1
        Me.optSintetico.Text = "Sintético"
        Me.optSintetico.UseVisualStyleBackColor = False
        '
        'optAnalitico
        '
        Me.optAnalitico.BackColor = System.Drawing.SystemColors.Control
        Me.optAnalitico.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optAnalitico.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optAnalitico.Location = New System.Drawing.Point(28, 15)
        Me.optAnalitico.Name = "optAnalitico"
        Me.optAnalitico.Size = New System.Drawing.Size(87, 19)
        Me.optAnalitico.TabIndex = 0
        Me.optAnalitico.Text = "Analítico"
        Me.optAnalitico.UseVisualStyleBackColor = False
        '
        'TabResumoCalculo
        '
        Me.TabResumoCalculo.BackColor = System.Drawing.SystemColors.Control
        Me.TabResumoCalculo.Controls.Add(Me.GroupBox2)
        Me.TabResumoCalculo.Controls.Add(Me.GroupBoxDadosOperacaoResumo)
        Me.TabResumoCalculo.Controls.Add(Me.GroupBoxDadosFuncionarioResumo)
        Me.TabResumoCalculo.Location = New System.Drawing.Point(4, 22)
        Me.TabResumoCalculo.Name = "TabResumoCalculo"
        Me.TabResumoCalculo.Padding = New System.Windows.Forms.Padding(3)
        Me.TabResumoCalculo.Size = New System.Drawing.Size(547, 433)
        Me.TabResumoCalculo.TabIndex = 3
        Me.TabResumoCalculo.Text = "Resumo do Cálculo Retroativo"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.GroupBoxParcelasResumo)
        Me.GroupBox2.Controls.Add(Me.lblTotalParcelasPagasResumo)
        Me.GroupBox2.Controls.Add(Me.SuLabel14)
        Me.GroupBox2.Controls.Add(Me.lblTotalParcelasResumo)
        Me.GroupBox2.Controls.Add(Me.SuLabel2)
        Me.GroupBox2.Controls.Add(Me.lblValorTotalResumo)
        Me.GroupBox2.Controls.Add(Me.SuLabel1)
        Me.GroupBox2.Controls.Add(Me.lblVerbaExercicioAnteriorResumo)
        Me.GroupBox2.Controls.Add(Me.lblFormaPagamentoResumo)
        Me.GroupBox2.Controls.Add(Me.SuLabel3)
        Me.GroupBox2.Controls.Add(Me.SuLabel4)
        Me.GroupBox2.Controls.Add(Me.SuLabel5)
        Me.GroupBox2.Controls.Add(Me.lblVerbaExercicioAtualResumo)
        Me.GroupBox2.Location = New System.Drawing.Point(9, 167)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(532, 260)
        Me.GroupBox2.TabIndex = 15
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Dados de Pagamento"
        '
        'GroupBoxParcelasResumo
        '
        Me.GroupBoxParcelasResumo.Controls.Add(Me.lblValorASerPagoResumo)
        Me.GroupBoxParcelasResumo.Controls.Add(Me.SuLabel15)
        Me.GroupBoxParcelasResumo.Controls.Add(Me.lblValorPagoResumo)
        Me.GroupBoxParcelasResumo.Controls.Add(Me.SuLabel6)
        Me.GroupBoxParcelasResumo.Controls.Add(Me.grdParcelasResumo)
        Me.GroupBoxParcelasResumo.Location = New System.Drawing.Point(12, 120)
        Me.GroupBoxParcelasResumo.Name = "GroupBoxParcelasResumo"
        Me.GroupBoxParcelasResumo.Size = New System.Drawing.Size(515, 134)
        Me.GroupBoxParcelasResumo.TabIndex = 20
        Me.GroupBoxParcelasResumo.TabStop = False
        '
        'lblValorASerPagoResumo
        '
        Me.lblValorASerPagoResumo.BackColor = System.Drawing.SystemColors.Control
        Me.lblValorASerPagoResumo.BackStyle = VBLibrary.VB6BackStyleConstants.vb6Transparent
        Me.lblValorASerPagoResumo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblValorASerPagoResumo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblValorASerPagoResumo.Location = New System.Drawing.Point(352, 118)
        Me.lblValorASerPagoResumo.Name = "lblValorASerPagoResumo"
        Me.lblValorASerPagoResumo.Size = New System.Drawing.Size(115, 13)
        Me.lblValorASerPagoResumo.TabIndex = 23
        Me.lblValorASerPagoResumo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'SuLabel15
        '
        Me.SuLabel15.BackColor = System.Drawing.SystemColors.Control
        Me.SuLabel15.BackStyle = VBLibrary.VB6BackStyleConstants.vb6Transparent
        Me.SuLabel15.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SuLabel15.ForeColor = System.Drawing.SystemColors.ControlText
        Me.SuLabel15.Location = New System.Drawing.Point(254, 118)
        Me.SuLabel15.Name = "SuLabel15"
        Me.SuLabel15.Size = New System.Drawing.Size(92, 13)
        Me.SuLabel15.TabIndex = 22
        Me.SuLabel15.Text = "Saldo a Pagar:"
        Me.SuLabel15.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'lblValorPagoResumo
        '
        Me.lblValorPagoResumo.BackColor = System.Drawing.SystemColors.Control
        Me.lblValorPagoResumo.BackStyle = VBLibrary.VB6BackStyleConstants.vb6Transparent
        Me.lblValorPagoResumo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblValorPagoResumo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblValorPagoResumo.Location = New System.Drawing.Point(112, 118)
        Me.lblValorPagoResumo.Name = "lblValorPagoResumo"
        Me.lblValorPagoResumo.Size = New System.Drawing.Size(115, 13)
        Me.lblValorPagoResumo.TabIndex = 21
        Me.lblValorPagoResumo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'SuLabel6
        '
        Me.SuLabel6.BackColor = System.Drawing.SystemColors.Control
        Me.SuLabel6.BackStyle = VBLibrary.VB6BackStyleConstants.vb6Transparent
        Me.SuLabel6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SuLabel6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.SuLabel6.Location = New System.Drawing.Point(44, 118)
        Me.SuLabel6.Name = "SuLabel6"
        Me.SuLabel6.Size = New System.Drawing.Size(62, 13)
        Me.SuLabel6.TabIndex = 21
        Me.SuLabel6.Text = "Valor Pago:"
        Me.SuLabel6.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'grdParcelasResumo
        '
        Me.grdParcelasResumo.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grdParcelasResumo.AutoRedraw = True
        Me.grdParcelasResumo.Editable = True
        Me.grdParcelasResumo.ExtendLastColumn = False
        Me.grdParcelasResumo.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vb6FillSolid
        Me.grdParcelasResumo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdParcelasResumo.Header = "Parcelas"
        Me.grdParcelasResumo.KeyPreview = True
        Column25.DataType = SUControls.SUGridColumnDataType.ssgDataTypeInteger
        Column25.Header = "Parcela"
        Column25.Scrollbar = SUControls.SUGridScrollBar.ssgScrollNone
        Column25.VListStyle = SUControls.SUGridVListStyles.ssgVListKeyMode
        Column25.ZeroIsValid = False
        Column26.DataType = SUControls.SUGridColumnDataType.ssgDataTypeDate
        Column26.Header = "Competência"
        Column26.Scrollbar = SUControls.SUGridScrollBar.ssgScrollNone
        Column26.VListStyle = SUControls.SUGridVListStyles.ssgVListKeyMode
        Column26.ZeroIsValid = False
        Column27.DataType = SUControls.SUGridColumnDataType.ssgDataTypeInteger
        Column27.Header = "Valor"
        Column27.Mask = "########0.00"
        Column27.Scrollbar = SUControls.SUGridScrollBar.ssgScrollNone
        Column27.VListStyle = SUControls.SUGridVListStyles.ssgVListKeyMode
        Column27.ZeroIsValid = False
        Layout7.Columns.Add(Column25)
        Layout7.Columns.Add(Column26)
        Layout7.Columns.Add(Column27)
        Me.grdParcelasResumo.Layouts.Add(Layout7)
        Me.grdParcelasResumo.LineInsertType = SUControls.SUGridLineInsertType.ssgLineInsertDisabled
        Me.grdParcelasResumo.Location = New System.Drawing.Point(6, 8)
        Me.grdParcelasResumo.Name = "grdParcelasResumo"
        Me.grdParcelasResumo.Size = New System.Drawing.Size(503, 103)
        Me.grdParcelasResumo.TabIndex = 6
        '
        'lblTotalParcelasPagasResumo
        '
        Me.lblTotalParcelasPagasResumo.BackColor = System.Drawing.SystemColors.Control
        Me.lblTotalParcelasPagasResumo.BackStyle = VBLibrary.VB6BackStyleConstants.vb6Transparent
        Me.lblTotalParcelasPagasResumo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTotalParcelasPagasResumo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTotalParcelasPagasResumo.Location = New System.Drawing.Point(207, 104)
        Me.lblTotalParcelasPagasResumo.Name = "lblTotalParcelasPagasResumo"
        Me.lblTotalParcelasPagasResumo.Size = New System.Drawing.Size(293, 13)
        Me.lblTotalParcelasPagasResumo.TabIndex = 19
        Me.lblTotalParcelasPagasResumo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'SuLabel14
        '
        Me.SuLabel14.BackColor = System.Drawing.SystemColors.Control
        Me.SuLabel14.BackStyle = VBLibrary.VB6BackStyleConstants.vb6Transparent
        Me.SuLabel14.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SuLabel14.ForeColor = System.Drawing.SystemColors.ControlText
        Me.SuLabel14.Location = New System.Drawing.Point(11, 104)
        Me.SuLabel14.Name = "SuLabel14"
        Me.SuLabel14.Size = New System.Drawing.Size(190, 21)
        Me.SuLabel14.TabIndex = 18
        Me.SuLabel14.Text = "Total de Parcelas Pagas:"
        Me.SuLabel14.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblTotalParcelasResumo
        '
        Me.lblTotalParcelasResumo.BackColor = System.Drawing.SystemColors.Control
        Me.lblTotalParcelasResumo.BackStyle = VBLibrary.VB6BackStyleConstants.vb6Transparent
        Me.lblTotalParcelasResumo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTotalParcelasResumo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTotalParcelasResumo.Location = New System.Drawing.Point(207, 87)
        Me.lblTotalParcelasResumo.Name = "lblTotalParcelasResumo"
        Me.lblTotalParcelasResumo.Size = New System.Drawing.Size(293, 13)
        Me.lblTotalParcelasResumo.TabIndex = 17
        Me.lblTotalParcelasResumo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'SuLabel2
        '
        Me.SuLabel2.BackColor = System.Drawing.SystemColors.Control
        Me.SuLabel2.BackStyle = VBLibrary.VB6BackStyleConstants.vb6Transparent
        Me.SuLabel2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SuLabel2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.SuLabel2.Location = New System.Drawing.Point(11, 87)
        Me.SuLabel2.Name = "SuLabel2"
        Me.SuLabel2.Size = New System.Drawing.Size(190, 13)
        Me.SuLabel2.TabIndex = 16
        Me.SuLabel2.Text = "Total de Parcelas:"
        Me.SuLabel2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblValorTotalResumo
        '
        Me.lblValorTotalResumo.BackColor = System.Drawing.SystemColors.Control
        Me.lblValorTotalResumo.BackStyle = VBLibrary.VB6BackStyleConstants.vb6Transparent
        Me.lblValorTotalResumo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblValorTotalResumo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblValorTotalResumo.Location = New System.Drawing.Point(207, 70)
        Me.lblValorTotalResumo.Name = "lblValorTotalResumo"
        Me.lblValorTotalResumo.Size = New System.Drawing.Size(293, 13)
        Me.lblValorTotalResumo.TabIndex = 13
        Me.lblValorTotalResumo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'SuLabel1
        '
        Me.SuLabel1.BackColor = System.Drawing.SystemColors.Control
        Me.SuLabel1.BackStyle = VBLibrary.VB6BackStyleConstants.vb6Transparent
        Me.SuLabel1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SuLabel1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.SuLabel1.Location = New System.Drawing.Point(11, 70)
        Me.SuLabel1.Name = "SuLabel1"
        Me.SuLabel1.Size = New System.Drawing.Size(190, 13)
        Me.SuLabel1.TabIndex = 12
        Me.SuLabel1.Text = "Valor Total:"
        Me.SuLabel1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblVerbaExercicioAnteriorResumo
        '
        Me.lblVerbaExercicioAnteriorResumo.BackColor = System.Drawing.SystemColors.Control
        Me.lblVerbaExercicioAnteriorResumo.BackStyle = VBLibrary.VB6BackStyleConstants.vb6Transparent
        Me.lblVerbaExercicioAnteriorResumo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVerbaExercicioAnteriorResumo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblVerbaExercicioAnteriorResumo.Location = New System.Drawing.Point(206, 34)
        Me.lblVerbaExercicioAnteriorResumo.Name = "lblVerbaExercicioAnteriorResumo"
        Me.lblVerbaExercicioAnteriorResumo.Size = New System.Drawing.Size(320, 13)
        Me.lblVerbaExercicioAnteriorResumo.TabIndex = 7
        Me.lblVerbaExercicioAnteriorResumo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblFormaPagamentoResumo
        '
        Me.lblFormaPagamentoResumo.BackColor = System.Drawing.SystemColors.Control
        Me.lblFormaPagamentoResumo.BackStyle = VBLibrary.VB6BackStyleConstants.vb6Transparent
        Me.lblFormaPagamentoResumo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFormaPagamentoResumo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblFormaPagamentoResumo.Location = New System.Drawing.Point(207, 16)
        Me.lblFormaPagamentoResumo.Name = "lblFormaPagamentoResumo"
        Me.lblFormaPagamentoResumo.Size = New System.Drawing.Size(113, 13)
        Me.lblFormaPagamentoResumo.TabIndex = 1
        Me.lblFormaPagamentoResumo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'SuLabel3
        '
        Me.SuLabel3.BackColor = System.Drawing.SystemColors.Control
        Me.SuLabel3.BackStyle = VBLibrary.VB6BackStyleConstants.vb6Transparent
        Me.SuLabel3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SuLabel3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.SuLabel3.Location = New System.Drawing.Point(11, 52)
        Me.SuLabel3.Name = "SuLabel3"
        Me.SuLabel3.Size = New System.Drawing.Size(190, 13)
        Me.SuLabel3.TabIndex = 10
        Me.SuLabel3.Text = "Verba totalizadora do exercício atual:"
        Me.SuLabel3.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'SuLabel4
        '
        Me.SuLabel4.BackColor = System.Drawing.SystemColors.Control
        Me.SuLabel4.BackStyle = VBLibrary.VB6BackStyleConstants.vb6Transparent
        Me.SuLabel4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SuLabel4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.SuLabel4.Location = New System.Drawing.Point(6, 34)
        Me.SuLabel4.Name = "SuLabel4"
        Me.SuLabel4.Size = New System.Drawing.Size(195, 13)
        Me.SuLabel4.TabIndex = 4
        Me.SuLabel4.Text = "Verba totalizadora do exercício anterior:"
        Me.SuLabel4.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'SuLabel5
        '
        Me.SuLabel5.BackColor = System.Drawing.SystemColors.Control
        Me.SuLabel5.BackStyle = VBLibrary.VB6BackStyleConstants.vb6Transparent
        Me.SuLabel5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SuLabel5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.SuLabel5.Location = New System.Drawing.Point(59, 16)
        Me.SuLabel5.Name = "SuLabel5"
        Me.SuLabel5.Size = New System.Drawing.Size(142, 13)
        Me.SuLabel5.TabIndex = 0
        Me.SuLabel5.Text = "Forma de Pagamento:"
        Me.SuLabel5.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblVerbaExercicioAtualResumo
        '
        Me.lblVerbaExercicioAtualResumo.BackColor = System.Drawing.SystemColors.Control
        Me.lblVerbaExercicioAtualResumo.BackStyle = VBLibrary.VB6BackStyleConstants.vb6Transparent
        Me.lblVerbaExercicioAtualResumo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVerbaExercicioAtualResumo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblVerbaExercicioAtualResumo.Location = New System.Drawing.Point(206, 52)
        Me.lblVerbaExercicioAtualResumo.Name = "lblVerbaExercicioAtualResumo"
        Me.lblVerbaExercicioAtualResumo.Size = New System.Drawing.Size(293, 13)
        Me.lblVerbaExercicioAtualResumo.TabIndex = 11
        Me.lblVerbaExercicioAtualResumo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'GroupBoxDadosOperacaoResumo
        '
        Me.GroupBoxDadosOperacaoResumo.Controls.Add(Me.lblDataCompetencia)
        Me.GroupBoxDadosOperacaoResumo.Controls.Add(Me.lblModalidadeCalculoResumo)
        Me.GroupBoxDadosOperacaoResumo.Controls.Add(Me.SuLabel22)
        Me.GroupBoxDadosOperacaoResumo.Controls.Add(Me.SuLabel25)
        Me.GroupBoxDadosOperacaoResumo.Controls.Add(Me.SuLabel26)
        Me.GroupBoxDadosOperacaoResumo.Controls.Add(Me.lblDataExecucao)
        Me.GroupBoxDadosOperacaoResumo.Location = New System.Drawing.Point(9, 88)
        Me.GroupBoxDadosOperacaoResumo.Name = "GroupBoxDadosOperacaoResumo"
        Me.GroupBoxDadosOperacaoResumo.Size = New System.Drawing.Size(532, 76)
        Me.GroupBoxDadosOperacaoResumo.TabIndex = 14
        Me.GroupBoxDadosOperacaoResumo.TabStop = False
        Me.GroupBoxDadosOperacaoResumo.Text = "Dados da Operação"
        '
        'lblDataCompetencia
        '
        Me.lblDataCompetencia.BackColor = System.Drawing.SystemColors.Control
        Me.lblDataCompetencia.BackStyle = VBLibrary.VB6BackStyleConstants.vb6Transparent
        Me.lblDataCompetencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDataCompetencia.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDataCompetencia.Location = New System.Drawing.Point(154, 34)
        Me.lblDataCompetencia.Name = "lblDataCompetencia"
        Me.lblDataCompetencia.Size = New System.Drawing.Size(98, 13)
        Me.lblDataCompetencia.TabIndex = 7
        Me.lblDataCompetencia.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblModalidadeCalculoResumo
        '
        Me.lblModalidadeCalculoResumo.BackColor = System.Drawing.SystemColors.Control
        Me.lblModalidadeCalculoResumo.BackStyle = VBLibrary.VB6BackStyleConstants.vb6Transparent
        Me.lblModalidadeCalculoResumo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblModalidadeCalculoResumo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblModalidadeCalculoResumo.Location = New System.Drawing.Point(154, 16)
        Me.lblModalidadeCalculoResumo.Name = "lblModalidadeCalculoResumo"
        Me.lblModalidadeCalculoResumo.Size = New System.Drawing.Size(356, 13)
        Me.lblModalidadeCalculoResumo.TabIndex = 1
        Me.lblModalidadeCalculoResumo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'SuLabel22
        '
        Me.SuLabel22.BackColor = System.Drawing.SystemColors.Control
        Me.SuLabel22.BackStyle = VBLibrary.VB6BackStyleConstants.vb6Transparent
        Me.SuLabel22.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SuLabel22.ForeColor = System.Drawing.SystemColors.ControlText
        Me.SuLabel22.Location = New System.Drawing.Point(32, 53)
        Me.SuLabel22.Name = "SuLabel22"
        Me.SuLabel22.Size = New System.Drawing.Size(116, 13)
        Me.SuLabel22.TabIndex = 10
        Me.SuLabel22.Text = "Data de Execução:"
        Me.SuLabel22.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'SuLabel25
        '
        Me.SuLabel25.BackColor = System.Drawing.SystemColors.Control
        Me.SuLabel25.BackStyle = VBLibrary.VB6BackStyleConstants.vb6Transparent
        Me.SuLabel25.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SuLabel25.ForeColor = System.Drawing.SystemColors.ControlText
        Me.SuLabel25.Location = New System.Drawing.Point(29, 34)
        Me.SuLabel25.Name = "SuLabel25"
        Me.SuLabel25.Size = New System.Drawing.Size(119, 13)
        Me.SuLabel25.TabIndex = 4
        Me.SuLabel25.Text = "Competência:"
        Me.SuLabel25.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'SuLabel26
        '
        Me.SuLabel26.BackColor = System.Drawing.SystemColors.Control
        Me.SuLabel26.BackStyle = VBLibrary.VB6BackStyleConstants.vb6Transparent
        Me.SuLabel26.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SuLabel26.ForeColor = System.Drawing.SystemColors.ControlText
        Me.SuLabel26.Location = New System.Drawing.Point(6, 16)
        Me.SuLabel26.Name = "SuLabel26"
        Me.SuLabel26.Size = New System.Drawing.Size(142, 13)
        Me.SuLabel26.TabIndex = 0
        Me.SuLabel26.Text = "Modalidade de Cálculo:"
        Me.SuLabel26.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblDataExecucao
        '
        Me.lblDataExecucao.BackColor = System.Drawing.SystemColors.Control
        Me.lblDataExecucao.BackStyle = VBLibrary.VB6BackStyleConstants.vb6Transparent
        Me.lblDataExecucao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDataExecucao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDataExecucao.Location = New System.Drawing.Point(154, 53)
        Me.lblDataExecucao.Name = "lblDataExecucao"
        Me.lblDataExecucao.Size = New System.Drawing.Size(98, 13)
        Me.lblDataExecucao.TabIndex = 11
        Me.lblDataExecucao.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'GroupBoxDadosFuncionarioResumo
        '
        Me.GroupBoxDadosFuncionarioResumo.Controls.Add(Me.lblInicioResumo)
        Me.GroupBoxDadosFuncionarioResumo.Controls.Add(Me.lblFaixaResumo)
        Me.GroupBoxDadosFuncionarioResumo.Controls.Add(Me.lblGrupoResumo)
        Me.GroupBoxDadosFuncionarioResumo.Controls.Add(Me.lblEstruturaResumo)
        Me.GroupBoxDadosFuncionarioResumo.Controls.Add(Me.lblDataAdmissaoResumo)
        Me.GroupBoxDadosFuncionarioResumo.Controls.Add(Me.lblCargoResumo)
        Me.GroupBoxDadosFuncionarioResumo.Controls.Add(Me.SuLabel7)
        Me.GroupBoxDadosFuncionarioResumo.Controls.Add(Me.SuLabel8)
        Me.GroupBoxDadosFuncionarioResumo.Controls.Add(Me.SuLabel9)
        Me.GroupBoxDadosFuncionarioResumo.Controls.Add(Me.SuLabel10)
        Me.GroupBoxDadosFuncionarioResumo.Controls.Add(Me.SuLabel11)
        Me.GroupBoxDadosFuncionarioResumo.Controls.Add(Me.SuLabel12)
        Me.GroupBoxDadosFuncionarioResumo.Controls.Add(Me.SuLabel13)
        Me.GroupBoxDadosFuncionarioResumo.Controls.Add(Me.lblValorResumo)
        Me.GroupBoxDadosFuncionarioResumo.Location = New System.Drawing.Point(8, 6)
        Me.GroupBoxDadosFuncionarioResumo.Name = "GroupBoxDadosFuncionarioResumo"
        Me.GroupBoxDadosFuncionarioResumo.Size = New System.Drawing.Size(532, 76)
        Me.GroupBoxDadosFuncionarioResumo.TabIndex = 1
        Me.GroupBoxDadosFuncionarioResumo.TabStop = False
        Me.GroupBoxDadosFuncionarioResumo.Text = "Dados do Funcionário"
        '
        'lblInicioResumo
        '
        Me.lblInicioResumo.BackColor = System.Drawing.SystemColors.Control
        Me.lblInicioResumo.BackStyle = VBLibrary.VB6BackStyleConstants.vb6Transparent
        Me.lblInicioResumo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblInicioResumo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblInicioResumo.Location = New System.Drawing.Point(251, 53)
        Me.lblInicioResumo.Name = "lblInicioResumo"
        Me.lblInicioResumo.Size = New System.Drawing.Size(142, 13)
        Me.lblInicioResumo.TabIndex = 13
        Me.lblInicioResumo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblFaixaResumo
        '
        Me.lblFaixaResumo.BackColor = System.Drawing.SystemColors.Control
        Me.lblFaixaResumo.BackStyle = VBLibrary.VB6BackStyleConstants.vb6Transparent
        Me.lblFaixaResumo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFaixaResumo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblFaixaResumo.Location = New System.Drawing.Point(251, 34)
        Me.lblFaixaResumo.Name = "lblFaixaResumo"
        Me.lblFaixaResumo.Size = New System.Drawing.Size(56, 13)
        Me.lblFaixaResumo.TabIndex = 9
        Me.lblFaixaResumo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblGrupoResumo
        '
        Me.lblGrupoResumo.BackColor = System.Drawing.SystemColors.Control
        Me.lblGrupoResumo.BackStyle = VBLibrary.VB6BackStyleConstants.vb6Transparent
        Me.lblGrupoResumo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblGrupoResumo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblGrupoResumo.Location = New System.Drawing.Point(161, 34)
        Me.lblGrupoResumo.Name = "lblGrupoResumo"
        Me.lblGrupoResumo.Size = New System.Drawing.Size(51, 13)
        Me.lblGrupoResumo.TabIndex = 7
        Me.lblGrupoResumo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblEstruturaResumo
        '
        Me.lblEstruturaResumo.BackColor = System.Drawing.SystemColors.Control
        Me.lblEstruturaResumo.BackStyle = VBLibrary.VB6BackStyleConstants.vb6Transparent
        Me.lblEstruturaResumo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEstruturaResumo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblEstruturaResumo.Location = New System.Drawing.Point(103, 34)
        Me.lblEstruturaResumo.Name = "lblEstruturaResumo"
        Me.lblEstruturaResumo.Size = New System.Drawing.Size(20, 13)
        Me.lblEstruturaResumo.TabIndex = 5
        Me.lblEstruturaResumo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblDataAdmissaoResumo
        '
        Me.lblDataAdmissaoResumo.BackColor = System.Drawing.SystemColors.Control
        Me.lblDataAdmissaoResumo.BackStyle = VBLibrary.VB6BackStyleConstants.vb6Transparent
        Me.lblDataAdmissaoResumo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDataAdmissaoResumo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDataAdmissaoResumo.Location = New System.Drawing.Point(105, 16)
        Me.lblDataAdmissaoResumo.Name = "lblDataAdmissaoResumo"
        Me.lblDataAdmissaoResumo.Size = New System.Drawing.Size(66, 13)
        Me.lblDataAdmissaoResumo.TabIndex = 1
        Me.lblDataAdmissaoResumo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblCargoResumo
        '
        Me.lblCargoResumo.BackColor = System.Drawing.SystemColors.Control
        Me.lblCargoResumo.BackStyle = VBLibrary.VB6BackStyleConstants.vb6Transparent
        Me.lblCargoResumo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCargoResumo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCargoResumo.Location = New System.Drawing.Point(252, 16)
        Me.lblCargoResumo.Name = "lblCargoResumo"
        Me.lblCargoResumo.Size = New System.Drawing.Size(170, 13)
        Me.lblCargoResumo.TabIndex = 3
        Me.lblCargoResumo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'SuLabel7
        '
        Me.SuLabel7.BackColor = System.Drawing.SystemColors.Control
        Me.SuLabel7.BackStyle = VBLibrary.VB6BackStyleConstants.vb6Transparent
        Me.SuLabel7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SuLabel7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.SuLabel7.Location = New System.Drawing.Point(193, 53)
        Me.SuLabel7.Name = "SuLabel7"
        Me.SuLabel7.Size = New System.Drawing.Size(62, 13)
        Me.SuLabel7.TabIndex = 12
        Me.SuLabel7.Text = "Início:"
        Me.SuLabel7.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'SuLabel8
        '
        Me.SuLabel8.BackColor = System.Drawing.SystemColors.Control
        Me.SuLabel8.BackStyle = VBLibrary.VB6BackStyleConstants.vb6Transparent
        Me.SuLabel8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SuLabel8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.SuLabel8.Location = New System.Drawing.Point(44, 53)
        Me.SuLabel8.Name = "SuLabel8"
        Me.SuLabel8.Size = New System.Drawing.Size(62, 13)
        Me.SuLabel8.TabIndex = 10
        Me.SuLabel8.Text = "Valor:"
        Me.SuLabel8.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'SuLabel9
        '
        Me.SuLabel9.BackColor = System.Drawing.SystemColors.Control
        Me.SuLabel9.BackStyle = VBLibrary.VB6BackStyleConstants.vb6Transparent
        Me.SuLabel9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SuLabel9.ForeColor = System.Drawing.SystemColors.ControlText
        Me.SuLabel9.Location = New System.Drawing.Point(218, 34)
        Me.SuLabel9.Name = "SuLabel9"
        Me.SuLabel9.Size = New System.Drawing.Size(35, 13)
        Me.SuLabel9.TabIndex = 8
        Me.SuLabel9.Text = "Faixa:"
        Me.SuLabel9.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'SuLabel10
        '
        Me.SuLabel10.BackColor = System.Drawing.SystemColors.Control
        Me.SuLabel10.BackStyle = VBLibrary.VB6BackStyleConstants.vb6Transparent
        Me.SuLabel10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SuLabel10.ForeColor = System.Drawing.SystemColors.ControlText
        Me.SuLabel10.Location = New System.Drawing.Point(124, 34)
        Me.SuLabel10.Name = "SuLabel10"
        Me.SuLabel10.Size = New System.Drawing.Size(39, 13)
        Me.SuLabel10.TabIndex = 6
        Me.SuLabel10.Text = "Grupo:"
        Me.SuLabel10.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'SuLabel11
        '
        Me.SuLabel11.BackColor = System.Drawing.SystemColors.Control
        Me.SuLabel11.BackStyle = VBLibrary.VB6BackStyleConstants.vb6Transparent
        Me.SuLabel11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SuLabel11.ForeColor = System.Drawing.SystemColors.ControlText
        Me.SuLabel11.Location = New System.Drawing.Point(44, 34)
        Me.SuLabel11.Name = "SuLabel11"
        Me.SuLabel11.Size = New System.Drawing.Size(62, 13)
        Me.SuLabel11.TabIndex = 4
        Me.SuLabel11.Text = "Estrutura:"
        Me.SuLabel11.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'SuLabel12
        '
        Me.SuLabel12.BackColor = System.Drawing.SystemColors.Control
        Me.SuLabel12.BackStyle = VBLibrary.VB6BackStyleConstants.vb6Transparent
        Me.SuLabel12.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SuLabel12.ForeColor = System.Drawing.SystemColors.ControlText
        Me.SuLabel12.Location = New System.Drawing.Point(6, 16)
        Me.SuLabel12.Name = "SuLabel12"
        Me.SuLabel12.Size = New System.Drawing.Size(101, 13)
        Me.SuLabel12.TabIndex = 0
        Me.SuLabel12.Text = "Data de Admissão:"
        Me.SuLabel12.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'SuLabel13
        '
        Me.SuLabel13.BackColor = System.Drawing.SystemColors.Control
        Me.SuLabel13.BackStyle = VBLibrary.VB6BackStyleConstants.vb6Transparent
        Me.SuLabel13.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SuLabel13.ForeColor = System.Drawing.SystemColors.ControlText
        Me.SuLabel13.Location = New System.Drawing.Point(204, 16)
        Me.SuLabel13.Name = "SuLabel13"
        Me.SuLabel13.Size = New System.Drawing.Size(50, 13)
        Me.SuLabel13.TabIndex = 2
        Me.SuLabel13.Text = "Cargo:"
        Me.SuLabel13.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblValorResumo
        '
        Me.lblValorResumo.BackColor = System.Drawing.SystemColors.Control
        Me.lblValorResumo.BackStyle = VBLibrary.VB6BackStyleConstants.vb6Transparent
        Me.lblValorResumo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblValorResumo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblValorResumo.Location = New System.Drawing.Point(106, 53)
        Me.lblValorResumo.Name = "lblValorResumo"
        Me.lblValorResumo.Size = New System.Drawing.Size(56, 13)
        Me.lblValorResumo.TabIndex = 11
        Me.lblValorResumo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'SuLine1
        '
        Me.SuLine1.Container = Nothing
        Me.SuLine1.Name = ""
        Me.SuLine1.Name6 = ""
        Me.SuLine1.ParentForm = Nothing
        Me.SuLine1.X1 = 0!
        Me.SuLine1.X2 = 0!
        Me.SuLine1.Y1 = 0!
        Me.SuLine1.Y2 = 0!
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        BtnImprimir.AccessKey = "I"
        BtnImprimir.Default = True
        BtnImprimir.Text = "Imprime"
        BtnLimpa.AccessKey = "L"
        BtnLimpa.CausesValidation = False
        BtnLimpa.Default = True
        BtnLimpa.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(BtnImprimir)
        Me.sbbButtonBar.Buttons.Add(BtnLimpa)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(575, 34)
        Me.sbbButtonBar.TabIndex = 0
        '
        'frmCalcSalRetroativo
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.ClientSize = New System.Drawing.Size(575, 573)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.suTabCalcSalRetroativo)
        Me.Controls.Add(Me.GroupBoxFiltrosFuncionario)
        Me.HelpContextID = 112380
        Me.HelpFile = Torravo.GP.frmBase.HelpFiles.GP
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(285, 547)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmCalcSalRetroativo"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Tag = "menuRelatoriosEF"
        Me.Text = "Cálculo de Diferença Salarial Retroativo"
        CType(Me.gridFaixas, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskSqContrato, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtCdMatricula, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNmFuncionario, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBoxFiltrosFuncionario.ResumeLayout(False)
        Me.GroupBoxDadosFuncionario.ResumeLayout(False)
        Me.GroupBoxFaixasSalariais.ResumeLayout(False)
        Me.GroupVerbas.ResumeLayout(False)
        CType(Me.gridVerbas, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskNrInscricao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtRegistro, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskTpRegistro, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskTpIncricao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.suTabCalcSalRetroativo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.suTabCalcSalRetroativo.ResumeLayout(False)
        Me.tabProgressaoFaixaSalarial.ResumeLayout(False)
        Me.GroupBoxOpcoesCalculo.ResumeLayout(False)
        Me.tabFaixasBeneficiosTempoServico.ResumeLayout(False)
        Me.GroupBoxDifSalRetroativo.ResumeLayout(False)
        CType(Me.gridDifSalRetroativo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPagtoParcelamento.ResumeLayout(False)
        Me.GroupBoxParcela.ResumeLayout(False)
        CType(Me.mskNumeroParcelas, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskValorParcela, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grdParcelas, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskVerbaTotalizadoraExercicioAtual, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskVerbaTotalizadoraExercicioAnterior, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbFormaPagto.ResumeLayout(False)
        Me.TabResumoCalculo.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBoxParcelasResumo.ResumeLayout(False)
        CType(Me.grdParcelasResumo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBoxDadosOperacaoResumo.ResumeLayout(False)
        Me.GroupBoxDadosFuncionarioResumo.ResumeLayout(False)
        CType(Me.SuLine1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
