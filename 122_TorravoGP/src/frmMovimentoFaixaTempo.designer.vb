<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMovimentoFaixaTempo
    Inherits Global.Torravo.GP.frmBase

	'Form overrides dispose to clean up the component list.
	<Global.System.Diagnostics.DebuggerNonUserCode()> _
	Protected Overrides Sub Dispose(ByVal disposing As Boolean)
		Try
			If disposing Then
				If Not (components Is Nothing) Then
					components.Dispose()
				End If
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
	<Global.System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container
		Dim GridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout
		Dim GridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn
		Dim GridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn
		Dim GridColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn
		Dim GridColumn4 As SUControls.SUGridColumn = New SUControls.SUGridColumn
		Dim GridColumn5 As SUControls.SUGridColumn = New SUControls.SUGridColumn
		Dim GridVListItem1 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
		Dim GridVListItem2 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
		Dim GridVListItem3 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
		Dim GridVListItem4 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
		Dim GridVListItem5 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
		Dim GridVListItem6 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
		Dim GridColumn6 As SUControls.SUGridColumn = New SUControls.SUGridColumn
		Dim GridVListItem7 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
		Dim GridVListItem8 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
		Dim GridVListItem9 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
		Dim GridVListItem10 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
		Dim GridColumn7 As SUControls.SUGridColumn = New SUControls.SUGridColumn
		Dim GridVListItem11 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
		Dim GridVListItem12 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
		Dim GridColumn8 As SUControls.SUGridColumn = New SUControls.SUGridColumn
		Dim GridVListItem13 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMovimentoFaixaTempo))
		Dim GridColumn9 As SUControls.SUGridColumn = New SUControls.SUGridColumn
		Dim GridColumn10 As SUControls.SUGridColumn = New SUControls.SUGridColumn
		Dim GridColumn11 As SUControls.SUGridColumn = New SUControls.SUGridColumn
		Dim GridVListItem14 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
		Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
		Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
		Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
		Dim SUButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
		Me.CmdBotaoConsultaEspecifica = New SUControls.SUFocusButton
		Me.mskSqContrato = New SUControls.SUMask
		Me.txtNmFuncionario = New SUControls.SUMask
		Me.txtCdMatricula = New SUControls.SUMask
		Me.frmDataMovto = New SUControls.SUFrame
		Me.mskcdFaixaTempo = New SUControls.SUMask
		Me.lbPeriodoAnteriorGP = New SUControls.SULabel
		Me.lbPeriodosAnterioresAoInicioNoGP = New SUControls.SULabel
		Me.frmDados = New SUControls.SUFrame
		Me.frmDiasLicenca = New SUControls.SUFrame
		Me.msknrDiasConcedidos = New SUControls.SUMask
		Me.msknrDiasLicenca = New SUControls.SUMask
		Me.trgDiasLicenca = New SUControls.SUGrid
		Me.msknrSaldoDias = New SUControls.SUMask
		Me.mskdtInicioPeriodo = New SUControls.SUMask
		Me.mskdtInicioPagto = New SUControls.SUMask
		Me.msknrDiasFaltaAfast = New SUControls.SUMask
		Me.mskdtFimPeriodo = New SUControls.SUMask
		Me.mskdtFimExtencao = New SUControls.SUMask
		Me.mskdtInicioSuspensao = New SUControls.SUMask
		Me.mskDtFechamento = New SUControls.SUMask
		Me.cmdUltimoPeriodoFxTpo = New SUControls.SUFocusButton
		Me.cmdPrimeiroPeriodoFxTpo = New SUControls.SUFocusButton
		Me.cmdPeriodoAnteriorFxTpo = New SUControls.SUFocusButton
		Me.cmdProximoPeriodoFxTpo = New SUControls.SUFocusButton
		Me.msknrPortaria = New SUControls.SUMask
		Me.OptInSituacaoPeriodo_003 = New SUControls.SUOptionButton
		Me.OptInSituacaoPeriodo_002 = New SUControls.SUOptionButton
		Me.OptInSituacaoPeriodo_001 = New SUControls.SUOptionButton
		Me.OptInSituacaoPeriodo_000 = New SUControls.SUOptionButton
		Me.msknrProcesso = New SUControls.SUMask
		Me.cmdAtoLegal = New SUControls.SUFocusButton
		Me.sbbButtonBar = New SUControls.SUButtonBar
		Me.LabelMatricula_000 = New SUControls.SULabel
		Me.Label1_008 = New SUControls.SULabel
		Me.Label1_002 = New SUControls.SULabel
		CType(Me.mskSqContrato, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.txtNmFuncionario, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.txtCdMatricula, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.frmDataMovto.SuspendLayout()
		CType(Me.mskcdFaixaTempo, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.frmDados.SuspendLayout()
		Me.frmDiasLicenca.SuspendLayout()
		CType(Me.msknrDiasConcedidos, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.msknrDiasLicenca, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.trgDiasLicenca, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.msknrSaldoDias, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.mskdtInicioPeriodo, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.mskdtInicioPagto, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.msknrDiasFaltaAfast, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.mskdtFimPeriodo, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.mskdtFimExtencao, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.mskdtInicioSuspensao, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.mskDtFechamento, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.msknrPortaria, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.msknrProcesso, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'CmdBotaoConsultaEspecifica
		'
		Me.CmdBotaoConsultaEspecifica.BackColor = System.Drawing.SystemColors.ButtonFace
		Me.CmdBotaoConsultaEspecifica.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.CmdBotaoConsultaEspecifica.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.CmdBotaoConsultaEspecifica.Location = New System.Drawing.Point(304, 58)
		Me.CmdBotaoConsultaEspecifica.Name = "CmdBotaoConsultaEspecifica"
		Me.CmdBotaoConsultaEspecifica.Size = New System.Drawing.Size(17, 19)
		Me.CmdBotaoConsultaEspecifica.Style = CType(1, VBLibrary.VBRUN.ButtonConstants)
		Me.CmdBotaoConsultaEspecifica.TabIndex = 40
		Me.CmdBotaoConsultaEspecifica.TabStop = False
		Me.CmdBotaoConsultaEspecifica.Text = "?"
		Me.CmdBotaoConsultaEspecifica.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
		Me.CmdBotaoConsultaEspecifica.UseVisualStyleBackColor = False
		'
		'mskSqContrato
		'
		Me.mskSqContrato.Alignment = CType(1, SUControls.SUMaskAlignment)
		Me.mskSqContrato.Caption = "Contrato:"
		Me.mskSqContrato.ConsiderNullAsZero = False
		Me.mskSqContrato.DataType = CType(1, SUControls.SUMaskDataType)
		Me.mskSqContrato.Enabled = False
		Me.mskSqContrato.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.mskSqContrato.KeyPreview = True
		Me.mskSqContrato.Location = New System.Drawing.Point(221, 58)
		Me.mskSqContrato.Mask = "##"
		Me.mskSqContrato.Name = "mskSqContrato"
		Me.mskSqContrato.Scrollbars = CType(4, SUControls.SUMaskScrollbars)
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
		Me.txtNmFuncionario.Location = New System.Drawing.Point(63, 37)
		Me.txtNmFuncionario.MaxLength = 50
		Me.txtNmFuncionario.Name = "txtNmFuncionario"
		Me.txtNmFuncionario.Size = New System.Drawing.Size(431, 20)
		Me.txtNmFuncionario.TabIndex = 0
		'
		'txtCdMatricula
		'
		Me.txtCdMatricula.Alignment = CType(1, SUControls.SUMaskAlignment)
		Me.txtCdMatricula.Caption = "Matrícula:"
		Me.txtCdMatricula.ConsiderNullAsZero = False
		Me.txtCdMatricula.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtCdMatricula.HelpButton = True
		Me.txtCdMatricula.KeyPreview = True
		Me.txtCdMatricula.Location = New System.Drawing.Point(55, 58)
		Me.txtCdMatricula.MaxLength = 8
		Me.txtCdMatricula.Name = "txtCdMatricula"
		Me.txtCdMatricula.Size = New System.Drawing.Size(138, 20)
		Me.txtCdMatricula.TabIndex = 1
		'
		'frmDataMovto
		'
		Me.frmDataMovto.BackColor = System.Drawing.SystemColors.Control
		Me.frmDataMovto.Controls.Add(Me.mskcdFaixaTempo)
		Me.frmDataMovto.Controls.Add(Me.lbPeriodoAnteriorGP)
		Me.frmDataMovto.Controls.Add(Me.lbPeriodosAnterioresAoInicioNoGP)
		Me.frmDataMovto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.frmDataMovto.ForeColor = System.Drawing.SystemColors.ControlText
		Me.frmDataMovto.Location = New System.Drawing.Point(3, 87)
		Me.frmDataMovto.Name = "frmDataMovto"
		Me.frmDataMovto.Size = New System.Drawing.Size(791, 68)
		Me.frmDataMovto.TabIndex = 3
		Me.frmDataMovto.TabStop = False
		Me.frmDataMovto.Text = "Movimento da Faixa de Tempo"
		'
		'mskcdFaixaTempo
		'
		Me.mskcdFaixaTempo.Alignment = CType(1, SUControls.SUMaskAlignment)
		Me.mskcdFaixaTempo.Caption = "Faixa de Tempo:"
		Me.mskcdFaixaTempo.ConsiderNullAsZero = False
		Me.mskcdFaixaTempo.DataType = CType(1, SUControls.SUMaskDataType)
		Me.mskcdFaixaTempo.DescriptionLength = 40
		Me.mskcdFaixaTempo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.mskcdFaixaTempo.HelpButton = True
		Me.mskcdFaixaTempo.KeyPreview = True
		Me.mskcdFaixaTempo.Location = New System.Drawing.Point(107, 20)
		Me.mskcdFaixaTempo.Mask = "###0"
		Me.mskcdFaixaTempo.Name = "mskcdFaixaTempo"
		Me.mskcdFaixaTempo.Scrollbars = CType(4, SUControls.SUMaskScrollbars)
		Me.mskcdFaixaTempo.Size = New System.Drawing.Size(590, 20)
		Me.mskcdFaixaTempo.TabIndex = 3
		'
		'lbPeriodoAnteriorGP
		'
		Me.lbPeriodoAnteriorGP.BackColor = System.Drawing.SystemColors.Control
		Me.lbPeriodoAnteriorGP.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lbPeriodoAnteriorGP.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lbPeriodoAnteriorGP.Location = New System.Drawing.Point(193, 44)
		Me.lbPeriodoAnteriorGP.Name = "lbPeriodoAnteriorGP"
		Me.lbPeriodoAnteriorGP.Size = New System.Drawing.Size(34, 15)
		Me.lbPeriodoAnteriorGP.TabIndex = 42
		Me.lbPeriodoAnteriorGP.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'lbPeriodosAnterioresAoInicioNoGP
		'
		Me.lbPeriodosAnterioresAoInicioNoGP.BackColor = System.Drawing.SystemColors.Control
		Me.lbPeriodosAnterioresAoInicioNoGP.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lbPeriodosAnterioresAoInicioNoGP.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lbPeriodosAnterioresAoInicioNoGP.Location = New System.Drawing.Point(15, 45)
		Me.lbPeriodosAnterioresAoInicioNoGP.Name = "lbPeriodosAnterioresAoInicioNoGP"
		Me.lbPeriodosAnterioresAoInicioNoGP.Size = New System.Drawing.Size(186, 16)
		Me.lbPeriodosAnterioresAoInicioNoGP.TabIndex = 41
		Me.lbPeriodosAnterioresAoInicioNoGP.Text = "Períodos anteriores ao início no GP:"
		'
		'frmDados
		'
		Me.frmDados.BackColor = System.Drawing.SystemColors.Control
		Me.frmDados.Controls.Add(Me.frmDiasLicenca)
		Me.frmDados.Controls.Add(Me.mskdtInicioPeriodo)
		Me.frmDados.Controls.Add(Me.mskdtInicioPagto)
		Me.frmDados.Controls.Add(Me.msknrDiasFaltaAfast)
		Me.frmDados.Controls.Add(Me.mskdtFimPeriodo)
		Me.frmDados.Controls.Add(Me.mskdtFimExtencao)
		Me.frmDados.Controls.Add(Me.mskdtInicioSuspensao)
		Me.frmDados.Controls.Add(Me.mskDtFechamento)
		Me.frmDados.Controls.Add(Me.cmdUltimoPeriodoFxTpo)
		Me.frmDados.Controls.Add(Me.cmdPrimeiroPeriodoFxTpo)
		Me.frmDados.Controls.Add(Me.cmdPeriodoAnteriorFxTpo)
		Me.frmDados.Controls.Add(Me.cmdProximoPeriodoFxTpo)
		Me.frmDados.Controls.Add(Me.msknrPortaria)
		Me.frmDados.Controls.Add(Me.OptInSituacaoPeriodo_003)
		Me.frmDados.Controls.Add(Me.OptInSituacaoPeriodo_002)
		Me.frmDados.Controls.Add(Me.OptInSituacaoPeriodo_001)
		Me.frmDados.Controls.Add(Me.OptInSituacaoPeriodo_000)
		Me.frmDados.Controls.Add(Me.msknrProcesso)
		Me.frmDados.Controls.Add(Me.cmdAtoLegal)
		Me.frmDados.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.frmDados.ForeColor = System.Drawing.SystemColors.ControlText
		Me.frmDados.Location = New System.Drawing.Point(3, 163)
		Me.frmDados.Name = "frmDados"
		Me.frmDados.Size = New System.Drawing.Size(1067, 313)
		Me.frmDados.TabIndex = 4
		Me.frmDados.TabStop = False
		Me.frmDados.Text = "Períodos da Faixa de Tempo"
		'
		'frmDiasLicenca
		'
		Me.frmDiasLicenca.BackColor = System.Drawing.SystemColors.Control
		Me.frmDiasLicenca.Controls.Add(Me.msknrDiasConcedidos)
		Me.frmDiasLicenca.Controls.Add(Me.msknrDiasLicenca)
		Me.frmDiasLicenca.Controls.Add(Me.trgDiasLicenca)
		Me.frmDiasLicenca.Controls.Add(Me.msknrSaldoDias)
		Me.frmDiasLicenca.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.frmDiasLicenca.ForeColor = System.Drawing.SystemColors.ControlText
		Me.frmDiasLicenca.Location = New System.Drawing.Point(3, 102)
		Me.frmDiasLicenca.Name = "frmDiasLicenca"
		Me.frmDiasLicenca.Size = New System.Drawing.Size(1060, 200)
		Me.frmDiasLicenca.TabIndex = 17
		Me.frmDiasLicenca.TabStop = False
		Me.frmDiasLicenca.Text = "Programação dos Dias de Licença Prêmio"
		'
		'msknrDiasConcedidos
		'
		Me.msknrDiasConcedidos.Alignment = CType(1, SUControls.SUMaskAlignment)
		Me.msknrDiasConcedidos.Caption = "Dias Concedidos:"
		Me.msknrDiasConcedidos.ConsiderNullAsZero = False
		Me.msknrDiasConcedidos.DataType = CType(1, SUControls.SUMaskDataType)
		Me.msknrDiasConcedidos.Enabled = False
		Me.msknrDiasConcedidos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.msknrDiasConcedidos.KeyPreview = True
		Me.msknrDiasConcedidos.Location = New System.Drawing.Point(440, 170)
		Me.msknrDiasConcedidos.Mask = "###0"
		Me.msknrDiasConcedidos.Name = "msknrDiasConcedidos"
		Me.msknrDiasConcedidos.Scrollbars = CType(4, SUControls.SUMaskScrollbars)
		Me.msknrDiasConcedidos.Size = New System.Drawing.Size(125, 20)
		Me.msknrDiasConcedidos.TabIndex = 18
		'
		'msknrDiasLicenca
		'
		Me.msknrDiasLicenca.Alignment = CType(1, SUControls.SUMaskAlignment)
		Me.msknrDiasLicenca.Caption = "Dias de Licença:"
		Me.msknrDiasLicenca.ConsiderNullAsZero = False
		Me.msknrDiasLicenca.DataType = CType(1, SUControls.SUMaskDataType)
		Me.msknrDiasLicenca.Enabled = False
		Me.msknrDiasLicenca.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.msknrDiasLicenca.KeyPreview = True
		Me.msknrDiasLicenca.Location = New System.Drawing.Point(292, 170)
		Me.msknrDiasLicenca.Mask = "###0"
		Me.msknrDiasLicenca.Name = "msknrDiasLicenca"
		Me.msknrDiasLicenca.Scrollbars = CType(4, SUControls.SUMaskScrollbars)
		Me.msknrDiasLicenca.Size = New System.Drawing.Size(121, 20)
		Me.msknrDiasLicenca.TabIndex = 17
		'
		'trgDiasLicenca
		'
		Me.trgDiasLicenca.AutoRedraw = True
		Me.trgDiasLicenca.Editable = True
		Me.trgDiasLicenca.FillStyle = CType(0, VBLibrary.VBRUN.FillStyleConstants)
		Me.trgDiasLicenca.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.trgDiasLicenca.KeyPreview = True
		GridColumn1.Alignment = CType(0, SUControls.SUGridAlignment)
		GridColumn1.DataType = CType(2, SUControls.SUGridColumnDataType)
		GridColumn1.Header = "Data de Início"
		GridColumn1.HeaderAlign = CType(0, SUControls.SUGridAlignment)
		GridColumn1.LeaveIfEmpty = True
		GridColumn1.LeaveIfZero = True
		GridColumn1.Length = 8
		GridColumn1.Mask = "DD/MM/YYYY"
		GridColumn1.Scrollbar = CType(0, SUControls.SUGridScrollBar)
		GridColumn1.Visible = False
		GridColumn1.VListStyle = 0
		GridColumn1.Width = 14
		GridColumn1.ZeroIsValid = False
		GridColumn2.Alignment = CType(0, SUControls.SUGridAlignment)
		GridColumn2.DataType = CType(2, SUControls.SUGridColumnDataType)
		GridColumn2.Editable = True
		GridColumn2.Header = "Data de Início "
		GridColumn2.HeaderAlign = CType(0, SUControls.SUGridAlignment)
		GridColumn2.LeaveIfEmpty = True
		GridColumn2.LeaveIfZero = True
		GridColumn2.Length = 8
		GridColumn2.Mask = "DD/MM/YYYY"
		GridColumn2.Scrollbar = CType(0, SUControls.SUGridScrollBar)
		GridColumn2.VListStyle = 0
		GridColumn2.Width = 12
		GridColumn2.ZeroIsValid = False
		GridColumn3.Alignment = CType(1, SUControls.SUGridAlignment)
		GridColumn3.DataType = CType(1, SUControls.SUGridColumnDataType)
		GridColumn3.Editable = True
		GridColumn3.Header = "Núm. de Dias"
		GridColumn3.HeaderAlign = CType(1, SUControls.SUGridAlignment)
		GridColumn3.Length = 0
		GridColumn3.Mask = "##0"
		GridColumn3.Scrollbar = CType(0, SUControls.SUGridScrollBar)
		GridColumn3.VListStyle = 0
		GridColumn3.Width = 12
		GridColumn3.ZeroIsValid = False
		GridColumn4.Alignment = CType(0, SUControls.SUGridAlignment)
		GridColumn4.DataType = CType(2, SUControls.SUGridColumnDataType)
		GridColumn4.Header = "Data de Fim "
		GridColumn4.HeaderAlign = CType(0, SUControls.SUGridAlignment)
		GridColumn4.Length = 8
		GridColumn4.Mask = "DD/MM/YYYY"
		GridColumn4.Scrollbar = CType(0, SUControls.SUGridScrollBar)
		GridColumn4.VListStyle = 0
		GridColumn4.Width = 10
		GridColumn4.ZeroIsValid = False
		GridColumn5.Alignment = CType(0, SUControls.SUGridAlignment)
		GridColumn5.Editable = True
		GridColumn5.Header = "Forma de Concessão"
		GridColumn5.HeaderAlign = CType(0, SUControls.SUGridAlignment)
		GridColumn5.Length = 1
		GridColumn5.Scrollbar = CType(0, SUControls.SUGridScrollBar)
		GridVListItem1.Data = "A"
		GridVListItem1.Text = " "
		GridVListItem2.Data = "B"
		GridVListItem2.Text = "Abono Pecuniário na Folha Mensal"
		GridVListItem3.Data = "C"
		GridVListItem3.Text = "Abono Pecuniário na Folha Compl."
		GridVListItem4.Data = "F"
		GridVListItem4.Text = "Gozo"
		GridVListItem5.Data = "P"
		GridVListItem5.Text = "Pagar Pecúnia em Parcelas Anuais"
		GridVListItem6.Data = "T"
		GridVListItem6.Text = "Reverter Para T.S."
		GridColumn5.VList.Add(GridVListItem1)
		GridColumn5.VList.Add(GridVListItem2)
		GridColumn5.VList.Add(GridVListItem3)
		GridColumn5.VList.Add(GridVListItem4)
		GridColumn5.VList.Add(GridVListItem5)
		GridColumn5.VList.Add(GridVListItem6)
		GridColumn5.VListDefault = 1
		GridColumn5.VListStyle = 17
		GridColumn5.VListTranslate = True
		GridColumn5.VListType = CType(1, SUControls.SUGridVListType)
		GridColumn5.Width = 30
		GridColumn5.ZeroIsValid = False
		GridColumn6.Alignment = CType(0, SUControls.SUGridAlignment)
		GridColumn6.Editable = True
		GridColumn6.Header = "Pag. da Média"
		GridColumn6.HeaderAlign = CType(0, SUControls.SUGridAlignment)
		GridColumn6.Length = 10
		GridColumn6.Mask = "&&&&&"
		GridColumn6.Scrollbar = CType(0, SUControls.SUGridScrollBar)
		GridVListItem7.Data = "A"
		GridVListItem7.Text = ""
		GridVListItem8.Data = "N"
		GridVListItem8.Text = "Não Paga"
		GridVListItem9.Data = "P"
		GridVListItem9.Text = "Parcelado"
		GridVListItem10.Data = "I"
		GridVListItem10.Text = "Integral"
		GridColumn6.VList.Add(GridVListItem7)
		GridColumn6.VList.Add(GridVListItem8)
		GridColumn6.VList.Add(GridVListItem9)
		GridColumn6.VList.Add(GridVListItem10)
		GridColumn6.VListDefault = 1
		GridColumn6.VListStyle = 17
		GridColumn6.VListTranslate = True
		GridColumn6.VListType = CType(1, SUControls.SUGridVListType)
		GridColumn6.Width = 12
		GridColumn6.ZeroIsValid = False
		GridColumn7.Alignment = CType(0, SUControls.SUGridAlignment)
		GridColumn7.Editable = True
		GridColumn7.Header = "Considera Mov. de Contrato"
		GridColumn7.HeaderAlign = CType(0, SUControls.SUGridAlignment)
		GridColumn7.Mask = "&&&&&"
		GridColumn7.Scrollbar = CType(0, SUControls.SUGridScrollBar)
		GridVListItem11.Data = "0"
		GridVListItem11.Text = "Não"
		GridVListItem12.Data = "-1"
		GridVListItem12.Text = "Sim"
		GridColumn7.VList.Add(GridVListItem11)
		GridColumn7.VList.Add(GridVListItem12)
		GridColumn7.VListDefault = 1
		GridColumn7.VListStyle = 17
		GridColumn7.VListTranslate = True
		GridColumn7.VListType = CType(1, SUControls.SUGridVListType)
		GridColumn7.Width = 26
		GridColumn7.ZeroIsValid = False
		GridColumn8.Editable = True
		GridColumn8.Header = "Ato Legal"
		GridColumn8.Length = 0
		GridColumn8.Scrollbar = CType(0, SUControls.SUGridScrollBar)
		GridVListItem13.Data = " "
		GridVListItem13.Picture = CType(resources.GetObject("SuGridVListItem13.Picture"), System.Drawing.Image)
		GridVListItem13.Text = ""
		GridColumn8.VList.Add(GridVListItem13)
		GridColumn8.VListDefault = 1
		GridColumn8.VListStyle = 16
		GridColumn8.VListTranslate = True
		GridColumn8.Width = 9
		GridColumn8.ZeroIsValid = False
		GridColumn9.DataType = CType(2, SUControls.SUGridColumnDataType)
		GridColumn9.Editable = True
		GridColumn9.Header = "Data de Interrupção"
		GridColumn9.Length = 10
		GridColumn9.Mask = "DD/MM/YYYY"
		GridColumn9.Scrollbar = CType(0, SUControls.SUGridScrollBar)
		GridColumn9.VListStyle = 0
		GridColumn9.Width = 19
		GridColumn9.ZeroIsValid = False
		GridColumn10.DataType = CType(1, SUControls.SUGridColumnDataType)
		GridColumn10.Header = "Núm. de Dias"
		GridColumn10.Length = 0
		GridColumn10.Mask = "##0"
		GridColumn10.Scrollbar = CType(0, SUControls.SUGridScrollBar)
		GridColumn10.VListStyle = 0
		GridColumn10.Width = 12
		GridColumn10.ZeroIsValid = False
		GridColumn11.Editable = True
		GridColumn11.Header = "Ato Legal da Interrupção"
		GridColumn11.Length = 0
		GridColumn11.Scrollbar = CType(0, SUControls.SUGridScrollBar)
		GridVListItem14.Data = " "
		GridVListItem14.Picture = CType(resources.GetObject("SuGridVListItem14.Picture"), System.Drawing.Image)
		GridVListItem14.Text = ""
		GridColumn11.VList.Add(GridVListItem14)
		GridColumn11.VListDefault = 1
		GridColumn11.VListStyle = 16
		GridColumn11.VListTranslate = True
		GridColumn11.Width = 24
		GridColumn11.ZeroIsValid = False
		GridLayout1.Columns.Add(GridColumn1)
		GridLayout1.Columns.Add(GridColumn2)
		GridLayout1.Columns.Add(GridColumn3)
		GridLayout1.Columns.Add(GridColumn4)
		GridLayout1.Columns.Add(GridColumn5)
		GridLayout1.Columns.Add(GridColumn6)
		GridLayout1.Columns.Add(GridColumn7)
		GridLayout1.Columns.Add(GridColumn8)
		GridLayout1.Columns.Add(GridColumn9)
		GridLayout1.Columns.Add(GridColumn10)
		GridLayout1.Columns.Add(GridColumn11)
		Me.trgDiasLicenca.Layouts.Add(GridLayout1)
		Me.trgDiasLicenca.Location = New System.Drawing.Point(12, 27)
		Me.trgDiasLicenca.Name = "trgDiasLicenca"
		Me.trgDiasLicenca.RemoveEmptyRowOnExit = True
		Me.trgDiasLicenca.Size = New System.Drawing.Size(1040, 124)
		Me.trgDiasLicenca.TabIndex = 18
		Me.trgDiasLicenca.Tag = "1"
		'
		'msknrSaldoDias
		'
		Me.msknrSaldoDias.Alignment = CType(1, SUControls.SUMaskAlignment)
		Me.msknrSaldoDias.Caption = "Saldo de Dias:"
		Me.msknrSaldoDias.ConsiderNullAsZero = False
		Me.msknrSaldoDias.DataType = CType(1, SUControls.SUMaskDataType)
		Me.msknrSaldoDias.Enabled = False
		Me.msknrSaldoDias.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.msknrSaldoDias.KeyPreview = True
		Me.msknrSaldoDias.Location = New System.Drawing.Point(596, 170)
		Me.msknrSaldoDias.Mask = "###0"
		Me.msknrSaldoDias.Name = "msknrSaldoDias"
		Me.msknrSaldoDias.Scrollbars = CType(4, SUControls.SUMaskScrollbars)
		Me.msknrSaldoDias.Size = New System.Drawing.Size(113, 20)
		Me.msknrSaldoDias.TabIndex = 44
		'
		'mskdtInicioPeriodo
		'
		Me.mskdtInicioPeriodo.Caption = "Início do Período:"
		Me.mskdtInicioPeriodo.ConsiderNullAsZero = False
		Me.mskdtInicioPeriodo.DataType = CType(2, SUControls.SUMaskDataType)
		Me.mskdtInicioPeriodo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.mskdtInicioPeriodo.HelpButton = True
		Me.mskdtInicioPeriodo.KeyPreview = True
		Me.mskdtInicioPeriodo.Location = New System.Drawing.Point(24, 32)
		Me.mskdtInicioPeriodo.Mask = "DD/MM/YYYY"
		Me.mskdtInicioPeriodo.Name = "mskdtInicioPeriodo"
		Me.mskdtInicioPeriodo.Scrollbars = CType(4, SUControls.SUMaskScrollbars)
		Me.mskdtInicioPeriodo.Size = New System.Drawing.Size(196, 20)
		Me.mskdtInicioPeriodo.TabIndex = 8
		Me.mskdtInicioPeriodo.Version = CType(1, SUControls.SUMaskButton)
		'
		'mskdtInicioPagto
		'
		Me.mskdtInicioPagto.Caption = "Data de Liberação:"
		Me.mskdtInicioPagto.ConsiderNullAsZero = False
		Me.mskdtInicioPagto.DataType = CType(2, SUControls.SUMaskDataType)
		Me.mskdtInicioPagto.Enabled = False
		Me.mskdtInicioPagto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.mskdtInicioPagto.KeyPreview = True
		Me.mskdtInicioPagto.Location = New System.Drawing.Point(232, 76)
		Me.mskdtInicioPagto.Mask = "DD/MM/YYYY"
		Me.mskdtInicioPagto.Name = "mskdtInicioPagto"
		Me.mskdtInicioPagto.Scrollbars = CType(4, SUControls.SUMaskScrollbars)
		Me.mskdtInicioPagto.Size = New System.Drawing.Size(181, 20)
		Me.mskdtInicioPagto.TabIndex = 15
		'
		'msknrDiasFaltaAfast
		'
		Me.msknrDiasFaltaAfast.Alignment = CType(1, SUControls.SUMaskAlignment)
		Me.msknrDiasFaltaAfast.Caption = "Número de Faltas/Afastamento Superior ao Permitido no Período:"
		Me.msknrDiasFaltaAfast.ConsiderNullAsZero = False
		Me.msknrDiasFaltaAfast.DataType = CType(1, SUControls.SUMaskDataType)
		Me.msknrDiasFaltaAfast.Enabled = False
		Me.msknrDiasFaltaAfast.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.msknrDiasFaltaAfast.KeyPreview = True
		Me.msknrDiasFaltaAfast.Location = New System.Drawing.Point(372, 29)
		Me.msknrDiasFaltaAfast.Mask = "###0"
		Me.msknrDiasFaltaAfast.Name = "msknrDiasFaltaAfast"
		Me.msknrDiasFaltaAfast.Scrollbars = CType(4, SUControls.SUMaskScrollbars)
		Me.msknrDiasFaltaAfast.Size = New System.Drawing.Size(353, 20)
		Me.msknrDiasFaltaAfast.TabIndex = 9
		'
		'mskdtFimPeriodo
		'
		Me.mskdtFimPeriodo.Caption = "Fim do Período:"
		Me.mskdtFimPeriodo.ConsiderNullAsZero = False
		Me.mskdtFimPeriodo.DataType = CType(2, SUControls.SUMaskDataType)
		Me.mskdtFimPeriodo.Enabled = False
		Me.mskdtFimPeriodo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.mskdtFimPeriodo.KeyPreview = True
		Me.mskdtFimPeriodo.Location = New System.Drawing.Point(36, 54)
		Me.mskdtFimPeriodo.Mask = "DD/MM/YYYY"
		Me.mskdtFimPeriodo.Name = "mskdtFimPeriodo"
		Me.mskdtFimPeriodo.Scrollbars = CType(4, SUControls.SUMaskScrollbars)
		Me.mskdtFimPeriodo.Size = New System.Drawing.Size(165, 20)
		Me.mskdtFimPeriodo.TabIndex = 10
		'
		'mskdtFimExtencao
		'
		Me.mskdtFimExtencao.Caption = "Extensão:"
		Me.mskdtFimExtencao.ConsiderNullAsZero = False
		Me.mskdtFimExtencao.DataType = CType(2, SUControls.SUMaskDataType)
		Me.mskdtFimExtencao.Enabled = False
		Me.mskdtFimExtencao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.mskdtFimExtencao.KeyPreview = True
		Me.mskdtFimExtencao.Location = New System.Drawing.Point(276, 54)
		Me.mskdtFimExtencao.Mask = "DD/MM/YYYY"
		Me.mskdtFimExtencao.Name = "mskdtFimExtencao"
		Me.mskdtFimExtencao.Scrollbars = CType(4, SUControls.SUMaskScrollbars)
		Me.mskdtFimExtencao.Size = New System.Drawing.Size(137, 20)
		Me.mskdtFimExtencao.TabIndex = 11
		'
		'mskdtInicioSuspensao
		'
		Me.mskdtInicioSuspensao.Caption = "Suspensão:"
		Me.mskdtInicioSuspensao.ConsiderNullAsZero = False
		Me.mskdtInicioSuspensao.DataType = CType(2, SUControls.SUMaskDataType)
		Me.mskdtInicioSuspensao.Enabled = False
		Me.mskdtInicioSuspensao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.mskdtInicioSuspensao.KeyPreview = True
		Me.mskdtInicioSuspensao.Location = New System.Drawing.Point(427, 54)
		Me.mskdtInicioSuspensao.Mask = "DD/MM/YYYY"
		Me.mskdtInicioSuspensao.Name = "mskdtInicioSuspensao"
		Me.mskdtInicioSuspensao.Scrollbars = CType(4, SUControls.SUMaskScrollbars)
		Me.mskdtInicioSuspensao.Size = New System.Drawing.Size(145, 20)
		Me.mskdtInicioSuspensao.TabIndex = 12
		'
		'mskDtFechamento
		'
		Me.mskDtFechamento.Caption = "Fechamento:"
		Me.mskDtFechamento.ConsiderNullAsZero = False
		Me.mskDtFechamento.DataType = CType(2, SUControls.SUMaskDataType)
		Me.mskDtFechamento.Enabled = False
		Me.mskDtFechamento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.mskDtFechamento.KeyPreview = True
		Me.mskDtFechamento.Location = New System.Drawing.Point(48, 76)
		Me.mskDtFechamento.Mask = "DD/MM/YYYY"
		Me.mskDtFechamento.Name = "mskDtFechamento"
		Me.mskDtFechamento.Scrollbars = CType(4, SUControls.SUMaskScrollbars)
		Me.mskDtFechamento.Size = New System.Drawing.Size(153, 20)
		Me.mskDtFechamento.TabIndex = 14
		'
		'cmdUltimoPeriodoFxTpo
		'
		Me.cmdUltimoPeriodoFxTpo.BackColor = System.Drawing.SystemColors.ButtonFace
		Me.cmdUltimoPeriodoFxTpo.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.cmdUltimoPeriodoFxTpo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdUltimoPeriodoFxTpo.Image = CType(resources.GetObject("cmdUltimoPeriodoFxTpo.Image"), System.Drawing.Image)
		Me.cmdUltimoPeriodoFxTpo.Location = New System.Drawing.Point(272, 32)
		Me.cmdUltimoPeriodoFxTpo.Name = "cmdUltimoPeriodoFxTpo"
		Me.cmdUltimoPeriodoFxTpo.Picture = CType(resources.GetObject("cmdUltimoPeriodoFxTpo.Picture"), System.Drawing.Image)
		Me.cmdUltimoPeriodoFxTpo.Size = New System.Drawing.Size(16, 19)
		Me.cmdUltimoPeriodoFxTpo.Style = CType(1, VBLibrary.VBRUN.ButtonConstants)
		Me.cmdUltimoPeriodoFxTpo.TabIndex = 32
		Me.cmdUltimoPeriodoFxTpo.TabStop = False
		Me.cmdUltimoPeriodoFxTpo.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
		Me.cmdUltimoPeriodoFxTpo.UseVisualStyleBackColor = False
		'
		'cmdPrimeiroPeriodoFxTpo
		'
		Me.cmdPrimeiroPeriodoFxTpo.BackColor = System.Drawing.SystemColors.ButtonFace
		Me.cmdPrimeiroPeriodoFxTpo.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.cmdPrimeiroPeriodoFxTpo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdPrimeiroPeriodoFxTpo.Image = CType(resources.GetObject("cmdPrimeiroPeriodoFxTpo.Image"), System.Drawing.Image)
		Me.cmdPrimeiroPeriodoFxTpo.Location = New System.Drawing.Point(221, 32)
		Me.cmdPrimeiroPeriodoFxTpo.Name = "cmdPrimeiroPeriodoFxTpo"
		Me.cmdPrimeiroPeriodoFxTpo.Picture = CType(resources.GetObject("cmdPrimeiroPeriodoFxTpo.Picture"), System.Drawing.Image)
		Me.cmdPrimeiroPeriodoFxTpo.Size = New System.Drawing.Size(17, 19)
		Me.cmdPrimeiroPeriodoFxTpo.Style = CType(1, VBLibrary.VBRUN.ButtonConstants)
		Me.cmdPrimeiroPeriodoFxTpo.TabIndex = 38
		Me.cmdPrimeiroPeriodoFxTpo.TabStop = False
		Me.cmdPrimeiroPeriodoFxTpo.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
		Me.cmdPrimeiroPeriodoFxTpo.UseVisualStyleBackColor = False
		'
		'cmdPeriodoAnteriorFxTpo
		'
		Me.cmdPeriodoAnteriorFxTpo.BackColor = System.Drawing.SystemColors.ButtonFace
		Me.cmdPeriodoAnteriorFxTpo.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.cmdPeriodoAnteriorFxTpo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdPeriodoAnteriorFxTpo.Image = CType(resources.GetObject("cmdPeriodoAnteriorFxTpo.Image"), System.Drawing.Image)
		Me.cmdPeriodoAnteriorFxTpo.Location = New System.Drawing.Point(238, 32)
		Me.cmdPeriodoAnteriorFxTpo.Name = "cmdPeriodoAnteriorFxTpo"
		Me.cmdPeriodoAnteriorFxTpo.Picture = CType(resources.GetObject("cmdPeriodoAnteriorFxTpo.Picture"), System.Drawing.Image)
		Me.cmdPeriodoAnteriorFxTpo.Size = New System.Drawing.Size(17, 19)
		Me.cmdPeriodoAnteriorFxTpo.Style = CType(1, VBLibrary.VBRUN.ButtonConstants)
		Me.cmdPeriodoAnteriorFxTpo.TabIndex = 37
		Me.cmdPeriodoAnteriorFxTpo.TabStop = False
		Me.cmdPeriodoAnteriorFxTpo.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
		Me.cmdPeriodoAnteriorFxTpo.UseVisualStyleBackColor = False
		'
		'cmdProximoPeriodoFxTpo
		'
		Me.cmdProximoPeriodoFxTpo.BackColor = System.Drawing.SystemColors.ButtonFace
		Me.cmdProximoPeriodoFxTpo.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.cmdProximoPeriodoFxTpo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdProximoPeriodoFxTpo.Image = CType(resources.GetObject("cmdProximoPeriodoFxTpo.Image"), System.Drawing.Image)
		Me.cmdProximoPeriodoFxTpo.Location = New System.Drawing.Point(255, 32)
		Me.cmdProximoPeriodoFxTpo.Name = "cmdProximoPeriodoFxTpo"
		Me.cmdProximoPeriodoFxTpo.Picture = CType(resources.GetObject("cmdProximoPeriodoFxTpo.Picture"), System.Drawing.Image)
		Me.cmdProximoPeriodoFxTpo.Size = New System.Drawing.Size(17, 19)
		Me.cmdProximoPeriodoFxTpo.Style = CType(1, VBLibrary.VBRUN.ButtonConstants)
		Me.cmdProximoPeriodoFxTpo.TabIndex = 36
		Me.cmdProximoPeriodoFxTpo.TabStop = False
		Me.cmdProximoPeriodoFxTpo.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
		Me.cmdProximoPeriodoFxTpo.UseVisualStyleBackColor = False
		'
		'msknrPortaria
		'
		Me.msknrPortaria.Alignment = CType(1, SUControls.SUMaskAlignment)
		Me.msknrPortaria.Caption = "Portaria:"
		Me.msknrPortaria.ConsiderNullAsZero = False
		Me.msknrPortaria.DataType = CType(1, SUControls.SUMaskDataType)
		Me.msknrPortaria.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.msknrPortaria.KeyPreview = True
		Me.msknrPortaria.Location = New System.Drawing.Point(443, 76)
		Me.msknrPortaria.Mask = "#########0"
		Me.msknrPortaria.Name = "msknrPortaria"
		Me.msknrPortaria.Scrollbars = CType(4, SUControls.SUMaskScrollbars)
		Me.msknrPortaria.Size = New System.Drawing.Size(129, 20)
		Me.msknrPortaria.TabIndex = 16
		'
		'OptInSituacaoPeriodo_003
		'
		Me.OptInSituacaoPeriodo_003.AutoSize = True
		Me.OptInSituacaoPeriodo_003.BackColor = System.Drawing.SystemColors.Control
		Me.OptInSituacaoPeriodo_003.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.OptInSituacaoPeriodo_003.ForeColor = System.Drawing.SystemColors.ControlText
		Me.OptInSituacaoPeriodo_003.Location = New System.Drawing.Point(429, 14)
		Me.OptInSituacaoPeriodo_003.Name = "OptInSituacaoPeriodo_003"
		Me.OptInSituacaoPeriodo_003.Size = New System.Drawing.Size(113, 17)
		Me.OptInSituacaoPeriodo_003.TabIndex = 7
		Me.OptInSituacaoPeriodo_003.TabStop = True
		Me.OptInSituacaoPeriodo_003.Text = "Per&dido/Suspenso"
		Me.OptInSituacaoPeriodo_003.UseVisualStyleBackColor = False
		'
		'OptInSituacaoPeriodo_002
		'
		Me.OptInSituacaoPeriodo_002.AutoSize = True
		Me.OptInSituacaoPeriodo_002.BackColor = System.Drawing.SystemColors.Control
		Me.OptInSituacaoPeriodo_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.OptInSituacaoPeriodo_002.ForeColor = System.Drawing.SystemColors.ControlText
		Me.OptInSituacaoPeriodo_002.Location = New System.Drawing.Point(8, 14)
		Me.OptInSituacaoPeriodo_002.Name = "OptInSituacaoPeriodo_002"
		Me.OptInSituacaoPeriodo_002.Size = New System.Drawing.Size(147, 17)
		Me.OptInSituacaoPeriodo_002.TabIndex = 4
		Me.OptInSituacaoPeriodo_002.TabStop = True
		Me.OptInSituacaoPeriodo_002.Text = "Liberado para &Pagamento"
		Me.OptInSituacaoPeriodo_002.UseVisualStyleBackColor = False
		'
		'OptInSituacaoPeriodo_001
		'
		Me.OptInSituacaoPeriodo_001.AutoSize = True
		Me.OptInSituacaoPeriodo_001.BackColor = System.Drawing.SystemColors.Control
		Me.OptInSituacaoPeriodo_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.OptInSituacaoPeriodo_001.ForeColor = System.Drawing.SystemColors.ControlText
		Me.OptInSituacaoPeriodo_001.Location = New System.Drawing.Point(171, 14)
		Me.OptInSituacaoPeriodo_001.Name = "OptInSituacaoPeriodo_001"
		Me.OptInSituacaoPeriodo_001.Size = New System.Drawing.Size(130, 17)
		Me.OptInSituacaoPeriodo_001.TabIndex = 5
		Me.OptInSituacaoPeriodo_001.TabStop = True
		Me.OptInSituacaoPeriodo_001.Text = "Fechado &Sem Portaria"
		Me.OptInSituacaoPeriodo_001.UseVisualStyleBackColor = False
		'
		'OptInSituacaoPeriodo_000
		'
		Me.OptInSituacaoPeriodo_000.AutoSize = True
		Me.OptInSituacaoPeriodo_000.BackColor = System.Drawing.SystemColors.Control
		Me.OptInSituacaoPeriodo_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.OptInSituacaoPeriodo_000.ForeColor = System.Drawing.SystemColors.ControlText
		Me.OptInSituacaoPeriodo_000.Location = New System.Drawing.Point(327, 14)
		Me.OptInSituacaoPeriodo_000.Name = "OptInSituacaoPeriodo_000"
		Me.OptInSituacaoPeriodo_000.Size = New System.Drawing.Size(56, 17)
		Me.OptInSituacaoPeriodo_000.TabIndex = 6
		Me.OptInSituacaoPeriodo_000.TabStop = True
		Me.OptInSituacaoPeriodo_000.Text = "A&berto"
		Me.OptInSituacaoPeriodo_000.UseVisualStyleBackColor = False
		'
		'msknrProcesso
		'
		Me.msknrProcesso.Caption = "Processo:"
		Me.msknrProcesso.ConsiderNullAsZero = False
		Me.msknrProcesso.Enabled = False
		Me.msknrProcesso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.msknrProcesso.KeyPreview = True
		Me.msknrProcesso.Location = New System.Drawing.Point(585, 76)
		Me.msknrProcesso.MaxLength = 20
		Me.msknrProcesso.Name = "msknrProcesso"
		Me.msknrProcesso.Scrollbars = CType(4, SUControls.SUMaskScrollbars)
		Me.msknrProcesso.Size = New System.Drawing.Size(137, 20)
		Me.msknrProcesso.TabIndex = 17
		'
		'cmdAtoLegal
		'
		Me.cmdAtoLegal.AutoSize = True
		Me.cmdAtoLegal.BackColor = System.Drawing.SystemColors.ButtonFace
		Me.cmdAtoLegal.Enabled = False
		Me.cmdAtoLegal.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.cmdAtoLegal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdAtoLegal.Image = CType(resources.GetObject("cmdAtoLegal.Image"), System.Drawing.Image)
		Me.cmdAtoLegal.Location = New System.Drawing.Point(599, 50)
		Me.cmdAtoLegal.Name = "cmdAtoLegal"
		Me.cmdAtoLegal.Picture = CType(resources.GetObject("cmdAtoLegal.Picture"), System.Drawing.Image)
		Me.cmdAtoLegal.Size = New System.Drawing.Size(174, 25)
		Me.cmdAtoLegal.Style = CType(1, VBLibrary.VBRUN.ButtonConstants)
		Me.cmdAtoLegal.TabIndex = 13
		Me.cmdAtoLegal.Text = "&Ato Legal da Faixa de Tempo"
		Me.cmdAtoLegal.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
		Me.cmdAtoLegal.UseVisualStyleBackColor = False
		'
		'sbbButtonBar
		'
		Me.sbbButtonBar.Align = CType(1, VBLibrary.VBRUN.AlignConstants)
		Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
		SUButtonBarButton1.AccessKey = "G"
		SUButtonBarButton1.Default = True
		SUButtonBarButton1.Enabled = False
		SUButtonBarButton1.Text = "Grava"
		SUButtonBarButton2.AccessKey = "E"
		SUButtonBarButton2.CausesValidation = False
		SUButtonBarButton2.Default = True
		SUButtonBarButton2.Enabled = False
		SUButtonBarButton2.Text = "Exclui"
		SUButtonBarButton3.AccessKey = "I"
		SUButtonBarButton3.Default = True
		SUButtonBarButton3.Text = "Imprime"
		SUButtonBarButton4.AccessKey = "L"
		SUButtonBarButton4.CausesValidation = False
		SUButtonBarButton4.Default = True
		SUButtonBarButton4.Text = "Limpa"
		Me.sbbButtonBar.Buttons.Add(SUButtonBarButton1)
		Me.sbbButtonBar.Buttons.Add(SUButtonBarButton2)
		Me.sbbButtonBar.Buttons.Add(SUButtonBarButton3)
		Me.sbbButtonBar.Buttons.Add(SUButtonBarButton4)
		Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
		Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.sbbButtonBar.KeyPreview = True
		Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
		Me.sbbButtonBar.Name = "sbbButtonBar"
		Me.sbbButtonBar.Size = New System.Drawing.Size(1095, 39)
		Me.sbbButtonBar.TabIndex = 19
		'
		'LabelMatricula_000
		'
		Me.LabelMatricula_000.AutoSize = True
		Me.LabelMatricula_000.BackColor = System.Drawing.SystemColors.Control
		Me.LabelMatricula_000.BackStyle = CType(0, VBLibrary.VB6BackStyleConstants)
		Me.LabelMatricula_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.LabelMatricula_000.ForeColor = System.Drawing.SystemColors.ControlText
		Me.LabelMatricula_000.Location = New System.Drawing.Point(254, 60)
		Me.LabelMatricula_000.Name = "LabelMatricula_000"
		Me.LabelMatricula_000.Size = New System.Drawing.Size(0, 13)
		Me.LabelMatricula_000.TabIndex = 34
		Me.LabelMatricula_000.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'Label1_008
		'
		Me.Label1_008.AutoSize = True
		Me.Label1_008.BackColor = System.Drawing.SystemColors.Control
		Me.Label1_008.BackStyle = CType(0, VBLibrary.VB6BackStyleConstants)
		Me.Label1_008.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label1_008.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label1_008.Location = New System.Drawing.Point(0, 11)
		Me.Label1_008.Name = "Label1_008"
		Me.Label1_008.Size = New System.Drawing.Size(45, 13)
		Me.Label1_008.TabIndex = 28
		Me.Label1_008.Text = "Reinicio"
		Me.Label1_008.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'Label1_002
		'
		Me.Label1_002.AutoSize = True
		Me.Label1_002.BackColor = System.Drawing.SystemColors.Control
		Me.Label1_002.BackStyle = CType(0, VBLibrary.VB6BackStyleConstants)
		Me.Label1_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label1_002.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label1_002.Location = New System.Drawing.Point(0, 11)
		Me.Label1_002.Name = "Label1_002"
		Me.Label1_002.Size = New System.Drawing.Size(29, 13)
		Me.Label1_002.TabIndex = 27
		Me.Label1_002.Text = "Cód."
		Me.Label1_002.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'frmMovimentoFaixaTempo
		'
		Me.BorderStyle = CType(1, VBLibrary.VBRUN.FormBorderStyleConstants)
		Me.CancelButton = Me.sbbButtonBar
		Me.ClientSize = New System.Drawing.Size(1095, 489)
		Me.Controls.Add(Me.sbbButtonBar)
		Me.Controls.Add(Me.CmdBotaoConsultaEspecifica)
		Me.Controls.Add(Me.mskSqContrato)
		Me.Controls.Add(Me.txtNmFuncionario)
		Me.Controls.Add(Me.txtCdMatricula)
		Me.Controls.Add(Me.frmDataMovto)
		Me.Controls.Add(Me.frmDados)
		Me.Controls.Add(Me.LabelMatricula_000)
		Me.Controls.Add(Me.Label1_008)
		Me.Controls.Add(Me.Label1_002)
		Me.HelpContextID = 157000
		Me.KeyPreview = True
		Me.Location = New System.Drawing.Point(143, 405)
		Me.MaxButton = False
		Me.MDIChild = True
		Me.Name = "frmMovimentoFaixaTempo"
		Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
		Me.Tag = "menuTempoServico3M"
		Me.Text = "Períodos de Tempo de Serviço e Licença Prêmio"
		CType(Me.mskSqContrato, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.txtNmFuncionario, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.txtCdMatricula, System.ComponentModel.ISupportInitialize).EndInit()
		Me.frmDataMovto.ResumeLayout(False)
		CType(Me.mskcdFaixaTempo, System.ComponentModel.ISupportInitialize).EndInit()
		Me.frmDados.ResumeLayout(False)
		Me.frmDados.PerformLayout()
		Me.frmDiasLicenca.ResumeLayout(False)
		CType(Me.msknrDiasConcedidos, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.msknrDiasLicenca, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.trgDiasLicenca, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.msknrSaldoDias, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.mskdtInicioPeriodo, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.mskdtInicioPagto, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.msknrDiasFaltaAfast, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.mskdtFimPeriodo, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.mskdtFimExtencao, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.mskdtInicioSuspensao, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.mskDtFechamento, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.msknrPortaria, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.msknrProcesso, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub

    Public WithEvents CmdBotaoConsultaEspecifica As SUControls.SUFocusButton
    Public WithEvents mskSqContrato As SUControls.SUMask
    Public WithEvents txtNmFuncionario As SUControls.SUMask
    Public WithEvents txtCdMatricula As SUControls.SUMask
    Public WithEvents frmDataMovto As SUControls.SUFrame
    Public WithEvents mskcdFaixaTempo As SUControls.SUMask
    Public WithEvents lbPeriodoAnteriorGP As SUControls.SULabel
    Public WithEvents lbPeriodosAnterioresAoInicioNoGP As SUControls.SULabel
    Public WithEvents frmDados As SUControls.SUFrame
    Public WithEvents frmDiasLicenca As SUControls.SUFrame
    Public WithEvents msknrDiasConcedidos As SUControls.SUMask
    Public WithEvents msknrDiasLicenca As SUControls.SUMask
    Public WithEvents trgDiasLicenca As SUControls.SUGrid
    Public WithEvents msknrSaldoDias As SUControls.SUMask
    Public WithEvents mskdtInicioPeriodo As SUControls.SUMask
    Public WithEvents mskdtInicioPagto As SUControls.SUMask
    Public WithEvents msknrDiasFaltaAfast As SUControls.SUMask
    Public WithEvents mskdtFimPeriodo As SUControls.SUMask
    Public WithEvents mskdtFimExtencao As SUControls.SUMask
    Public WithEvents mskdtInicioSuspensao As SUControls.SUMask
    Public WithEvents mskDtFechamento As SUControls.SUMask
    Public WithEvents cmdUltimoPeriodoFxTpo As SUControls.SUFocusButton
    Public WithEvents cmdPrimeiroPeriodoFxTpo As SUControls.SUFocusButton
    Public WithEvents cmdPeriodoAnteriorFxTpo As SUControls.SUFocusButton
    Public WithEvents cmdProximoPeriodoFxTpo As SUControls.SUFocusButton
    Public WithEvents msknrPortaria As SUControls.SUMask
    Public WithEvents OptInSituacaoPeriodo_003 As SUControls.SUOptionButton
    Public WithEvents OptInSituacaoPeriodo_002 As SUControls.SUOptionButton
    Public WithEvents OptInSituacaoPeriodo_001 As SUControls.SUOptionButton
    Public WithEvents OptInSituacaoPeriodo_000 As SUControls.SUOptionButton
    Public WithEvents msknrProcesso As SUControls.SUMask
    Public WithEvents cmdAtoLegal As SUControls.SUFocusButton
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents LabelMatricula_000 As SUControls.SULabel
    Public WithEvents Label1_008 As SUControls.SULabel
    Public WithEvents Label1_002 As SUControls.SULabel
End Class
