Partial Class frmGeraEspecifico
    Inherits frmBase

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmGeraEspecifico))
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.picTabs = New SUControls.SUTab()
        Me.picTabs_TabPage0 = New System.Windows.Forms.TabPage()
        Me.PicGeral = New SUControls.SUPictureBox()
        Me.fraCreditoBloqueado = New SUControls.SUFrame()
        Me.chkIgnoraBloqueado = New SUControls.SUCheckBox()
        Me.cboEmissaoBloq = New SUControls.SUComboBox()
        Me.chkAtualizaBloq = New SUControls.SUCheckBox()
        Me.cmdConsultaEspecBloq = New SUControls.SUFocusButton()
        Me.lblSelecao = New SUControls.SULabel()
        Me.fraParcela = New SUControls.SUFrame()
        Me.cmdDataLiquido = New SUControls.SUFocusButton()
        Me.cboEmissao = New SUControls.SUComboBox()
        Me.chkAtualiza = New SUControls.SUCheckBox()
        Me.cmdDataLiquidoAte = New SUControls.SUFocusButton()
        Me.mskDataPagamentoAte = New SUControls.SUMask()
        Me.mskDataPagamentoDe = New SUControls.SUMask()
        Me.Label1_010 = New SUControls.SULabel()
        Me.Label1_011 = New SUControls.SULabel()
        Me.Label1_029 = New SUControls.SULabel()
        Me.cboInBanco = New SUControls.SUComboBox()
        Me.cboSqCalculo = New SUControls.SUComboBox()
        Me.cboTpCalculo = New SUControls.SUComboBox()
        Me.mskdtMovimento = New SUControls.SUMask()
        Me.mskcdBanco = New SUControls.SUMask()
        Me.mskcdAgencia = New SUControls.SUMask()
        Me.txtNmArquivo_001 = New SUControls.SUMask()
        Me.mskDtCredito = New SUControls.SUMask()
        Me.lbldsBanco = New SUControls.SULabel()
        Me.Label1_000 = New SUControls.SULabel()
        Me.Label1_003 = New SUControls.SULabel()
        Me.Label1_004 = New SUControls.SULabel()
        Me.Label1_005 = New SUControls.SULabel()
        Me.Label1_006 = New SUControls.SULabel()
        Me.lblnmArquivo_007 = New SUControls.SULabel()
        Me.Label1_008 = New SUControls.SULabel()
        Me.Label1_001 = New SUControls.SULabel()
        Me.picTabs_TabPage1 = New System.Windows.Forms.TabPage()
        Me.PicBanestado = New SUControls.SUPictureBox()
        Me.Frame3D1 = New SUControls.SUFrame()
        Me.optLiquido = New SUControls.SUOptionButton()
        Me.optBruto = New SUControls.SUOptionButton()
        Me.txtVlFaixaAte = New SUControls.SUMask()
        Me.txtVlFaixaDe = New SUControls.SUMask()
        Me.Label1_017 = New SUControls.SULabel()
        Me.Label1_018 = New SUControls.SULabel()
        Me.Frame3D2 = New SUControls.SUFrame()
        Me.chkContaCorrente = New SUControls.SUCheckBox()
        Me.chkContaPoupanca = New SUControls.SUCheckBox()
        Me.chkCartao = New SUControls.SUCheckBox()
        Me.chkOrdem = New SUControls.SUCheckBox()
        Me.chkcheque = New SUControls.SUCheckBox()
        Me.cboTpBeneficiario = New SUControls.SUComboBox()
        Me.optNormal = New SUControls.SUOptionButton()
        Me.optCancela = New SUControls.SUOptionButton()
        Me.optTeste = New SUControls.SUOptionButton()
        Me.txtNrSetor = New SUControls.SUMask()
        Me.txtNrBancoDestino = New SUControls.SUMask()
        Me.txtNmChaveFutura = New SUControls.SUMask()
        Me.txtNmChaveAtual = New SUControls.SUMask()
        Me.txtNrContaDebito = New SUControls.SUMask()
        Me.txtNrRemessa = New SUControls.SUMask()
        Me.txtNrAgenciadebito = New SUControls.SUMask()
        Me.Label1_012 = New SUControls.SULabel()
        Me.Label1_013 = New SUControls.SULabel()
        Me.Label1_014 = New SUControls.SULabel()
        Me.Label1_015 = New SUControls.SULabel()
        Me.Label1_002 = New SUControls.SULabel()
        Me.Label1_007 = New SUControls.SULabel()
        Me.picTabs_TabPage2 = New System.Windows.Forms.TabPage()
        Me.PicOBN = New SUControls.SUPictureBox()
        Me.cboTpFavorecido = New SUControls.SUComboBox()
        Me.cbocdOperacao = New SUControls.SUComboBox()
        Me.mskCdNivel = New SUControls.SUMask()
        Me.txtNrContaOBN = New SUControls.SUMask()
        Me.txtNrContratoOBN = New SUControls.SUMask()
        Me.txtNrAgenciaOBN = New SUControls.SUMask()
        Me.txtNrRemessaOBN = New SUControls.SUMask()
        Me.txtNrAgenciaDebitoOBN = New SUControls.SUMask()
        Me.txtNrREOBN = New SUControls.SUMask()
        Me.txtNrOBOBN = New SUControls.SUMask()
        Me.Label1_019 = New SUControls.SULabel()
        Me.Label1_020 = New SUControls.SULabel()
        Me.Label1_021 = New SUControls.SULabel()
        Me.Label1_022 = New SUControls.SULabel()
        Me.Label1_023 = New SUControls.SULabel()
        Me.Label1_024 = New SUControls.SULabel()
        Me.Label1_025 = New SUControls.SULabel()
        Me.Label1_026 = New SUControls.SULabel()
        Me.Label1_027 = New SUControls.SULabel()
        Me.Label1_028 = New SUControls.SULabel()
        Me.picTabs_TabPage3 = New System.Windows.Forms.TabPage()
        Me.picCEF = New SUControls.SUPictureBox()
        Me.optSIACC = New SUControls.SUOptionButton()
        Me.optSICOV = New SUControls.SUOptionButton()
        Me.cbocdMovimento = New SUControls.SUComboBox()
        Me.cboAmbienteCaixa = New SUControls.SUComboBox()
        Me.cboAmbienteCliente = New SUControls.SUComboBox()
        Me.txtnrArquivo = New SUControls.SUMask()
        Me.txtnrConvenio = New SUControls.SUMask()
        Me.txtcdOperacaoCCFilial = New SUControls.SUMask()
        Me.txtMotivoPagamento = New SUControls.SUMask()
        Me.cmdConfigCCFenabran = New SUControls.SUFocusButton()
        Me.lblIdentAmbienteCli_001 = New SUControls.SULabel()
        Me.lblIdentAmbienteCli_000 = New SUControls.SULabel()
        Me.lblIdentAmbienteCli_030 = New SUControls.SULabel()
        Me.picTabs_TabPage4 = New System.Windows.Forms.TabPage()
        Me.picSicredi = New SUControls.SUPictureBox()
        Me.txtNmArquivo_002 = New SUControls.SUMask()
        Me.txtcdLancamento = New SUControls.SUMask()
        Me.txtdsDocto = New SUControls.SUMask()
        Me.Label1_009 = New SUControls.SULabel()
        Me.Label1_031 = New SUControls.SULabel()
        Me.lblnmArquivoSicredi_032 = New SUControls.SULabel()
        Me.picTabs_TabPage5 = New System.Windows.Forms.TabPage()
        Me.picBandepe = New SUControls.SUPictureBox()
        Me.mskNrConvenioBandepe = New SUControls.SUMask()
        Me.txtNmArquivo_003 = New SUControls.SUMask()
        Me.mskDtFimCredito = New SUControls.SUMask()
        Me.Label1_033 = New SUControls.SULabel()
        Me.Label1_032 = New SUControls.SULabel()
        Me.lblnmArquivoSicredi_000 = New SUControls.SULabel()
        Me.picTabs_TabPage6 = New System.Windows.Forms.TabPage()
        Me.picBanestes = New SUControls.SUPictureBox()
        Me.chkEmitirPorFilial = New SUControls.SUCheckBox()
        Me.ocxFrame1 = New SUControls.SUFrame()
        Me.OpAbCad = New SUControls.SUOptionButton()
        Me.OpPagEmp = New SUControls.SUOptionButton()
        Me.Label1_037 = New SUControls.SULabel()
        Me.ocxFrameDadosEmpresa = New SUControls.SUFrame()
        Me.mskcdEmpresa = New SUControls.SUMask()
        Me.msknrContaCorrBanestes = New SUControls.SUMask()
        Me.mskCNPJBanestes = New SUControls.SUMask()
        Me.Label1_034 = New SUControls.SULabel()
        Me.Label1_035 = New SUControls.SULabel()
        Me.MskCdFilial = New SUControls.SUMask()
        Me.frameDocumento = New SUControls.SUFrame()
        Me.optCTPS = New SUControls.SUOptionButton()
        Me.OptCI = New SUControls.SUOptionButton()
        Me.Label1_016 = New SUControls.SULabel()
        Me.Label1_042 = New SUControls.SULabel()
        Me.lblDsFilial = New SUControls.SULabel()
        Me.picTabs_TabPage7 = New System.Windows.Forms.TabPage()
        Me.PicBANCOOB = New SUControls.SUPictureBox()
        Me.mskcdEmpresaBancoob = New SUControls.SUMask()
        Me.mskdsIdentBancoob = New SUControls.SUMask()
        Me.mskcdMovBancoob = New SUControls.SUMask()
        Me.Label1_030 = New SUControls.SULabel()
        Me.Label1_036 = New SUControls.SULabel()
        Me.lblnmArquivoSicredi_001 = New SUControls.SULabel()
        Me.picTabs_TabPage8 = New System.Windows.Forms.TabPage()
        Me.picBanestesOBM = New SUControls.SUPictureBox()
        Me.txtNumContaOBM = New SUControls.SUMask()
        Me.txtNumConvenioOBM = New SUControls.SUMask()
        Me.txtCodPrefSistOBM = New SUControls.SUMask()
        Me.txtNumRemessaOBM = New SUControls.SUMask()
        Me.txtNumAgOBM = New SUControls.SUMask()
        Me.txtNumOBM = New SUControls.SUMask()
        Me.Label1_041 = New SUControls.SULabel()
        Me.Label1_046 = New SUControls.SULabel()
        Me.Label1_045 = New SUControls.SULabel()
        Me.Label1_040 = New SUControls.SULabel()
        Me.Label1_039 = New SUControls.SULabel()
        Me.Label1_038 = New SUControls.SULabel()
        Me.Label2 = New SUControls.SULabel()
        Me.cmdCancela = New SUControls.SUCommandButton()
        Me.cmdAchaArquivo = New SUControls.SUCommonDialog()
        Me.pnlProcesso = New SUControls.SUSSPanel()
        Me.pnlProgresso = New SUControls.SUSSPanel()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.ocxMask1 = New SUControls.SUMask()
        Me.Label1_043 = New SUControls.SULabel()
        CType(Me.picTabs, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picTabs.SuspendLayout()
        Me.picTabs_TabPage0.SuspendLayout()
        CType(Me.PicGeral, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PicGeral.SuspendLayout()
        Me.fraCreditoBloqueado.SuspendLayout()
        Me.fraParcela.SuspendLayout()
        CType(Me.mskDataPagamentoAte, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDataPagamentoDe, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdtMovimento, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdBanco, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdAgencia, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNmArquivo_001, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtCredito, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picTabs_TabPage1.SuspendLayout()
        CType(Me.PicBanestado, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PicBanestado.SuspendLayout()
        Me.Frame3D1.SuspendLayout()
        CType(Me.txtVlFaixaAte, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtVlFaixaDe, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame3D2.SuspendLayout()
        CType(Me.txtNrSetor, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNrBancoDestino, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNmChaveFutura, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNmChaveAtual, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNrContaDebito, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNrRemessa, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNrAgenciadebito, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picTabs_TabPage2.SuspendLayout()
        CType(Me.PicOBN, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PicOBN.SuspendLayout()
        CType(Me.mskCdNivel, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNrContaOBN, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNrContratoOBN, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNrAgenciaOBN, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNrRemessaOBN, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNrAgenciaDebitoOBN, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNrREOBN, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNrOBOBN, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picTabs_TabPage3.SuspendLayout()
        CType(Me.picCEF, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picCEF.SuspendLayout()
        CType(Me.txtnrArquivo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtnrConvenio, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtcdOperacaoCCFilial, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtMotivoPagamento, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picTabs_TabPage4.SuspendLayout()
        CType(Me.picSicredi, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picSicredi.SuspendLayout()
        CType(Me.txtNmArquivo_002, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtcdLancamento, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtdsDocto, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picTabs_TabPage5.SuspendLayout()
        CType(Me.picBandepe, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picBandepe.SuspendLayout()
        CType(Me.mskNrConvenioBandepe, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNmArquivo_003, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtFimCredito, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picTabs_TabPage6.SuspendLayout()
        CType(Me.picBanestes, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picBanestes.SuspendLayout()
        Me.ocxFrame1.SuspendLayout()
        Me.ocxFrameDadosEmpresa.SuspendLayout()
        CType(Me.mskcdEmpresa, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.msknrContaCorrBanestes, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCNPJBanestes, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MskCdFilial, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.frameDocumento.SuspendLayout()
        Me.picTabs_TabPage7.SuspendLayout()
        CType(Me.PicBANCOOB, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PicBANCOOB.SuspendLayout()
        CType(Me.mskcdEmpresaBancoob, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdsIdentBancoob, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdMovBancoob, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picTabs_TabPage8.SuspendLayout()
        CType(Me.picBanestesOBM, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picBanestesOBM.SuspendLayout()
        CType(Me.txtNumContaOBM, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNumConvenioOBM, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtCodPrefSistOBM, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNumRemessaOBM, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNumAgOBM, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNumOBM, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ocxMask1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'picTabs
        '
        Me.picTabs.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.picTabs.Controls.Add(Me.picTabs_TabPage0)
        Me.picTabs.Controls.Add(Me.picTabs_TabPage1)
        Me.picTabs.Controls.Add(Me.picTabs_TabPage2)
        Me.picTabs.Controls.Add(Me.picTabs_TabPage3)
        Me.picTabs.Controls.Add(Me.picTabs_TabPage4)
        Me.picTabs.Controls.Add(Me.picTabs_TabPage5)
        Me.picTabs.Controls.Add(Me.picTabs_TabPage6)
        Me.picTabs.Controls.Add(Me.picTabs_TabPage7)
        Me.picTabs.Controls.Add(Me.picTabs_TabPage8)
        Me.picTabs.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picTabs.ItemSize = New System.Drawing.Size(62, 20)
        Me.picTabs.Location = New System.Drawing.Point(6, 40)
        Me.picTabs.Multiline = True
        Me.picTabs.Name = "picTabs"
        Me.picTabs.SelectedIndex = 0
        Me.picTabs.ShowToolTips = True
        Me.picTabs.Size = New System.Drawing.Size(690, 320)
        Me.picTabs.SizeMode = System.Windows.Forms.TabSizeMode.FillToRight
        Me.picTabs.Tab = 6
        Me.picTabs.TabCaptionAlignment = System.Drawing.StringAlignment.Center
        Me.picTabs.TabIndex = 116
        Me.picTabs.TabMaxWidth = 0!
        Me.picTabs.TabStop = False
        '
        'picTabs_TabPage0
        '
        Me.picTabs_TabPage0.BackColor = System.Drawing.SystemColors.Control
        Me.picTabs_TabPage0.Controls.Add(Me.PicGeral)
        Me.picTabs_TabPage0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picTabs_TabPage0.Location = New System.Drawing.Point(4, 24)
        Me.picTabs_TabPage0.Name = "picTabs_TabPage0"
        Me.picTabs_TabPage0.Size = New System.Drawing.Size(682, 292)
        Me.picTabs_TabPage0.TabIndex = 0
        Me.picTabs_TabPage0.Text = "Geral"
        '
        'PicGeral
        '
        Me.PicGeral.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.PicGeral.Appearance = 0
        Me.PicGeral.BackColor = System.Drawing.SystemColors.Control
        Me.PicGeral.BorderStyle = 1
        Me.PicGeral.Controls.Add(Me.fraCreditoBloqueado)
        Me.PicGeral.Controls.Add(Me.fraParcela)
        Me.PicGeral.Controls.Add(Me.cboInBanco)
        Me.PicGeral.Controls.Add(Me.cboSqCalculo)
        Me.PicGeral.Controls.Add(Me.cboTpCalculo)
        Me.PicGeral.Controls.Add(Me.mskdtMovimento)
        Me.PicGeral.Controls.Add(Me.mskcdBanco)
        Me.PicGeral.Controls.Add(Me.mskcdAgencia)
        Me.PicGeral.Controls.Add(Me.txtNmArquivo_001)
        Me.PicGeral.Controls.Add(Me.mskDtCredito)
        Me.PicGeral.Controls.Add(Me.lbldsBanco)
        Me.PicGeral.Controls.Add(Me.Label1_000)
        Me.PicGeral.Controls.Add(Me.Label1_003)
        Me.PicGeral.Controls.Add(Me.Label1_004)
        Me.PicGeral.Controls.Add(Me.Label1_005)
        Me.PicGeral.Controls.Add(Me.Label1_006)
        Me.PicGeral.Controls.Add(Me.lblnmArquivo_007)
        Me.PicGeral.Controls.Add(Me.Label1_008)
        Me.PicGeral.Controls.Add(Me.Label1_001)
        Me.PicGeral.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PicGeral.ForeColor = System.Drawing.SystemColors.Control
        Me.PicGeral.Location = New System.Drawing.Point(3, 3)
        Me.PicGeral.Name = "PicGeral"
        Me.PicGeral.ScaleHeight = 4258.209!
        Me.PicGeral.ScaleMode = 0
        Me.PicGeral.ScaleWidth = 10145.47!
        Me.PicGeral.Size = New System.Drawing.Size(676, 286)
        Me.PicGeral.TabIndex = 0
        Me.PicGeral.TabStop = False
        '
        'fraCreditoBloqueado
        '
        Me.fraCreditoBloqueado.BackColor = System.Drawing.SystemColors.Control
        Me.fraCreditoBloqueado.Controls.Add(Me.chkIgnoraBloqueado)
        Me.fraCreditoBloqueado.Controls.Add(Me.cboEmissaoBloq)
        Me.fraCreditoBloqueado.Controls.Add(Me.chkAtualizaBloq)
        Me.fraCreditoBloqueado.Controls.Add(Me.cmdConsultaEspecBloq)
        Me.fraCreditoBloqueado.Controls.Add(Me.lblSelecao)
        Me.fraCreditoBloqueado.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraCreditoBloqueado.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraCreditoBloqueado.Location = New System.Drawing.Point(77, 232)
        Me.fraCreditoBloqueado.Name = "fraCreditoBloqueado"
        Me.fraCreditoBloqueado.Size = New System.Drawing.Size(492, 35)
        Me.fraCreditoBloqueado.TabIndex = 13
        Me.fraCreditoBloqueado.TabStop = False
        Me.fraCreditoBloqueado.Text = "Crédito Bloqueado"
        '
        'chkIgnoraBloqueado
        '
        Me.chkIgnoraBloqueado.BackColor = System.Drawing.SystemColors.Control
        Me.chkIgnoraBloqueado.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkIgnoraBloqueado.Checked = True
        Me.chkIgnoraBloqueado.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkIgnoraBloqueado.Enabled = False
        Me.chkIgnoraBloqueado.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkIgnoraBloqueado.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkIgnoraBloqueado.Location = New System.Drawing.Point(8, 15)
        Me.chkIgnoraBloqueado.Name = "chkIgnoraBloqueado"
        Me.chkIgnoraBloqueado.Size = New System.Drawing.Size(207, 18)
        Me.chkIgnoraBloqueado.TabIndex = 13
        Me.chkIgnoraBloqueado.Text = "Não Considerar Cad&astro Bloqueado"
        Me.chkIgnoraBloqueado.UseVisualStyleBackColor = False
        '
        'cboEmissaoBloq
        '
        Me.cboEmissaoBloq.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboEmissaoBloq.Enabled = False
        Me.cboEmissaoBloq.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboEmissaoBloq.Location = New System.Drawing.Point(277, 10)
        Me.cboEmissaoBloq.Name = "cboEmissaoBloq"
        Me.cboEmissaoBloq.Size = New System.Drawing.Size(115, 21)
        Me.cboEmissaoBloq.Style = 2
        Me.cboEmissaoBloq.TabIndex = 14
        '
        'chkAtualizaBloq
        '
        Me.chkAtualizaBloq.BackColor = System.Drawing.SystemColors.Control
        Me.chkAtualizaBloq.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkAtualizaBloq.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkAtualizaBloq.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkAtualizaBloq.Location = New System.Drawing.Point(418, 14)
        Me.chkAtualizaBloq.Name = "chkAtualizaBloq"
        Me.chkAtualizaBloq.Size = New System.Drawing.Size(70, 18)
        Me.chkAtualizaBloq.TabIndex = 15
        Me.chkAtualizaBloq.Text = "Atuali&za:"
        Me.chkAtualizaBloq.UseVisualStyleBackColor = False
        '
        'cmdConsultaEspecBloq
        '
        Me.cmdConsultaEspecBloq.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdConsultaEspecBloq.Enabled = False
        Me.cmdConsultaEspecBloq.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdConsultaEspecBloq.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdConsultaEspecBloq.Location = New System.Drawing.Point(394, 11)
        Me.cmdConsultaEspecBloq.Name = "cmdConsultaEspecBloq"
        Me.cmdConsultaEspecBloq.Size = New System.Drawing.Size(17, 19)
        Me.cmdConsultaEspecBloq.Style = 1
        Me.cmdConsultaEspecBloq.TabIndex = 114
        Me.cmdConsultaEspecBloq.TabStop = False
        Me.cmdConsultaEspecBloq.Text = "?"
        Me.cmdConsultaEspecBloq.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdConsultaEspecBloq.UseVisualStyleBackColor = False
        '
        'lblSelecao
        '
        Me.lblSelecao.BackColor = System.Drawing.SystemColors.Control
        Me.lblSelecao.BackStyle = 0
        Me.lblSelecao.Enabled = False
        Me.lblSelecao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSelecao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSelecao.Location = New System.Drawing.Point(212, 13)
        Me.lblSelecao.Name = "lblSelecao"
        Me.lblSelecao.Size = New System.Drawing.Size(62, 13)
        Me.lblSelecao.TabIndex = 115
        Me.lblSelecao.Text = "Seleção:"
        Me.lblSelecao.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'fraParcela
        '
        Me.fraParcela.BackColor = System.Drawing.SystemColors.Control
        Me.fraParcela.Controls.Add(Me.cmdDataLiquido)
        Me.fraParcela.Controls.Add(Me.cboEmissao)
        Me.fraParcela.Controls.Add(Me.chkAtualiza)
        Me.fraParcela.Controls.Add(Me.cmdDataLiquidoAte)
        Me.fraParcela.Controls.Add(Me.mskDataPagamentoAte)
        Me.fraParcela.Controls.Add(Me.mskDataPagamentoDe)
        Me.fraParcela.Controls.Add(Me.Label1_010)
        Me.fraParcela.Controls.Add(Me.Label1_011)
        Me.fraParcela.Controls.Add(Me.Label1_029)
        Me.fraParcela.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraParcela.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraParcela.Location = New System.Drawing.Point(76, 144)
        Me.fraParcela.Name = "fraParcela"
        Me.fraParcela.Size = New System.Drawing.Size(494, 86)
        Me.fraParcela.TabIndex = 9
        Me.fraParcela.TabStop = False
        Me.fraParcela.Text = "Parcela do Líquido:"
        '
        'cmdDataLiquido
        '
        Me.cmdDataLiquido.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdDataLiquido.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdDataLiquido.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDataLiquido.Location = New System.Drawing.Point(260, 13)
        Me.cmdDataLiquido.Name = "cmdDataLiquido"
        Me.cmdDataLiquido.Size = New System.Drawing.Size(17, 19)
        Me.cmdDataLiquido.Style = 1
        Me.cmdDataLiquido.TabIndex = 96
        Me.cmdDataLiquido.TabStop = False
        Me.cmdDataLiquido.Text = "?"
        Me.cmdDataLiquido.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdDataLiquido.UseVisualStyleBackColor = False
        '
        'cboEmissao
        '
        Me.cboEmissao.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboEmissao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboEmissao.Location = New System.Drawing.Point(157, 37)
        Me.cboEmissao.Name = "cboEmissao"
        Me.cboEmissao.Size = New System.Drawing.Size(114, 21)
        Me.cboEmissao.Style = 2
        Me.cboEmissao.TabIndex = 11
        '
        'chkAtualiza
        '
        Me.chkAtualiza.BackColor = System.Drawing.SystemColors.Control
        Me.chkAtualiza.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkAtualiza.Enabled = False
        Me.chkAtualiza.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkAtualiza.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkAtualiza.Location = New System.Drawing.Point(53, 64)
        Me.chkAtualiza.Name = "chkAtualiza"
        Me.chkAtualiza.Size = New System.Drawing.Size(121, 18)
        Me.chkAtualiza.TabIndex = 12
        Me.chkAtualiza.Text = "   Atualizar &Parcela:"
        Me.chkAtualiza.UseVisualStyleBackColor = False
        '
        'cmdDataLiquidoAte
        '
        Me.cmdDataLiquidoAte.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdDataLiquidoAte.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdDataLiquidoAte.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDataLiquidoAte.Location = New System.Drawing.Point(432, 14)
        Me.cmdDataLiquidoAte.Name = "cmdDataLiquidoAte"
        Me.cmdDataLiquidoAte.Size = New System.Drawing.Size(17, 19)
        Me.cmdDataLiquidoAte.Style = 1
        Me.cmdDataLiquidoAte.TabIndex = 95
        Me.cmdDataLiquidoAte.TabStop = False
        Me.cmdDataLiquidoAte.Text = "?"
        Me.cmdDataLiquidoAte.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdDataLiquidoAte.UseVisualStyleBackColor = False
        '
        'mskDataPagamentoAte
        '
        Me.mskDataPagamentoAte.ConsiderNullAsZero = False
        Me.mskDataPagamentoAte.DataType = SUControls.SUMaskDataType.DateType
        Me.mskDataPagamentoAte.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDataPagamentoAte.HelpButton = True
        Me.mskDataPagamentoAte.KeyPreview = True
        Me.mskDataPagamentoAte.Location = New System.Drawing.Point(328, 14)
        Me.mskDataPagamentoAte.Mask = "DD/MM/YYYY"
        Me.mskDataPagamentoAte.Name = "mskDataPagamentoAte"
        Me.mskDataPagamentoAte.Scrollbars = SUControls.SUMaskScrollbars.ssmBoth
        Me.mskDataPagamentoAte.Size = New System.Drawing.Size(103, 20)
        Me.mskDataPagamentoAte.TabIndex = 10
        Me.mskDataPagamentoAte.Version = SUControls.SUMaskButton.sumEnhanced
        '
        'mskDataPagamentoDe
        '
        Me.mskDataPagamentoDe.ConsiderNullAsZero = False
        Me.mskDataPagamentoDe.DataType = SUControls.SUMaskDataType.DateType
        Me.mskDataPagamentoDe.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDataPagamentoDe.HelpButton = True
        Me.mskDataPagamentoDe.KeyPreview = True
        Me.mskDataPagamentoDe.Location = New System.Drawing.Point(157, 13)
        Me.mskDataPagamentoDe.Mask = "DD/MM/YYYY"
        Me.mskDataPagamentoDe.Name = "mskDataPagamentoDe"
        Me.mskDataPagamentoDe.Scrollbars = SUControls.SUMaskScrollbars.ssmBoth
        Me.mskDataPagamentoDe.Size = New System.Drawing.Size(103, 20)
        Me.mskDataPagamentoDe.TabIndex = 9
        Me.mskDataPagamentoDe.Version = SUControls.SUMaskButton.sumEnhanced
        '
        'Label1_010
        '
        Me.Label1_010.BackColor = System.Drawing.SystemColors.Control
        Me.Label1_010.BackStyle = 0
        Me.Label1_010.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1_010.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1_010.Location = New System.Drawing.Point(20, 16)
        Me.Label1_010.Name = "Label1_010"
        Me.Label1_010.Size = New System.Drawing.Size(135, 13)
        Me.Label1_010.TabIndex = 99
        Me.Label1_010.Text = "Data de Pagamento De:"
        Me.Label1_010.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label1_011
        '
        Me.Label1_011.BackColor = System.Drawing.SystemColors.Control
        Me.Label1_011.BackStyle = 0
        Me.Label1_011.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1_011.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1_011.Location = New System.Drawing.Point(77, 39)
        Me.Label1_011.Name = "Label1_011"
        Me.Label1_011.Size = New System.Drawing.Size(78, 13)
        Me.Label1_011.TabIndex = 98
        Me.Label1_011.Text = "Emissão:"
        Me.Label1_011.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label1_029
        '
        Me.Label1_029.BackColor = System.Drawing.SystemColors.Control
        Me.Label1_029.BackStyle = 0
        Me.Label1_029.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1_029.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1_029.Location = New System.Drawing.Point(294, 16)
        Me.Label1_029.Name = "Label1_029"
        Me.Label1_029.Size = New System.Drawing.Size(31, 13)
        Me.Label1_029.TabIndex = 97
        Me.Label1_029.Text = "Até:"
        Me.Label1_029.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cboInBanco
        '
        Me.cboInBanco.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboInBanco.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboInBanco.Location = New System.Drawing.Point(251, 49)
        Me.cboInBanco.Name = "cboInBanco"
        Me.cboInBanco.Size = New System.Drawing.Size(171, 21)
        Me.cboInBanco.Style = 2
        Me.cboInBanco.TabIndex = 5
        '
        'cboSqCalculo
        '
        Me.cboSqCalculo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSqCalculo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboSqCalculo.Location = New System.Drawing.Point(467, 26)
        Me.cboSqCalculo.Name = "cboSqCalculo"
        Me.cboSqCalculo.Size = New System.Drawing.Size(47, 21)
        Me.cboSqCalculo.Style = 2
        Me.cboSqCalculo.TabIndex = 4
        '
        'cboTpCalculo
        '
        Me.cboTpCalculo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTpCalculo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboTpCalculo.Location = New System.Drawing.Point(251, 25)
        Me.cboTpCalculo.Name = "cboTpCalculo"
        Me.cboTpCalculo.Size = New System.Drawing.Size(156, 21)
        Me.cboTpCalculo.Style = 2
        Me.cboTpCalculo.TabIndex = 3
        '
        'mskdtMovimento
        '
        Me.mskdtMovimento.ConsiderNullAsZero = False
        Me.mskdtMovimento.DataType = SUControls.SUMaskDataType.DateType
        Me.mskdtMovimento.Enabled = False
        Me.mskdtMovimento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtMovimento.KeyPreview = True
        Me.mskdtMovimento.Location = New System.Drawing.Point(251, 0)
        Me.mskdtMovimento.Mask = "MM/YYYY"
        Me.mskdtMovimento.Name = "mskdtMovimento"
        Me.mskdtMovimento.Scrollbars = SUControls.SUMaskScrollbars.ssmBoth
        Me.mskdtMovimento.Size = New System.Drawing.Size(59, 20)
        Me.mskdtMovimento.TabIndex = 1
        '
        'mskcdBanco
        '
        Me.mskcdBanco.Alignment = SUControls.SUMaskAlignment.ssmRight
        Me.mskcdBanco.ConsiderNullAsZero = False
        Me.mskcdBanco.DataType = SUControls.SUMaskDataType.IntegerType
        Me.mskcdBanco.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdBanco.HelpButton = True
        Me.mskcdBanco.KeyPreview = True
        Me.mskcdBanco.Location = New System.Drawing.Point(251, 98)
        Me.mskcdBanco.Mask = "###0"
        Me.mskcdBanco.Name = "mskcdBanco"
        Me.mskcdBanco.Scrollbars = SUControls.SUMaskScrollbars.ssmBoth
        Me.mskcdBanco.Size = New System.Drawing.Size(59, 20)
        Me.mskcdBanco.TabIndex = 7
        '
        'mskcdAgencia
        '
        Me.mskcdAgencia.Alignment = SUControls.SUMaskAlignment.ssmRight
        Me.mskcdAgencia.ConsiderNullAsZero = False
        Me.mskcdAgencia.DataType = SUControls.SUMaskDataType.IntegerType
        Me.mskcdAgencia.DescriptionLength = 20
        Me.mskcdAgencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdAgencia.HelpButton = True
        Me.mskcdAgencia.KeyPreview = True
        Me.mskcdAgencia.Location = New System.Drawing.Point(251, 121)
        Me.mskcdAgencia.Mask = "####0"
        Me.mskcdAgencia.Name = "mskcdAgencia"
        Me.mskcdAgencia.Scrollbars = SUControls.SUMaskScrollbars.ssmBoth
        Me.mskcdAgencia.Size = New System.Drawing.Size(287, 20)
        Me.mskcdAgencia.TabIndex = 8
        '
        'txtNmArquivo_001
        '
        Me.txtNmArquivo_001.ConsiderNullAsZero = False
        Me.txtNmArquivo_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNmArquivo_001.HelpButton = True
        Me.txtNmArquivo_001.KeyPreview = True
        Me.txtNmArquivo_001.Location = New System.Drawing.Point(251, 75)
        Me.txtNmArquivo_001.MaxLength = 150
        Me.txtNmArquivo_001.Name = "txtNmArquivo_001"
        Me.txtNmArquivo_001.Size = New System.Drawing.Size(363, 20)
        Me.txtNmArquivo_001.TabIndex = 6
        '
        'mskDtCredito
        '
        Me.mskDtCredito.ConsiderNullAsZero = False
        Me.mskDtCredito.DataType = SUControls.SUMaskDataType.DateType
        Me.mskDtCredito.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtCredito.HelpButton = True
        Me.mskDtCredito.KeyPreview = True
        Me.mskDtCredito.Location = New System.Drawing.Point(467, 0)
        Me.mskDtCredito.Mask = "DD/MM/YYYY"
        Me.mskDtCredito.Name = "mskDtCredito"
        Me.mskDtCredito.Scrollbars = SUControls.SUMaskScrollbars.ssmBoth
        Me.mskDtCredito.Size = New System.Drawing.Size(102, 20)
        Me.mskDtCredito.TabIndex = 2
        Me.mskDtCredito.Version = SUControls.SUMaskButton.sumEnhanced
        '
        'lbldsBanco
        '
        Me.lbldsBanco.BackColor = System.Drawing.SystemColors.Control
        Me.lbldsBanco.BackStyle = 0
        Me.lbldsBanco.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbldsBanco.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbldsBanco.Location = New System.Drawing.Point(359, 294)
        Me.lbldsBanco.Name = "lbldsBanco"
        Me.lbldsBanco.Size = New System.Drawing.Size(215, 19)
        Me.lbldsBanco.TabIndex = 108
        '
        'Label1_000
        '
        Me.Label1_000.BackColor = System.Drawing.SystemColors.Control
        Me.Label1_000.BackStyle = 0
        Me.Label1_000.Enabled = False
        Me.Label1_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1_000.Location = New System.Drawing.Point(91, 4)
        Me.Label1_000.Name = "Label1_000"
        Me.Label1_000.Size = New System.Drawing.Size(158, 13)
        Me.Label1_000.TabIndex = 107
        Me.Label1_000.Text = "Competência:"
        Me.Label1_000.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label1_003
        '
        Me.Label1_003.BackColor = System.Drawing.SystemColors.Control
        Me.Label1_003.BackStyle = 0
        Me.Label1_003.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1_003.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1_003.Location = New System.Drawing.Point(354, 4)
        Me.Label1_003.Name = "Label1_003"
        Me.Label1_003.Size = New System.Drawing.Size(111, 13)
        Me.Label1_003.TabIndex = 106
        Me.Label1_003.Text = "Data do Crédito:"
        Me.Label1_003.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label1_004
        '
        Me.Label1_004.BackColor = System.Drawing.SystemColors.Control
        Me.Label1_004.BackStyle = 0
        Me.Label1_004.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1_004.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1_004.Location = New System.Drawing.Point(91, 30)
        Me.Label1_004.Name = "Label1_004"
        Me.Label1_004.Size = New System.Drawing.Size(158, 13)
        Me.Label1_004.TabIndex = 105
        Me.Label1_004.Text = "Tipo de Cálculo:"
        Me.Label1_004.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label1_005
        '
        Me.Label1_005.BackColor = System.Drawing.SystemColors.Control
        Me.Label1_005.BackStyle = 0
        Me.Label1_005.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1_005.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1_005.Location = New System.Drawing.Point(432, 31)
        Me.Label1_005.Name = "Label1_005"
        Me.Label1_005.Size = New System.Drawing.Size(33, 13)
        Me.Label1_005.TabIndex = 104
        Me.Label1_005.Text = "Seq:"
        Me.Label1_005.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label1_006
        '
        Me.Label1_006.BackColor = System.Drawing.SystemColors.Control
        Me.Label1_006.BackStyle = 0
        Me.Label1_006.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1_006.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1_006.Location = New System.Drawing.Point(91, 54)
        Me.Label1_006.Name = "Label1_006"
        Me.Label1_006.Size = New System.Drawing.Size(158, 13)
        Me.Label1_006.TabIndex = 103
        Me.Label1_006.Text = "Banco para Transmissão:"
        Me.Label1_006.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblnmArquivo_007
        '
        Me.lblnmArquivo_007.BackColor = System.Drawing.SystemColors.Control
        Me.lblnmArquivo_007.BackStyle = 0
        Me.lblnmArquivo_007.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblnmArquivo_007.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblnmArquivo_007.Location = New System.Drawing.Point(91, 79)
        Me.lblnmArquivo_007.Name = "lblnmArquivo_007"
        Me.lblnmArquivo_007.Size = New System.Drawing.Size(158, 13)
        Me.lblnmArquivo_007.TabIndex = 102
        Me.lblnmArquivo_007.Text = "Nome do Arquivo:"
        Me.lblnmArquivo_007.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label1_008
        '
        Me.Label1_008.BackColor = System.Drawing.SystemColors.Control
        Me.Label1_008.BackStyle = 0
        Me.Label1_008.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1_008.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1_008.Location = New System.Drawing.Point(91, 101)
        Me.Label1_008.Name = "Label1_008"
        Me.Label1_008.Size = New System.Drawing.Size(158, 13)
        Me.Label1_008.TabIndex = 101
        Me.Label1_008.Text = "Banco:"
        Me.Label1_008.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label1_001
        '
        Me.Label1_001.BackColor = System.Drawing.SystemColors.Control
        Me.Label1_001.BackStyle = 0
        Me.Label1_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1_001.Location = New System.Drawing.Point(91, 124)
        Me.Label1_001.Name = "Label1_001"
        Me.Label1_001.Size = New System.Drawing.Size(158, 13)
        Me.Label1_001.TabIndex = 100
        Me.Label1_001.Text = "Agência:"
        Me.Label1_001.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'picTabs_TabPage1
        '
        Me.picTabs_TabPage1.BackColor = System.Drawing.SystemColors.Control
        Me.picTabs_TabPage1.Controls.Add(Me.PicBanestado)
        Me.picTabs_TabPage1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picTabs_TabPage1.Location = New System.Drawing.Point(4, 24)
        Me.picTabs_TabPage1.Name = "picTabs_TabPage1"
        Me.picTabs_TabPage1.Size = New System.Drawing.Size(682, 292)
        Me.picTabs_TabPage1.TabIndex = 1
        Me.picTabs_TabPage1.Text = "Banestado"
        '
        'PicBanestado
        '
        Me.PicBanestado.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.PicBanestado.Appearance = 0
        Me.PicBanestado.BackColor = System.Drawing.SystemColors.Control
        Me.PicBanestado.BorderStyle = 1
        Me.PicBanestado.Controls.Add(Me.Frame3D1)
        Me.PicBanestado.Controls.Add(Me.Frame3D2)
        Me.PicBanestado.Controls.Add(Me.cboTpBeneficiario)
        Me.PicBanestado.Controls.Add(Me.optNormal)
        Me.PicBanestado.Controls.Add(Me.optCancela)
        Me.PicBanestado.Controls.Add(Me.optTeste)
        Me.PicBanestado.Controls.Add(Me.txtNrSetor)
        Me.PicBanestado.Controls.Add(Me.txtNrBancoDestino)
        Me.PicBanestado.Controls.Add(Me.txtNmChaveFutura)
        Me.PicBanestado.Controls.Add(Me.txtNmChaveAtual)
        Me.PicBanestado.Controls.Add(Me.txtNrContaDebito)
        Me.PicBanestado.Controls.Add(Me.txtNrRemessa)
        Me.PicBanestado.Controls.Add(Me.txtNrAgenciadebito)
        Me.PicBanestado.Controls.Add(Me.Label1_012)
        Me.PicBanestado.Controls.Add(Me.Label1_013)
        Me.PicBanestado.Controls.Add(Me.Label1_014)
        Me.PicBanestado.Controls.Add(Me.Label1_015)
        Me.PicBanestado.Controls.Add(Me.Label1_002)
        Me.PicBanestado.Controls.Add(Me.Label1_007)
        Me.PicBanestado.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PicBanestado.ForeColor = System.Drawing.SystemColors.Control
        Me.PicBanestado.HelpContextID = 179000
        Me.PicBanestado.Location = New System.Drawing.Point(3, 3)
        Me.PicBanestado.Name = "PicBanestado"
        Me.PicBanestado.ScaleHeight = 4258.209!
        Me.PicBanestado.ScaleMode = 0
        Me.PicBanestado.ScaleWidth = 10145.47!
        Me.PicBanestado.Size = New System.Drawing.Size(676, 286)
        Me.PicBanestado.TabIndex = 16
        Me.PicBanestado.TabStop = False
        '
        'Frame3D1
        '
        Me.Frame3D1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3D1.Controls.Add(Me.optLiquido)
        Me.Frame3D1.Controls.Add(Me.optBruto)
        Me.Frame3D1.Controls.Add(Me.txtVlFaixaAte)
        Me.Frame3D1.Controls.Add(Me.txtVlFaixaDe)
        Me.Frame3D1.Controls.Add(Me.Label1_017)
        Me.Frame3D1.Controls.Add(Me.Label1_018)
        Me.Frame3D1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3D1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3D1.Location = New System.Drawing.Point(16, 176)
        Me.Frame3D1.Name = "Frame3D1"
        Me.Frame3D1.Size = New System.Drawing.Size(286, 98)
        Me.Frame3D1.TabIndex = 28
        Me.Frame3D1.TabStop = False
        Me.Frame3D1.Text = " Faixa de Valor"
        '
        'optLiquido
        '
        Me.optLiquido.BackColor = System.Drawing.SystemColors.Control
        Me.optLiquido.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.optLiquido.Checked = True
        Me.optLiquido.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optLiquido.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optLiquido.Location = New System.Drawing.Point(74, 30)
        Me.optLiquido.Name = "optLiquido"
        Me.optLiquido.Size = New System.Drawing.Size(73, 18)
        Me.optLiquido.TabIndex = 28
        Me.optLiquido.TabStop = True
        Me.optLiquido.Text = "Lí&quido:"
        Me.optLiquido.UseVisualStyleBackColor = False
        '
        'optBruto
        '
        Me.optBruto.BackColor = System.Drawing.SystemColors.Control
        Me.optBruto.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.optBruto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optBruto.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optBruto.Location = New System.Drawing.Point(182, 30)
        Me.optBruto.Name = "optBruto"
        Me.optBruto.Size = New System.Drawing.Size(58, 18)
        Me.optBruto.TabIndex = 29
        Me.optBruto.Text = "Br&uto:"
        Me.optBruto.UseVisualStyleBackColor = False
        '
        'txtVlFaixaAte
        '
        Me.txtVlFaixaAte.Alignment = SUControls.SUMaskAlignment.ssmRight
        Me.txtVlFaixaAte.ConsiderNullAsZero = False
        Me.txtVlFaixaAte.DataType = SUControls.SUMaskDataType.IntegerType
        Me.txtVlFaixaAte.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtVlFaixaAte.KeyPreview = True
        Me.txtVlFaixaAte.Location = New System.Drawing.Point(170, 70)
        Me.txtVlFaixaAte.Mask = "##########0,00"
        Me.txtVlFaixaAte.Name = "txtVlFaixaAte"
        Me.txtVlFaixaAte.Scrollbars = SUControls.SUMaskScrollbars.ssmBoth
        Me.txtVlFaixaAte.Size = New System.Drawing.Size(111, 20)
        Me.txtVlFaixaAte.TabIndex = 31
        '
        'txtVlFaixaDe
        '
        Me.txtVlFaixaDe.Alignment = SUControls.SUMaskAlignment.ssmRight
        Me.txtVlFaixaDe.ConsiderNullAsZero = False
        Me.txtVlFaixaDe.DataType = SUControls.SUMaskDataType.IntegerType
        Me.txtVlFaixaDe.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtVlFaixaDe.KeyPreview = True
        Me.txtVlFaixaDe.Location = New System.Drawing.Point(30, 70)
        Me.txtVlFaixaDe.Mask = "##########0,00"
        Me.txtVlFaixaDe.Name = "txtVlFaixaDe"
        Me.txtVlFaixaDe.Scrollbars = SUControls.SUMaskScrollbars.ssmBoth
        Me.txtVlFaixaDe.Size = New System.Drawing.Size(106, 20)
        Me.txtVlFaixaDe.TabIndex = 30
        '
        'Label1_017
        '
        Me.Label1_017.BackColor = System.Drawing.SystemColors.Control
        Me.Label1_017.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1_017.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1_017.Location = New System.Drawing.Point(5, 75)
        Me.Label1_017.Name = "Label1_017"
        Me.Label1_017.Size = New System.Drawing.Size(23, 13)
        Me.Label1_017.TabIndex = 86
        Me.Label1_017.Text = "De:"
        Me.Label1_017.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label1_018
        '
        Me.Label1_018.BackColor = System.Drawing.SystemColors.Control
        Me.Label1_018.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1_018.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1_018.Location = New System.Drawing.Point(140, 75)
        Me.Label1_018.Name = "Label1_018"
        Me.Label1_018.Size = New System.Drawing.Size(23, 13)
        Me.Label1_018.TabIndex = 85
        Me.Label1_018.Text = "Até:"
        Me.Label1_018.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Frame3D2
        '
        Me.Frame3D2.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3D2.Controls.Add(Me.chkContaCorrente)
        Me.Frame3D2.Controls.Add(Me.chkContaPoupanca)
        Me.Frame3D2.Controls.Add(Me.chkCartao)
        Me.Frame3D2.Controls.Add(Me.chkOrdem)
        Me.Frame3D2.Controls.Add(Me.chkcheque)
        Me.Frame3D2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3D2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3D2.Location = New System.Drawing.Point(336, 176)
        Me.Frame3D2.Name = "Frame3D2"
        Me.Frame3D2.Size = New System.Drawing.Size(271, 102)
        Me.Frame3D2.TabIndex = 32
        Me.Frame3D2.TabStop = False
        Me.Frame3D2.Text = "Modalidade de Pagamento"
        '
        'chkContaCorrente
        '
        Me.chkContaCorrente.BackColor = System.Drawing.SystemColors.Control
        Me.chkContaCorrente.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkContaCorrente.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkContaCorrente.Location = New System.Drawing.Point(26, 13)
        Me.chkContaCorrente.Name = "chkContaCorrente"
        Me.chkContaCorrente.Size = New System.Drawing.Size(160, 18)
        Me.chkContaCorrente.TabIndex = 32
        Me.chkContaCorrente.Text = "C&rédito em Conta Corrente"
        Me.chkContaCorrente.UseVisualStyleBackColor = False
        '
        'chkContaPoupanca
        '
        Me.chkContaPoupanca.BackColor = System.Drawing.SystemColors.Control
        Me.chkContaPoupanca.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkContaPoupanca.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkContaPoupanca.Location = New System.Drawing.Point(26, 30)
        Me.chkContaPoupanca.Name = "chkContaPoupanca"
        Me.chkContaPoupanca.Size = New System.Drawing.Size(238, 18)
        Me.chkContaPoupanca.TabIndex = 33
        Me.chkContaPoupanca.Text = "Crédito em Conta &Poupança"
        Me.chkContaPoupanca.UseVisualStyleBackColor = False
        '
        'chkCartao
        '
        Me.chkCartao.BackColor = System.Drawing.SystemColors.Control
        Me.chkCartao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCartao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkCartao.Location = New System.Drawing.Point(26, 48)
        Me.chkCartao.Name = "chkCartao"
        Me.chkCartao.Size = New System.Drawing.Size(238, 18)
        Me.chkCartao.TabIndex = 34
        Me.chkCartao.Text = "Créd&ito em Conta de Cartão Pagamento"
        Me.chkCartao.UseVisualStyleBackColor = False
        '
        'chkOrdem
        '
        Me.chkOrdem.BackColor = System.Drawing.SystemColors.Control
        Me.chkOrdem.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkOrdem.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkOrdem.Location = New System.Drawing.Point(26, 65)
        Me.chkOrdem.Name = "chkOrdem"
        Me.chkOrdem.Size = New System.Drawing.Size(238, 18)
        Me.chkOrdem.TabIndex = 35
        Me.chkOrdem.Text = "Ordem de Pagamento(&0)"
        Me.chkOrdem.UseVisualStyleBackColor = False
        '
        'chkcheque
        '
        Me.chkcheque.BackColor = System.Drawing.SystemColors.Control
        Me.chkcheque.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkcheque.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkcheque.Location = New System.Drawing.Point(26, 82)
        Me.chkcheque.Name = "chkcheque"
        Me.chkcheque.Size = New System.Drawing.Size(238, 18)
        Me.chkcheque.TabIndex = 36
        Me.chkcheque.Text = "C&heque"
        Me.chkcheque.UseVisualStyleBackColor = False
        '
        'cboTpBeneficiario
        '
        Me.cboTpBeneficiario.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTpBeneficiario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboTpBeneficiario.Location = New System.Drawing.Point(302, 124)
        Me.cboTpBeneficiario.Name = "cboTpBeneficiario"
        Me.cboTpBeneficiario.Size = New System.Drawing.Size(145, 21)
        Me.cboTpBeneficiario.Style = 2
        Me.cboTpBeneficiario.TabIndex = 26
        '
        'optNormal
        '
        Me.optNormal.BackColor = System.Drawing.SystemColors.Control
        Me.optNormal.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.optNormal.Checked = True
        Me.optNormal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optNormal.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optNormal.Location = New System.Drawing.Point(214, 5)
        Me.optNormal.Name = "optNormal"
        Me.optNormal.Size = New System.Drawing.Size(69, 18)
        Me.optNormal.TabIndex = 17
        Me.optNormal.TabStop = True
        Me.optNormal.Text = "Nor&mal:"
        Me.optNormal.UseVisualStyleBackColor = False
        '
        'optCancela
        '
        Me.optCancela.BackColor = System.Drawing.SystemColors.Control
        Me.optCancela.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.optCancela.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optCancela.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optCancela.Location = New System.Drawing.Point(400, 5)
        Me.optCancela.Name = "optCancela"
        Me.optCancela.Size = New System.Drawing.Size(104, 18)
        Me.optCancela.TabIndex = 19
        Me.optCancela.Text = "Cancel&amento:"
        Me.optCancela.UseVisualStyleBackColor = False
        '
        'optTeste
        '
        Me.optTeste.BackColor = System.Drawing.SystemColors.Control
        Me.optTeste.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.optTeste.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optTeste.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optTeste.Location = New System.Drawing.Point(305, 5)
        Me.optTeste.Name = "optTeste"
        Me.optTeste.Size = New System.Drawing.Size(63, 18)
        Me.optTeste.TabIndex = 18
        Me.optTeste.Text = "&Teste:"
        Me.optTeste.UseVisualStyleBackColor = False
        '
        'txtNrSetor
        '
        Me.txtNrSetor.Alignment = SUControls.SUMaskAlignment.ssmRight
        Me.txtNrSetor.ConsiderNullAsZero = False
        Me.txtNrSetor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNrSetor.KeyPreview = True
        Me.txtNrSetor.Location = New System.Drawing.Point(302, 79)
        Me.txtNrSetor.MaxLength = 8
        Me.txtNrSetor.Name = "txtNrSetor"
        Me.txtNrSetor.Size = New System.Drawing.Size(90, 20)
        Me.txtNrSetor.TabIndex = 23
        '
        'txtNrBancoDestino
        '
        Me.txtNrBancoDestino.Alignment = SUControls.SUMaskAlignment.ssmRight
        Me.txtNrBancoDestino.ConsiderNullAsZero = False
        Me.txtNrBancoDestino.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNrBancoDestino.KeyPreview = True
        Me.txtNrBancoDestino.Location = New System.Drawing.Point(302, 148)
        Me.txtNrBancoDestino.MaxLength = 32767
        Me.txtNrBancoDestino.Name = "txtNrBancoDestino"
        Me.txtNrBancoDestino.Size = New System.Drawing.Size(43, 20)
        Me.txtNrBancoDestino.TabIndex = 27
        '
        'txtNmChaveFutura
        '
        Me.txtNmChaveFutura.ConsiderNullAsZero = False
        Me.txtNmChaveFutura.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNmChaveFutura.KeyPreview = True
        Me.txtNmChaveFutura.Location = New System.Drawing.Point(391, 101)
        Me.txtNmChaveFutura.MaxLength = 30
        Me.txtNmChaveFutura.Name = "txtNmChaveFutura"
        Me.txtNmChaveFutura.Size = New System.Drawing.Size(79, 20)
        Me.txtNmChaveFutura.TabIndex = 25
        '
        'txtNmChaveAtual
        '
        Me.txtNmChaveAtual.ConsiderNullAsZero = False
        Me.txtNmChaveAtual.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNmChaveAtual.KeyPreview = True
        Me.txtNmChaveAtual.Location = New System.Drawing.Point(302, 102)
        Me.txtNmChaveAtual.MaxLength = 30
        Me.txtNmChaveAtual.Name = "txtNmChaveAtual"
        Me.txtNmChaveAtual.Size = New System.Drawing.Size(80, 20)
        Me.txtNmChaveAtual.TabIndex = 24
        '
        'txtNrContaDebito
        '
        Me.txtNrContaDebito.Alignment = SUControls.SUMaskAlignment.ssmRight
        Me.txtNrContaDebito.ConsiderNullAsZero = False
        Me.txtNrContaDebito.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNrContaDebito.KeyPreview = True
        Me.txtNrContaDebito.Location = New System.Drawing.Point(356, 56)
        Me.txtNrContaDebito.MaxLength = 7
        Me.txtNrContaDebito.Name = "txtNrContaDebito"
        Me.txtNrContaDebito.Size = New System.Drawing.Size(79, 20)
        Me.txtNrContaDebito.TabIndex = 22
        '
        'txtNrRemessa
        '
        Me.txtNrRemessa.Alignment = SUControls.SUMaskAlignment.ssmRight
        Me.txtNrRemessa.ConsiderNullAsZero = False
        Me.txtNrRemessa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNrRemessa.KeyPreview = True
        Me.txtNrRemessa.Location = New System.Drawing.Point(302, 32)
        Me.txtNrRemessa.MaxLength = 32767
        Me.txtNrRemessa.Name = "txtNrRemessa"
        Me.txtNrRemessa.Size = New System.Drawing.Size(72, 20)
        Me.txtNrRemessa.TabIndex = 20
        '
        'txtNrAgenciadebito
        '
        Me.txtNrAgenciadebito.Alignment = SUControls.SUMaskAlignment.ssmRight
        Me.txtNrAgenciadebito.ConsiderNullAsZero = False
        Me.txtNrAgenciadebito.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNrAgenciadebito.KeyPreview = True
        Me.txtNrAgenciadebito.Location = New System.Drawing.Point(302, 56)
        Me.txtNrAgenciadebito.MaxLength = 3
        Me.txtNrAgenciadebito.Name = "txtNrAgenciadebito"
        Me.txtNrAgenciadebito.Size = New System.Drawing.Size(43, 20)
        Me.txtNrAgenciadebito.TabIndex = 21
        '
        'Label1_012
        '
        Me.Label1_012.BackColor = System.Drawing.SystemColors.Control
        Me.Label1_012.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1_012.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1_012.Location = New System.Drawing.Point(117, 36)
        Me.Label1_012.Name = "Label1_012"
        Me.Label1_012.Size = New System.Drawing.Size(189, 13)
        Me.Label1_012.TabIndex = 93
        Me.Label1_012.Text = "Número de Sequencial da Remessa:"
        Me.Label1_012.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label1_013
        '
        Me.Label1_013.BackColor = System.Drawing.SystemColors.Control
        Me.Label1_013.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1_013.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1_013.Location = New System.Drawing.Point(99, 60)
        Me.Label1_013.Name = "Label1_013"
        Me.Label1_013.Size = New System.Drawing.Size(208, 13)
        Me.Label1_013.TabIndex = 92
        Me.Label1_013.Text = "Código da Agência/Conta no Convênio:"
        Me.Label1_013.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label1_014
        '
        Me.Label1_014.BackColor = System.Drawing.SystemColors.Control
        Me.Label1_014.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1_014.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1_014.Location = New System.Drawing.Point(120, 83)
        Me.Label1_014.Name = "Label1_014"
        Me.Label1_014.Size = New System.Drawing.Size(182, 13)
        Me.Label1_014.TabIndex = 91
        Me.Label1_014.Text = "Setor da Empresa:"
        Me.Label1_014.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label1_015
        '
        Me.Label1_015.BackColor = System.Drawing.SystemColors.Control
        Me.Label1_015.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1_015.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1_015.Location = New System.Drawing.Point(120, 106)
        Me.Label1_015.Name = "Label1_015"
        Me.Label1_015.Size = New System.Drawing.Size(182, 13)
        Me.Label1_015.TabIndex = 89
        Me.Label1_015.Text = "Chave de Segurança Atual e Futura:"
        Me.Label1_015.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label1_002
        '
        Me.Label1_002.BackColor = System.Drawing.SystemColors.Control
        Me.Label1_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1_002.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1_002.Location = New System.Drawing.Point(103, 128)
        Me.Label1_002.Name = "Label1_002"
        Me.Label1_002.Size = New System.Drawing.Size(213, 13)
        Me.Label1_002.TabIndex = 88
        Me.Label1_002.Text = "Número de Identificação do Beneficiário:"
        '
        'Label1_007
        '
        Me.Label1_007.BackColor = System.Drawing.SystemColors.Control
        Me.Label1_007.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1_007.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1_007.Location = New System.Drawing.Point(120, 152)
        Me.Label1_007.Name = "Label1_007"
        Me.Label1_007.Size = New System.Drawing.Size(182, 13)
        Me.Label1_007.TabIndex = 87
        Me.Label1_007.Text = "Número do Banco Destino:"
        Me.Label1_007.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'picTabs_TabPage2
        '
        Me.picTabs_TabPage2.BackColor = System.Drawing.SystemColors.Control
        Me.picTabs_TabPage2.Controls.Add(Me.PicOBN)
        Me.picTabs_TabPage2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picTabs_TabPage2.Location = New System.Drawing.Point(4, 24)
        Me.picTabs_TabPage2.Name = "picTabs_TabPage2"
        Me.picTabs_TabPage2.Size = New System.Drawing.Size(682, 292)
        Me.picTabs_TabPage2.TabIndex = 2
        Me.picTabs_TabPage2.Text = "BB-OBN600"
        '
        'PicOBN
        '
        Me.PicOBN.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.PicOBN.Appearance = 0
        Me.PicOBN.BackColor = System.Drawing.SystemColors.Control
        Me.PicOBN.BorderStyle = 1
        Me.PicOBN.Controls.Add(Me.cboTpFavorecido)
        Me.PicOBN.Controls.Add(Me.cbocdOperacao)
        Me.PicOBN.Controls.Add(Me.mskCdNivel)
        Me.PicOBN.Controls.Add(Me.txtNrContaOBN)
        Me.PicOBN.Controls.Add(Me.txtNrContratoOBN)
        Me.PicOBN.Controls.Add(Me.txtNrAgenciaOBN)
        Me.PicOBN.Controls.Add(Me.txtNrRemessaOBN)
        Me.PicOBN.Controls.Add(Me.txtNrAgenciaDebitoOBN)
        Me.PicOBN.Controls.Add(Me.txtNrREOBN)
        Me.PicOBN.Controls.Add(Me.txtNrOBOBN)
        Me.PicOBN.Controls.Add(Me.Label1_019)
        Me.PicOBN.Controls.Add(Me.Label1_020)
        Me.PicOBN.Controls.Add(Me.Label1_021)
        Me.PicOBN.Controls.Add(Me.Label1_022)
        Me.PicOBN.Controls.Add(Me.Label1_023)
        Me.PicOBN.Controls.Add(Me.Label1_024)
        Me.PicOBN.Controls.Add(Me.Label1_025)
        Me.PicOBN.Controls.Add(Me.Label1_026)
        Me.PicOBN.Controls.Add(Me.Label1_027)
        Me.PicOBN.Controls.Add(Me.Label1_028)
        Me.PicOBN.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PicOBN.ForeColor = System.Drawing.SystemColors.Control
        Me.PicOBN.Location = New System.Drawing.Point(3, 2)
        Me.PicOBN.Name = "PicOBN"
        Me.PicOBN.ScaleHeight = 4273.203!
        Me.PicOBN.ScaleMode = 0
        Me.PicOBN.ScaleWidth = 10145.47!
        Me.PicOBN.Size = New System.Drawing.Size(676, 287)
        Me.PicOBN.TabIndex = 37
        Me.PicOBN.TabStop = False
        '
        'cboTpFavorecido
        '
        Me.cboTpFavorecido.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTpFavorecido.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboTpFavorecido.Location = New System.Drawing.Point(301, 160)
        Me.cboTpFavorecido.Name = "cboTpFavorecido"
        Me.cboTpFavorecido.Size = New System.Drawing.Size(145, 21)
        Me.cboTpFavorecido.Style = 2
        Me.cboTpFavorecido.TabIndex = 44
        '
        'cbocdOperacao
        '
        Me.cbocdOperacao.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbocdOperacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbocdOperacao.Location = New System.Drawing.Point(301, 134)
        Me.cbocdOperacao.MousePointer = 99
        Me.cbocdOperacao.Name = "cbocdOperacao"
        Me.cbocdOperacao.Size = New System.Drawing.Size(145, 21)
        Me.cbocdOperacao.Style = 2
        Me.cbocdOperacao.TabIndex = 43
        '
        'mskCdNivel
        '
        Me.mskCdNivel.Alignment = SUControls.SUMaskAlignment.ssmRight
        Me.mskCdNivel.ConsiderNullAsZero = False
        Me.mskCdNivel.DataType = SUControls.SUMaskDataType.IntegerType
        Me.mskCdNivel.DescriptionLength = 20
        Me.mskCdNivel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdNivel.HelpButton = True
        Me.mskCdNivel.KeyPreview = True
        Me.mskCdNivel.Location = New System.Drawing.Point(301, 235)
        Me.mskCdNivel.Mask = "###0"
        Me.mskCdNivel.Name = "mskCdNivel"
        Me.mskCdNivel.Scrollbars = SUControls.SUMaskScrollbars.ssmBoth
        Me.mskCdNivel.Size = New System.Drawing.Size(289, 20)
        Me.mskCdNivel.TabIndex = 47
        '
        'txtNrContaOBN
        '
        Me.txtNrContaOBN.Alignment = SUControls.SUMaskAlignment.ssmRight
        Me.txtNrContaOBN.ConsiderNullAsZero = False
        Me.txtNrContaOBN.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNrContaOBN.KeyPreview = True
        Me.txtNrContaOBN.Location = New System.Drawing.Point(301, 211)
        Me.txtNrContaOBN.MaxLength = 10
        Me.txtNrContaOBN.Name = "txtNrContaOBN"
        Me.txtNrContaOBN.Size = New System.Drawing.Size(121, 20)
        Me.txtNrContaOBN.TabIndex = 46
        '
        'txtNrContratoOBN
        '
        Me.txtNrContratoOBN.Alignment = SUControls.SUMaskAlignment.ssmRight
        Me.txtNrContratoOBN.ConsiderNullAsZero = False
        Me.txtNrContratoOBN.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNrContratoOBN.KeyPreview = True
        Me.txtNrContratoOBN.Location = New System.Drawing.Point(301, 39)
        Me.txtNrContratoOBN.MaxLength = 9
        Me.txtNrContratoOBN.Name = "txtNrContratoOBN"
        Me.txtNrContratoOBN.Size = New System.Drawing.Size(72, 20)
        Me.txtNrContratoOBN.TabIndex = 39
        '
        'txtNrAgenciaOBN
        '
        Me.txtNrAgenciaOBN.Alignment = SUControls.SUMaskAlignment.ssmRight
        Me.txtNrAgenciaOBN.ConsiderNullAsZero = False
        Me.txtNrAgenciaOBN.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNrAgenciaOBN.KeyPreview = True
        Me.txtNrAgenciaOBN.Location = New System.Drawing.Point(301, 63)
        Me.txtNrAgenciaOBN.MaxLength = 5
        Me.txtNrAgenciaOBN.Name = "txtNrAgenciaOBN"
        Me.txtNrAgenciaOBN.Size = New System.Drawing.Size(71, 20)
        Me.txtNrAgenciaOBN.TabIndex = 40
        '
        'txtNrRemessaOBN
        '
        Me.txtNrRemessaOBN.Alignment = SUControls.SUMaskAlignment.ssmRight
        Me.txtNrRemessaOBN.ConsiderNullAsZero = False
        Me.txtNrRemessaOBN.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNrRemessaOBN.KeyPreview = True
        Me.txtNrRemessaOBN.Location = New System.Drawing.Point(301, 15)
        Me.txtNrRemessaOBN.MaxLength = 5
        Me.txtNrRemessaOBN.Name = "txtNrRemessaOBN"
        Me.txtNrRemessaOBN.Size = New System.Drawing.Size(72, 20)
        Me.txtNrRemessaOBN.TabIndex = 38
        '
        'txtNrAgenciaDebitoOBN
        '
        Me.txtNrAgenciaDebitoOBN.Alignment = SUControls.SUMaskAlignment.ssmRight
        Me.txtNrAgenciaDebitoOBN.ConsiderNullAsZero = False
        Me.txtNrAgenciaDebitoOBN.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNrAgenciaDebitoOBN.KeyPreview = True
        Me.txtNrAgenciaDebitoOBN.Location = New System.Drawing.Point(301, 187)
        Me.txtNrAgenciaDebitoOBN.MaxLength = 10
        Me.txtNrAgenciaDebitoOBN.Name = "txtNrAgenciaDebitoOBN"
        Me.txtNrAgenciaDebitoOBN.Size = New System.Drawing.Size(70, 20)
        Me.txtNrAgenciaDebitoOBN.TabIndex = 45
        '
        'txtNrREOBN
        '
        Me.txtNrREOBN.ConsiderNullAsZero = False
        Me.txtNrREOBN.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNrREOBN.KeyPreview = True
        Me.txtNrREOBN.Location = New System.Drawing.Point(301, 87)
        Me.txtNrREOBN.MaxLength = 11
        Me.txtNrREOBN.Name = "txtNrREOBN"
        Me.txtNrREOBN.Size = New System.Drawing.Size(125, 20)
        Me.txtNrREOBN.TabIndex = 41
        '
        'txtNrOBOBN
        '
        Me.txtNrOBOBN.ConsiderNullAsZero = False
        Me.txtNrOBOBN.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNrOBOBN.KeyPreview = True
        Me.txtNrOBOBN.Location = New System.Drawing.Point(301, 112)
        Me.txtNrOBOBN.MaxLength = 11
        Me.txtNrOBOBN.Name = "txtNrOBOBN"
        Me.txtNrOBOBN.Size = New System.Drawing.Size(125, 20)
        Me.txtNrOBOBN.TabIndex = 42
        '
        'Label1_019
        '
        Me.Label1_019.BackColor = System.Drawing.SystemColors.Control
        Me.Label1_019.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1_019.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1_019.Location = New System.Drawing.Point(140, 20)
        Me.Label1_019.Name = "Label1_019"
        Me.Label1_019.Size = New System.Drawing.Size(158, 13)
        Me.Label1_019.TabIndex = 79
        Me.Label1_019.Text = "Número da Remessa:"
        Me.Label1_019.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label1_020
        '
        Me.Label1_020.BackColor = System.Drawing.SystemColors.Control
        Me.Label1_020.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1_020.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1_020.Location = New System.Drawing.Point(140, 45)
        Me.Label1_020.Name = "Label1_020"
        Me.Label1_020.Size = New System.Drawing.Size(158, 13)
        Me.Label1_020.TabIndex = 77
        Me.Label1_020.Text = "Número do Contrato:"
        Me.Label1_020.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label1_021
        '
        Me.Label1_021.BackColor = System.Drawing.SystemColors.Control
        Me.Label1_021.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1_021.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1_021.Location = New System.Drawing.Point(116, 68)
        Me.Label1_021.Name = "Label1_021"
        Me.Label1_021.Size = New System.Drawing.Size(182, 13)
        Me.Label1_021.TabIndex = 75
        Me.Label1_021.Text = "Código da Agência Bancária da UG:"
        Me.Label1_021.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label1_022
        '
        Me.Label1_022.BackColor = System.Drawing.SystemColors.Control
        Me.Label1_022.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1_022.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1_022.Location = New System.Drawing.Point(140, 90)
        Me.Label1_022.Name = "Label1_022"
        Me.Label1_022.Size = New System.Drawing.Size(158, 13)
        Me.Label1_022.TabIndex = 74
        Me.Label1_022.Text = "Número do RE:"
        Me.Label1_022.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label1_023
        '
        Me.Label1_023.BackColor = System.Drawing.SystemColors.Control
        Me.Label1_023.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1_023.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1_023.Location = New System.Drawing.Point(140, 115)
        Me.Label1_023.Name = "Label1_023"
        Me.Label1_023.Size = New System.Drawing.Size(158, 13)
        Me.Label1_023.TabIndex = 73
        Me.Label1_023.Text = "Número da OB:"
        Me.Label1_023.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label1_024
        '
        Me.Label1_024.BackColor = System.Drawing.SystemColors.Control
        Me.Label1_024.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1_024.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1_024.Location = New System.Drawing.Point(140, 140)
        Me.Label1_024.Name = "Label1_024"
        Me.Label1_024.Size = New System.Drawing.Size(158, 13)
        Me.Label1_024.TabIndex = 72
        Me.Label1_024.Text = "Código da Operação:"
        Me.Label1_024.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label1_025
        '
        Me.Label1_025.BackColor = System.Drawing.SystemColors.Control
        Me.Label1_025.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1_025.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1_025.Location = New System.Drawing.Point(140, 166)
        Me.Label1_025.Name = "Label1_025"
        Me.Label1_025.Size = New System.Drawing.Size(158, 13)
        Me.Label1_025.TabIndex = 71
        Me.Label1_025.Text = "Tipo do Favorecido:"
        Me.Label1_025.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label1_026
        '
        Me.Label1_026.BackColor = System.Drawing.SystemColors.Control
        Me.Label1_026.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1_026.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1_026.Location = New System.Drawing.Point(140, 192)
        Me.Label1_026.Name = "Label1_026"
        Me.Label1_026.Size = New System.Drawing.Size(158, 13)
        Me.Label1_026.TabIndex = 70
        Me.Label1_026.Text = "Prefixo da Agência do Débito:"
        Me.Label1_026.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label1_027
        '
        Me.Label1_027.BackColor = System.Drawing.SystemColors.Control
        Me.Label1_027.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1_027.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1_027.Location = New System.Drawing.Point(140, 215)
        Me.Label1_027.Name = "Label1_027"
        Me.Label1_027.Size = New System.Drawing.Size(158, 13)
        Me.Label1_027.TabIndex = 69
        Me.Label1_027.Text = "Número da Conta do Convênio:"
        Me.Label1_027.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label1_028
        '
        Me.Label1_028.BackColor = System.Drawing.SystemColors.Control
        Me.Label1_028.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1_028.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1_028.Location = New System.Drawing.Point(140, 238)
        Me.Label1_028.Name = "Label1_028"
        Me.Label1_028.Size = New System.Drawing.Size(158, 13)
        Me.Label1_028.TabIndex = 67
        Me.Label1_028.Text = "Nível do Código da UG:"
        Me.Label1_028.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'picTabs_TabPage3
        '
        Me.picTabs_TabPage3.BackColor = System.Drawing.SystemColors.Control
        Me.picTabs_TabPage3.Controls.Add(Me.picCEF)
        Me.picTabs_TabPage3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picTabs_TabPage3.Location = New System.Drawing.Point(4, 24)
        Me.picTabs_TabPage3.Name = "picTabs_TabPage3"
        Me.picTabs_TabPage3.Size = New System.Drawing.Size(682, 292)
        Me.picTabs_TabPage3.TabIndex = 3
        Me.picTabs_TabPage3.Text = "CEF"
        '
        'picCEF
        '
        Me.picCEF.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.picCEF.Appearance = 0
        Me.picCEF.BackColor = System.Drawing.SystemColors.Control
        Me.picCEF.BorderStyle = 1
        Me.picCEF.Controls.Add(Me.optSIACC)
        Me.picCEF.Controls.Add(Me.optSICOV)
        Me.picCEF.Controls.Add(Me.cbocdMovimento)
        Me.picCEF.Controls.Add(Me.cboAmbienteCaixa)
        Me.picCEF.Controls.Add(Me.cboAmbienteCliente)
        Me.picCEF.Controls.Add(Me.txtnrArquivo)
        Me.picCEF.Controls.Add(Me.txtnrConvenio)
        Me.picCEF.Controls.Add(Me.txtcdOperacaoCCFilial)
        Me.picCEF.Controls.Add(Me.txtMotivoPagamento)
        Me.picCEF.Controls.Add(Me.cmdConfigCCFenabran)
        Me.picCEF.Controls.Add(Me.lblIdentAmbienteCli_001)
        Me.picCEF.Controls.Add(Me.lblIdentAmbienteCli_000)
        Me.picCEF.Controls.Add(Me.lblIdentAmbienteCli_030)
        Me.picCEF.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picCEF.ForeColor = System.Drawing.SystemColors.Control
        Me.picCEF.Location = New System.Drawing.Point(3, 3)
        Me.picCEF.Name = "picCEF"
        Me.picCEF.ScaleHeight = 4258.209!
        Me.picCEF.ScaleMode = 0
        Me.picCEF.ScaleWidth = 10145.47!
        Me.picCEF.Size = New System.Drawing.Size(676, 286)
        Me.picCEF.TabIndex = 48
        Me.picCEF.TabStop = False
        '
        'optSIACC
        '
        Me.optSIACC.BackColor = System.Drawing.SystemColors.Control
        Me.optSIACC.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.optSIACC.Checked = True
        Me.optSIACC.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optSIACC.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optSIACC.Location = New System.Drawing.Point(82, 22)
        Me.optSIACC.Name = "optSIACC"
        Me.optSIACC.Size = New System.Drawing.Size(204, 18)
        Me.optSIACC.TabIndex = 49
        Me.optSIACC.TabStop = True
        Me.optSIACC.Text = "Layout novo S&IACC(novo convênio):"
        Me.optSIACC.UseVisualStyleBackColor = False
        '
        'optSICOV
        '
        Me.optSICOV.BackColor = System.Drawing.SystemColors.Control
        Me.optSICOV.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optSICOV.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optSICOV.Location = New System.Drawing.Point(316, 22)
        Me.optSICOV.Name = "optSICOV"
        Me.optSICOV.Size = New System.Drawing.Size(257, 18)
        Me.optSICOV.TabIndex = 50
        Me.optSICOV.Text = "Layout antigo SICOV(&antigo convênio)"
        Me.optSICOV.UseVisualStyleBackColor = False
        '
        'cbocdMovimento
        '
        Me.cbocdMovimento.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbocdMovimento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbocdMovimento.Location = New System.Drawing.Point(270, 144)
        Me.cbocdMovimento.Name = "cbocdMovimento"
        Me.cbocdMovimento.Size = New System.Drawing.Size(156, 21)
        Me.cbocdMovimento.Style = 2
        Me.cbocdMovimento.TabIndex = 55
        '
        'cboAmbienteCaixa
        '
        Me.cboAmbienteCaixa.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboAmbienteCaixa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboAmbienteCaixa.Location = New System.Drawing.Point(270, 118)
        Me.cboAmbienteCaixa.Name = "cboAmbienteCaixa"
        Me.cboAmbienteCaixa.Size = New System.Drawing.Size(156, 21)
        Me.cboAmbienteCaixa.Style = 2
        Me.cboAmbienteCaixa.TabIndex = 54
        '
        'cboAmbienteCliente
        '
        Me.cboAmbienteCliente.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboAmbienteCliente.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboAmbienteCliente.Location = New System.Drawing.Point(270, 90)
        Me.cboAmbienteCliente.Name = "cboAmbienteCliente"
        Me.cboAmbienteCliente.Size = New System.Drawing.Size(156, 21)
        Me.cboAmbienteCliente.Style = 2
        Me.cboAmbienteCliente.TabIndex = 53
        '
        'txtnrArquivo
        '
        Me.txtnrArquivo.Alignment = SUControls.SUMaskAlignment.ssmRight
        Me.txtnrArquivo.Caption = "Número sequêncial do Arquivo:"
        Me.txtnrArquivo.ConsiderNullAsZero = False
        Me.txtnrArquivo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtnrArquivo.KeyPreview = True
        Me.txtnrArquivo.Location = New System.Drawing.Point(114, 66)
        Me.txtnrArquivo.MaxLength = 6
        Me.txtnrArquivo.Name = "txtnrArquivo"
        Me.txtnrArquivo.Size = New System.Drawing.Size(227, 20)
        Me.txtnrArquivo.TabIndex = 52
        '
        'txtnrConvenio
        '
        Me.txtnrConvenio.Alignment = SUControls.SUMaskAlignment.ssmRight
        Me.txtnrConvenio.Caption = "Código do Convênio:"
        Me.txtnrConvenio.ConsiderNullAsZero = False
        Me.txtnrConvenio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtnrConvenio.KeyPreview = True
        Me.txtnrConvenio.Location = New System.Drawing.Point(162, 41)
        Me.txtnrConvenio.MaxLength = 12
        Me.txtnrConvenio.Name = "txtnrConvenio"
        Me.txtnrConvenio.Size = New System.Drawing.Size(241, 20)
        Me.txtnrConvenio.TabIndex = 51
        '
        'txtcdOperacaoCCFilial
        '
        Me.txtcdOperacaoCCFilial.Alignment = SUControls.SUMaskAlignment.ssmRight
        Me.txtcdOperacaoCCFilial.Caption = "Código da Operação CC da Filial:"
        Me.txtcdOperacaoCCFilial.ConsiderNullAsZero = False
        Me.txtcdOperacaoCCFilial.DataType = SUControls.SUMaskDataType.IntegerType
        Me.txtcdOperacaoCCFilial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtcdOperacaoCCFilial.KeyPreview = True
        Me.txtcdOperacaoCCFilial.Location = New System.Drawing.Point(106, 173)
        Me.txtcdOperacaoCCFilial.Mask = "##0"
        Me.txtcdOperacaoCCFilial.Name = "txtcdOperacaoCCFilial"
        Me.txtcdOperacaoCCFilial.Size = New System.Drawing.Size(197, 20)
        Me.txtcdOperacaoCCFilial.TabIndex = 56
        '
        'txtMotivoPagamento
        '
        Me.txtMotivoPagamento.Caption = "Motivo de Pagamento:"
        Me.txtMotivoPagamento.ConsiderNullAsZero = False
        Me.txtMotivoPagamento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMotivoPagamento.KeyPreview = True
        Me.txtMotivoPagamento.Location = New System.Drawing.Point(154, 198)
        Me.txtMotivoPagamento.MaxLength = 50
        Me.txtMotivoPagamento.Name = "txtMotivoPagamento"
        Me.txtMotivoPagamento.Size = New System.Drawing.Size(458, 20)
        Me.txtMotivoPagamento.TabIndex = 57
        '
        'cmdConfigCCFenabran
        '
        Me.cmdConfigCCFenabran.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdConfigCCFenabran.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdConfigCCFenabran.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdConfigCCFenabran.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdConfigCCFenabran.Image = CType(resources.GetObject("cmdConfigCCFenabran.Image"), System.Drawing.Image)
        Me.cmdConfigCCFenabran.Location = New System.Drawing.Point(270, 225)
        Me.cmdConfigCCFenabran.Name = "cmdConfigCCFenabran"
        Me.cmdConfigCCFenabran.Picture = CType(resources.GetObject("cmdConfigCCFenabran.Picture"), System.Drawing.Image)
        Me.cmdConfigCCFenabran.Size = New System.Drawing.Size(148, 24)
        Me.cmdConfigCCFenabran.Style = 1
        Me.cmdConfigCCFenabran.TabIndex = 157
        Me.cmdConfigCCFenabran.Text = "&Tipo Conta Corrente"
        Me.cmdConfigCCFenabran.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.cmdConfigCCFenabran.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdConfigCCFenabran.UseVisualStyleBackColor = False
        '
        'lblIdentAmbienteCli_001
        '
        Me.lblIdentAmbienteCli_001.BackColor = System.Drawing.SystemColors.Control
        Me.lblIdentAmbienteCli_001.BackStyle = 0
        Me.lblIdentAmbienteCli_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblIdentAmbienteCli_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblIdentAmbienteCli_001.Location = New System.Drawing.Point(87, 148)
        Me.lblIdentAmbienteCli_001.Name = "lblIdentAmbienteCli_001"
        Me.lblIdentAmbienteCli_001.Size = New System.Drawing.Size(182, 13)
        Me.lblIdentAmbienteCli_001.TabIndex = 112
        Me.lblIdentAmbienteCli_001.Text = "Código do Movimento:"
        Me.lblIdentAmbienteCli_001.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblIdentAmbienteCli_000
        '
        Me.lblIdentAmbienteCli_000.BackColor = System.Drawing.SystemColors.Control
        Me.lblIdentAmbienteCli_000.BackStyle = 0
        Me.lblIdentAmbienteCli_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblIdentAmbienteCli_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblIdentAmbienteCli_000.Location = New System.Drawing.Point(87, 122)
        Me.lblIdentAmbienteCli_000.Name = "lblIdentAmbienteCli_000"
        Me.lblIdentAmbienteCli_000.Size = New System.Drawing.Size(182, 13)
        Me.lblIdentAmbienteCli_000.TabIndex = 111
        Me.lblIdentAmbienteCli_000.Text = "Identificação do Ambiente da Caixa:"
        Me.lblIdentAmbienteCli_000.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblIdentAmbienteCli_030
        '
        Me.lblIdentAmbienteCli_030.BackColor = System.Drawing.SystemColors.Control
        Me.lblIdentAmbienteCli_030.BackStyle = 0
        Me.lblIdentAmbienteCli_030.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblIdentAmbienteCli_030.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblIdentAmbienteCli_030.Location = New System.Drawing.Point(77, 94)
        Me.lblIdentAmbienteCli_030.Name = "lblIdentAmbienteCli_030"
        Me.lblIdentAmbienteCli_030.Size = New System.Drawing.Size(192, 13)
        Me.lblIdentAmbienteCli_030.TabIndex = 110
        Me.lblIdentAmbienteCli_030.Text = "Identificação do Ambiente do Cliente:"
        Me.lblIdentAmbienteCli_030.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'picTabs_TabPage4
        '
        Me.picTabs_TabPage4.BackColor = System.Drawing.SystemColors.Control
        Me.picTabs_TabPage4.Controls.Add(Me.picSicredi)
        Me.picTabs_TabPage4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picTabs_TabPage4.Location = New System.Drawing.Point(4, 24)
        Me.picTabs_TabPage4.Name = "picTabs_TabPage4"
        Me.picTabs_TabPage4.Size = New System.Drawing.Size(682, 292)
        Me.picTabs_TabPage4.TabIndex = 4
        Me.picTabs_TabPage4.Text = "SICREDI"
        '
        'picSicredi
        '
        Me.picSicredi.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.picSicredi.Appearance = 0
        Me.picSicredi.BackColor = System.Drawing.SystemColors.Control
        Me.picSicredi.BorderStyle = 1
        Me.picSicredi.Controls.Add(Me.txtNmArquivo_002)
        Me.picSicredi.Controls.Add(Me.txtcdLancamento)
        Me.picSicredi.Controls.Add(Me.txtdsDocto)
        Me.picSicredi.Controls.Add(Me.Label1_009)
        Me.picSicredi.Controls.Add(Me.Label1_031)
        Me.picSicredi.Controls.Add(Me.lblnmArquivoSicredi_032)
        Me.picSicredi.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picSicredi.ForeColor = System.Drawing.SystemColors.Control
        Me.picSicredi.Location = New System.Drawing.Point(3, 3)
        Me.picSicredi.Name = "picSicredi"
        Me.picSicredi.ScaleHeight = 4258.209!
        Me.picSicredi.ScaleMode = 0
        Me.picSicredi.ScaleWidth = 10145.47!
        Me.picSicredi.Size = New System.Drawing.Size(676, 286)
        Me.picSicredi.TabIndex = 64
        Me.picSicredi.TabStop = False
        '
        'txtNmArquivo_002
        '
        Me.txtNmArquivo_002.ConsiderNullAsZero = False
        Me.txtNmArquivo_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNmArquivo_002.HelpButton = True
        Me.txtNmArquivo_002.KeyPreview = True
        Me.txtNmArquivo_002.Location = New System.Drawing.Point(301, 110)
        Me.txtNmArquivo_002.MaxLength = 150
        Me.txtNmArquivo_002.Name = "txtNmArquivo_002"
        Me.txtNmArquivo_002.Size = New System.Drawing.Size(311, 20)
        Me.txtNmArquivo_002.TabIndex = 68
        '
        'txtcdLancamento
        '
        Me.txtcdLancamento.Alignment = SUControls.SUMaskAlignment.ssmRight
        Me.txtcdLancamento.ConsiderNullAsZero = False
        Me.txtcdLancamento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtcdLancamento.KeyPreview = True
        Me.txtcdLancamento.Location = New System.Drawing.Point(301, 30)
        Me.txtcdLancamento.MaxLength = 6
        Me.txtcdLancamento.Name = "txtcdLancamento"
        Me.txtcdLancamento.Size = New System.Drawing.Size(70, 20)
        Me.txtcdLancamento.TabIndex = 64
        '
        'txtdsDocto
        '
        Me.txtdsDocto.Alignment = SUControls.SUMaskAlignment.ssmRight
        Me.txtdsDocto.ConsiderNullAsZero = False
        Me.txtdsDocto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtdsDocto.KeyPreview = True
        Me.txtdsDocto.Location = New System.Drawing.Point(301, 70)
        Me.txtdsDocto.MaxLength = 9
        Me.txtdsDocto.Name = "txtdsDocto"
        Me.txtdsDocto.Size = New System.Drawing.Size(105, 20)
        Me.txtdsDocto.TabIndex = 66
        '
        'Label1_009
        '
        Me.Label1_009.BackColor = System.Drawing.SystemColors.Control
        Me.Label1_009.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1_009.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1_009.Location = New System.Drawing.Point(176, 75)
        Me.Label1_009.Name = "Label1_009"
        Me.Label1_009.Size = New System.Drawing.Size(122, 13)
        Me.Label1_009.TabIndex = 65
        Me.Label1_009.Text = "Número do Documento:"
        Me.Label1_009.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label1_031
        '
        Me.Label1_031.BackColor = System.Drawing.SystemColors.Control
        Me.Label1_031.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1_031.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1_031.Location = New System.Drawing.Point(85, 35)
        Me.Label1_031.Name = "Label1_031"
        Me.Label1_031.Size = New System.Drawing.Size(213, 13)
        Me.Label1_031.TabIndex = 63
        Me.Label1_031.Text = "Código do Lançamento da C.Corrente:"
        Me.Label1_031.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblnmArquivoSicredi_032
        '
        Me.lblnmArquivoSicredi_032.BackColor = System.Drawing.SystemColors.Control
        Me.lblnmArquivoSicredi_032.BackStyle = 0
        Me.lblnmArquivoSicredi_032.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblnmArquivoSicredi_032.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblnmArquivoSicredi_032.Location = New System.Drawing.Point(181, 115)
        Me.lblnmArquivoSicredi_032.Name = "lblnmArquivoSicredi_032"
        Me.lblnmArquivoSicredi_032.Size = New System.Drawing.Size(117, 13)
        Me.lblnmArquivoSicredi_032.TabIndex = 61
        Me.lblnmArquivoSicredi_032.Text = "Nome do Arquivo:"
        Me.lblnmArquivoSicredi_032.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'picTabs_TabPage5
        '
        Me.picTabs_TabPage5.BackColor = System.Drawing.SystemColors.Control
        Me.picTabs_TabPage5.Controls.Add(Me.picBandepe)
        Me.picTabs_TabPage5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picTabs_TabPage5.Location = New System.Drawing.Point(4, 24)
        Me.picTabs_TabPage5.Name = "picTabs_TabPage5"
        Me.picTabs_TabPage5.Size = New System.Drawing.Size(682, 292)
        Me.picTabs_TabPage5.TabIndex = 5
        Me.picTabs_TabPage5.Text = "BANDEPE"
        '
        'picBandepe
        '
        Me.picBandepe.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.picBandepe.Appearance = 0
        Me.picBandepe.BackColor = System.Drawing.SystemColors.Control
        Me.picBandepe.BorderStyle = 1
        Me.picBandepe.Controls.Add(Me.mskNrConvenioBandepe)
        Me.picBandepe.Controls.Add(Me.txtNmArquivo_003)
        Me.picBandepe.Controls.Add(Me.mskDtFimCredito)
        Me.picBandepe.Controls.Add(Me.Label1_033)
        Me.picBandepe.Controls.Add(Me.Label1_032)
        Me.picBandepe.Controls.Add(Me.lblnmArquivoSicredi_000)
        Me.picBandepe.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picBandepe.ForeColor = System.Drawing.SystemColors.Control
        Me.picBandepe.Location = New System.Drawing.Point(3, 3)
        Me.picBandepe.Name = "picBandepe"
        Me.picBandepe.ScaleHeight = 4258.209!
        Me.picBandepe.ScaleMode = 0
        Me.picBandepe.ScaleWidth = 10145.47!
        Me.picBandepe.Size = New System.Drawing.Size(676, 286)
        Me.picBandepe.TabIndex = 78
        Me.picBandepe.TabStop = False
        '
        'mskNrConvenioBandepe
        '
        Me.mskNrConvenioBandepe.Alignment = SUControls.SUMaskAlignment.ssmRight
        Me.mskNrConvenioBandepe.ConsiderNullAsZero = False
        Me.mskNrConvenioBandepe.DataType = SUControls.SUMaskDataType.IntegerType
        Me.mskNrConvenioBandepe.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskNrConvenioBandepe.KeyPreview = True
        Me.mskNrConvenioBandepe.Location = New System.Drawing.Point(300, 35)
        Me.mskNrConvenioBandepe.Mask = "####0"
        Me.mskNrConvenioBandepe.Name = "mskNrConvenioBandepe"
        Me.mskNrConvenioBandepe.Scrollbars = SUControls.SUMaskScrollbars.ssmBoth
        Me.mskNrConvenioBandepe.Size = New System.Drawing.Size(46, 20)
        Me.mskNrConvenioBandepe.TabIndex = 78
        '
        'txtNmArquivo_003
        '
        Me.txtNmArquivo_003.ConsiderNullAsZero = False
        Me.txtNmArquivo_003.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNmArquivo_003.HelpButton = True
        Me.txtNmArquivo_003.KeyPreview = True
        Me.txtNmArquivo_003.Location = New System.Drawing.Point(300, 95)
        Me.txtNmArquivo_003.MaxLength = 150
        Me.txtNmArquivo_003.Name = "txtNmArquivo_003"
        Me.txtNmArquivo_003.Size = New System.Drawing.Size(311, 20)
        Me.txtNmArquivo_003.TabIndex = 82
        '
        'mskDtFimCredito
        '
        Me.mskDtFimCredito.ConsiderNullAsZero = False
        Me.mskDtFimCredito.DataType = SUControls.SUMaskDataType.DateType
        Me.mskDtFimCredito.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtFimCredito.KeyPreview = True
        Me.mskDtFimCredito.Location = New System.Drawing.Point(300, 65)
        Me.mskDtFimCredito.Mask = "DD/MM/YYYY"
        Me.mskDtFimCredito.Name = "mskDtFimCredito"
        Me.mskDtFimCredito.Scrollbars = SUControls.SUMaskScrollbars.ssmBoth
        Me.mskDtFimCredito.Size = New System.Drawing.Size(83, 20)
        Me.mskDtFimCredito.TabIndex = 80
        '
        'Label1_033
        '
        Me.Label1_033.BackColor = System.Drawing.SystemColors.Control
        Me.Label1_033.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1_033.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1_033.Location = New System.Drawing.Point(140, 40)
        Me.Label1_033.Name = "Label1_033"
        Me.Label1_033.Size = New System.Drawing.Size(158, 13)
        Me.Label1_033.TabIndex = 60
        Me.Label1_033.Text = "Código do Convênio:"
        Me.Label1_033.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label1_032
        '
        Me.Label1_032.BackColor = System.Drawing.SystemColors.Control
        Me.Label1_032.BackStyle = 0
        Me.Label1_032.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1_032.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1_032.Location = New System.Drawing.Point(185, 69)
        Me.Label1_032.Name = "Label1_032"
        Me.Label1_032.Size = New System.Drawing.Size(111, 13)
        Me.Label1_032.TabIndex = 59
        Me.Label1_032.Text = "Data Fim do Crédito:"
        Me.Label1_032.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblnmArquivoSicredi_000
        '
        Me.lblnmArquivoSicredi_000.BackColor = System.Drawing.SystemColors.Control
        Me.lblnmArquivoSicredi_000.BackStyle = 0
        Me.lblnmArquivoSicredi_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblnmArquivoSicredi_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblnmArquivoSicredi_000.Location = New System.Drawing.Point(180, 100)
        Me.lblnmArquivoSicredi_000.Name = "lblnmArquivoSicredi_000"
        Me.lblnmArquivoSicredi_000.Size = New System.Drawing.Size(117, 13)
        Me.lblnmArquivoSicredi_000.TabIndex = 58
        Me.lblnmArquivoSicredi_000.Text = "Nome do Arquivo:"
        Me.lblnmArquivoSicredi_000.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'picTabs_TabPage6
        '
        Me.picTabs_TabPage6.BackColor = System.Drawing.SystemColors.Control
        Me.picTabs_TabPage6.Controls.Add(Me.picBanestes)
        Me.picTabs_TabPage6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picTabs_TabPage6.Location = New System.Drawing.Point(4, 24)
        Me.picTabs_TabPage6.Name = "picTabs_TabPage6"
        Me.picTabs_TabPage6.Size = New System.Drawing.Size(682, 292)
        Me.picTabs_TabPage6.TabIndex = 6
        Me.picTabs_TabPage6.Text = "BANESTES"
        '
        'picBanestes
        '
        Me.picBanestes.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.picBanestes.Appearance = 0
        Me.picBanestes.BackColor = System.Drawing.SystemColors.Control
        Me.picBanestes.BorderStyle = 1
        Me.picBanestes.Controls.Add(Me.chkEmitirPorFilial)
        Me.picBanestes.Controls.Add(Me.ocxFrame1)
        Me.picBanestes.Controls.Add(Me.ocxFrameDadosEmpresa)
        Me.picBanestes.Controls.Add(Me.MskCdFilial)
        Me.picBanestes.Controls.Add(Me.frameDocumento)
        Me.picBanestes.Controls.Add(Me.Label1_042)
        Me.picBanestes.Controls.Add(Me.lblDsFilial)
        Me.picBanestes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picBanestes.ForeColor = System.Drawing.SystemColors.Control
        Me.picBanestes.Location = New System.Drawing.Point(3, 3)
        Me.picBanestes.Name = "picBanestes"
        Me.picBanestes.ScaleHeight = 4258.209!
        Me.picBanestes.ScaleMode = 0
        Me.picBanestes.ScaleWidth = 10145.47!
        Me.picBanestes.Size = New System.Drawing.Size(676, 286)
        Me.picBanestes.TabIndex = 129
        Me.picBanestes.TabStop = False
        '
        'chkEmitirPorFilial
        '
        Me.chkEmitirPorFilial.BackColor = System.Drawing.SystemColors.Control
        Me.chkEmitirPorFilial.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkEmitirPorFilial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkEmitirPorFilial.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkEmitirPorFilial.Location = New System.Drawing.Point(97, 9)
        Me.chkEmitirPorFilial.Name = "chkEmitirPorFilial"
        Me.chkEmitirPorFilial.Size = New System.Drawing.Size(136, 18)
        Me.chkEmitirPorFilial.TabIndex = 158
        Me.chkEmitirPorFilial.Text = "Gerar Arquivo p&or Filial:"
        Me.chkEmitirPorFilial.UseVisualStyleBackColor = False
        '
        'ocxFrame1
        '
        Me.ocxFrame1.BackColor = System.Drawing.SystemColors.Control
        Me.ocxFrame1.Controls.Add(Me.OpAbCad)
        Me.ocxFrame1.Controls.Add(Me.OpPagEmp)
        Me.ocxFrame1.Controls.Add(Me.Label1_037)
        Me.ocxFrame1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ocxFrame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ocxFrame1.Location = New System.Drawing.Point(93, 171)
        Me.ocxFrame1.Name = "ocxFrame1"
        Me.ocxFrame1.Size = New System.Drawing.Size(501, 40)
        Me.ocxFrame1.TabIndex = 137
        Me.ocxFrame1.TabStop = False
        '
        'OpAbCad
        '
        Me.OpAbCad.BackColor = System.Drawing.SystemColors.Control
        Me.OpAbCad.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.OpAbCad.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OpAbCad.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OpAbCad.Location = New System.Drawing.Point(349, 12)
        Me.OpAbCad.Name = "OpAbCad"
        Me.OpAbCad.Size = New System.Drawing.Size(128, 18)
        Me.OpAbCad.TabIndex = 140
        Me.OpAbCad.TabStop = True
        Me.OpAbCad.Text = "Abert&ura de Cadastro"
        Me.OpAbCad.UseVisualStyleBackColor = False
        '
        'OpPagEmp
        '
        Me.OpPagEmp.BackColor = System.Drawing.SystemColors.Control
        Me.OpPagEmp.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.OpPagEmp.Checked = True
        Me.OpPagEmp.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OpPagEmp.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OpPagEmp.Location = New System.Drawing.Point(177, 9)
        Me.OpPagEmp.Name = "OpPagEmp"
        Me.OpPagEmp.Size = New System.Drawing.Size(166, 26)
        Me.OpPagEmp.TabIndex = 138
        Me.OpPagEmp.TabStop = True
        Me.OpPagEmp.Text = "Pagamentos a Emprega&dos"
        Me.OpPagEmp.UseVisualStyleBackColor = False
        '
        'Label1_037
        '
        Me.Label1_037.BackColor = System.Drawing.SystemColors.Control
        Me.Label1_037.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1_037.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1_037.Location = New System.Drawing.Point(79, 15)
        Me.Label1_037.Name = "Label1_037"
        Me.Label1_037.Size = New System.Drawing.Size(96, 13)
        Me.Label1_037.TabIndex = 128
        Me.Label1_037.Text = "Tipo de Remessa:"
        Me.Label1_037.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'ocxFrameDadosEmpresa
        '
        Me.ocxFrameDadosEmpresa.BackColor = System.Drawing.SystemColors.Control
        Me.ocxFrameDadosEmpresa.Controls.Add(Me.mskcdEmpresa)
        Me.ocxFrameDadosEmpresa.Controls.Add(Me.msknrContaCorrBanestes)
        Me.ocxFrameDadosEmpresa.Controls.Add(Me.mskCNPJBanestes)
        Me.ocxFrameDadosEmpresa.Controls.Add(Me.Label1_034)
        Me.ocxFrameDadosEmpresa.Controls.Add(Me.Label1_035)
        Me.ocxFrameDadosEmpresa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ocxFrameDadosEmpresa.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ocxFrameDadosEmpresa.Location = New System.Drawing.Point(93, 32)
        Me.ocxFrameDadosEmpresa.Name = "ocxFrameDadosEmpresa"
        Me.ocxFrameDadosEmpresa.Size = New System.Drawing.Size(501, 95)
        Me.ocxFrameDadosEmpresa.TabIndex = 131
        Me.ocxFrameDadosEmpresa.TabStop = False
        '
        'mskcdEmpresa
        '
        Me.mskcdEmpresa.Alignment = SUControls.SUMaskAlignment.ssmRight
        Me.mskcdEmpresa.ConsiderNullAsZero = False
        Me.mskcdEmpresa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdEmpresa.KeyPreview = True
        Me.mskcdEmpresa.Location = New System.Drawing.Point(178, 14)
        Me.mskcdEmpresa.MaxLength = 5
        Me.mskcdEmpresa.Name = "mskcdEmpresa"
        Me.mskcdEmpresa.Size = New System.Drawing.Size(46, 20)
        Me.mskcdEmpresa.TabIndex = 131
        '
        'msknrContaCorrBanestes
        '
        Me.msknrContaCorrBanestes.Alignment = SUControls.SUMaskAlignment.ssmRight
        Me.msknrContaCorrBanestes.ConsiderNullAsZero = False
        Me.msknrContaCorrBanestes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.msknrContaCorrBanestes.KeyPreview = True
        Me.msknrContaCorrBanestes.Location = New System.Drawing.Point(178, 38)
        Me.msknrContaCorrBanestes.MaxLength = 11
        Me.msknrContaCorrBanestes.Name = "msknrContaCorrBanestes"
        Me.msknrContaCorrBanestes.Size = New System.Drawing.Size(121, 20)
        Me.msknrContaCorrBanestes.TabIndex = 132
        '
        'mskCNPJBanestes
        '
        Me.mskCNPJBanestes.Caption = "Inscrição:"
        Me.mskCNPJBanestes.ConsiderNullAsZero = False
        Me.mskCNPJBanestes.DataType = SUControls.SUMaskDataType.IntegerType
        Me.mskCNPJBanestes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCNPJBanestes.KeyPreview = True
        Me.mskCNPJBanestes.Location = New System.Drawing.Point(122, 64)
        Me.mskCNPJBanestes.Mask = "0"
        Me.mskCNPJBanestes.Name = "mskCNPJBanestes"
        Me.mskCNPJBanestes.Scrollbars = SUControls.SUMaskScrollbars.ssmBoth
        Me.mskCNPJBanestes.Size = New System.Drawing.Size(197, 20)
        Me.mskCNPJBanestes.TabIndex = 133
        '
        'Label1_034
        '
        Me.Label1_034.BackColor = System.Drawing.SystemColors.Control
        Me.Label1_034.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1_034.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1_034.Location = New System.Drawing.Point(18, 17)
        Me.Label1_034.Name = "Label1_034"
        Me.Label1_034.Size = New System.Drawing.Size(158, 17)
        Me.Label1_034.TabIndex = 139
        Me.Label1_034.Text = "Código da Empresa:"
        Me.Label1_034.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label1_035
        '
        Me.Label1_035.BackColor = System.Drawing.SystemColors.Control
        Me.Label1_035.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1_035.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1_035.Location = New System.Drawing.Point(19, 41)
        Me.Label1_035.Name = "Label1_035"
        Me.Label1_035.Size = New System.Drawing.Size(158, 13)
        Me.Label1_035.TabIndex = 130
        Me.Label1_035.Text = "Número da Conta Corrente:"
        Me.Label1_035.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'MskCdFilial
        '
        Me.MskCdFilial.Alignment = SUControls.SUMaskAlignment.ssmRight
        Me.MskCdFilial.DataType = SUControls.SUMaskDataType.IntegerType
        Me.MskCdFilial.Enabled = False
        Me.MskCdFilial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MskCdFilial.HelpButton = True
        Me.MskCdFilial.KeyPreview = True
        Me.MskCdFilial.Location = New System.Drawing.Point(271, 8)
        Me.MskCdFilial.Mask = "##0"
        Me.MskCdFilial.Name = "MskCdFilial"
        Me.MskCdFilial.Scrollbars = SUControls.SUMaskScrollbars.ssmBoth
        Me.MskCdFilial.Size = New System.Drawing.Size(52, 20)
        Me.MskCdFilial.TabIndex = 160
        '
        'frameDocumento
        '
        Me.frameDocumento.BackColor = System.Drawing.SystemColors.Control
        Me.frameDocumento.Controls.Add(Me.optCTPS)
        Me.frameDocumento.Controls.Add(Me.OptCI)
        Me.frameDocumento.Controls.Add(Me.Label1_016)
        Me.frameDocumento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frameDocumento.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frameDocumento.Location = New System.Drawing.Point(93, 128)
        Me.frameDocumento.Name = "frameDocumento"
        Me.frameDocumento.Size = New System.Drawing.Size(501, 40)
        Me.frameDocumento.TabIndex = 134
        Me.frameDocumento.TabStop = False
        '
        'optCTPS
        '
        Me.optCTPS.BackColor = System.Drawing.SystemColors.Control
        Me.optCTPS.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.optCTPS.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optCTPS.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optCTPS.Location = New System.Drawing.Point(408, 17)
        Me.optCTPS.Name = "optCTPS"
        Me.optCTPS.Size = New System.Drawing.Size(69, 18)
        Me.optCTPS.TabIndex = 136
        Me.optCTPS.Text = "CT&PS"
        Me.optCTPS.UseVisualStyleBackColor = False
        '
        'OptCI
        '
        Me.OptCI.BackColor = System.Drawing.SystemColors.Control
        Me.OptCI.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.OptCI.Checked = True
        Me.OptCI.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OptCI.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptCI.Location = New System.Drawing.Point(200, 17)
        Me.OptCI.Name = "OptCI"
        Me.OptCI.Size = New System.Drawing.Size(143, 18)
        Me.OptCI.TabIndex = 135
        Me.OptCI.TabStop = True
        Me.OptCI.Text = "Carteira de &Identidade"
        Me.OptCI.UseVisualStyleBackColor = False
        '
        'Label1_016
        '
        Me.Label1_016.BackColor = System.Drawing.SystemColors.Control
        Me.Label1_016.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1_016.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1_016.Location = New System.Drawing.Point(18, 17)
        Me.Label1_016.Name = "Label1_016"
        Me.Label1_016.Size = New System.Drawing.Size(158, 13)
        Me.Label1_016.TabIndex = 162
        Me.Label1_016.Text = "Documento de Identificação:"
        Me.Label1_016.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label1_042
        '
        Me.Label1_042.BackColor = System.Drawing.SystemColors.Control
        Me.Label1_042.BackStyle = 0
        Me.Label1_042.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1_042.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1_042.Location = New System.Drawing.Point(231, 11)
        Me.Label1_042.Name = "Label1_042"
        Me.Label1_042.Size = New System.Drawing.Size(38, 17)
        Me.Label1_042.TabIndex = 161
        Me.Label1_042.Text = "Filial:"
        Me.Label1_042.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblDsFilial
        '
        Me.lblDsFilial.BackColor = System.Drawing.Color.White
        Me.lblDsFilial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDsFilial.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDsFilial.Location = New System.Drawing.Point(327, 13)
        Me.lblDsFilial.Name = "lblDsFilial"
        Me.lblDsFilial.Size = New System.Drawing.Size(254, 13)
        Me.lblDsFilial.TabIndex = 159
        '
        'picTabs_TabPage7
        '
        Me.picTabs_TabPage7.BackColor = System.Drawing.SystemColors.Control
        Me.picTabs_TabPage7.Controls.Add(Me.PicBANCOOB)
        Me.picTabs_TabPage7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picTabs_TabPage7.Location = New System.Drawing.Point(4, 24)
        Me.picTabs_TabPage7.Name = "picTabs_TabPage7"
        Me.picTabs_TabPage7.Size = New System.Drawing.Size(682, 292)
        Me.picTabs_TabPage7.TabIndex = 7
        Me.picTabs_TabPage7.Text = "BANCOOB"
        '
        'PicBANCOOB
        '
        Me.PicBANCOOB.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.PicBANCOOB.Appearance = 0
        Me.PicBANCOOB.BackColor = System.Drawing.SystemColors.Control
        Me.PicBANCOOB.BorderStyle = 1
        Me.PicBANCOOB.Controls.Add(Me.mskcdEmpresaBancoob)
        Me.PicBANCOOB.Controls.Add(Me.mskdsIdentBancoob)
        Me.PicBANCOOB.Controls.Add(Me.mskcdMovBancoob)
        Me.PicBANCOOB.Controls.Add(Me.Label1_030)
        Me.PicBANCOOB.Controls.Add(Me.Label1_036)
        Me.PicBANCOOB.Controls.Add(Me.lblnmArquivoSicredi_001)
        Me.PicBANCOOB.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PicBANCOOB.ForeColor = System.Drawing.SystemColors.Control
        Me.PicBANCOOB.Location = New System.Drawing.Point(3, 3)
        Me.PicBANCOOB.Name = "PicBANCOOB"
        Me.PicBANCOOB.ScaleHeight = 4258.209!
        Me.PicBANCOOB.ScaleMode = 0
        Me.PicBANCOOB.ScaleWidth = 10145.47!
        Me.PicBANCOOB.Size = New System.Drawing.Size(676, 286)
        Me.PicBANCOOB.TabIndex = 118
        Me.PicBANCOOB.TabStop = False
        '
        'mskcdEmpresaBancoob
        '
        Me.mskcdEmpresaBancoob.Alignment = SUControls.SUMaskAlignment.ssmRight
        Me.mskcdEmpresaBancoob.ConsiderNullAsZero = False
        Me.mskcdEmpresaBancoob.DataType = SUControls.SUMaskDataType.IntegerType
        Me.mskcdEmpresaBancoob.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdEmpresaBancoob.KeyPreview = True
        Me.mskcdEmpresaBancoob.Location = New System.Drawing.Point(305, 30)
        Me.mskcdEmpresaBancoob.Mask = "#######"
        Me.mskcdEmpresaBancoob.Name = "mskcdEmpresaBancoob"
        Me.mskcdEmpresaBancoob.Size = New System.Drawing.Size(62, 20)
        Me.mskcdEmpresaBancoob.TabIndex = 119
        '
        'mskdsIdentBancoob
        '
        Me.mskdsIdentBancoob.ConsiderNullAsZero = False
        Me.mskdsIdentBancoob.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdsIdentBancoob.KeyPreview = True
        Me.mskdsIdentBancoob.Location = New System.Drawing.Point(305, 70)
        Me.mskdsIdentBancoob.MaxLength = 10
        Me.mskdsIdentBancoob.Name = "mskdsIdentBancoob"
        Me.mskdsIdentBancoob.Size = New System.Drawing.Size(105, 20)
        Me.mskdsIdentBancoob.TabIndex = 120
        '
        'mskcdMovBancoob
        '
        Me.mskcdMovBancoob.Alignment = SUControls.SUMaskAlignment.ssmRight
        Me.mskcdMovBancoob.ConsiderNullAsZero = False
        Me.mskcdMovBancoob.DataType = SUControls.SUMaskDataType.IntegerType
        Me.mskcdMovBancoob.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdMovBancoob.KeyPreview = True
        Me.mskcdMovBancoob.Location = New System.Drawing.Point(305, 112)
        Me.mskcdMovBancoob.Mask = "##"
        Me.mskcdMovBancoob.Name = "mskcdMovBancoob"
        Me.mskcdMovBancoob.Size = New System.Drawing.Size(23, 20)
        Me.mskcdMovBancoob.TabIndex = 121
        '
        'Label1_030
        '
        Me.Label1_030.BackColor = System.Drawing.SystemColors.Control
        Me.Label1_030.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1_030.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1_030.Location = New System.Drawing.Point(180, 74)
        Me.Label1_030.Name = "Label1_030"
        Me.Label1_030.Size = New System.Drawing.Size(122, 13)
        Me.Label1_030.TabIndex = 124
        Me.Label1_030.Text = "Identificação do Órgão:"
        Me.Label1_030.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label1_036
        '
        Me.Label1_036.BackColor = System.Drawing.SystemColors.Control
        Me.Label1_036.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1_036.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1_036.Location = New System.Drawing.Point(89, 34)
        Me.Label1_036.Name = "Label1_036"
        Me.Label1_036.Size = New System.Drawing.Size(213, 13)
        Me.Label1_036.TabIndex = 123
        Me.Label1_036.Text = "Código da Empresa Conveniada:"
        Me.Label1_036.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblnmArquivoSicredi_001
        '
        Me.lblnmArquivoSicredi_001.BackColor = System.Drawing.SystemColors.Control
        Me.lblnmArquivoSicredi_001.BackStyle = 0
        Me.lblnmArquivoSicredi_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblnmArquivoSicredi_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblnmArquivoSicredi_001.Location = New System.Drawing.Point(152, 116)
        Me.lblnmArquivoSicredi_001.Name = "lblnmArquivoSicredi_001"
        Me.lblnmArquivoSicredi_001.Size = New System.Drawing.Size(150, 13)
        Me.lblnmArquivoSicredi_001.TabIndex = 122
        Me.lblnmArquivoSicredi_001.Text = "Código da Movimentação:"
        Me.lblnmArquivoSicredi_001.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'picTabs_TabPage8
        '
        Me.picTabs_TabPage8.BackColor = System.Drawing.SystemColors.Control
        Me.picTabs_TabPage8.Controls.Add(Me.picBanestesOBM)
        Me.picTabs_TabPage8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picTabs_TabPage8.Location = New System.Drawing.Point(4, 24)
        Me.picTabs_TabPage8.Name = "picTabs_TabPage8"
        Me.picTabs_TabPage8.Size = New System.Drawing.Size(682, 292)
        Me.picTabs_TabPage8.TabIndex = 8
        Me.picTabs_TabPage8.Text = "BANESTES OBM"
        '
        'picBanestesOBM
        '
        Me.picBanestesOBM.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.picBanestesOBM.Appearance = 0
        Me.picBanestesOBM.BackColor = System.Drawing.SystemColors.Control
        Me.picBanestesOBM.BorderStyle = 1
        Me.picBanestesOBM.Controls.Add(Me.txtNumContaOBM)
        Me.picBanestesOBM.Controls.Add(Me.txtNumConvenioOBM)
        Me.picBanestesOBM.Controls.Add(Me.txtCodPrefSistOBM)
        Me.picBanestesOBM.Controls.Add(Me.txtNumRemessaOBM)
        Me.picBanestesOBM.Controls.Add(Me.txtNumAgOBM)
        Me.picBanestesOBM.Controls.Add(Me.txtNumOBM)
        Me.picBanestesOBM.Controls.Add(Me.Label1_041)
        Me.picBanestesOBM.Controls.Add(Me.Label1_046)
        Me.picBanestesOBM.Controls.Add(Me.Label1_045)
        Me.picBanestesOBM.Controls.Add(Me.Label1_040)
        Me.picBanestesOBM.Controls.Add(Me.Label1_039)
        Me.picBanestesOBM.Controls.Add(Me.Label1_038)
        Me.picBanestesOBM.Controls.Add(Me.Label2)
        Me.picBanestesOBM.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picBanestesOBM.ForeColor = System.Drawing.SystemColors.Control
        Me.picBanestesOBM.Location = New System.Drawing.Point(3, 3)
        Me.picBanestesOBM.Name = "picBanestesOBM"
        Me.picBanestesOBM.ScaleHeight = 4258.209!
        Me.picBanestesOBM.ScaleMode = 0
        Me.picBanestesOBM.ScaleWidth = 10145.47!
        Me.picBanestesOBM.Size = New System.Drawing.Size(676, 286)
        Me.picBanestesOBM.TabIndex = 141
        Me.picBanestesOBM.TabStop = False
        '
        'txtNumContaOBM
        '
        Me.txtNumContaOBM.ConsiderNullAsZero = False
        Me.txtNumContaOBM.DataType = SUControls.SUMaskDataType.IntegerType
        Me.txtNumContaOBM.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNumContaOBM.KeyPreview = True
        Me.txtNumContaOBM.Location = New System.Drawing.Point(301, 127)
        Me.txtNumContaOBM.Mask = "#########0"
        Me.txtNumContaOBM.Name = "txtNumContaOBM"
        Me.txtNumContaOBM.Size = New System.Drawing.Size(88, 20)
        Me.txtNumContaOBM.TabIndex = 146
        '
        'txtNumConvenioOBM
        '
        Me.txtNumConvenioOBM.ConsiderNullAsZero = False
        Me.txtNumConvenioOBM.DataType = SUControls.SUMaskDataType.IntegerType
        Me.txtNumConvenioOBM.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNumConvenioOBM.KeyPreview = True
        Me.txtNumConvenioOBM.Location = New System.Drawing.Point(301, 55)
        Me.txtNumConvenioOBM.Mask = "########0"
        Me.txtNumConvenioOBM.Name = "txtNumConvenioOBM"
        Me.txtNumConvenioOBM.Size = New System.Drawing.Size(68, 20)
        Me.txtNumConvenioOBM.TabIndex = 143
        '
        'txtCodPrefSistOBM
        '
        Me.txtCodPrefSistOBM.ConsiderNullAsZero = False
        Me.txtCodPrefSistOBM.DataType = SUControls.SUMaskDataType.IntegerType
        Me.txtCodPrefSistOBM.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCodPrefSistOBM.KeyPreview = True
        Me.txtCodPrefSistOBM.Location = New System.Drawing.Point(301, 79)
        Me.txtCodPrefSistOBM.Mask = "#0"
        Me.txtCodPrefSistOBM.Name = "txtCodPrefSistOBM"
        Me.txtCodPrefSistOBM.Size = New System.Drawing.Size(23, 20)
        Me.txtCodPrefSistOBM.TabIndex = 144
        '
        'txtNumRemessaOBM
        '
        Me.txtNumRemessaOBM.ConsiderNullAsZero = False
        Me.txtNumRemessaOBM.DataType = SUControls.SUMaskDataType.IntegerType
        Me.txtNumRemessaOBM.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNumRemessaOBM.KeyPreview = True
        Me.txtNumRemessaOBM.Location = New System.Drawing.Point(301, 31)
        Me.txtNumRemessaOBM.Mask = "####0"
        Me.txtNumRemessaOBM.Name = "txtNumRemessaOBM"
        Me.txtNumRemessaOBM.Size = New System.Drawing.Size(44, 20)
        Me.txtNumRemessaOBM.TabIndex = 142
        '
        'txtNumAgOBM
        '
        Me.txtNumAgOBM.ConsiderNullAsZero = False
        Me.txtNumAgOBM.DataType = SUControls.SUMaskDataType.IntegerType
        Me.txtNumAgOBM.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNumAgOBM.KeyPreview = True
        Me.txtNumAgOBM.Location = New System.Drawing.Point(301, 103)
        Me.txtNumAgOBM.Mask = "####0"
        Me.txtNumAgOBM.Name = "txtNumAgOBM"
        Me.txtNumAgOBM.Size = New System.Drawing.Size(42, 20)
        Me.txtNumAgOBM.TabIndex = 145
        '
        'txtNumOBM
        '
        Me.txtNumOBM.ConsiderNullAsZero = False
        Me.txtNumOBM.DataType = SUControls.SUMaskDataType.IntegerType
        Me.txtNumOBM.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNumOBM.KeyPreview = True
        Me.txtNumOBM.Location = New System.Drawing.Point(301, 152)
        Me.txtNumOBM.Mask = "##########0"
        Me.txtNumOBM.Name = "txtNumOBM"
        Me.txtNumOBM.Size = New System.Drawing.Size(88, 20)
        Me.txtNumOBM.TabIndex = 147
        '
        'Label1_041
        '
        Me.Label1_041.BackColor = System.Drawing.SystemColors.Control
        Me.Label1_041.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1_041.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1_041.Location = New System.Drawing.Point(141, 154)
        Me.Label1_041.Name = "Label1_041"
        Me.Label1_041.Size = New System.Drawing.Size(158, 17)
        Me.Label1_041.TabIndex = 156
        Me.Label1_041.Text = "Número do OBM:"
        Me.Label1_041.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label1_046
        '
        Me.Label1_046.BackColor = System.Drawing.SystemColors.Control
        Me.Label1_046.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1_046.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1_046.Location = New System.Drawing.Point(141, 130)
        Me.Label1_046.Name = "Label1_046"
        Me.Label1_046.Size = New System.Drawing.Size(158, 13)
        Me.Label1_046.TabIndex = 153
        Me.Label1_046.Text = "Número da Conta do Débito:"
        Me.Label1_046.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label1_045
        '
        Me.Label1_045.BackColor = System.Drawing.SystemColors.Control
        Me.Label1_045.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1_045.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1_045.Location = New System.Drawing.Point(141, 107)
        Me.Label1_045.Name = "Label1_045"
        Me.Label1_045.Size = New System.Drawing.Size(158, 13)
        Me.Label1_045.TabIndex = 152
        Me.Label1_045.Text = "Agência da Conta do Débito:"
        Me.Label1_045.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label1_040
        '
        Me.Label1_040.BackColor = System.Drawing.SystemColors.Control
        Me.Label1_040.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1_040.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1_040.Location = New System.Drawing.Point(131, 83)
        Me.Label1_040.Name = "Label1_040"
        Me.Label1_040.Size = New System.Drawing.Size(168, 13)
        Me.Label1_040.TabIndex = 151
        Me.Label1_040.Text = "Código da Prefeitura no sistema:"
        Me.Label1_040.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label1_039
        '
        Me.Label1_039.BackColor = System.Drawing.SystemColors.Control
        Me.Label1_039.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1_039.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1_039.Location = New System.Drawing.Point(140, 59)
        Me.Label1_039.Name = "Label1_039"
        Me.Label1_039.Size = New System.Drawing.Size(158, 13)
        Me.Label1_039.TabIndex = 150
        Me.Label1_039.Text = "Número do Convênio:"
        Me.Label1_039.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label1_038
        '
        Me.Label1_038.BackColor = System.Drawing.SystemColors.Control
        Me.Label1_038.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1_038.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1_038.Location = New System.Drawing.Point(140, 35)
        Me.Label1_038.Name = "Label1_038"
        Me.Label1_038.Size = New System.Drawing.Size(158, 13)
        Me.Label1_038.TabIndex = 149
        Me.Label1_038.Text = "Número da Remessa:"
        Me.Label1_038.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(350, 236)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(181, 18)
        Me.Label2.TabIndex = 148
        '
        'cmdCancela
        '
        Me.cmdCancela.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdCancela.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancela.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancela.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancela.Location = New System.Drawing.Point(525, 359)
        Me.cmdCancela.Name = "cmdCancela"
        Me.cmdCancela.Size = New System.Drawing.Size(57, 20)
        Me.cmdCancela.TabIndex = 127
        Me.cmdCancela.Text = "&Cancela"
        Me.cmdCancela.UseVisualStyleBackColor = False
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
        'pnlProcesso
        '
        Me.pnlProcesso.Alignment = 7
        Me.pnlProcesso.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.pnlProcesso.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(208, Byte), Integer), CType(CType(200, Byte), Integer))
        Me.pnlProcesso.BorderStyle = 1
        Me.pnlProcesso.FloodType = 0
        Me.pnlProcesso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnlProcesso.ForeColor = System.Drawing.SystemColors.ControlText
        Me.pnlProcesso.Location = New System.Drawing.Point(96, 360)
        Me.pnlProcesso.Name = "pnlProcesso"
        Me.pnlProcesso.PictureBackgroundStyle = 2
        Me.pnlProcesso.Size = New System.Drawing.Size(226, 18)
        Me.pnlProcesso.TabIndex = 126
        Me.pnlProcesso.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.pnlProcesso.Visible = False
        '
        'pnlProgresso
        '
        Me.pnlProgresso.Alignment = 7
        Me.pnlProgresso.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.pnlProgresso.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(208, Byte), Integer), CType(CType(200, Byte), Integer))
        Me.pnlProgresso.BorderStyle = 1
        Me.pnlProgresso.FloodType = 1
        Me.pnlProgresso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnlProgresso.ForeColor = System.Drawing.SystemColors.ControlText
        Me.pnlProgresso.Location = New System.Drawing.Point(324, 360)
        Me.pnlProgresso.Name = "pnlProgresso"
        Me.pnlProgresso.PictureBackgroundStyle = 2
        Me.pnlProgresso.Size = New System.Drawing.Size(198, 18)
        Me.pnlProgresso.TabIndex = 125
        Me.pnlProgresso.Text = "SSPanel1"
        Me.pnlProgresso.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.pnlProgresso.Visible = False
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = 1
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton1.AccessKey = "G"
        SuButtonBarButton1.Picture = CType(resources.GetObject("SuButtonBarButton1.Picture"), System.Drawing.Image)
        SuButtonBarButton1.Text = "Gera"
        SuButtonBarButton2.AccessKey = "Y"
        SuButtonBarButton2.Picture = CType(resources.GetObject("SuButtonBarButton2.Picture"), System.Drawing.Image)
        SuButtonBarButton2.Text = "Layout"
        SuButtonBarButton3.AccessKey = "S"
        SuButtonBarButton3.Picture = CType(resources.GetObject("SuButtonBarButton3.Picture"), System.Drawing.Image)
        SuButtonBarButton3.Text = "Seleciona"
        SuButtonBarButton4.AccessKey = "L"
        SuButtonBarButton4.CausesValidation = False
        SuButtonBarButton4.[Default] = True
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
        Me.sbbButtonBar.Size = New System.Drawing.Size(702, 39)
        Me.sbbButtonBar.TabIndex = 117
        '
        'ocxMask1
        '
        Me.ocxMask1.Alignment = SUControls.SUMaskAlignment.ssmRight
        Me.ocxMask1.ConsiderNullAsZero = False
        Me.ocxMask1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ocxMask1.KeyPreview = True
        Me.ocxMask1.Location = New System.Drawing.Point(161, 0)
        Me.ocxMask1.MaxLength = 10
        Me.ocxMask1.Name = "ocxMask1"
        Me.ocxMask1.Size = New System.Drawing.Size(70, 20)
        Me.ocxMask1.TabIndex = 154
        '
        'Label1_043
        '
        Me.Label1_043.BackColor = System.Drawing.SystemColors.Control
        Me.Label1_043.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1_043.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1_043.Location = New System.Drawing.Point(0, 5)
        Me.Label1_043.Name = "Label1_043"
        Me.Label1_043.Size = New System.Drawing.Size(158, 13)
        Me.Label1_043.TabIndex = 155
        Me.Label1_043.Text = "Prefixo da Agência do Débito:"
        Me.Label1_043.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'frmGeraEspecifico
        '
        Me.BorderStyle = 1
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(702, 380)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.picTabs)
        Me.Controls.Add(Me.cmdCancela)
        Me.Controls.Add(Me.pnlProcesso)
        Me.Controls.Add(Me.pnlProgresso)
        Me.Controls.Add(Me.ocxMask1)
        Me.Controls.Add(Me.Label1_043)
        Me.HelpContextID = 179000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(216, 38)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmGeraEspecifico"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Específico"
        CType(Me.picTabs, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picTabs.ResumeLayout(False)
        Me.picTabs_TabPage0.ResumeLayout(False)
        CType(Me.PicGeral, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PicGeral.ResumeLayout(False)
        Me.fraCreditoBloqueado.ResumeLayout(False)
        Me.fraParcela.ResumeLayout(False)
        CType(Me.mskDataPagamentoAte, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDataPagamentoDe, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdtMovimento, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdBanco, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdAgencia, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNmArquivo_001, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtCredito, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picTabs_TabPage1.ResumeLayout(False)
        CType(Me.PicBanestado, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PicBanestado.ResumeLayout(False)
        Me.Frame3D1.ResumeLayout(False)
        CType(Me.txtVlFaixaAte, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtVlFaixaDe, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame3D2.ResumeLayout(False)
        CType(Me.txtNrSetor, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNrBancoDestino, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNmChaveFutura, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNmChaveAtual, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNrContaDebito, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNrRemessa, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNrAgenciadebito, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picTabs_TabPage2.ResumeLayout(False)
        CType(Me.PicOBN, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PicOBN.ResumeLayout(False)
        CType(Me.mskCdNivel, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNrContaOBN, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNrContratoOBN, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNrAgenciaOBN, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNrRemessaOBN, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNrAgenciaDebitoOBN, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNrREOBN, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNrOBOBN, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picTabs_TabPage3.ResumeLayout(False)
        CType(Me.picCEF, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picCEF.ResumeLayout(False)
        CType(Me.txtnrArquivo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtnrConvenio, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtcdOperacaoCCFilial, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtMotivoPagamento, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picTabs_TabPage4.ResumeLayout(False)
        CType(Me.picSicredi, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picSicredi.ResumeLayout(False)
        CType(Me.txtNmArquivo_002, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtcdLancamento, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtdsDocto, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picTabs_TabPage5.ResumeLayout(False)
        CType(Me.picBandepe, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picBandepe.ResumeLayout(False)
        CType(Me.mskNrConvenioBandepe, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNmArquivo_003, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtFimCredito, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picTabs_TabPage6.ResumeLayout(False)
        CType(Me.picBanestes, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picBanestes.ResumeLayout(False)
        Me.ocxFrame1.ResumeLayout(False)
        Me.ocxFrameDadosEmpresa.ResumeLayout(False)
        CType(Me.mskcdEmpresa, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.msknrContaCorrBanestes, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCNPJBanestes, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MskCdFilial, System.ComponentModel.ISupportInitialize).EndInit()
        Me.frameDocumento.ResumeLayout(False)
        Me.picTabs_TabPage7.ResumeLayout(False)
        CType(Me.PicBANCOOB, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PicBANCOOB.ResumeLayout(False)
        CType(Me.mskcdEmpresaBancoob, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdsIdentBancoob, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdMovBancoob, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picTabs_TabPage8.ResumeLayout(False)
        CType(Me.picBanestesOBM, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picBanestesOBM.ResumeLayout(False)
        CType(Me.txtNumContaOBM, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNumConvenioOBM, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtCodPrefSistOBM, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNumRemessaOBM, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNumAgOBM, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNumOBM, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ocxMask1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub


End Class
