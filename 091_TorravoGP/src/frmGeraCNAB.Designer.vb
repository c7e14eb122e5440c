Partial Class frmGeraCNAB
    Inherits frmBase

#Region " Windows Form Designer generated code "

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmGeraCNAB))
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SuButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Me.cmdCancela = New SUControls.SUCommandButton
        Me.picTabs = New SUControls.SUTab
        Me.picTabs_TabPage0 = New System.Windows.Forms.TabPage
        Me.PicGeral = New SUControls.SUPictureBox
        Me.ocxTabAssist1 = New SUControls.SUTabAssist
        Me.chkGeraApenasBancoSantander = New SUControls.SUCheckBox
        Me.chkGeraFuncionarioSemCC = New SUControls.SUCheckBox
        Me.chkVerificaCPF = New SUControls.SUCheckBox
        Me.txtDigitoAgenciaContaREAL = New SUControls.SUMask
        Me.mskdtMovimento = New SUControls.SUMask
        Me.mskcdBanco = New SUControls.SUMask
        Me.mskcdAgencia = New SUControls.SUMask
        Me.cboTpCalculo = New SUControls.SUComboBox
        Me.cboSqCalculo = New SUControls.SUComboBox
        Me.cboInBanco = New SUControls.SUComboBox
        Me.txtNmArquivo = New SUControls.SUMask
        Me.txtNrConvenioEmpresa = New SUControls.SUMask
        Me.txtNrContaDebito = New SUControls.SUMask
        Me.txtDigitoConta = New SUControls.SUMask
        Me.txtNrAgenciadebito = New SUControls.SUMask
        Me.txtNrSqArquivo = New SUControls.SUMask
        Me.txtCdCompensacao = New SUControls.SUMask
        Me.txtNrConvenioLote = New SUControls.SUMask
        Me.txtDigitoAgencia = New SUControls.SUMask
        Me.mskdtCredito = New SUControls.SUMask
        Me.txtTpCompromisso = New SUControls.SUMask
        Me.txtCdTpCompromisso = New SUControls.SUMask
        Me.txtParTransmissao = New SUControls.SUMask
        Me.txtTpOperacaoConta = New SUControls.SUMask
        Me.txtAmbienteCliente = New SUControls.SUMask
        Me.txtIndFuncional = New SUControls.SUMask
        Me.txtMotivoPagamento = New SUControls.SUMask
        Me.lblIndicador = New SUControls.SULabel
        Me.label1_000 = New SUControls.SULabel
        Me.lblBanco_000 = New SUControls.SULabel
        Me.Label4_000 = New SUControls.SULabel
        Me.Label13 = New SUControls.SULabel
        Me.picTabs_TabPage1 = New System.Windows.Forms.TabPage
        Me.picForma = New SUControls.SUPictureBox
        Me.fraBB = New SUControls.SUFrame
        Me.chkComplJuntoDsVerba = New SUControls.SUCheckBox
        Me.lstPrioridade = New SUControls.SUListBox
        Me.lstMensagem = New SUControls.SUListBox
        Me.chkHolerite = New SUControls.SUCheckBox
        Me.chkSegBparaCC = New SUControls.SUCheckBox
        Me.txtCdOperacao_004 = New SUControls.SUMask
        Me.chkForma_004 = New SUControls.SUCheckBox
        Me.chkForma_000 = New SUControls.SUCheckBox
        Me.chkForma_003 = New SUControls.SUCheckBox
        Me.chkForma_002 = New SUControls.SUCheckBox
        Me.txtCdOperacao_000 = New SUControls.SUMask
        Me.txtCdOperacao_003 = New SUControls.SUMask
        Me.txtCdOperacao_002 = New SUControls.SUMask
        Me.txtNrContaSegB = New SUControls.SUMask
        Me.mskcdTipoContaCorrente_000 = New SUControls.SUMask
        Me.txtCdOperacao_001 = New SUControls.SUMask
        Me.chkForma_001 = New SUControls.SUCheckBox
        Me.mskcdTipoContaCorrente_001 = New SUControls.SUMask
        Me.mskcdTipoContaCorrente_002 = New SUControls.SUMask
        Me.mskcdTipoContaCorrente_003 = New SUControls.SUMask
        Me.mskcdTipoContaCorrente_004 = New SUControls.SUMask
        Me.msknrDiasDisponibilizacao = New SUControls.SUMask
        Me.mskcdMensagemGeral = New SUControls.SUMask
        Me.mskcdMensagemAniversario = New SUControls.SUMask
        Me.btnSelecaoTipoConta_000 = New SUControls.SUFocusButton
        Me.btnSelecaoTipoConta_001 = New SUControls.SUFocusButton
        Me.btnSelecaoTipoConta_002 = New SUControls.SUFocusButton
        Me.btnSelecaoTipoConta_003 = New SUControls.SUFocusButton
        Me.btnSelecaoTipoConta_004 = New SUControls.SUFocusButton
        Me.mskVerbaSaldoMargemConsig = New SUControls.SUMask
        Me.lblSeqPrioridade = New SUControls.SULabel
        Me.lblMensagem = New SUControls.SULabel
        Me.fraCreditoBloqueado = New SUControls.SUFrame
        Me.chkIgnoraBloqueado = New SUControls.SUCheckBox
        Me.cmdConsultaEspecBloq = New SUControls.SUFocusButton
        Me.chkAtualizaBloq = New SUControls.SUCheckBox
        Me.cboEmissaoBloq = New SUControls.SUComboBox
        Me.lblSelecao = New SUControls.SULabel
        Me.fraOutrosBancos = New SUControls.SUFrame
        Me.cboInForma = New SUControls.SUComboBox
        Me.lblBanco_002 = New SUControls.SULabel
        Me.fraBEMGE = New SUControls.SUFrame
        Me.chkMatricula = New SUControls.SUCheckBox
        Me.chkContrato = New SUControls.SUCheckBox
        Me.fraParcela = New SUControls.SUFrame
        Me.chkParcela = New SUControls.SUCheckBox
        Me.mskDataPagamentoAte = New SUControls.SUMask
        Me.cmdDataLiquidoAte = New SUControls.SUFocusButton
        Me.cmdDataLiquidoDe = New SUControls.SUFocusButton
        Me.mskDataPagamentoDe = New SUControls.SUMask
        Me.cboEmissao = New SUControls.SUComboBox
        Me.chkAtualiza = New SUControls.SUCheckBox
        Me.Label2 = New SUControls.SULabel
        Me.cmdAchaArquivo = New SUControls.SUCommonDialog
        Me.pnlProgresso = New SUControls.SUSSPanel
        Me.pnlProcesso = New SUControls.SUSSPanel
        Me.sbbButtonBar = New SUControls.SUButtonBar
        Me.chkBBParticularidades = New SUControls.SUCheckBox
        CType(Me.picTabs, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picTabs.SuspendLayout()
        Me.picTabs_TabPage0.SuspendLayout()
        CType(Me.PicGeral, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PicGeral.SuspendLayout()
        CType(Me.txtDigitoAgenciaContaREAL, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdtMovimento, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdBanco, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdAgencia, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNmArquivo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNrConvenioEmpresa, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNrContaDebito, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtDigitoConta, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNrAgenciadebito, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNrSqArquivo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtCdCompensacao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNrConvenioLote, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtDigitoAgencia, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdtCredito, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTpCompromisso, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtCdTpCompromisso, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtParTransmissao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTpOperacaoConta, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtAmbienteCliente, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtIndFuncional, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtMotivoPagamento, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picTabs_TabPage1.SuspendLayout()
        CType(Me.picForma, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picForma.SuspendLayout()
        Me.fraBB.SuspendLayout()
        CType(Me.txtCdOperacao_004, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtCdOperacao_000, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtCdOperacao_003, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtCdOperacao_002, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNrContaSegB, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdTipoContaCorrente_000, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtCdOperacao_001, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdTipoContaCorrente_001, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdTipoContaCorrente_002, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdTipoContaCorrente_003, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdTipoContaCorrente_004, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.msknrDiasDisponibilizacao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdMensagemGeral, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdMensagemAniversario, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskVerbaSaldoMargemConsig, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraCreditoBloqueado.SuspendLayout()
        Me.fraOutrosBancos.SuspendLayout()
        Me.fraBEMGE.SuspendLayout()
        Me.fraParcela.SuspendLayout()
        CType(Me.mskDataPagamentoAte, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDataPagamentoDe, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmdCancela
        '
        Me.cmdCancela.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancela.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancela.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancela.Location = New System.Drawing.Point(548, 491)
        Me.cmdCancela.Name = "cmdCancela"
        Me.cmdCancela.Size = New System.Drawing.Size(57, 20)
        Me.cmdCancela.TabIndex = 91
        Me.cmdCancela.Text = "&Cancela"
        Me.cmdCancela.UseVisualStyleBackColor = False
        '
        'picTabs
        '
        Me.picTabs.Controls.Add(Me.picTabs_TabPage0)
        Me.picTabs.Controls.Add(Me.picTabs_TabPage1)
        Me.picTabs.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picTabs.ItemSize = New System.Drawing.Size(62, 20)
        Me.picTabs.Location = New System.Drawing.Point(3, 39)
        Me.picTabs.Multiline = True
        Me.picTabs.Name = "picTabs"
        Me.picTabs.SelectedIndex = 0
        Me.picTabs.ShowToolTips = True
        Me.picTabs.Size = New System.Drawing.Size(671, 444)
        Me.picTabs.SizeMode = System.Windows.Forms.TabSizeMode.FillToRight
        Me.picTabs.Tab = 0
        Me.picTabs.TabCaptionAlignment = System.Drawing.StringAlignment.Center
        Me.picTabs.TabIndex = 62
        Me.picTabs.TabMaxWidth = 0.0!
        Me.picTabs.TabStop = False
        '
        'picTabs_TabPage0
        '
        Me.picTabs_TabPage0.BackColor = System.Drawing.SystemColors.Control
        Me.picTabs_TabPage0.Controls.Add(Me.PicGeral)
        Me.picTabs_TabPage0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picTabs_TabPage0.Location = New System.Drawing.Point(4, 24)
        Me.picTabs_TabPage0.Name = "picTabs_TabPage0"
        Me.picTabs_TabPage0.Size = New System.Drawing.Size(663, 416)
        Me.picTabs_TabPage0.TabIndex = 0
        Me.picTabs_TabPage0.Text = "Geral"
        '
        'PicGeral
        '
        Me.PicGeral.BackColor = System.Drawing.Color.Lime
        Me.PicGeral.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbFixedSingle
        Me.PicGeral.Controls.Add(Me.ocxTabAssist1)
        Me.PicGeral.Controls.Add(Me.chkGeraApenasBancoSantander)
        Me.PicGeral.Controls.Add(Me.chkGeraFuncionarioSemCC)
        Me.PicGeral.Controls.Add(Me.chkVerificaCPF)
        Me.PicGeral.Controls.Add(Me.txtDigitoAgenciaContaREAL)
        Me.PicGeral.Controls.Add(Me.mskdtMovimento)
        Me.PicGeral.Controls.Add(Me.mskcdBanco)
        Me.PicGeral.Controls.Add(Me.mskcdAgencia)
        Me.PicGeral.Controls.Add(Me.cboTpCalculo)
        Me.PicGeral.Controls.Add(Me.cboSqCalculo)
        Me.PicGeral.Controls.Add(Me.cboInBanco)
        Me.PicGeral.Controls.Add(Me.txtNmArquivo)
        Me.PicGeral.Controls.Add(Me.txtNrConvenioEmpresa)
        Me.PicGeral.Controls.Add(Me.txtNrContaDebito)
        Me.PicGeral.Controls.Add(Me.txtDigitoConta)
        Me.PicGeral.Controls.Add(Me.txtNrAgenciadebito)
        Me.PicGeral.Controls.Add(Me.txtNrSqArquivo)
        Me.PicGeral.Controls.Add(Me.txtCdCompensacao)
        Me.PicGeral.Controls.Add(Me.txtNrConvenioLote)
        Me.PicGeral.Controls.Add(Me.txtDigitoAgencia)
        Me.PicGeral.Controls.Add(Me.mskdtCredito)
        Me.PicGeral.Controls.Add(Me.txtTpCompromisso)
        Me.PicGeral.Controls.Add(Me.txtCdTpCompromisso)
        Me.PicGeral.Controls.Add(Me.txtParTransmissao)
        Me.PicGeral.Controls.Add(Me.txtTpOperacaoConta)
        Me.PicGeral.Controls.Add(Me.txtAmbienteCliente)
        Me.PicGeral.Controls.Add(Me.txtIndFuncional)
        Me.PicGeral.Controls.Add(Me.txtMotivoPagamento)
        Me.PicGeral.Controls.Add(Me.lblIndicador)
        Me.PicGeral.Controls.Add(Me.label1_000)
        Me.PicGeral.Controls.Add(Me.lblBanco_000)
        Me.PicGeral.Controls.Add(Me.Label4_000)
        Me.PicGeral.Controls.Add(Me.Label13)
        Me.PicGeral.Controls.Add(Me.chkBBParticularidades)
        Me.PicGeral.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PicGeral.ForeColor = System.Drawing.SystemColors.Control
        Me.PicGeral.Location = New System.Drawing.Point(4, 4)
        Me.PicGeral.Name = "PicGeral"
        Me.PicGeral.ScaleHeight = 5518.086!
        Me.PicGeral.ScaleMode = VBLibrary.VBRUN.ScaleModeConstants.vbUser
        Me.PicGeral.ScaleWidth = 9607.234!
        Me.PicGeral.Size = New System.Drawing.Size(654, 383)
        Me.PicGeral.TabIndex = 0
        Me.PicGeral.TabStop = False
        '
        'ocxTabAssist1
        '
        Me.ocxTabAssist1.BackColor = System.Drawing.SystemColors.ControlDark
        Me.ocxTabAssist1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ocxTabAssist1.Location = New System.Drawing.Point(548, 364)
        Me.ocxTabAssist1.Name = "ocxTabAssist1"
        Me.ocxTabAssist1.Size = New System.Drawing.Size(57, 13)
        Me.ocxTabAssist1.TabIndex = 26
        Me.ocxTabAssist1.TabObject = "picTabs"
        Me.ocxTabAssist1.TabPage = 0
        '
        'chkGeraApenasBancoSantander
        '
        Me.chkGeraApenasBancoSantander.BackColor = System.Drawing.SystemColors.Control
        Me.chkGeraApenasBancoSantander.Enabled = False
        Me.chkGeraApenasBancoSantander.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkGeraApenasBancoSantander.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkGeraApenasBancoSantander.Location = New System.Drawing.Point(174, 348)
        Me.chkGeraApenasBancoSantander.Name = "chkGeraApenasBancoSantander"
        Me.chkGeraApenasBancoSantander.Size = New System.Drawing.Size(267, 18)
        Me.chkGeraApenasBancoSantander.TabIndex = 25
        Me.chkGeraApenasBancoSantander.Text = "Gerar o &Nome do Banco como ""Banco Santander"""
        Me.chkGeraApenasBancoSantander.UseVisualStyleBackColor = False
        Me.chkGeraApenasBancoSantander.Visible = False
        '
        'chkGeraFuncionarioSemCC
        '
        Me.chkGeraFuncionarioSemCC.BackColor = System.Drawing.SystemColors.Control
        Me.chkGeraFuncionarioSemCC.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkGeraFuncionarioSemCC.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkGeraFuncionarioSemCC.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkGeraFuncionarioSemCC.Location = New System.Drawing.Point(410, 48)
        Me.chkGeraFuncionarioSemCC.Name = "chkGeraFuncionarioSemCC"
        Me.chkGeraFuncionarioSemCC.Size = New System.Drawing.Size(159, 18)
        Me.chkGeraFuncionarioSemCC.TabIndex = 5
        Me.chkGeraFuncionarioSemCC.Text = "Gera &Funcionário sem C/C:"
        Me.chkGeraFuncionarioSemCC.UseVisualStyleBackColor = False
        '
        'chkVerificaCPF
        '
        Me.chkVerificaCPF.BackColor = System.Drawing.SystemColors.Control
        Me.chkVerificaCPF.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkVerificaCPF.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkVerificaCPF.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkVerificaCPF.Location = New System.Drawing.Point(474, 64)
        Me.chkVerificaCPF.Name = "chkVerificaCPF"
        Me.chkVerificaCPF.Size = New System.Drawing.Size(95, 18)
        Me.chkVerificaCPF.TabIndex = 6
        Me.chkVerificaCPF.Text = " Verifica &CPF:"
        Me.chkVerificaCPF.UseVisualStyleBackColor = False
        '
        'txtDigitoAgenciaContaREAL
        '
        Me.txtDigitoAgenciaContaREAL.Caption = "Díg. da Agência/Conta:"
        Me.txtDigitoAgenciaContaREAL.ConsiderNullAsZero = False
        Me.txtDigitoAgenciaContaREAL.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDigitoAgenciaContaREAL.KeyPreview = True
        Me.txtDigitoAgenciaContaREAL.Location = New System.Drawing.Point(274, 161)
        Me.txtDigitoAgenciaContaREAL.MaxLength = 1
        Me.txtDigitoAgenciaContaREAL.Name = "txtDigitoAgenciaContaREAL"
        Me.txtDigitoAgenciaContaREAL.Size = New System.Drawing.Size(145, 20)
        Me.txtDigitoAgenciaContaREAL.TabIndex = 14
        Me.txtDigitoAgenciaContaREAL.Visible = False
        '
        'mskdtMovimento
        '
        Me.mskdtMovimento.ConsiderNullAsZero = False
        Me.mskdtMovimento.DataType = SUControls.SUMaskDataType.Data
        Me.mskdtMovimento.Enabled = False
        Me.mskdtMovimento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtMovimento.KeyPreview = True
        Me.mskdtMovimento.Location = New System.Drawing.Point(174, 0)
        Me.mskdtMovimento.Mask = "MM/YYYY"
        Me.mskdtMovimento.Name = "mskdtMovimento"
        Me.mskdtMovimento.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskdtMovimento.Size = New System.Drawing.Size(59, 20)
        Me.mskdtMovimento.TabIndex = 0
        '
        'mskcdBanco
        '
        Me.mskcdBanco.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskcdBanco.Caption = "Banco:"
        Me.mskcdBanco.ConsiderNullAsZero = False
        Me.mskcdBanco.DataType = SUControls.SUMaskDataType.Caractere
        Me.mskcdBanco.DescriptionLength = 25
        Me.mskcdBanco.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdBanco.HelpButton = True
        Me.mskcdBanco.KeyPreview = True
        Me.mskcdBanco.Location = New System.Drawing.Point(130, 240)
        Me.mskcdBanco.Mask = "##0"
        Me.mskcdBanco.Name = "mskcdBanco"
        Me.mskcdBanco.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskcdBanco.Size = New System.Drawing.Size(385, 20)
        Me.mskcdBanco.TabIndex = 17
        '
        'mskcdAgencia
        '
        Me.mskcdAgencia.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskcdAgencia.Caption = "Agência:"
        Me.mskcdAgencia.ConsiderNullAsZero = False
        Me.mskcdAgencia.DataType = SUControls.SUMaskDataType.Caractere
        Me.mskcdAgencia.DescriptionLength = 25
        Me.mskcdAgencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdAgencia.HelpButton = True
        Me.mskcdAgencia.KeyPreview = True
        Me.mskcdAgencia.Location = New System.Drawing.Point(122, 264)
        Me.mskcdAgencia.Mask = "###0"
        Me.mskcdAgencia.Name = "mskcdAgencia"
        Me.mskcdAgencia.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskcdAgencia.Size = New System.Drawing.Size(393, 20)
        Me.mskcdAgencia.TabIndex = 18
        '
        'cboTpCalculo
        '
        Me.cboTpCalculo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTpCalculo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboTpCalculo.Location = New System.Drawing.Point(174, 26)
        Me.cboTpCalculo.Name = "cboTpCalculo"
        Me.cboTpCalculo.Size = New System.Drawing.Size(156, 21)
        Me.cboTpCalculo.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropDownList
        Me.cboTpCalculo.TabIndex = 2
        '
        'cboSqCalculo
        '
        Me.cboSqCalculo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSqCalculo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboSqCalculo.Location = New System.Drawing.Point(555, 26)
        Me.cboSqCalculo.Name = "cboSqCalculo"
        Me.cboSqCalculo.Size = New System.Drawing.Size(47, 21)
        Me.cboSqCalculo.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropDownList
        Me.cboSqCalculo.TabIndex = 3
        '
        'cboInBanco
        '
        Me.cboInBanco.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboInBanco.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboInBanco.Location = New System.Drawing.Point(174, 54)
        Me.cboInBanco.Name = "cboInBanco"
        Me.cboInBanco.Size = New System.Drawing.Size(191, 21)
        Me.cboInBanco.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropDownList
        Me.cboInBanco.TabIndex = 4
        '
        'txtNmArquivo
        '
        Me.txtNmArquivo.Caption = "Nome do Arquivo:"
        Me.txtNmArquivo.ConsiderNullAsZero = False
        Me.txtNmArquivo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNmArquivo.HelpButton = True
        Me.txtNmArquivo.KeyPreview = True
        Me.txtNmArquivo.Location = New System.Drawing.Point(78, 292)
        Me.txtNmArquivo.MaxLength = 150
        Me.txtNmArquivo.Name = "txtNmArquivo"
        Me.txtNmArquivo.Size = New System.Drawing.Size(491, 20)
        Me.txtNmArquivo.TabIndex = 24
        '
        'txtNrConvenioEmpresa
        '
        Me.txtNrConvenioEmpresa.Caption = "Código do Convênio da Empresa:"
        Me.txtNrConvenioEmpresa.ConsiderNullAsZero = False
        Me.txtNrConvenioEmpresa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNrConvenioEmpresa.KeyPreview = True
        Me.txtNrConvenioEmpresa.Location = New System.Drawing.Point(6, 82)
        Me.txtNrConvenioEmpresa.MaxLength = 20
        Me.txtNrConvenioEmpresa.Name = "txtNrConvenioEmpresa"
        Me.txtNrConvenioEmpresa.Size = New System.Drawing.Size(357, 20)
        Me.txtNrConvenioEmpresa.TabIndex = 8
        '
        'txtNrContaDebito
        '
        Me.txtNrContaDebito.Caption = "Nr. da Conta de Débito/Díg.:"
        Me.txtNrContaDebito.ConsiderNullAsZero = False
        Me.txtNrContaDebito.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNrContaDebito.KeyPreview = True
        Me.txtNrContaDebito.Location = New System.Drawing.Point(26, 161)
        Me.txtNrContaDebito.MaxLength = 12
        Me.txtNrContaDebito.Name = "txtNrContaDebito"
        Me.txtNrContaDebito.Size = New System.Drawing.Size(225, 20)
        Me.txtNrContaDebito.TabIndex = 12
        '
        'txtDigitoConta
        '
        Me.txtDigitoConta.ConsiderNullAsZero = False
        Me.txtDigitoConta.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDigitoConta.KeyPreview = True
        Me.txtDigitoConta.Location = New System.Drawing.Point(252, 161)
        Me.txtDigitoConta.MaxLength = 1
        Me.txtDigitoConta.Name = "txtDigitoConta"
        Me.txtDigitoConta.Size = New System.Drawing.Size(21, 20)
        Me.txtDigitoConta.TabIndex = 13
        '
        'txtNrAgenciadebito
        '
        Me.txtNrAgenciadebito.Caption = "Nr. da Agência de Débito/Díg.:"
        Me.txtNrAgenciadebito.ConsiderNullAsZero = False
        Me.txtNrAgenciadebito.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNrAgenciadebito.KeyPreview = True
        Me.txtNrAgenciadebito.Location = New System.Drawing.Point(14, 134)
        Me.txtNrAgenciadebito.MaxLength = 6
        Me.txtNrAgenciadebito.Name = "txtNrAgenciadebito"
        Me.txtNrAgenciadebito.Size = New System.Drawing.Size(237, 20)
        Me.txtNrAgenciadebito.TabIndex = 10
        '
        'txtNrSqArquivo
        '
        Me.txtNrSqArquivo.Caption = "Número Sequencial do Arquivo:"
        Me.txtNrSqArquivo.ConsiderNullAsZero = False
        Me.txtNrSqArquivo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNrSqArquivo.KeyPreview = True
        Me.txtNrSqArquivo.Location = New System.Drawing.Point(14, 213)
        Me.txtNrSqArquivo.MaxLength = 6
        Me.txtNrSqArquivo.Name = "txtNrSqArquivo"
        Me.txtNrSqArquivo.Size = New System.Drawing.Size(223, 20)
        Me.txtNrSqArquivo.TabIndex = 16
        '
        'txtCdCompensacao
        '
        Me.txtCdCompensacao.Caption = "Código da Compensação:"
        Me.txtCdCompensacao.ConsiderNullAsZero = False
        Me.txtCdCompensacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCdCompensacao.KeyPreview = True
        Me.txtCdCompensacao.Location = New System.Drawing.Point(42, 187)
        Me.txtCdCompensacao.MaxLength = 3
        Me.txtCdCompensacao.Name = "txtCdCompensacao"
        Me.txtCdCompensacao.Size = New System.Drawing.Size(170, 20)
        Me.txtCdCompensacao.TabIndex = 15
        '
        'txtNrConvenioLote
        '
        Me.txtNrConvenioLote.Caption = "Código do Convênio do Lote:"
        Me.txtNrConvenioLote.ConsiderNullAsZero = False
        Me.txtNrConvenioLote.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNrConvenioLote.KeyPreview = True
        Me.txtNrConvenioLote.Location = New System.Drawing.Point(26, 108)
        Me.txtNrConvenioLote.MaxLength = 20
        Me.txtNrConvenioLote.Name = "txtNrConvenioLote"
        Me.txtNrConvenioLote.Size = New System.Drawing.Size(314, 20)
        Me.txtNrConvenioLote.TabIndex = 9
        '
        'txtDigitoAgencia
        '
        Me.txtDigitoAgencia.ConsiderNullAsZero = False
        Me.txtDigitoAgencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDigitoAgencia.KeyPreview = True
        Me.txtDigitoAgencia.Location = New System.Drawing.Point(252, 134)
        Me.txtDigitoAgencia.MaxLength = 1
        Me.txtDigitoAgencia.Name = "txtDigitoAgencia"
        Me.txtDigitoAgencia.Size = New System.Drawing.Size(21, 20)
        Me.txtDigitoAgencia.TabIndex = 11
        '
        'mskdtCredito
        '
        Me.mskdtCredito.AutomaticDateEntry = True
        Me.mskdtCredito.Caption = "Data do Crédito:"
        Me.mskdtCredito.ConsiderNullAsZero = False
        Me.mskdtCredito.DataType = SUControls.SUMaskDataType.Data
        Me.mskdtCredito.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtCredito.KeyPreview = True
        Me.mskdtCredito.Location = New System.Drawing.Point(468, 0)
        Me.mskdtCredito.Mask = "DD/MM/YYYY"
        Me.mskdtCredito.Name = "mskdtCredito"
        Me.mskdtCredito.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskdtCredito.Size = New System.Drawing.Size(174, 20)
        Me.mskdtCredito.TabIndex = 1
        '
        'txtTpCompromisso
        '
        Me.txtTpCompromisso.Alignment = SUControls.SUMaskAlignment.Right
        Me.txtTpCompromisso.Caption = "Tipo do Compromisso:"
        Me.txtTpCompromisso.ConsiderNullAsZero = False
        Me.txtTpCompromisso.DataType = SUControls.SUMaskDataType.Caractere
        Me.txtTpCompromisso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTpCompromisso.KeyPreview = True
        Me.txtTpCompromisso.Location = New System.Drawing.Point(443, 108)
        Me.txtTpCompromisso.Mask = "#0"
        Me.txtTpCompromisso.Name = "txtTpCompromisso"
        Me.txtTpCompromisso.Size = New System.Drawing.Size(141, 20)
        Me.txtTpCompromisso.TabIndex = 19
        '
        'txtCdTpCompromisso
        '
        Me.txtCdTpCompromisso.Alignment = SUControls.SUMaskAlignment.Right
        Me.txtCdTpCompromisso.Caption = "Código do Compromisso:"
        Me.txtCdTpCompromisso.ConsiderNullAsZero = False
        Me.txtCdTpCompromisso.DataType = SUControls.SUMaskDataType.Caractere
        Me.txtCdTpCompromisso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCdTpCompromisso.KeyPreview = True
        Me.txtCdTpCompromisso.Location = New System.Drawing.Point(431, 134)
        Me.txtCdTpCompromisso.Mask = "###0"
        Me.txtCdTpCompromisso.Name = "txtCdTpCompromisso"
        Me.txtCdTpCompromisso.Size = New System.Drawing.Size(168, 20)
        Me.txtCdTpCompromisso.TabIndex = 20
        '
        'txtParTransmissao
        '
        Me.txtParTransmissao.Caption = "Parâmetro de Transmissão:"
        Me.txtParTransmissao.ConsiderNullAsZero = False
        Me.txtParTransmissao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtParTransmissao.KeyPreview = True
        Me.txtParTransmissao.Location = New System.Drawing.Point(419, 161)
        Me.txtParTransmissao.MaxLength = 2
        Me.txtParTransmissao.Name = "txtParTransmissao"
        Me.txtParTransmissao.Size = New System.Drawing.Size(169, 20)
        Me.txtParTransmissao.TabIndex = 21
        '
        'txtTpOperacaoConta
        '
        Me.txtTpOperacaoConta.Alignment = SUControls.SUMaskAlignment.Right
        Me.txtTpOperacaoConta.Caption = "Operação da Conta:"
        Me.txtTpOperacaoConta.ConsiderNullAsZero = False
        Me.txtTpOperacaoConta.DataType = SUControls.SUMaskDataType.Caractere
        Me.txtTpOperacaoConta.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTpOperacaoConta.KeyPreview = True
        Me.txtTpOperacaoConta.Location = New System.Drawing.Point(451, 187)
        Me.txtTpOperacaoConta.Mask = "###0"
        Me.txtTpOperacaoConta.Name = "txtTpOperacaoConta"
        Me.txtTpOperacaoConta.Size = New System.Drawing.Size(137, 20)
        Me.txtTpOperacaoConta.TabIndex = 22
        '
        'txtAmbienteCliente
        '
        Me.txtAmbienteCliente.Caption = "Ambiente do Cliente:"
        Me.txtAmbienteCliente.ConsiderNullAsZero = False
        Me.txtAmbienteCliente.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAmbienteCliente.KeyPreview = True
        Me.txtAmbienteCliente.Location = New System.Drawing.Point(447, 213)
        Me.txtAmbienteCliente.MaxLength = 1
        Me.txtAmbienteCliente.Name = "txtAmbienteCliente"
        Me.txtAmbienteCliente.RejectedCharacters = "1,2,3,4,5,6,7,8,9"
        Me.txtAmbienteCliente.Size = New System.Drawing.Size(134, 20)
        Me.txtAmbienteCliente.StringCase = SUControls.SUMaskStringCase.Upper
        Me.txtAmbienteCliente.TabIndex = 23
        '
        'txtIndFuncional
        '
        Me.txtIndFuncional.Alignment = SUControls.SUMaskAlignment.Right
        Me.txtIndFuncional.ConsiderNullAsZero = False
        Me.txtIndFuncional.DataType = SUControls.SUMaskDataType.Caractere
        Me.txtIndFuncional.Enabled = False
        Me.txtIndFuncional.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtIndFuncional.HelpButton = True
        Me.txtIndFuncional.KeyPreview = True
        Me.txtIndFuncional.Location = New System.Drawing.Point(555, 82)
        Me.txtIndFuncional.Mask = "###0"
        Me.txtIndFuncional.Name = "txtIndFuncional"
        Me.txtIndFuncional.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.txtIndFuncional.Size = New System.Drawing.Size(59, 20)
        Me.txtIndFuncional.TabIndex = 7
        '
        'txtMotivoPagamento
        '
        Me.txtMotivoPagamento.Caption = "Motivo de Pagamento:"
        Me.txtMotivoPagamento.ConsiderNullAsZero = False
        Me.txtMotivoPagamento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMotivoPagamento.KeyPreview = True
        Me.txtMotivoPagamento.Location = New System.Drawing.Point(58, 320)
        Me.txtMotivoPagamento.MaxLength = 40
        Me.txtMotivoPagamento.Name = "txtMotivoPagamento"
        Me.txtMotivoPagamento.Size = New System.Drawing.Size(358, 20)
        Me.txtMotivoPagamento.TabIndex = 100
        Me.txtMotivoPagamento.Visible = False
        '
        'lblIndicador
        '
        Me.lblIndicador.BackColor = System.Drawing.SystemColors.Control
        Me.lblIndicador.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.lblIndicador.Enabled = False
        Me.lblIndicador.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblIndicador.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblIndicador.Location = New System.Drawing.Point(443, 86)
        Me.lblIndicador.Name = "lblIndicador"
        Me.lblIndicador.Size = New System.Drawing.Size(108, 17)
        Me.lblIndicador.TabIndex = 85
        Me.lblIndicador.Text = "Indicador Funcional:"
        Me.lblIndicador.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'label1_000
        '
        Me.label1_000.BackColor = System.Drawing.SystemColors.Control
        Me.label1_000.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.label1_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.label1_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.label1_000.Location = New System.Drawing.Point(42, 3)
        Me.label1_000.Name = "label1_000"
        Me.label1_000.Size = New System.Drawing.Size(131, 13)
        Me.label1_000.TabIndex = 71
        Me.label1_000.Text = "Competência:"
        Me.label1_000.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblBanco_000
        '
        Me.lblBanco_000.BackColor = System.Drawing.SystemColors.Control
        Me.lblBanco_000.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.lblBanco_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBanco_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblBanco_000.Location = New System.Drawing.Point(32, 57)
        Me.lblBanco_000.Name = "lblBanco_000"
        Me.lblBanco_000.Size = New System.Drawing.Size(141, 13)
        Me.lblBanco_000.TabIndex = 72
        Me.lblBanco_000.Text = "Banco para Transmissão:"
        Me.lblBanco_000.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label4_000
        '
        Me.Label4_000.BackColor = System.Drawing.SystemColors.Control
        Me.Label4_000.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.Label4_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4_000.Location = New System.Drawing.Point(40, 30)
        Me.Label4_000.Name = "Label4_000"
        Me.Label4_000.Size = New System.Drawing.Size(133, 13)
        Me.Label4_000.TabIndex = 79
        Me.Label4_000.Text = "Tipo de Cálculo:"
        Me.Label4_000.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label13
        '
        Me.Label13.BackColor = System.Drawing.SystemColors.Control
        Me.Label13.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.Label13.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label13.Location = New System.Drawing.Point(519, 28)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(32, 17)
        Me.Label13.TabIndex = 80
        Me.Label13.Text = "Seq.:"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'picTabs_TabPage1
        '
        Me.picTabs_TabPage1.BackColor = System.Drawing.SystemColors.Control
        Me.picTabs_TabPage1.Controls.Add(Me.picForma)
        Me.picTabs_TabPage1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picTabs_TabPage1.Location = New System.Drawing.Point(4, 24)
        Me.picTabs_TabPage1.Name = "picTabs_TabPage1"
        Me.picTabs_TabPage1.Size = New System.Drawing.Size(663, 416)
        Me.picTabs_TabPage1.TabIndex = 1
        Me.picTabs_TabPage1.Text = "Forma de Lançamento/Líquido"
        '
        'picForma
        '
        Me.picForma.BackColor = System.Drawing.Color.Yellow
        Me.picForma.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbFixedSingle
        Me.picForma.Controls.Add(Me.fraBB)
        Me.picForma.Controls.Add(Me.fraCreditoBloqueado)
        Me.picForma.Controls.Add(Me.fraOutrosBancos)
        Me.picForma.Controls.Add(Me.fraBEMGE)
        Me.picForma.Controls.Add(Me.fraParcela)
        Me.picForma.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.picForma.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picForma.ForeColor = System.Drawing.SystemColors.Control
        Me.picForma.Location = New System.Drawing.Point(4, 4)
        Me.picForma.Name = "picForma"
        Me.picForma.ScaleHeight = 5970.949!
        Me.picForma.ScaleMode = VBLibrary.VBRUN.ScaleModeConstants.vbUser
        Me.picForma.ScaleWidth = 9410.912!
        Me.picForma.Size = New System.Drawing.Size(641, 413)
        Me.picForma.TabIndex = 63
        Me.picForma.TabStop = False
        '
        'fraBB
        '
        Me.fraBB.BackColor = System.Drawing.SystemColors.Control
        Me.fraBB.Controls.Add(Me.chkComplJuntoDsVerba)
        Me.fraBB.Controls.Add(Me.lstPrioridade)
        Me.fraBB.Controls.Add(Me.lstMensagem)
        Me.fraBB.Controls.Add(Me.chkHolerite)
        Me.fraBB.Controls.Add(Me.chkSegBparaCC)
        Me.fraBB.Controls.Add(Me.txtCdOperacao_004)
        Me.fraBB.Controls.Add(Me.chkForma_004)
        Me.fraBB.Controls.Add(Me.chkForma_000)
        Me.fraBB.Controls.Add(Me.chkForma_003)
        Me.fraBB.Controls.Add(Me.chkForma_002)
        Me.fraBB.Controls.Add(Me.txtCdOperacao_000)
        Me.fraBB.Controls.Add(Me.txtCdOperacao_003)
        Me.fraBB.Controls.Add(Me.txtCdOperacao_002)
        Me.fraBB.Controls.Add(Me.txtNrContaSegB)
        Me.fraBB.Controls.Add(Me.mskcdTipoContaCorrente_000)
        Me.fraBB.Controls.Add(Me.txtCdOperacao_001)
        Me.fraBB.Controls.Add(Me.chkForma_001)
        Me.fraBB.Controls.Add(Me.mskcdTipoContaCorrente_001)
        Me.fraBB.Controls.Add(Me.mskcdTipoContaCorrente_002)
        Me.fraBB.Controls.Add(Me.mskcdTipoContaCorrente_003)
        Me.fraBB.Controls.Add(Me.mskcdTipoContaCorrente_004)
        Me.fraBB.Controls.Add(Me.msknrDiasDisponibilizacao)
        Me.fraBB.Controls.Add(Me.mskcdMensagemGeral)
        Me.fraBB.Controls.Add(Me.mskcdMensagemAniversario)
        Me.fraBB.Controls.Add(Me.btnSelecaoTipoConta_000)
        Me.fraBB.Controls.Add(Me.btnSelecaoTipoConta_001)
        Me.fraBB.Controls.Add(Me.btnSelecaoTipoConta_002)
        Me.fraBB.Controls.Add(Me.btnSelecaoTipoConta_003)
        Me.fraBB.Controls.Add(Me.btnSelecaoTipoConta_004)
        Me.fraBB.Controls.Add(Me.mskVerbaSaldoMargemConsig)
        Me.fraBB.Controls.Add(Me.lblSeqPrioridade)
        Me.fraBB.Controls.Add(Me.lblMensagem)
        Me.fraBB.Enabled = False
        Me.fraBB.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraBB.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraBB.Location = New System.Drawing.Point(3, 3)
        Me.fraBB.Name = "fraBB"
        Me.fraBB.Size = New System.Drawing.Size(629, 264)
        Me.fraBB.TabIndex = 27
        Me.fraBB.TabStop = False
        Me.fraBB.Text = "Operação do Banco do Brasil/BCN/BANRISUL/CEF/Itaú/Real/Santander Banespa/Unibanco"
        '
        'chkComplJuntoDsVerba
        '
        Me.chkComplJuntoDsVerba.BackColor = System.Drawing.SystemColors.Control
        Me.chkComplJuntoDsVerba.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkComplJuntoDsVerba.Enabled = False
        Me.chkComplJuntoDsVerba.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkComplJuntoDsVerba.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkComplJuntoDsVerba.Location = New System.Drawing.Point(196, 152)
        Me.chkComplJuntoDsVerba.Name = "chkComplJuntoDsVerba"
        Me.chkComplJuntoDsVerba.Size = New System.Drawing.Size(283, 18)
        Me.chkComplJuntoDsVerba.TabIndex = 45
        Me.chkComplJuntoDsVerba.Text = "&Gerar complemento junto com a descrição da verba:"
        Me.chkComplJuntoDsVerba.UseVisualStyleBackColor = False
        '
        'lstPrioridade
        '
        Me.lstPrioridade.Enabled = False
        Me.lstPrioridade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstPrioridade.Location = New System.Drawing.Point(438, 216)
        Me.lstPrioridade.Name = "lstPrioridade"
        Me.lstPrioridade.Size = New System.Drawing.Size(117, 43)
        Me.lstPrioridade.TabIndex = 51
        '
        'lstMensagem
        '
        Me.lstMensagem.Enabled = False
        Me.lstMensagem.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstMensagem.Location = New System.Drawing.Point(100, 216)
        Me.lstMensagem.Name = "lstMensagem"
        Me.lstMensagem.Size = New System.Drawing.Size(117, 43)
        Me.lstMensagem.TabIndex = 50
        '
        'chkHolerite
        '
        Me.chkHolerite.BackColor = System.Drawing.SystemColors.Control
        Me.chkHolerite.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkHolerite.Enabled = False
        Me.chkHolerite.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkHolerite.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkHolerite.Location = New System.Drawing.Point(96, 152)
        Me.chkHolerite.Name = "chkHolerite"
        Me.chkHolerite.Size = New System.Drawing.Size(75, 18)
        Me.chkHolerite.TabIndex = 44
        Me.chkHolerite.Text = "&Holerite:"
        Me.chkHolerite.UseVisualStyleBackColor = False
        '
        'chkSegBparaCC
        '
        Me.chkSegBparaCC.BackColor = System.Drawing.SystemColors.Control
        Me.chkSegBparaCC.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkSegBparaCC.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkSegBparaCC.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkSegBparaCC.Location = New System.Drawing.Point(319, 130)
        Me.chkSegBparaCC.Name = "chkSegBparaCC"
        Me.chkSegBparaCC.Size = New System.Drawing.Size(160, 18)
        Me.chkSegBparaCC.TabIndex = 43
        Me.chkSegBparaCC.Text = "Gera Segme&nto B para CC:"
        Me.chkSegBparaCC.UseVisualStyleBackColor = False
        '
        'txtCdOperacao_004
        '
        Me.txtCdOperacao_004.Caption = "Código da Operação:"
        Me.txtCdOperacao_004.ConsiderNullAsZero = False
        Me.txtCdOperacao_004.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCdOperacao_004.KeyPreview = True
        Me.txtCdOperacao_004.Location = New System.Drawing.Point(174, 105)
        Me.txtCdOperacao_004.MaxLength = 2
        Me.txtCdOperacao_004.Name = "txtCdOperacao_004"
        Me.txtCdOperacao_004.Size = New System.Drawing.Size(137, 20)
        Me.txtCdOperacao_004.TabIndex = 40
        '
        'chkForma_004
        '
        Me.chkForma_004.BackColor = System.Drawing.SystemColors.Control
        Me.chkForma_004.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkForma_004.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkForma_004.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkForma_004.Location = New System.Drawing.Point(72, 108)
        Me.chkForma_004.Name = "chkForma_004"
        Me.chkForma_004.Size = New System.Drawing.Size(100, 18)
        Me.chkForma_004.TabIndex = 39
        Me.chkForma_004.Text = "Cartão Salár&io:"
        Me.chkForma_004.UseVisualStyleBackColor = False
        '
        'chkForma_000
        '
        Me.chkForma_000.BackColor = System.Drawing.SystemColors.Control
        Me.chkForma_000.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkForma_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkForma_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkForma_000.Location = New System.Drawing.Point(14, 15)
        Me.chkForma_000.Name = "chkForma_000"
        Me.chkForma_000.Size = New System.Drawing.Size(158, 18)
        Me.chkForma_000.TabIndex = 27
        Me.chkForma_000.Text = "Crédi&to em Conta Corrente:"
        Me.chkForma_000.UseVisualStyleBackColor = False
        '
        'chkForma_003
        '
        Me.chkForma_003.BackColor = System.Drawing.SystemColors.Control
        Me.chkForma_003.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkForma_003.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkForma_003.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkForma_003.Location = New System.Drawing.Point(120, 85)
        Me.chkForma_003.Name = "chkForma_003"
        Me.chkForma_003.Size = New System.Drawing.Size(52, 18)
        Me.chkForma_003.TabIndex = 36
        Me.chkForma_003.Text = "O&P.:"
        Me.chkForma_003.UseVisualStyleBackColor = False
        '
        'chkForma_002
        '
        Me.chkForma_002.BackColor = System.Drawing.SystemColors.Control
        Me.chkForma_002.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkForma_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkForma_002.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkForma_002.Location = New System.Drawing.Point(112, 62)
        Me.chkForma_002.Name = "chkForma_002"
        Me.chkForma_002.Size = New System.Drawing.Size(60, 18)
        Me.chkForma_002.TabIndex = 33
        Me.chkForma_002.Text = "&DOC.:"
        Me.chkForma_002.UseVisualStyleBackColor = False
        '
        'txtCdOperacao_000
        '
        Me.txtCdOperacao_000.Caption = "Código da Operação:"
        Me.txtCdOperacao_000.ConsiderNullAsZero = False
        Me.txtCdOperacao_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCdOperacao_000.KeyPreview = True
        Me.txtCdOperacao_000.Location = New System.Drawing.Point(174, 14)
        Me.txtCdOperacao_000.MaxLength = 2
        Me.txtCdOperacao_000.Name = "txtCdOperacao_000"
        Me.txtCdOperacao_000.Size = New System.Drawing.Size(137, 20)
        Me.txtCdOperacao_000.TabIndex = 28
        '
        'txtCdOperacao_003
        '
        Me.txtCdOperacao_003.Caption = "Código da Operação:"
        Me.txtCdOperacao_003.ConsiderNullAsZero = False
        Me.txtCdOperacao_003.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCdOperacao_003.KeyPreview = True
        Me.txtCdOperacao_003.Location = New System.Drawing.Point(174, 83)
        Me.txtCdOperacao_003.MaxLength = 2
        Me.txtCdOperacao_003.Name = "txtCdOperacao_003"
        Me.txtCdOperacao_003.Size = New System.Drawing.Size(137, 20)
        Me.txtCdOperacao_003.TabIndex = 37
        '
        'txtCdOperacao_002
        '
        Me.txtCdOperacao_002.Caption = "Código da Operação:"
        Me.txtCdOperacao_002.ConsiderNullAsZero = False
        Me.txtCdOperacao_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCdOperacao_002.KeyPreview = True
        Me.txtCdOperacao_002.Location = New System.Drawing.Point(174, 60)
        Me.txtCdOperacao_002.MaxLength = 2
        Me.txtCdOperacao_002.Name = "txtCdOperacao_002"
        Me.txtCdOperacao_002.Size = New System.Drawing.Size(137, 20)
        Me.txtCdOperacao_002.TabIndex = 34
        '
        'txtNrContaSegB
        '
        Me.txtNrContaSegB.Alignment = SUControls.SUMaskAlignment.Right
        Me.txtNrContaSegB.Caption = "Número da Conta do Segmento B:"
        Me.txtNrContaSegB.ConsiderNullAsZero = False
        Me.txtNrContaSegB.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNrContaSegB.KeyPreview = True
        Me.txtNrContaSegB.Location = New System.Drawing.Point(7, 128)
        Me.txtNrContaSegB.MaxLength = 13
        Me.txtNrContaSegB.Name = "txtNrContaSegB"
        Me.txtNrContaSegB.Size = New System.Drawing.Size(304, 20)
        Me.txtNrContaSegB.TabIndex = 42
        '
        'mskcdTipoContaCorrente_000
        '
        Me.mskcdTipoContaCorrente_000.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskcdTipoContaCorrente_000.Caption = "Tipo da Conta:"
        Me.mskcdTipoContaCorrente_000.ConsiderNullAsZero = False
        Me.mskcdTipoContaCorrente_000.DataType = SUControls.SUMaskDataType.Caractere
        Me.mskcdTipoContaCorrente_000.DescriptionLength = 6
        Me.mskcdTipoContaCorrente_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdTipoContaCorrente_000.HelpButton = True
        Me.mskcdTipoContaCorrente_000.KeyPreview = True
        Me.mskcdTipoContaCorrente_000.Location = New System.Drawing.Point(385, 13)
        Me.mskcdTipoContaCorrente_000.Mask = "###0"
        Me.mskcdTipoContaCorrente_000.Name = "mskcdTipoContaCorrente_000"
        Me.mskcdTipoContaCorrente_000.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskcdTipoContaCorrente_000.Size = New System.Drawing.Size(202, 20)
        Me.mskcdTipoContaCorrente_000.TabIndex = 29
        '
        'txtCdOperacao_001
        '
        Me.txtCdOperacao_001.Caption = "Código da Operação:"
        Me.txtCdOperacao_001.ConsiderNullAsZero = False
        Me.txtCdOperacao_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCdOperacao_001.KeyPreview = True
        Me.txtCdOperacao_001.Location = New System.Drawing.Point(174, 37)
        Me.txtCdOperacao_001.MaxLength = 2
        Me.txtCdOperacao_001.Name = "txtCdOperacao_001"
        Me.txtCdOperacao_001.Size = New System.Drawing.Size(137, 20)
        Me.txtCdOperacao_001.TabIndex = 31
        '
        'chkForma_001
        '
        Me.chkForma_001.BackColor = System.Drawing.SystemColors.Control
        Me.chkForma_001.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkForma_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkForma_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkForma_001.Location = New System.Drawing.Point(4, 38)
        Me.chkForma_001.Name = "chkForma_001"
        Me.chkForma_001.Size = New System.Drawing.Size(168, 18)
        Me.chkForma_001.TabIndex = 30
        Me.chkForma_001.Text = "C&rédito em Conta Poupança:"
        Me.chkForma_001.UseVisualStyleBackColor = False
        '
        'mskcdTipoContaCorrente_001
        '
        Me.mskcdTipoContaCorrente_001.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskcdTipoContaCorrente_001.Caption = "Tipo da Conta:"
        Me.mskcdTipoContaCorrente_001.ConsiderNullAsZero = False
        Me.mskcdTipoContaCorrente_001.DataType = SUControls.SUMaskDataType.Caractere
        Me.mskcdTipoContaCorrente_001.DescriptionLength = 6
        Me.mskcdTipoContaCorrente_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdTipoContaCorrente_001.HelpButton = True
        Me.mskcdTipoContaCorrente_001.KeyPreview = True
        Me.mskcdTipoContaCorrente_001.Location = New System.Drawing.Point(384, 37)
        Me.mskcdTipoContaCorrente_001.Mask = "###0"
        Me.mskcdTipoContaCorrente_001.Name = "mskcdTipoContaCorrente_001"
        Me.mskcdTipoContaCorrente_001.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskcdTipoContaCorrente_001.Size = New System.Drawing.Size(203, 20)
        Me.mskcdTipoContaCorrente_001.TabIndex = 32
        '
        'mskcdTipoContaCorrente_002
        '
        Me.mskcdTipoContaCorrente_002.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskcdTipoContaCorrente_002.Caption = "Tipo da Conta do DOC:"
        Me.mskcdTipoContaCorrente_002.ConsiderNullAsZero = False
        Me.mskcdTipoContaCorrente_002.DataType = SUControls.SUMaskDataType.Caractere
        Me.mskcdTipoContaCorrente_002.DescriptionLength = 6
        Me.mskcdTipoContaCorrente_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdTipoContaCorrente_002.HelpButton = True
        Me.mskcdTipoContaCorrente_002.KeyPreview = True
        Me.mskcdTipoContaCorrente_002.Location = New System.Drawing.Point(345, 60)
        Me.mskcdTipoContaCorrente_002.Mask = "###0"
        Me.mskcdTipoContaCorrente_002.Name = "mskcdTipoContaCorrente_002"
        Me.mskcdTipoContaCorrente_002.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskcdTipoContaCorrente_002.Size = New System.Drawing.Size(242, 20)
        Me.mskcdTipoContaCorrente_002.TabIndex = 35
        '
        'mskcdTipoContaCorrente_003
        '
        Me.mskcdTipoContaCorrente_003.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskcdTipoContaCorrente_003.Caption = "Tipo da Conta OP:"
        Me.mskcdTipoContaCorrente_003.ConsiderNullAsZero = False
        Me.mskcdTipoContaCorrente_003.DataType = SUControls.SUMaskDataType.Caractere
        Me.mskcdTipoContaCorrente_003.DescriptionLength = 6
        Me.mskcdTipoContaCorrente_003.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdTipoContaCorrente_003.HelpButton = True
        Me.mskcdTipoContaCorrente_003.KeyPreview = True
        Me.mskcdTipoContaCorrente_003.Location = New System.Drawing.Point(369, 82)
        Me.mskcdTipoContaCorrente_003.Mask = "###0"
        Me.mskcdTipoContaCorrente_003.Name = "mskcdTipoContaCorrente_003"
        Me.mskcdTipoContaCorrente_003.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskcdTipoContaCorrente_003.Size = New System.Drawing.Size(218, 20)
        Me.mskcdTipoContaCorrente_003.TabIndex = 38
        '
        'mskcdTipoContaCorrente_004
        '
        Me.mskcdTipoContaCorrente_004.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskcdTipoContaCorrente_004.Caption = "Tipo da Conta:"
        Me.mskcdTipoContaCorrente_004.ConsiderNullAsZero = False
        Me.mskcdTipoContaCorrente_004.DataType = SUControls.SUMaskDataType.Caractere
        Me.mskcdTipoContaCorrente_004.DescriptionLength = 6
        Me.mskcdTipoContaCorrente_004.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdTipoContaCorrente_004.HelpButton = True
        Me.mskcdTipoContaCorrente_004.KeyPreview = True
        Me.mskcdTipoContaCorrente_004.Location = New System.Drawing.Point(385, 106)
        Me.mskcdTipoContaCorrente_004.Mask = "###0"
        Me.mskcdTipoContaCorrente_004.Name = "mskcdTipoContaCorrente_004"
        Me.mskcdTipoContaCorrente_004.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskcdTipoContaCorrente_004.Size = New System.Drawing.Size(202, 20)
        Me.mskcdTipoContaCorrente_004.TabIndex = 41
        '
        'msknrDiasDisponibilizacao
        '
        Me.msknrDiasDisponibilizacao.Alignment = SUControls.SUMaskAlignment.Right
        Me.msknrDiasDisponibilizacao.Caption = "Dias para disponiblização:"
        Me.msknrDiasDisponibilizacao.ConsiderNullAsZero = False
        Me.msknrDiasDisponibilizacao.DataType = SUControls.SUMaskDataType.Caractere
        Me.msknrDiasDisponibilizacao.Enabled = False
        Me.msknrDiasDisponibilizacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.msknrDiasDisponibilizacao.KeyPreview = True
        Me.msknrDiasDisponibilizacao.Location = New System.Drawing.Point(430, 171)
        Me.msknrDiasDisponibilizacao.Mask = "0"
        Me.msknrDiasDisponibilizacao.Name = "msknrDiasDisponibilizacao"
        Me.msknrDiasDisponibilizacao.Size = New System.Drawing.Size(157, 20)
        Me.msknrDiasDisponibilizacao.TabIndex = 47
        '
        'mskcdMensagemGeral
        '
        Me.mskcdMensagemGeral.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskcdMensagemGeral.Caption = "Mensagem Geral:"
        Me.mskcdMensagemGeral.ConsiderNullAsZero = False
        Me.mskcdMensagemGeral.DataType = SUControls.SUMaskDataType.Caractere
        Me.mskcdMensagemGeral.DescriptionLength = 11
        Me.mskcdMensagemGeral.Enabled = False
        Me.mskcdMensagemGeral.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdMensagemGeral.HelpButton = True
        Me.mskcdMensagemGeral.KeyPreview = True
        Me.mskcdMensagemGeral.Location = New System.Drawing.Point(8, 192)
        Me.mskcdMensagemGeral.Mask = "##"
        Me.mskcdMensagemGeral.Name = "mskcdMensagemGeral"
        Me.mskcdMensagemGeral.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskcdMensagemGeral.Size = New System.Drawing.Size(261, 20)
        Me.mskcdMensagemGeral.TabIndex = 48
        '
        'mskcdMensagemAniversario
        '
        Me.mskcdMensagemAniversario.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskcdMensagemAniversario.Caption = "Mensagem  de Aniversário:"
        Me.mskcdMensagemAniversario.ConsiderNullAsZero = False
        Me.mskcdMensagemAniversario.DataType = SUControls.SUMaskDataType.Caractere
        Me.mskcdMensagemAniversario.DescriptionLength = 12
        Me.mskcdMensagemAniversario.Enabled = False
        Me.mskcdMensagemAniversario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdMensagemAniversario.HelpButton = True
        Me.mskcdMensagemAniversario.KeyPreview = True
        Me.mskcdMensagemAniversario.Location = New System.Drawing.Point(302, 192)
        Me.mskcdMensagemAniversario.Mask = "##"
        Me.mskcdMensagemAniversario.Name = "mskcdMensagemAniversario"
        Me.mskcdMensagemAniversario.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskcdMensagemAniversario.Size = New System.Drawing.Size(321, 20)
        Me.mskcdMensagemAniversario.TabIndex = 49
        '
        'btnSelecaoTipoConta_000
        '
        Me.btnSelecaoTipoConta_000.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.btnSelecaoTipoConta_000.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnSelecaoTipoConta_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSelecaoTipoConta_000.Image = CType(resources.GetObject("btnSelecaoTipoConta_000.Image"), System.Drawing.Image)
        Me.btnSelecaoTipoConta_000.Location = New System.Drawing.Point(605, 14)
        Me.btnSelecaoTipoConta_000.Name = "btnSelecaoTipoConta_000"
        Me.btnSelecaoTipoConta_000.Picture = CType(resources.GetObject("btnSelecaoTipoConta_000.Picture"), System.Drawing.Image)
        Me.btnSelecaoTipoConta_000.Size = New System.Drawing.Size(17, 19)
        Me.btnSelecaoTipoConta_000.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.btnSelecaoTipoConta_000.TabIndex = 95
        Me.btnSelecaoTipoConta_000.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnSelecaoTipoConta_000.UseVisualStyleBackColor = False
        '
        'btnSelecaoTipoConta_001
        '
        Me.btnSelecaoTipoConta_001.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.btnSelecaoTipoConta_001.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnSelecaoTipoConta_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSelecaoTipoConta_001.Image = CType(resources.GetObject("btnSelecaoTipoConta_001.Image"), System.Drawing.Image)
        Me.btnSelecaoTipoConta_001.Location = New System.Drawing.Point(605, 37)
        Me.btnSelecaoTipoConta_001.Name = "btnSelecaoTipoConta_001"
        Me.btnSelecaoTipoConta_001.Picture = CType(resources.GetObject("btnSelecaoTipoConta_001.Picture"), System.Drawing.Image)
        Me.btnSelecaoTipoConta_001.Size = New System.Drawing.Size(17, 19)
        Me.btnSelecaoTipoConta_001.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.btnSelecaoTipoConta_001.TabIndex = 96
        Me.btnSelecaoTipoConta_001.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnSelecaoTipoConta_001.UseVisualStyleBackColor = False
        '
        'btnSelecaoTipoConta_002
        '
        Me.btnSelecaoTipoConta_002.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.btnSelecaoTipoConta_002.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnSelecaoTipoConta_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSelecaoTipoConta_002.Image = CType(resources.GetObject("btnSelecaoTipoConta_002.Image"), System.Drawing.Image)
        Me.btnSelecaoTipoConta_002.Location = New System.Drawing.Point(605, 60)
        Me.btnSelecaoTipoConta_002.Name = "btnSelecaoTipoConta_002"
        Me.btnSelecaoTipoConta_002.Picture = CType(resources.GetObject("btnSelecaoTipoConta_002.Picture"), System.Drawing.Image)
        Me.btnSelecaoTipoConta_002.Size = New System.Drawing.Size(17, 19)
        Me.btnSelecaoTipoConta_002.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.btnSelecaoTipoConta_002.TabIndex = 97
        Me.btnSelecaoTipoConta_002.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnSelecaoTipoConta_002.UseVisualStyleBackColor = False
        '
        'btnSelecaoTipoConta_003
        '
        Me.btnSelecaoTipoConta_003.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.btnSelecaoTipoConta_003.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnSelecaoTipoConta_003.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSelecaoTipoConta_003.Image = CType(resources.GetObject("btnSelecaoTipoConta_003.Image"), System.Drawing.Image)
        Me.btnSelecaoTipoConta_003.Location = New System.Drawing.Point(605, 83)
        Me.btnSelecaoTipoConta_003.Name = "btnSelecaoTipoConta_003"
        Me.btnSelecaoTipoConta_003.Picture = CType(resources.GetObject("btnSelecaoTipoConta_003.Picture"), System.Drawing.Image)
        Me.btnSelecaoTipoConta_003.Size = New System.Drawing.Size(17, 19)
        Me.btnSelecaoTipoConta_003.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.btnSelecaoTipoConta_003.TabIndex = 98
        Me.btnSelecaoTipoConta_003.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnSelecaoTipoConta_003.UseVisualStyleBackColor = False
        '
        'btnSelecaoTipoConta_004
        '
        Me.btnSelecaoTipoConta_004.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.btnSelecaoTipoConta_004.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnSelecaoTipoConta_004.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSelecaoTipoConta_004.Image = CType(resources.GetObject("btnSelecaoTipoConta_004.Image"), System.Drawing.Image)
        Me.btnSelecaoTipoConta_004.Location = New System.Drawing.Point(605, 106)
        Me.btnSelecaoTipoConta_004.Name = "btnSelecaoTipoConta_004"
        Me.btnSelecaoTipoConta_004.Picture = CType(resources.GetObject("btnSelecaoTipoConta_004.Picture"), System.Drawing.Image)
        Me.btnSelecaoTipoConta_004.Size = New System.Drawing.Size(17, 19)
        Me.btnSelecaoTipoConta_004.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.btnSelecaoTipoConta_004.TabIndex = 99
        Me.btnSelecaoTipoConta_004.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnSelecaoTipoConta_004.UseVisualStyleBackColor = False
        '
        'mskVerbaSaldoMargemConsig
        '
        Me.mskVerbaSaldoMargemConsig.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskVerbaSaldoMargemConsig.Caption = "Verba do Saldo da Margem Consignável:"
        Me.mskVerbaSaldoMargemConsig.ConsiderNullAsZero = False
        Me.mskVerbaSaldoMargemConsig.DataType = SUControls.SUMaskDataType.Caractere
        Me.mskVerbaSaldoMargemConsig.DescriptionLength = 13
        Me.mskVerbaSaldoMargemConsig.Enabled = False
        Me.mskVerbaSaldoMargemConsig.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskVerbaSaldoMargemConsig.HelpButton = True
        Me.mskVerbaSaldoMargemConsig.KeyPreview = True
        Me.mskVerbaSaldoMargemConsig.Location = New System.Drawing.Point(6, 170)
        Me.mskVerbaSaldoMargemConsig.Mask = "####"
        Me.mskVerbaSaldoMargemConsig.Name = "mskVerbaSaldoMargemConsig"
        Me.mskVerbaSaldoMargemConsig.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskVerbaSaldoMargemConsig.Size = New System.Drawing.Size(411, 20)
        Me.mskVerbaSaldoMargemConsig.TabIndex = 46
        '
        'lblSeqPrioridade
        '
        Me.lblSeqPrioridade.BackColor = System.Drawing.SystemColors.Control
        Me.lblSeqPrioridade.Enabled = False
        Me.lblSeqPrioridade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSeqPrioridade.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSeqPrioridade.Location = New System.Drawing.Point(309, 218)
        Me.lblSeqPrioridade.Name = "lblSeqPrioridade"
        Me.lblSeqPrioridade.Size = New System.Drawing.Size(120, 17)
        Me.lblSeqPrioridade.TabIndex = 93
        Me.lblSeqPrioridade.Text = "Sequência da Prioridade:"
        '
        'lblMensagem
        '
        Me.lblMensagem.BackColor = System.Drawing.SystemColors.Control
        Me.lblMensagem.Enabled = False
        Me.lblMensagem.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMensagem.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblMensagem.Location = New System.Drawing.Point(40, 216)
        Me.lblMensagem.Name = "lblMensagem"
        Me.lblMensagem.Size = New System.Drawing.Size(63, 17)
        Me.lblMensagem.TabIndex = 92
        Me.lblMensagem.Text = "Mensagem:"
        '
        'fraCreditoBloqueado
        '
        Me.fraCreditoBloqueado.BackColor = System.Drawing.SystemColors.Control
        Me.fraCreditoBloqueado.Controls.Add(Me.chkIgnoraBloqueado)
        Me.fraCreditoBloqueado.Controls.Add(Me.cmdConsultaEspecBloq)
        Me.fraCreditoBloqueado.Controls.Add(Me.chkAtualizaBloq)
        Me.fraCreditoBloqueado.Controls.Add(Me.cboEmissaoBloq)
        Me.fraCreditoBloqueado.Controls.Add(Me.lblSelecao)
        Me.fraCreditoBloqueado.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraCreditoBloqueado.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraCreditoBloqueado.Location = New System.Drawing.Point(3, 373)
        Me.fraCreditoBloqueado.Name = "fraCreditoBloqueado"
        Me.fraCreditoBloqueado.Size = New System.Drawing.Size(629, 35)
        Me.fraCreditoBloqueado.TabIndex = 59
        Me.fraCreditoBloqueado.TabStop = False
        Me.fraCreditoBloqueado.Text = "Crédito Bloqueado"
        '
        'chkIgnoraBloqueado
        '
        Me.chkIgnoraBloqueado.BackColor = System.Drawing.SystemColors.Control
        Me.chkIgnoraBloqueado.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkIgnoraBloqueado.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkIgnoraBloqueado.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkIgnoraBloqueado.Location = New System.Drawing.Point(8, 15)
        Me.chkIgnoraBloqueado.Name = "chkIgnoraBloqueado"
        Me.chkIgnoraBloqueado.Size = New System.Drawing.Size(205, 18)
        Me.chkIgnoraBloqueado.TabIndex = 59
        Me.chkIgnoraBloqueado.Text = "Não Considera Cadastro &Bloqueado:"
        Me.chkIgnoraBloqueado.UseVisualStyleBackColor = False
        '
        'cmdConsultaEspecBloq
        '
        Me.cmdConsultaEspecBloq.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdConsultaEspecBloq.Enabled = False
        Me.cmdConsultaEspecBloq.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdConsultaEspecBloq.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdConsultaEspecBloq.Location = New System.Drawing.Point(419, 11)
        Me.cmdConsultaEspecBloq.Name = "cmdConsultaEspecBloq"
        Me.cmdConsultaEspecBloq.Size = New System.Drawing.Size(17, 19)
        Me.cmdConsultaEspecBloq.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdConsultaEspecBloq.TabIndex = 88
        Me.cmdConsultaEspecBloq.TabStop = False
        Me.cmdConsultaEspecBloq.Text = "?"
        Me.cmdConsultaEspecBloq.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdConsultaEspecBloq.UseVisualStyleBackColor = False
        '
        'chkAtualizaBloq
        '
        Me.chkAtualizaBloq.BackColor = System.Drawing.SystemColors.Control
        Me.chkAtualizaBloq.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkAtualizaBloq.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkAtualizaBloq.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkAtualizaBloq.Location = New System.Drawing.Point(464, 15)
        Me.chkAtualizaBloq.Name = "chkAtualizaBloq"
        Me.chkAtualizaBloq.Size = New System.Drawing.Size(110, 18)
        Me.chkAtualizaBloq.TabIndex = 61
        Me.chkAtualizaBloq.Text = "             Atuali&za:"
        Me.chkAtualizaBloq.UseVisualStyleBackColor = False
        '
        'cboEmissaoBloq
        '
        Me.cboEmissaoBloq.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboEmissaoBloq.Enabled = False
        Me.cboEmissaoBloq.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboEmissaoBloq.Location = New System.Drawing.Point(302, 10)
        Me.cboEmissaoBloq.Name = "cboEmissaoBloq"
        Me.cboEmissaoBloq.Size = New System.Drawing.Size(115, 21)
        Me.cboEmissaoBloq.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropDownList
        Me.cboEmissaoBloq.TabIndex = 60
        '
        'lblSelecao
        '
        Me.lblSelecao.BackColor = System.Drawing.SystemColors.Control
        Me.lblSelecao.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.lblSelecao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSelecao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSelecao.Location = New System.Drawing.Point(252, 13)
        Me.lblSelecao.Name = "lblSelecao"
        Me.lblSelecao.Size = New System.Drawing.Size(46, 13)
        Me.lblSelecao.TabIndex = 87
        Me.lblSelecao.Text = "Seleção:"
        Me.lblSelecao.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'fraOutrosBancos
        '
        Me.fraOutrosBancos.BackColor = System.Drawing.SystemColors.Control
        Me.fraOutrosBancos.Controls.Add(Me.cboInForma)
        Me.fraOutrosBancos.Controls.Add(Me.lblBanco_002)
        Me.fraOutrosBancos.Enabled = False
        Me.fraOutrosBancos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraOutrosBancos.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraOutrosBancos.Location = New System.Drawing.Point(247, 268)
        Me.fraOutrosBancos.Name = "fraOutrosBancos"
        Me.fraOutrosBancos.Size = New System.Drawing.Size(385, 45)
        Me.fraOutrosBancos.TabIndex = 54
        Me.fraOutrosBancos.TabStop = False
        Me.fraOutrosBancos.Text = "BEMGE/BESC/Santander"
        '
        'cboInForma
        '
        Me.cboInForma.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboInForma.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboInForma.Location = New System.Drawing.Point(124, 20)
        Me.cboInForma.Name = "cboInForma"
        Me.cboInForma.Size = New System.Drawing.Size(211, 21)
        Me.cboInForma.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropDownList
        Me.cboInForma.TabIndex = 54
        '
        'lblBanco_002
        '
        Me.lblBanco_002.BackColor = System.Drawing.SystemColors.Control
        Me.lblBanco_002.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.lblBanco_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBanco_002.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblBanco_002.Location = New System.Drawing.Point(8, 24)
        Me.lblBanco_002.Name = "lblBanco_002"
        Me.lblBanco_002.Size = New System.Drawing.Size(112, 13)
        Me.lblBanco_002.TabIndex = 67
        Me.lblBanco_002.Text = "Forma de Lançamento:"
        Me.lblBanco_002.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'fraBEMGE
        '
        Me.fraBEMGE.BackColor = System.Drawing.SystemColors.Control
        Me.fraBEMGE.Controls.Add(Me.chkMatricula)
        Me.fraBEMGE.Controls.Add(Me.chkContrato)
        Me.fraBEMGE.Enabled = False
        Me.fraBEMGE.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraBEMGE.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraBEMGE.Location = New System.Drawing.Point(3, 268)
        Me.fraBEMGE.Name = "fraBEMGE"
        Me.fraBEMGE.Size = New System.Drawing.Size(243, 45)
        Me.fraBEMGE.TabIndex = 52
        Me.fraBEMGE.TabStop = False
        Me.fraBEMGE.Text = "BEMGE - Composição do Campo 'Seu Número'"
        '
        'chkMatricula
        '
        Me.chkMatricula.BackColor = System.Drawing.SystemColors.Control
        Me.chkMatricula.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkMatricula.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkMatricula.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkMatricula.Location = New System.Drawing.Point(6, 20)
        Me.chkMatricula.Name = "chkMatricula"
        Me.chkMatricula.Size = New System.Drawing.Size(78, 18)
        Me.chkMatricula.TabIndex = 52
        Me.chkMatricula.Text = "&Matrícula:"
        Me.chkMatricula.UseVisualStyleBackColor = False
        '
        'chkContrato
        '
        Me.chkContrato.BackColor = System.Drawing.SystemColors.Control
        Me.chkContrato.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkContrato.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkContrato.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkContrato.Location = New System.Drawing.Point(126, 20)
        Me.chkContrato.Name = "chkContrato"
        Me.chkContrato.Size = New System.Drawing.Size(102, 18)
        Me.chkContrato.TabIndex = 53
        Me.chkContrato.Text = "Seq. Contra&to:"
        Me.chkContrato.UseVisualStyleBackColor = False
        '
        'fraParcela
        '
        Me.fraParcela.BackColor = System.Drawing.SystemColors.Control
        Me.fraParcela.Controls.Add(Me.chkParcela)
        Me.fraParcela.Controls.Add(Me.mskDataPagamentoAte)
        Me.fraParcela.Controls.Add(Me.cmdDataLiquidoAte)
        Me.fraParcela.Controls.Add(Me.cmdDataLiquidoDe)
        Me.fraParcela.Controls.Add(Me.mskDataPagamentoDe)
        Me.fraParcela.Controls.Add(Me.cboEmissao)
        Me.fraParcela.Controls.Add(Me.chkAtualiza)
        Me.fraParcela.Controls.Add(Me.Label2)
        Me.fraParcela.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraParcela.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraParcela.Location = New System.Drawing.Point(3, 314)
        Me.fraParcela.Name = "fraParcela"
        Me.fraParcela.Size = New System.Drawing.Size(629, 58)
        Me.fraParcela.TabIndex = 55
        Me.fraParcela.TabStop = False
        Me.fraParcela.Text = "Parcela do Líquido"
        '
        'chkParcela
        '
        Me.chkParcela.BackColor = System.Drawing.SystemColors.Control
        Me.chkParcela.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkParcela.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkParcela.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkParcela.Location = New System.Drawing.Point(482, 36)
        Me.chkParcela.Name = "chkParcela"
        Me.chkParcela.Size = New System.Drawing.Size(123, 18)
        Me.chkParcela.TabIndex = 94
        Me.chkParcela.Text = "Lí&quido Parcelado: "
        Me.chkParcela.UseVisualStyleBackColor = False
        '
        'mskDataPagamentoAte
        '
        Me.mskDataPagamentoAte.Caption = "Data de Pagamento Até:"
        Me.mskDataPagamentoAte.ConsiderNullAsZero = False
        Me.mskDataPagamentoAte.DataType = SUControls.SUMaskDataType.Data
        Me.mskDataPagamentoAte.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDataPagamentoAte.HelpButton = True
        Me.mskDataPagamentoAte.KeyPreview = True
        Me.mskDataPagamentoAte.Location = New System.Drawing.Point(317, 12)
        Me.mskDataPagamentoAte.Mask = "DD/MM/YYYY"
        Me.mskDataPagamentoAte.Name = "mskDataPagamentoAte"
        Me.mskDataPagamentoAte.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskDataPagamentoAte.Size = New System.Drawing.Size(231, 20)
        Me.mskDataPagamentoAte.TabIndex = 56
        Me.mskDataPagamentoAte.Version = SUControls.SUMaskButton.ButtonSemFuncao
        '
        'cmdDataLiquidoAte
        '
        Me.cmdDataLiquidoAte.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdDataLiquidoAte.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdDataLiquidoAte.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDataLiquidoAte.Location = New System.Drawing.Point(548, 12)
        Me.cmdDataLiquidoAte.Name = "cmdDataLiquidoAte"
        Me.cmdDataLiquidoAte.Size = New System.Drawing.Size(17, 19)
        Me.cmdDataLiquidoAte.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdDataLiquidoAte.TabIndex = 76
        Me.cmdDataLiquidoAte.TabStop = False
        Me.cmdDataLiquidoAte.Text = "?"
        Me.cmdDataLiquidoAte.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdDataLiquidoAte.UseVisualStyleBackColor = False
        '
        'cmdDataLiquidoDe
        '
        Me.cmdDataLiquidoDe.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdDataLiquidoDe.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdDataLiquidoDe.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDataLiquidoDe.Location = New System.Drawing.Point(294, 12)
        Me.cmdDataLiquidoDe.Name = "cmdDataLiquidoDe"
        Me.cmdDataLiquidoDe.Size = New System.Drawing.Size(17, 19)
        Me.cmdDataLiquidoDe.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdDataLiquidoDe.TabIndex = 74
        Me.cmdDataLiquidoDe.TabStop = False
        Me.cmdDataLiquidoDe.Text = "?"
        Me.cmdDataLiquidoDe.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdDataLiquidoDe.UseVisualStyleBackColor = False
        '
        'mskDataPagamentoDe
        '
        Me.mskDataPagamentoDe.Caption = "Data de Pagamento De:"
        Me.mskDataPagamentoDe.ConsiderNullAsZero = False
        Me.mskDataPagamentoDe.DataType = SUControls.SUMaskDataType.Data
        Me.mskDataPagamentoDe.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDataPagamentoDe.HelpButton = True
        Me.mskDataPagamentoDe.KeyPreview = True
        Me.mskDataPagamentoDe.Location = New System.Drawing.Point(67, 12)
        Me.mskDataPagamentoDe.Mask = "DD/MM/YYYY"
        Me.mskDataPagamentoDe.Name = "mskDataPagamentoDe"
        Me.mskDataPagamentoDe.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskDataPagamentoDe.Size = New System.Drawing.Size(226, 20)
        Me.mskDataPagamentoDe.TabIndex = 55
        Me.mskDataPagamentoDe.Version = SUControls.SUMaskButton.ButtonSemFuncao
        '
        'cboEmissao
        '
        Me.cboEmissao.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboEmissao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboEmissao.Location = New System.Drawing.Point(191, 33)
        Me.cboEmissao.Name = "cboEmissao"
        Me.cboEmissao.Size = New System.Drawing.Size(115, 21)
        Me.cboEmissao.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropDownList
        Me.cboEmissao.TabIndex = 57
        '
        'chkAtualiza
        '
        Me.chkAtualiza.BackColor = System.Drawing.SystemColors.Control
        Me.chkAtualiza.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkAtualiza.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkAtualiza.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkAtualiza.Location = New System.Drawing.Point(349, 36)
        Me.chkAtualiza.Name = "chkAtualiza"
        Me.chkAtualiza.Size = New System.Drawing.Size(110, 18)
        Me.chkAtualiza.TabIndex = 58
        Me.chkAtualiza.Text = "&Atualiza Parcela:"
        Me.chkAtualiza.UseVisualStyleBackColor = False
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(88, 36)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(102, 13)
        Me.Label2.TabIndex = 65
        Me.Label2.Text = "Emissão:"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cmdAchaArquivo
        '
        Me.cmdAchaArquivo.ColorDialog = Nothing
        Me.cmdAchaArquivo.DefaultExt = ".Txt .rem"
        Me.cmdAchaArquivo.DialogTitle = "Arquivos"
        Me.cmdAchaArquivo.FontDialog = Nothing
        Me.cmdAchaArquivo.FontSize = 8.0!
        Me.cmdAchaArquivo.Name = "cmdAchaArquivo"
        Me.cmdAchaArquivo.Name6 = "cmdAchaArquivo"
        Me.cmdAchaArquivo.OpenFileDialog = Nothing
        Me.cmdAchaArquivo.ParentForm = Me
        Me.cmdAchaArquivo.PrintDialog = Nothing
        Me.cmdAchaArquivo.SaveFileDialog = Nothing
        '
        'pnlProgresso
        '
        Me.pnlProgresso.Alignment = VBLibrary.Threed.Constants_Alignment.ssCenterMiddle
        Me.pnlProgresso.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(208, Byte), Integer), CType(CType(200, Byte), Integer))
        Me.pnlProgresso.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbFixedSingle
        Me.pnlProgresso.FloodType = VBLibrary.Threed.Constants_FloodType.ssLeftToRight
        Me.pnlProgresso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnlProgresso.ForeColor = System.Drawing.SystemColors.ControlText
        Me.pnlProgresso.Location = New System.Drawing.Point(411, 492)
        Me.pnlProgresso.Name = "pnlProgresso"
        Me.pnlProgresso.PictureBackgroundStyle = VBLibrary.Threed.Constants_PictureBackgroundStyle.ssPictureBackgroundTile
        Me.pnlProgresso.Size = New System.Drawing.Size(134, 18)
        Me.pnlProgresso.TabIndex = 89
        Me.pnlProgresso.Text = "SSPanel1"
        Me.pnlProgresso.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.pnlProgresso.Visible = False
        '
        'pnlProcesso
        '
        Me.pnlProcesso.Alignment = VBLibrary.Threed.Constants_Alignment.ssCenterMiddle
        Me.pnlProcesso.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(208, Byte), Integer), CType(CType(200, Byte), Integer))
        Me.pnlProcesso.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbFixedSingle
        Me.pnlProcesso.FloodType = VBLibrary.Threed.Constants_FloodType.ssNone
        Me.pnlProcesso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnlProcesso.ForeColor = System.Drawing.SystemColors.ControlText
        Me.pnlProcesso.Location = New System.Drawing.Point(68, 492)
        Me.pnlProcesso.Name = "pnlProcesso"
        Me.pnlProcesso.PictureBackgroundStyle = VBLibrary.Threed.Constants_PictureBackgroundStyle.ssPictureBackgroundTile
        Me.pnlProcesso.Size = New System.Drawing.Size(337, 18)
        Me.pnlProcesso.TabIndex = 90
        Me.pnlProcesso.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.pnlProcesso.Visible = False
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton1.AccessKey = "G"
        SuButtonBarButton1.CausesValidation = False
        SuButtonBarButton1.Picture = CType(resources.GetObject("SuButtonBarButton1.Picture"), System.Drawing.Image)
        SuButtonBarButton1.Text = "Gera"
        SuButtonBarButton2.AccessKey = "O"
        SuButtonBarButton2.CausesValidation = False
        SuButtonBarButton2.Picture = CType(resources.GetObject("SuButtonBarButton2.Picture"), System.Drawing.Image)
        SuButtonBarButton2.Text = "Layout"
        SuButtonBarButton3.AccessKey = "S"
        SuButtonBarButton3.CausesValidation = False
        SuButtonBarButton3.Picture = CType(resources.GetObject("SuButtonBarButton3.Picture"), System.Drawing.Image)
        SuButtonBarButton3.Text = "Seleciona"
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
        Me.sbbButtonBar.Size = New System.Drawing.Size(679, 39)
        Me.sbbButtonBar.TabIndex = 81
        '
        'chkBBParticularidades
        '
        Me.chkBBParticularidades.BackColor = System.Drawing.SystemColors.Control
        Me.chkBBParticularidades.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkBBParticularidades.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkBBParticularidades.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkBBParticularidades.Location = New System.Drawing.Point(389, 109)
        Me.chkBBParticularidades.Name = "chkBBParticularidades"
        Me.chkBBParticularidades.Size = New System.Drawing.Size(180, 18)
        Me.chkBBParticularidades.TabIndex = 19
        Me.chkBBParticularidades.Text = "Utilizar Layout Particularidades:"
        Me.chkBBParticularidades.UseVisualStyleBackColor = False
        '
        'frmGeraCNAB
        '
        Me.AutoRedraw = True
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(679, 517)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.cmdCancela)
        Me.Controls.Add(Me.picTabs)
        Me.Controls.Add(Me.pnlProgresso)
        Me.Controls.Add(Me.pnlProcesso)
        Me.HelpContextID = 112360
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(153, 187)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmGeraCNAB"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Gera Crédito Bancário"
        CType(Me.picTabs, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picTabs.ResumeLayout(False)
        Me.picTabs_TabPage0.ResumeLayout(False)
        CType(Me.PicGeral, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PicGeral.ResumeLayout(False)
        CType(Me.txtDigitoAgenciaContaREAL, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdtMovimento, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdBanco, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdAgencia, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNmArquivo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNrConvenioEmpresa, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNrContaDebito, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtDigitoConta, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNrAgenciadebito, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNrSqArquivo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtCdCompensacao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNrConvenioLote, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtDigitoAgencia, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdtCredito, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtTpCompromisso, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtCdTpCompromisso, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtParTransmissao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtTpOperacaoConta, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtAmbienteCliente, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtIndFuncional, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtMotivoPagamento, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picTabs_TabPage1.ResumeLayout(False)
        CType(Me.picForma, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picForma.ResumeLayout(False)
        Me.fraBB.ResumeLayout(False)
        CType(Me.txtCdOperacao_004, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtCdOperacao_000, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtCdOperacao_003, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtCdOperacao_002, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNrContaSegB, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdTipoContaCorrente_000, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtCdOperacao_001, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdTipoContaCorrente_001, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdTipoContaCorrente_002, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdTipoContaCorrente_003, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdTipoContaCorrente_004, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.msknrDiasDisponibilizacao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdMensagemGeral, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdMensagemAniversario, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskVerbaSaldoMargemConsig, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraCreditoBloqueado.ResumeLayout(False)
        Me.fraOutrosBancos.ResumeLayout(False)
        Me.fraBEMGE.ResumeLayout(False)
        Me.fraParcela.ResumeLayout(False)
        CType(Me.mskDataPagamentoAte, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDataPagamentoDe, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
