<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAvaliacaoDigita
	Inherits frmBase
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overrides Sub InitializeComponents()
		ObjectIsInitializing = True
		InitializeComponent()
		ObjectIsInitializing = False
	End Sub

	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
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
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
    components = New System.ComponentModel.Container()
    Dim GridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
    Dim GridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
    Dim GridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
    Dim GridColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
    Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
    Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
    Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
    Me.chkRevisao = New SUControls.SUCheckBox()
    Me.txtnrPontos = New SUControls.SUTextBox()
    Me.tabTeste = New SUControls.SUTab()
    Me.tabTeste_TabPage0 = New System.Windows.Forms.TabPage()
    Me.chkTreinamento = New SUControls.SUCheckBox()
    Me.mskSituacaoAvaliacao = New SUControls.SUMask()
    Me.mskSequenciaAvaliacao = New SUControls.SUMask()
    Me.mskDataEmissao = New SUControls.SUMask()
    Me.mskDataRealizacao = New SUControls.SUMask()
    Me.mskDataDevolucao = New SUControls.SUMask()
    Me.mskDataDigitacao = New SUControls.SUMask()
    Me.mskcdAvaliacao = New SUControls.SUMask()
    Me.msknrDivisorPontos = New SUControls.SUMask()
    Me.tabTeste_TabPage1 = New System.Windows.Forms.TabPage()
    Me.tgrQuestoes = New SUControls.SUGrid()
    Me.tabTeste_TabPage2 = New System.Windows.Forms.TabPage()
    Me.mskObsAvaliador = New SUControls.SUMask()
    Me.tabTeste_TabPage3 = New System.Windows.Forms.TabPage()
    Me.mskObsAvaliado = New SUControls.SUMask()
    Me.mskDataAvaliacao = New SUControls.SUMask()
    Me.txtnrNotaFinal = New SUControls.SUTextBox()
    Me.mskSqContrato = New SUControls.SUMask()
    Me.txtNmFuncionario = New SUControls.SUMask()
    Me.txtCdMatricula = New SUControls.SUMask()
    Me.sbbButtonBar = New SUControls.SUButtonBar()
    Me.lblSituacaoContrato = New SUControls.SULabel()
    Me.Label2 = New SUControls.SULabel()
    Me.lblNota = New SUControls.SULabel()
    CType(Me.tabTeste, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.tabTeste.SuspendLayout()
    Me.tabTeste_TabPage0.SuspendLayout()
    CType(Me.mskSituacaoAvaliacao, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.mskSequenciaAvaliacao, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.mskDataEmissao, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.mskDataRealizacao, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.mskDataDevolucao, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.mskDataDigitacao, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.mskcdAvaliacao, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.msknrDivisorPontos, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.tabTeste_TabPage1.SuspendLayout()
    CType(Me.tgrQuestoes, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.tabTeste_TabPage2.SuspendLayout()
    CType(Me.mskObsAvaliador, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.tabTeste_TabPage3.SuspendLayout()
    CType(Me.mskObsAvaliado, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.mskDataAvaliacao, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.mskSqContrato, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.txtNmFuncionario, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.txtCdMatricula, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.SuspendLayout()
    '
    'chkRevisao
    '
    Me.chkRevisao.BackColor = System.Drawing.SystemColors.Control
    Me.chkRevisao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.chkRevisao.ForeColor = System.Drawing.SystemColors.ControlText
    Me.chkRevisao.Location = New System.Drawing.Point(477, 63)
    Me.chkRevisao.Name = "chkRevisao"
    Me.chkRevisao.Size = New System.Drawing.Size(71, 18)
    Me.chkRevisao.TabIndex = 18
    Me.chkRevisao.Text = "Rea&valiar"
    Me.chkRevisao.UseVisualStyleBackColor = False
    '
    'txtnrPontos
    '
    Me.txtnrPontos.Enabled = False
    Me.txtnrPontos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.txtnrPontos.Location = New System.Drawing.Point(598, 59)
    Me.txtnrPontos.Name = "txtnrPontos"
    Me.txtnrPontos.Size = New System.Drawing.Size(79, 20)
    Me.txtnrPontos.TabIndex = 16
    Me.txtnrPontos.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
    '
    'tabTeste
    '
    Me.tabTeste.Controls.Add(Me.tabTeste_TabPage0)
    Me.tabTeste.Controls.Add(Me.tabTeste_TabPage1)
    Me.tabTeste.Controls.Add(Me.tabTeste_TabPage2)
    Me.tabTeste.Controls.Add(Me.tabTeste_TabPage3)
    Me.tabTeste.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.tabTeste.ItemSize = New System.Drawing.Size(62, 20)
    Me.tabTeste.Location = New System.Drawing.Point(12, 84)
    Me.tabTeste.Multiline = True
    Me.tabTeste.Name = "tabTeste"
    Me.tabTeste.SelectedIndex = 0
    Me.tabTeste.ShowToolTips = True
    Me.tabTeste.Size = New System.Drawing.Size(773, 338)
    Me.tabTeste.SizeMode = System.Windows.Forms.TabSizeMode.FillToRight
    Me.tabTeste.Tab = 1
    Me.tabTeste.TabCaptionAlignment = System.Drawing.StringAlignment.Center
    Me.tabTeste.TabIndex = 15
    Me.tabTeste.TabMaxWidth = 0.0!
    '
    'tabTeste_TabPage0
    '
    Me.tabTeste_TabPage0.BackColor = System.Drawing.SystemColors.Control
    Me.tabTeste_TabPage0.Controls.Add(Me.chkTreinamento)
    Me.tabTeste_TabPage0.Controls.Add(Me.mskSituacaoAvaliacao)
    Me.tabTeste_TabPage0.Controls.Add(Me.mskSequenciaAvaliacao)
    Me.tabTeste_TabPage0.Controls.Add(Me.mskDataEmissao)
    Me.tabTeste_TabPage0.Controls.Add(Me.mskDataRealizacao)
    Me.tabTeste_TabPage0.Controls.Add(Me.mskDataDevolucao)
    Me.tabTeste_TabPage0.Controls.Add(Me.mskDataDigitacao)
    Me.tabTeste_TabPage0.Controls.Add(Me.mskcdAvaliacao)
    Me.tabTeste_TabPage0.Controls.Add(Me.msknrDivisorPontos)
    Me.tabTeste_TabPage0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.tabTeste_TabPage0.Location = New System.Drawing.Point(4, 24)
    Me.tabTeste_TabPage0.Name = "tabTeste_TabPage0"
    Me.tabTeste_TabPage0.Size = New System.Drawing.Size(765, 310)
    Me.tabTeste_TabPage0.TabIndex = 0
    Me.tabTeste_TabPage0.Text = "Avaliação"
    '
    'chkTreinamento
    '
    Me.chkTreinamento.BackColor = System.Drawing.SystemColors.Control
    Me.chkTreinamento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.chkTreinamento.ForeColor = System.Drawing.SystemColors.ControlText
    Me.chkTreinamento.Location = New System.Drawing.Point(131, 276)
    Me.chkTreinamento.Name = "chkTreinamento"
    Me.chkTreinamento.Size = New System.Drawing.Size(147, 18)
    Me.chkTreinamento.TabIndex = 31
    Me.chkTreinamento.Text = "&Necessita de treinamento"
    Me.chkTreinamento.UseVisualStyleBackColor = False
    '
    'mskSituacaoAvaliacao
    '
    Me.mskSituacaoAvaliacao.Alignment = SUControls.SUMaskAlignment.Right
    Me.mskSituacaoAvaliacao.Caption = "Situação:"
    Me.mskSituacaoAvaliacao.DataType = SUControls.SUMaskDataType.Integer
    Me.mskSituacaoAvaliacao.DescriptionLength = 50
    Me.mskSituacaoAvaliacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.mskSituacaoAvaliacao.HelpButton = True
    Me.mskSituacaoAvaliacao.KeyPreview = True
    Me.mskSituacaoAvaliacao.Location = New System.Drawing.Point(75, 112)
    Me.mskSituacaoAvaliacao.Mask = "##0"
    Me.mskSituacaoAvaliacao.Name = "mskSituacaoAvaliacao"
    Me.mskSituacaoAvaliacao.Size = New System.Drawing.Size(663, 21)
    Me.mskSituacaoAvaliacao.TabIndex = 20
    '
    'mskSequenciaAvaliacao
    '
    Me.mskSequenciaAvaliacao.Alignment = SUControls.SUMaskAlignment.Right
    Me.mskSequenciaAvaliacao.Caption = "Sequência:"
    Me.mskSequenciaAvaliacao.ConsiderNullAsZero = False
    Me.mskSequenciaAvaliacao.DataType = SUControls.SUMaskDataType.Integer
    Me.mskSequenciaAvaliacao.Enabled = False
    Me.mskSequenciaAvaliacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.mskSequenciaAvaliacao.KeyPreview = True
    Me.mskSequenciaAvaliacao.Location = New System.Drawing.Point(67, 26)
    Me.mskSequenciaAvaliacao.Mask = "###"
    Me.mskSequenciaAvaliacao.Name = "mskSequenciaAvaliacao"
    Me.mskSequenciaAvaliacao.Size = New System.Drawing.Size(96, 20)
    Me.mskSequenciaAvaliacao.TabIndex = 30
    '
    'mskDataEmissao
    '
    Me.mskDataEmissao.AutomaticDateEntry = True
    Me.mskDataEmissao.Caption = "Data de Emissão:"
    Me.mskDataEmissao.ConsiderNullAsZero = False
    Me.mskDataEmissao.DataType = SUControls.SUMaskDataType.Date
    Me.mskDataEmissao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.mskDataEmissao.KeyPreview = True
    Me.mskDataEmissao.Location = New System.Drawing.Point(39, 141)
    Me.mskDataEmissao.Mask = "DD/MM/YYYY"
    Me.mskDataEmissao.Name = "mskDataEmissao"
    Me.mskDataEmissao.Size = New System.Drawing.Size(191, 20)
    Me.mskDataEmissao.TabIndex = 21
    '
    'mskDataRealizacao
    '
    Me.mskDataRealizacao.AutomaticDateEntry = True
    Me.mskDataRealizacao.Caption = "Data da Realização:"
    Me.mskDataRealizacao.ConsiderNullAsZero = False
    Me.mskDataRealizacao.DataType = SUControls.SUMaskDataType.Date
    Me.mskDataRealizacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.mskDataRealizacao.KeyPreview = True
    Me.mskDataRealizacao.Location = New System.Drawing.Point(23, 174)
    Me.mskDataRealizacao.Mask = "DD/MM/YYYY"
    Me.mskDataRealizacao.Name = "mskDataRealizacao"
    Me.mskDataRealizacao.Size = New System.Drawing.Size(207, 20)
    Me.mskDataRealizacao.TabIndex = 22
    '
    'mskDataDevolucao
    '
    Me.mskDataDevolucao.AutomaticDateEntry = True
    Me.mskDataDevolucao.Caption = "Data de Devolução:"
    Me.mskDataDevolucao.ConsiderNullAsZero = False
    Me.mskDataDevolucao.DataType = SUControls.SUMaskDataType.Date
    Me.mskDataDevolucao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.mskDataDevolucao.KeyPreview = True
    Me.mskDataDevolucao.Location = New System.Drawing.Point(27, 207)
    Me.mskDataDevolucao.Mask = "DD/MM/YYYY"
    Me.mskDataDevolucao.Name = "mskDataDevolucao"
    Me.mskDataDevolucao.Size = New System.Drawing.Size(203, 20)
    Me.mskDataDevolucao.TabIndex = 23
    '
    'mskDataDigitacao
    '
    Me.mskDataDigitacao.AutomaticDateEntry = True
    Me.mskDataDigitacao.Caption = "Data da Digitação:"
    Me.mskDataDigitacao.ConsiderNullAsZero = False
    Me.mskDataDigitacao.DataType = SUControls.SUMaskDataType.Date
    Me.mskDataDigitacao.Enabled = False
    Me.mskDataDigitacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.mskDataDigitacao.KeyPreview = True
    Me.mskDataDigitacao.Location = New System.Drawing.Point(31, 242)
    Me.mskDataDigitacao.Mask = "DD/MM/YYYY"
    Me.mskDataDigitacao.Name = "mskDataDigitacao"
    Me.mskDataDigitacao.Size = New System.Drawing.Size(199, 20)
    Me.mskDataDigitacao.TabIndex = 24
    '
    'mskcdAvaliacao
    '
    Me.mskcdAvaliacao.Alignment = SUControls.SUMaskAlignment.Right
    Me.mskcdAvaliacao.Caption = "Avaliação:"
    Me.mskcdAvaliacao.DataType = SUControls.SUMaskDataType.Integer
    Me.mskcdAvaliacao.DescriptionLength = 50
    Me.mskcdAvaliacao.Enabled = False
    Me.mskcdAvaliacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.mskcdAvaliacao.KeyPreview = True
    Me.mskcdAvaliacao.Location = New System.Drawing.Point(71, 55)
    Me.mskcdAvaliacao.Mask = "####"
    Me.mskcdAvaliacao.Name = "mskcdAvaliacao"
    Me.mskcdAvaliacao.Size = New System.Drawing.Size(653, 20)
    Me.mskcdAvaliacao.TabIndex = 28
    '
    'msknrDivisorPontos
    '
    Me.msknrDivisorPontos.Alignment = SUControls.SUMaskAlignment.Right
    Me.msknrDivisorPontos.Caption = "Divisor:"
    Me.msknrDivisorPontos.DataType = SUControls.SUMaskDataType.Integer
    Me.msknrDivisorPontos.Enabled = False
    Me.msknrDivisorPontos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.msknrDivisorPontos.KeyPreview = True
    Me.msknrDivisorPontos.Location = New System.Drawing.Point(87, 83)
    Me.msknrDivisorPontos.Mask = "###0,00"
    Me.msknrDivisorPontos.Name = "msknrDivisorPontos"
    Me.msknrDivisorPontos.Size = New System.Drawing.Size(100, 20)
    Me.msknrDivisorPontos.TabIndex = 29
    '
    'tabTeste_TabPage1
    '
    Me.tabTeste_TabPage1.BackColor = System.Drawing.SystemColors.Control
    Me.tabTeste_TabPage1.Controls.Add(Me.tgrQuestoes)
    Me.tabTeste_TabPage1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.tabTeste_TabPage1.Location = New System.Drawing.Point(4, 24)
    Me.tabTeste_TabPage1.Name = "tabTeste_TabPage1"
    Me.tabTeste_TabPage1.Size = New System.Drawing.Size(765, 310)
    Me.tabTeste_TabPage1.TabIndex = 1
    Me.tabTeste_TabPage1.Text = "Gabarito"
    '
    'tgrQuestoes
    '
    Me.tgrQuestoes.AutoRedraw = True
    Me.tgrQuestoes.Editable = True
    Me.tgrQuestoes.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
    Me.tgrQuestoes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.tgrQuestoes.KeyPreview = True
    GridColumn1.Alignment = SUControls.SUGridAlignment.Center
    GridColumn1.Header = "Questão"
    GridColumn1.HeaderAlign = SUControls.SUGridAlignment.Center
    GridColumn1.Scrollbar = SUControls.SUGridScrollBar.None
    GridColumn1.ToolTipType = SUControls.SUGridToolTipType.None
    GridColumn1.VListStyle = 0
    GridColumn1.Width = 7
    GridColumn1.ZeroIsValid = False
    GridColumn2.Alignment = SUControls.SUGridAlignment.Left
    GridColumn2.Header = "Enunciado"
    GridColumn2.HeaderAlign = SUControls.SUGridAlignment.Left
    GridColumn2.Scrollbar = SUControls.SUGridScrollBar.None
    GridColumn2.ToolTipType = SUControls.SUGridToolTipType.None
    GridColumn2.VListStyle = 0
    GridColumn2.Width = 100
    GridColumn2.ZeroIsValid = False
    GridColumn3.Alignment = SUControls.SUGridAlignment.Left
    GridColumn3.Editable = True
    GridColumn3.Header = "Alternativa"
    GridColumn3.HeaderAlign = SUControls.SUGridAlignment.Left
    GridColumn3.HelpButton = True
    GridColumn3.LeaveIfEmpty = True
    GridColumn3.LeaveIfZero = True
    GridColumn3.Length = 3
    GridColumn3.Mask = "&&&"
    GridColumn3.Scrollbar = SUControls.SUGridScrollBar.None
    GridColumn3.VListStyle = 0
    GridColumn3.Width = 8
    GridColumn3.ZeroIsValid = False
    GridLayout1.Columns.Add(GridColumn1)
    GridLayout1.Columns.Add(GridColumn2)
    GridLayout1.Columns.Add(GridColumn3)
    Me.tgrQuestoes.Layouts.Add(GridLayout1)
    Me.tgrQuestoes.LineInsertType = SUControls.SUGridLineInsertType.None
    Me.tgrQuestoes.Location = New System.Drawing.Point(12, 8)
    Me.tgrQuestoes.Name = "tgrQuestoes"
    Me.tgrQuestoes.RemoveEmptyRowOnExit = True
    Me.tgrQuestoes.Size = New System.Drawing.Size(741, 304)
    Me.tgrQuestoes.TabIndex = 25
    Me.tgrQuestoes.UserLayout = False
    '
    'tabTeste_TabPage2
    '
    Me.tabTeste_TabPage2.BackColor = System.Drawing.SystemColors.Control
    Me.tabTeste_TabPage2.Controls.Add(Me.mskObsAvaliador)
    Me.tabTeste_TabPage2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.tabTeste_TabPage2.Location = New System.Drawing.Point(4, 24)
    Me.tabTeste_TabPage2.Name = "tabTeste_TabPage2"
    Me.tabTeste_TabPage2.Size = New System.Drawing.Size(765, 310)
    Me.tabTeste_TabPage2.TabIndex = 2
    Me.tabTeste_TabPage2.Text = "Obs. do Avaliador"
    '
    'mskObsAvaliador
    '
    Me.mskObsAvaliador.ConsiderNullAsZero = False
    Me.mskObsAvaliador.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.mskObsAvaliador.KeyPreview = True
    Me.mskObsAvaliador.Location = New System.Drawing.Point(12, 17)
    Me.mskObsAvaliador.MaxLength = 32766
    Me.mskObsAvaliador.MultiLine = True
    Me.mskObsAvaliador.Name = "mskObsAvaliador"
    Me.mskObsAvaliador.Size = New System.Drawing.Size(744, 294)
    Me.mskObsAvaliador.TabIndex = 26
    '
    'tabTeste_TabPage3
    '
    Me.tabTeste_TabPage3.BackColor = System.Drawing.SystemColors.Control
    Me.tabTeste_TabPage3.Controls.Add(Me.mskObsAvaliado)
    Me.tabTeste_TabPage3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.tabTeste_TabPage3.Location = New System.Drawing.Point(4, 24)
    Me.tabTeste_TabPage3.Name = "tabTeste_TabPage3"
    Me.tabTeste_TabPage3.Size = New System.Drawing.Size(765, 310)
    Me.tabTeste_TabPage3.TabIndex = 3
    Me.tabTeste_TabPage3.Text = "Obs. do Avaliado"
    '
    'mskObsAvaliado
    '
    Me.mskObsAvaliado.ConsiderNullAsZero = False
    Me.mskObsAvaliado.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.mskObsAvaliado.KeyPreview = True
    Me.mskObsAvaliado.Location = New System.Drawing.Point(12, 17)
    Me.mskObsAvaliado.MaxLength = 32766
    Me.mskObsAvaliado.MultiLine = True
    Me.mskObsAvaliado.Name = "mskObsAvaliado"
    Me.mskObsAvaliado.Size = New System.Drawing.Size(744, 294)
    Me.mskObsAvaliado.TabIndex = 27
    '
    'mskDataAvaliacao
    '
    Me.mskDataAvaliacao.Caption = "Data da Avaliação:"
    Me.mskDataAvaliacao.ConsiderNullAsZero = False
    Me.mskDataAvaliacao.DataType = SUControls.SUMaskDataType.Date
    Me.mskDataAvaliacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.mskDataAvaliacao.HelpButton = True
    Me.mskDataAvaliacao.KeyPreview = True
    Me.mskDataAvaliacao.Location = New System.Drawing.Point(267, 60)
    Me.mskDataAvaliacao.Mask = "DD/MM/YYYY"
    Me.mskDataAvaliacao.Name = "mskDataAvaliacao"
    Me.mskDataAvaliacao.Size = New System.Drawing.Size(199, 20)
    Me.mskDataAvaliacao.TabIndex = 3
    Me.mskDataAvaliacao.Version = SUControls.SUMaskButton.vbfDateCombo
    '
    'txtnrNotaFinal
    '
    Me.txtnrNotaFinal.Enabled = False
    Me.txtnrNotaFinal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.txtnrNotaFinal.Location = New System.Drawing.Point(721, 59)
    Me.txtnrNotaFinal.Name = "txtnrNotaFinal"
    Me.txtnrNotaFinal.Size = New System.Drawing.Size(57, 20)
    Me.txtnrNotaFinal.TabIndex = 13
    Me.txtnrNotaFinal.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
    '
    'mskSqContrato
    '
    Me.mskSqContrato.Alignment = SUControls.SUMaskAlignment.Right
    Me.mskSqContrato.Caption = "Contrato:"
    Me.mskSqContrato.ConsiderNullAsZero = False
    Me.mskSqContrato.DataType = SUControls.SUMaskDataType.Integer
    Me.mskSqContrato.Enabled = False
    Me.mskSqContrato.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.mskSqContrato.KeyPreview = True
    Me.mskSqContrato.Location = New System.Drawing.Point(172, 60)
    Me.mskSqContrato.Mask = "##0"
    Me.mskSqContrato.Name = "mskSqContrato"
    Me.mskSqContrato.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
    Me.mskSqContrato.Size = New System.Drawing.Size(80, 20)
    Me.mskSqContrato.TabIndex = 2
    '
    'txtNmFuncionario
    '
    Me.txtNmFuncionario.Caption = "Pessoa:"
    Me.txtNmFuncionario.ConsiderNullAsZero = False
    Me.txtNmFuncionario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.txtNmFuncionario.HelpButton = True
    Me.txtNmFuncionario.KeyPreview = True
    Me.txtNmFuncionario.Location = New System.Drawing.Point(26, 37)
    Me.txtNmFuncionario.MaxLength = 50
    Me.txtNmFuncionario.Name = "txtNmFuncionario"
    Me.txtNmFuncionario.Size = New System.Drawing.Size(440, 20)
    Me.txtNmFuncionario.TabIndex = 0
    '
    'txtCdMatricula
    '
    Me.txtCdMatricula.Alignment = SUControls.SUMaskAlignment.Right
    Me.txtCdMatricula.Caption = "Matrícula:"
    Me.txtCdMatricula.ConsiderNullAsZero = False
    Me.txtCdMatricula.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.txtCdMatricula.HelpButton = True
    Me.txtCdMatricula.KeyPreview = True
    Me.txtCdMatricula.Location = New System.Drawing.Point(18, 60)
    Me.txtCdMatricula.MaxLength = 8
    Me.txtCdMatricula.Name = "txtCdMatricula"
    Me.txtCdMatricula.Size = New System.Drawing.Size(138, 20)
    Me.txtCdMatricula.TabIndex = 1
    '
    'sbbButtonBar
    '
    Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
    Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
    SUButtonBarButton1.AccessKey = "G"
    SUButtonBarButton1.Default = True
    SUButtonBarButton1.Enabled = False
    SUButtonBarButton1.Text = "Grava"
    SUButtonBarButton2.AccessKey = "E"
    SUButtonBarButton2.Default = True
    SUButtonBarButton2.Enabled = False
    SUButtonBarButton2.Text = "Exclui"
    SUButtonBarButton3.AccessKey = "L"
    SUButtonBarButton3.CausesValidation = False
    SUButtonBarButton3.Default = True
    SUButtonBarButton3.Text = "Limpa"
    Me.sbbButtonBar.Buttons.Add(SUButtonBarButton1)
    Me.sbbButtonBar.Buttons.Add(SUButtonBarButton2)
    Me.sbbButtonBar.Buttons.Add(SUButtonBarButton3)
    Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
    Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
    Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.sbbButtonBar.KeyPreview = True
    Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
    Me.sbbButtonBar.Name = "sbbButtonBar"
    Me.sbbButtonBar.Size = New System.Drawing.Size(788, 33)
    Me.sbbButtonBar.TabIndex = 10
    '
    'lblSituacaoContrato
    '
    Me.lblSituacaoContrato.Appearance = VBLibrary.VB6AppearanceConstants.vbAppearFlat
    Me.lblSituacaoContrato.BackColor = System.Drawing.SystemColors.Window
    Me.lblSituacaoContrato.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.lblSituacaoContrato.ForeColor = System.Drawing.SystemColors.WindowText
    Me.lblSituacaoContrato.Location = New System.Drawing.Point(584, 37)
    Me.lblSituacaoContrato.Name = "lblSituacaoContrato"
    Me.lblSituacaoContrato.Size = New System.Drawing.Size(201, 18)
    Me.lblSituacaoContrato.TabIndex = 19
    '
    'Label2
    '
    Me.Label2.BackColor = System.Drawing.SystemColors.Control
    Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
    Me.Label2.Location = New System.Drawing.Point(556, 63)
    Me.Label2.Name = "Label2"
    Me.Label2.Size = New System.Drawing.Size(43, 18)
    Me.Label2.TabIndex = 17
    Me.Label2.Text = "Pontos:"
    '
    'lblNota
    '
    Me.lblNota.BackColor = System.Drawing.SystemColors.Control
    Me.lblNota.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.lblNota.ForeColor = System.Drawing.SystemColors.ControlText
    Me.lblNota.Location = New System.Drawing.Point(678, 60)
    Me.lblNota.Name = "lblNota"
    Me.lblNota.Size = New System.Drawing.Size(49, 18)
    Me.lblNota.TabIndex = 14
    Me.lblNota.Text = "N.G.D.:"
    '
    'frmAvaliacaoDigita
    '
    Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
    Me.CancelButton = Me.sbbButtonBar
    Me.ClientSize = New System.Drawing.Size(788, 427)
    Me.Controls.Add(Me.sbbButtonBar)
    Me.Controls.Add(Me.chkRevisao)
    Me.Controls.Add(Me.txtnrPontos)
    Me.Controls.Add(Me.tabTeste)
    Me.Controls.Add(Me.mskDataAvaliacao)
    Me.Controls.Add(Me.txtnrNotaFinal)
    Me.Controls.Add(Me.mskSqContrato)
    Me.Controls.Add(Me.txtNmFuncionario)
    Me.Controls.Add(Me.txtCdMatricula)
    Me.Controls.Add(Me.lblSituacaoContrato)
    Me.Controls.Add(Me.Label2)
    Me.Controls.Add(Me.lblNota)
    Me.HelpContextID = 430000
    Me.KeyPreview = True
    Me.Location = New System.Drawing.Point(153, 301)
    Me.MaxButton = False
    Me.MDIChild = True
    Me.Name = "frmAvaliacaoDigita"
    Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
    Me.Tag = "menuTesteDigitar"
    Me.Text = "Digitação"
    CType(Me.tabTeste, System.ComponentModel.ISupportInitialize).EndInit()
    Me.tabTeste.ResumeLayout(False)
    Me.tabTeste_TabPage0.ResumeLayout(False)
    CType(Me.mskSituacaoAvaliacao, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.mskSequenciaAvaliacao, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.mskDataEmissao, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.mskDataRealizacao, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.mskDataDevolucao, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.mskDataDigitacao, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.mskcdAvaliacao, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.msknrDivisorPontos, System.ComponentModel.ISupportInitialize).EndInit()
    Me.tabTeste_TabPage1.ResumeLayout(False)
    CType(Me.tgrQuestoes, System.ComponentModel.ISupportInitialize).EndInit()
    Me.tabTeste_TabPage2.ResumeLayout(False)
    CType(Me.mskObsAvaliador, System.ComponentModel.ISupportInitialize).EndInit()
    Me.tabTeste_TabPage3.ResumeLayout(False)
    CType(Me.mskObsAvaliado, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.mskDataAvaliacao, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.mskSqContrato, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.txtNmFuncionario, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.txtCdMatricula, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
    Me.ResumeLayout(False)
    Me.PerformLayout()

  End Sub
  Public WithEvents chkRevisao As SUControls.SUCheckBox
  Public WithEvents txtnrPontos As SUControls.SUTextBox
  Public WithEvents tabTeste As SUControls.SUTab
  Public WithEvents tabTeste_TabPage0 As System.Windows.Forms.TabPage
  Public WithEvents chkTreinamento As SUControls.SUCheckBox
  Public WithEvents mskSituacaoAvaliacao As SUControls.SUMask
  Public WithEvents mskSequenciaAvaliacao As SUControls.SUMask
  Public WithEvents mskDataEmissao As SUControls.SUMask
  Public WithEvents mskDataRealizacao As SUControls.SUMask
  Public WithEvents mskDataDevolucao As SUControls.SUMask
  Public WithEvents mskDataDigitacao As SUControls.SUMask
  Public WithEvents mskcdAvaliacao As SUControls.SUMask
  Public WithEvents msknrDivisorPontos As SUControls.SUMask
  Public WithEvents tabTeste_TabPage1 As System.Windows.Forms.TabPage
  Public WithEvents tgrQuestoes As SUControls.SUGrid
  Public WithEvents tabTeste_TabPage2 As System.Windows.Forms.TabPage
  Public WithEvents mskObsAvaliador As SUControls.SUMask
  Public WithEvents tabTeste_TabPage3 As System.Windows.Forms.TabPage
  Public WithEvents mskObsAvaliado As SUControls.SUMask
  Public WithEvents mskDataAvaliacao As SUControls.SUMask
  Public WithEvents txtnrNotaFinal As SUControls.SUTextBox
  Public WithEvents mskSqContrato As SUControls.SUMask
  Public WithEvents txtNmFuncionario As SUControls.SUMask
  Public WithEvents txtCdMatricula As SUControls.SUMask
  Public WithEvents sbbButtonBar As SUControls.SUButtonBar
  Public WithEvents lblSituacaoContrato As SUControls.SULabel
  Public WithEvents Label2 As SUControls.SULabel
  Public WithEvents lblNota As SUControls.SULabel
#End Region

End Class
