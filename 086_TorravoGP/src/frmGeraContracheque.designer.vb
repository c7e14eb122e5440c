Partial Class frmGeraContracheque
    Inherits frmBase
#Region "Windows Form Designer generated code "
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SUGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Me.picTabs = New SUControls.SUTab()
        Me.picTabs_TabPage0 = New System.Windows.Forms.TabPage()
        Me.lbldsAgencia = New SUControls.SULabel()
        Me.PicBB = New SUControls.SUPictureBox()
        Me.cboSqCalculo_000 = New SUControls.SUComboBox()
        Me.lstMensagem_000 = New SUControls.SUListBox()
        Me.lstPrioridade_000 = New SUControls.SUListBox()
        Me.cboTpCalculo_000 = New SUControls.SUComboBox()
        Me.chkImprimeFormadoras = New SUControls.SUCheckBox()
        Me.txtDescricaoFormadoras = New SUControls.SUMask()
        Me.mskDtCredito_000 = New SUControls.SUMask()
        Me.txtNrExtra = New SUControls.SUMask()
        Me.txtCdModalidade = New SUControls.SUMask()
        Me.txtCdProduto = New SUControls.SUMask()
        Me.txtNrSqArquivo = New SUControls.SUMask()
        Me.txtNrAgencia = New SUControls.SUMask()
        Me.txtNrConta = New SUControls.SUMask()
        Me.txtNrContrato = New SUControls.SUMask()
        Me.mskDataCompetencia_000 = New SUControls.SUMask()
        Me.mskCdRelatorio = New SUControls.SUMask()
        Me.lblnmRelatorio = New SUControls.SULabel()
        Me.Label4 = New SUControls.SULabel()
        Me.Label13 = New SUControls.SULabel()
        Me.Label2 = New SUControls.SULabel()
        Me.Label6_000 = New SUControls.SULabel()
        Me.Label6_001 = New SUControls.SULabel()
        Me.picTabs_TabPage1 = New System.Windows.Forms.TabPage()
        Me.picBradesco = New SUControls.SUPictureBox()
        Me.cboSqCalculo_001 = New SUControls.SUComboBox()
        Me.cboTpCalculo_001 = New SUControls.SUComboBox()
        Me.lstMensagem_001 = New SUControls.SUListBox()
        Me.lstPrioridade_001 = New SUControls.SUListBox()
        Me.cbocdOperacaoLote = New SUControls.SUComboBox()
        Me.picTabsVerbasBradesco = New SUControls.SUTab()
        Me.picTabsVerbasBradesco_TabPage0 = New System.Windows.Forms.TabPage()
        Me.picVerbaSB_000 = New SUControls.SUPictureBox()
        Me.cmdVoltaDepIR = New SUControls.SUCommandButton()
        Me.cmdGuiaINSS = New SUControls.SUCommandButton()
        Me.trgVerbas_000 = New SUControls.SUGrid()
        Me.picTabsVerbasBradesco_TabPage1 = New System.Windows.Forms.TabPage()
        Me.PicVerbaInss_000 = New SUControls.SUPictureBox()
        Me.cmdGuiaFGTS = New SUControls.SUCommandButton()
        Me.cmdVoltaSB = New SUControls.SUCommandButton()
        Me.trgVerbas_001 = New SUControls.SUGrid()
        Me.picTabsVerbasBradesco_TabPage2 = New System.Windows.Forms.TabPage()
        Me.picVerbaFGTS_000 = New SUControls.SUPictureBox()
        Me.cmdVoltaINSS = New SUControls.SUCommandButton()
        Me.cmdGuiaIRRF = New SUControls.SUCommandButton()
        Me.trgVerbas_002 = New SUControls.SUGrid()
        Me.picTabsVerbasBradesco_TabPage3 = New System.Windows.Forms.TabPage()
        Me.picVerbaIRRF_000 = New SUControls.SUPictureBox()
        Me.cmdVoltaFGTS = New SUControls.SUCommandButton()
        Me.cmdguiaFGTSr = New SUControls.SUCommandButton()
        Me.trgVerbas_003 = New SUControls.SUGrid()
        Me.picTabsVerbasBradesco_TabPage4 = New System.Windows.Forms.TabPage()
        Me.picVerbaFGTSR_000 = New SUControls.SUPictureBox()
        Me.cmdVoltaIRRF = New SUControls.SUCommandButton()
        Me.cmdGuiaDepSF = New SUControls.SUCommandButton()
        Me.trgVerbas_004 = New SUControls.SUGrid()
        Me.picTabsVerbasBradesco_TabPage5 = New System.Windows.Forms.TabPage()
        Me.picVerbaDepSF_000 = New SUControls.SUPictureBox()
        Me.cmdVoltaFGTSr = New SUControls.SUCommandButton()
        Me.cmdGuiaDepIr = New SUControls.SUCommandButton()
        Me.trgVerbas_005 = New SUControls.SUGrid()
        Me.picTabsVerbasBradesco_TabPage6 = New System.Windows.Forms.TabPage()
        Me.picVerbaDepIr_000 = New SUControls.SUPictureBox()
        Me.cmdVoltaDepSf = New SUControls.SUCommandButton()
        Me.cmdGuiaSB = New SUControls.SUCommandButton()
        Me.trgVerbas_006 = New SUControls.SUGrid()
        Me.mskDtCredito_001 = New SUControls.SUMask()
        Me.mskDataCompetencia_001 = New SUControls.SUMask()
        Me.mskcdEmpresa = New SUControls.SUMask()
        Me.mskcdMensagemGeral = New SUControls.SUMask()
        Me.mskcdMensagemAniversario = New SUControls.SUMask()
        Me.label1_000 = New SUControls.SULabel()
        Me.Label8 = New SUControls.SULabel()
        Me.Label10 = New SUControls.SULabel()
        Me.Label6_002 = New SUControls.SULabel()
        Me.Label11 = New SUControls.SULabel()
        Me.Label12 = New SUControls.SULabel()
        Me.lblMensagemGeral = New SUControls.SULabel()
        Me.lblMensagemAniversario = New SUControls.SULabel()
        Me.picTabs_TabPage2 = New System.Windows.Forms.TabPage()
        Me.PicCEF = New SUControls.SUPictureBox()
        Me.picTabsVerbasCEF = New SUControls.SUTab()
        Me.picTabsVerbasCEF_TabPage0 = New System.Windows.Forms.TabPage()
        Me.picVerbaSB_001 = New SUControls.SUPictureBox()
        Me.CmdProximopicVerbaSBCEF = New SUControls.SUCommandButton()
        Me.ComdVoltapicVerbaSBCEF = New SUControls.SUCommandButton()
        Me.trgVerbas_013 = New SUControls.SUGrid()
        Me.picTabsVerbasCEF_TabPage1 = New System.Windows.Forms.TabPage()
        Me.PicVerbaInss_001 = New SUControls.SUPictureBox()
        Me.ComdVoltaPicVerbaInssCEF = New SUControls.SUCommandButton()
        Me.CmdProximoPicVerbaInssCEF = New SUControls.SUCommandButton()
        Me.trgVerbas_012 = New SUControls.SUGrid()
        Me.picTabsVerbasCEF_TabPage2 = New System.Windows.Forms.TabPage()
        Me.picVerbaFGTS_001 = New SUControls.SUPictureBox()
        Me.ComdproximopicVerbaFGTSCEF = New SUControls.SUCommandButton()
        Me.ComdvoltapicVerbaFGTSCEF = New SUControls.SUCommandButton()
        Me.trgVerbas_011 = New SUControls.SUGrid()
        Me.picTabsVerbasCEF_TabPage3 = New System.Windows.Forms.TabPage()
        Me.picVerbaIRRF_001 = New SUControls.SUPictureBox()
        Me.ComdproximopicVerbaIRRFCEF = New SUControls.SUCommandButton()
        Me.ComdvoltapicVerbaIRRFCEF = New SUControls.SUCommandButton()
        Me.trgVerbas_010 = New SUControls.SUGrid()
        Me.picTabsVerbasCEF_TabPage4 = New System.Windows.Forms.TabPage()
        Me.picVerbaFGTSR_001 = New SUControls.SUPictureBox()
        Me.CmdProximopicVerbaFGTSRCEF = New SUControls.SUCommandButton()
        Me.CmdVOltapicVerbaFGTSRCEF = New SUControls.SUCommandButton()
        Me.trgVerbas_009 = New SUControls.SUGrid()
        Me.picTabsVerbasCEF_TabPage5 = New System.Windows.Forms.TabPage()
        Me.picVerbaDepSF_001 = New SUControls.SUPictureBox()
        Me.CmdProximopicVerbaDepSFCEF = New SUControls.SUCommandButton()
        Me.CmdvoltapicVerbaDepSFCEF = New SUControls.SUCommandButton()
        Me.trgVerbas_008 = New SUControls.SUGrid()
        Me.picTabsVerbasCEF_TabPage6 = New System.Windows.Forms.TabPage()
        Me.picVerbaDepIr_001 = New SUControls.SUPictureBox()
        Me.ComdProximopicVerbaDepIrCEF = New SUControls.SUCommandButton()
        Me.ComdVoltapicVerbaDepIrCEF = New SUControls.SUCommandButton()
        Me.trgVerbas_007 = New SUControls.SUGrid()
        Me.mskOperacaoConta = New SUControls.SUMask()
        Me.mskDataDisponibilizacao = New SUControls.SUMask()
        Me.mskTipoCompromisso = New SUControls.SUMask()
        Me.mskCdCompromisso = New SUControls.SUMask()
        Me.mskCdConvenio = New SUControls.SUMask()
        Me.cboTpCalculo_002 = New SUControls.SUComboBox()
        Me.cboSqCalculo_002 = New SUControls.SUComboBox()
        Me.mskDtCredito_002 = New SUControls.SUMask()
        Me.mskDataCompetencia_002 = New SUControls.SUMask()
        Me.Label16 = New SUControls.SULabel()
        Me.Label14 = New SUControls.SULabel()
        Me.Label5 = New SUControls.SULabel()
        Me.label1_001 = New SUControls.SULabel()
        Me.Label15 = New SUControls.SULabel()
        Me.picTabs_TabPage3 = New System.Windows.Forms.TabPage()
        Me.PicSantanderBanespa = New SUControls.SUPictureBox()
        Me.txtMensagemL2 = New SUControls.SUTextBox()
        Me.txtMensagemL1 = New SUControls.SUTextBox()
        Me.cboSqCalculo_003 = New SUControls.SUComboBox()
        Me.cboTpCalculo_003 = New SUControls.SUComboBox()
        Me.mskDtCredito_003 = New SUControls.SUMask()
        Me.mskDataCompetencia_003 = New SUControls.SUMask()
        Me.TxtAgencia = New SUControls.SUMask()
        Me.txtConta = New SUControls.SUMask()
        Me.txtCodBanco = New SUControls.SUMask()
        Me.TxtCodConvenio = New SUControls.SUMask()
        Me.fraDatas = New SUControls.SUFrame()
        Me.btValidar = New SUControls.SUCommandButton()
        Me.txtArquivoRetorno = New SUControls.SUMask()
        Me.Label7 = New SUControls.SULabel()
        Me.Label6_003 = New SUControls.SULabel()
        Me.Label9 = New SUControls.SULabel()
        Me.Label17 = New SUControls.SULabel()
        Me.cmdCancela = New SUControls.SUCommandButton()
        Me.cmdAchaArquivo = New SUControls.SUCommonDialog()
        Me.txtNmArquivo = New SUControls.SUMask()
        Me.pnlAviso = New SUControls.SUSSPanel()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.Label3 = New SUControls.SULabel()
        CType(Me.picTabs, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picTabs.SuspendLayout()
        Me.picTabs_TabPage0.SuspendLayout()
        CType(Me.PicBB, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PicBB.SuspendLayout()
        CType(Me.txtDescricaoFormadoras, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtCredito_000, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNrExtra, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtCdModalidade, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtCdProduto, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNrSqArquivo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNrAgencia, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNrConta, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNrContrato, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDataCompetencia_000, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCdRelatorio, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picTabs_TabPage1.SuspendLayout()
        CType(Me.picBradesco, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picBradesco.SuspendLayout()
        CType(Me.picTabsVerbasBradesco, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picTabsVerbasBradesco.SuspendLayout()
        Me.picTabsVerbasBradesco_TabPage0.SuspendLayout()
        CType(Me.picVerbaSB_000, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picVerbaSB_000.SuspendLayout()
        CType(Me.trgVerbas_000, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.trgVerbas_000.SuspendLayout()
        Me.picTabsVerbasBradesco_TabPage1.SuspendLayout()
        CType(Me.PicVerbaInss_000, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PicVerbaInss_000.SuspendLayout()
        CType(Me.trgVerbas_001, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.trgVerbas_001.SuspendLayout()
        Me.picTabsVerbasBradesco_TabPage2.SuspendLayout()
        CType(Me.picVerbaFGTS_000, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picVerbaFGTS_000.SuspendLayout()
        CType(Me.trgVerbas_002, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.trgVerbas_002.SuspendLayout()
        Me.picTabsVerbasBradesco_TabPage3.SuspendLayout()
        CType(Me.picVerbaIRRF_000, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picVerbaIRRF_000.SuspendLayout()
        CType(Me.trgVerbas_003, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.trgVerbas_003.SuspendLayout()
        Me.picTabsVerbasBradesco_TabPage4.SuspendLayout()
        CType(Me.picVerbaFGTSR_000, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picVerbaFGTSR_000.SuspendLayout()
        CType(Me.trgVerbas_004, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.trgVerbas_004.SuspendLayout()
        Me.picTabsVerbasBradesco_TabPage5.SuspendLayout()
        CType(Me.picVerbaDepSF_000, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picVerbaDepSF_000.SuspendLayout()
        CType(Me.trgVerbas_005, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.trgVerbas_005.SuspendLayout()
        Me.picTabsVerbasBradesco_TabPage6.SuspendLayout()
        CType(Me.picVerbaDepIr_000, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picVerbaDepIr_000.SuspendLayout()
        CType(Me.trgVerbas_006, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.trgVerbas_006.SuspendLayout()
        CType(Me.mskDtCredito_001, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDataCompetencia_001, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdEmpresa, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdMensagemGeral, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdMensagemAniversario, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picTabs_TabPage2.SuspendLayout()
        CType(Me.PicCEF, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PicCEF.SuspendLayout()
        CType(Me.picTabsVerbasCEF, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picTabsVerbasCEF.SuspendLayout()
        Me.picTabsVerbasCEF_TabPage0.SuspendLayout()
        CType(Me.picVerbaSB_001, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picVerbaSB_001.SuspendLayout()
        CType(Me.trgVerbas_013, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.trgVerbas_013.SuspendLayout()
        Me.picTabsVerbasCEF_TabPage1.SuspendLayout()
        CType(Me.PicVerbaInss_001, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PicVerbaInss_001.SuspendLayout()
        CType(Me.trgVerbas_012, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.trgVerbas_012.SuspendLayout()
        Me.picTabsVerbasCEF_TabPage2.SuspendLayout()
        CType(Me.picVerbaFGTS_001, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picVerbaFGTS_001.SuspendLayout()
        CType(Me.trgVerbas_011, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.trgVerbas_011.SuspendLayout()
        Me.picTabsVerbasCEF_TabPage3.SuspendLayout()
        CType(Me.picVerbaIRRF_001, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picVerbaIRRF_001.SuspendLayout()
        CType(Me.trgVerbas_010, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.trgVerbas_010.SuspendLayout()
        Me.picTabsVerbasCEF_TabPage4.SuspendLayout()
        CType(Me.picVerbaFGTSR_001, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picVerbaFGTSR_001.SuspendLayout()
        CType(Me.trgVerbas_009, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.trgVerbas_009.SuspendLayout()
        Me.picTabsVerbasCEF_TabPage5.SuspendLayout()
        CType(Me.picVerbaDepSF_001, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picVerbaDepSF_001.SuspendLayout()
        CType(Me.trgVerbas_008, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.trgVerbas_008.SuspendLayout()
        Me.picTabsVerbasCEF_TabPage6.SuspendLayout()
        CType(Me.picVerbaDepIr_001, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picVerbaDepIr_001.SuspendLayout()
        CType(Me.trgVerbas_007, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.trgVerbas_007.SuspendLayout()
        CType(Me.mskOperacaoConta, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDataDisponibilizacao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskTipoCompromisso, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCdCompromisso, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCdConvenio, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtCredito_002, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDataCompetencia_002, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picTabs_TabPage3.SuspendLayout()
        CType(Me.PicSantanderBanespa, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PicSantanderBanespa.SuspendLayout()
        CType(Me.mskDtCredito_003, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDataCompetencia_003, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TxtAgencia, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtConta, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtCodBanco, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TxtCodConvenio, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraDatas.SuspendLayout()
        CType(Me.txtArquivoRetorno, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNmArquivo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.sbbButtonBar.SuspendLayout()
        Me.SuspendLayout()
        '
        'picTabs
        '
        Me.picTabs.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picTabs.HelpContextID = 179000
        Me.picTabs.Location = New System.Drawing.Point(8, 40)
        Me.picTabs.Multiline = True
        Me.picTabs.Name = "picTabs"
        Me.picTabs.ShowToolTips = True
        Me.picTabs.Size = New System.Drawing.Size(697, 334)
        Me.picTabs.SizeMode = System.Windows.Forms.TabSizeMode.FillToRight
        Me.picTabs.Tab = CType(0, Short)
        Me.picTabs.TabIndex = 2
        Me.picTabs.TabStop = False
        Me.picTabs.ItemSize = New System.Drawing.Size(62, 20)
        '
        'picTabs_TabPage0
        '
        Me.picTabs_TabPage0.BackColor = System.Drawing.SystemColors.Control
        Me.picTabs_TabPage0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picTabs_TabPage0.Name = "picTabs_TabPage0"
        Me.picTabs_TabPage0.Text = "Banco do Brasil"
        '
        'lbldsAgencia
        '
        Me.lbldsAgencia.AutoSize = False
        Me.lbldsAgencia.BackColor = System.Drawing.SystemColors.Control
        Me.lbldsAgencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbldsAgencia.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbldsAgencia.Location = New System.Drawing.Point(448, 35)
        Me.lbldsAgencia.Name = "lbldsAgencia"
        Me.lbldsAgencia.Size = New System.Drawing.Size(186, 19)
        Me.lbldsAgencia.TabIndex = 85
        '
        'PicBB
        '
        Me.PicBB.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.PicBB.BackColor = VBLibrary.VB6Support.FromOleColor6(65535)
        Me.PicBB.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.PicBB.BorderStyle = VBLibrary.VB6BorderStyleConstants.FixedSingle
        Me.PicBB.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PicBB.Location = New System.Drawing.Point(4, 4)
        Me.PicBB.Name = "PicBB"
        Me.PicBB.ScaleHeight = 4093.729!
        Me.PicBB.ScaleMode = VBLibrary.VBRUN.ScaleModeConstants.vbUser
        Me.PicBB.ScaleWidth = 10072.81!
        Me.PicBB.Size = New System.Drawing.Size(671, 275)
        Me.PicBB.TabIndex = 0
        Me.PicBB.TabStop = False
        '
        'cboSqCalculo_000
        '
        Me.cboSqCalculo_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboSqCalculo_000.Location = New System.Drawing.Point(456, 24)
        Me.cboSqCalculo_000.Name = "cboSqCalculo_000"
        Me.cboSqCalculo_000.Size = New System.Drawing.Size(38, 21)
        Me.cboSqCalculo_000.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboList
        Me.cboSqCalculo_000.TabIndex = 3
        '
        'lstMensagem_000
        '
        Me.lstMensagem_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstMensagem_000.Location = New System.Drawing.Point(208, 94)
        Me.lstMensagem_000.Name = "lstMensagem_000"
        Me.lstMensagem_000.Size = New System.Drawing.Size(117, 43)
        Me.lstMensagem_000.TabIndex = 5
        '
        'lstPrioridade_000
        '
        Me.lstPrioridade_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstPrioridade_000.Location = New System.Drawing.Point(349, 94)
        Me.lstPrioridade_000.Name = "lstPrioridade_000"
        Me.lstPrioridade_000.Size = New System.Drawing.Size(117, 43)
        Me.lstPrioridade_000.TabIndex = 6
        '
        'cboTpCalculo_000
        '
        Me.cboTpCalculo_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboTpCalculo_000.Location = New System.Drawing.Point(208, 23)
        Me.cboTpCalculo_000.Name = "cboTpCalculo_000"
        Me.cboTpCalculo_000.Size = New System.Drawing.Size(183, 21)
        Me.cboTpCalculo_000.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboList
        Me.cboTpCalculo_000.TabIndex = 1
        '
        'chkImprimeFormadoras
        '
        Me.chkImprimeFormadoras.Alignment = VBLibrary.VBRUN.AlignmentConstants.vbRightJustify
        Me.chkImprimeFormadoras.BackColor = System.Drawing.SystemColors.Control
        Me.chkImprimeFormadoras.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkImprimeFormadoras.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkImprimeFormadoras.Location = New System.Drawing.Point(69, 244)
        Me.chkImprimeFormadoras.Name = "chkImprimeFormadoras"
        Me.chkImprimeFormadoras.Size = New System.Drawing.Size(163, 18)
        Me.chkImprimeFormadoras.TabIndex = 14
        Me.chkImprimeFormadoras.Text = "Imprime &Verbas Formadoras"
        '
        'txtDescricaoFormadoras
        '
        Me.txtDescricaoFormadoras.Caption = "Descrição:"
        Me.txtDescricaoFormadoras.ConsiderNullAsZero = False
        Me.txtDescricaoFormadoras.Enabled = False
        Me.txtDescricaoFormadoras.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDescricaoFormadoras.Location = New System.Drawing.Point(264, 242)
        Me.txtDescricaoFormadoras.MaxLength = 30
        Me.txtDescricaoFormadoras.Name = "txtDescricaoFormadoras"
        Me.txtDescricaoFormadoras.Size = New System.Drawing.Size(289, 19)
        Me.txtDescricaoFormadoras.TabIndex = 15
        Me.txtDescricaoFormadoras.Text = ""
        '
        'mskDtCredito_000
        '
        Me.mskDtCredito_000.ConsiderNullAsZero = False
        Me.mskDtCredito_000.DataType = SUControls.SUMaskDataType.Date
        Me.mskDtCredito_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtCredito_000.HelpButton = True
        Me.mskDtCredito_000.Location = New System.Drawing.Point(288, 0)
        Me.mskDtCredito_000.Mask = "DD/MM/YYYY"
        Me.mskDtCredito_000.MaxLength = 10
        Me.mskDtCredito_000.Name = "mskDtCredito_000"
        Me.mskDtCredito_000.Scrollbars = SUControls.SUMaskScrollbars.SUHorizontal
        Me.mskDtCredito_000.Size = New System.Drawing.Size(102, 19)
        Me.mskDtCredito_000.TabIndex = 0
        Me.mskDtCredito_000.Text = ""
        Me.mskDtCredito_000.Version = SUControls.SUMaskButton.Version2
        '
        'txtNrExtra
        '
        Me.txtNrExtra.ConsiderNullAsZero = False
        Me.txtNrExtra.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNrExtra.Location = New System.Drawing.Point(285, 216)
        Me.txtNrExtra.MaxLength = 2
        Me.txtNrExtra.Name = "txtNrExtra"
        Me.txtNrExtra.Size = New System.Drawing.Size(33, 19)
        Me.txtNrExtra.TabIndex = 13
        Me.txtNrExtra.Text = ""
        '
        'txtCdModalidade
        '
        Me.txtCdModalidade.ConsiderNullAsZero = False
        Me.txtCdModalidade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCdModalidade.Location = New System.Drawing.Point(276, 192)
        Me.txtCdModalidade.MaxLength = 5
        Me.txtCdModalidade.Name = "txtCdModalidade"
        Me.txtCdModalidade.Size = New System.Drawing.Size(63, 19)
        Me.txtCdModalidade.TabIndex = 11
        Me.txtCdModalidade.Text = ""
        '
        'txtCdProduto
        '
        Me.txtCdProduto.Caption = "Código do Produto/Modalidade:"
        Me.txtCdProduto.ConsiderNullAsZero = False
        Me.txtCdProduto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCdProduto.Location = New System.Drawing.Point(48, 192)
        Me.txtCdProduto.MaxLength = 5
        Me.txtCdProduto.Name = "txtCdProduto"
        Me.txtCdProduto.Size = New System.Drawing.Size(213, 19)
        Me.txtCdProduto.TabIndex = 10
        Me.txtCdProduto.Text = ""
        '
        'txtNrSqArquivo
        '
        Me.txtNrSqArquivo.Caption = "Núm. Seq. Remessa/Núm.Seq. Extra:"
        Me.txtNrSqArquivo.ConsiderNullAsZero = False
        Me.txtNrSqArquivo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNrSqArquivo.Location = New System.Drawing.Point(20, 216)
        Me.txtNrSqArquivo.MaxLength = 6
        Me.txtNrSqArquivo.Name = "txtNrSqArquivo"
        Me.txtNrSqArquivo.Size = New System.Drawing.Size(251, 19)
        Me.txtNrSqArquivo.TabIndex = 12
        Me.txtNrSqArquivo.Text = ""
        '
        'txtNrAgencia
        '
        Me.txtNrAgencia.ConsiderNullAsZero = False
        Me.txtNrAgencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNrAgencia.Location = New System.Drawing.Point(208, 142)
        Me.txtNrAgencia.MaxLength = 4
        Me.txtNrAgencia.Name = "txtNrAgencia"
        Me.txtNrAgencia.Size = New System.Drawing.Size(52, 19)
        Me.txtNrAgencia.TabIndex = 7
        Me.txtNrAgencia.Text = ""
        '
        'txtNrConta
        '
        Me.txtNrConta.ConsiderNullAsZero = False
        Me.txtNrConta.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNrConta.Location = New System.Drawing.Point(268, 142)
        Me.txtNrConta.MaxLength = 11
        Me.txtNrConta.Name = "txtNrConta"
        Me.txtNrConta.Size = New System.Drawing.Size(93, 19)
        Me.txtNrConta.TabIndex = 8
        Me.txtNrConta.Text = ""
        '
        'txtNrContrato
        '
        Me.txtNrContrato.Caption = "Núm. Contrato:"
        Me.txtNrContrato.ConsiderNullAsZero = False
        Me.txtNrContrato.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNrContrato.Location = New System.Drawing.Point(128, 166)
        Me.txtNrContrato.MaxLength = 12
        Me.txtNrContrato.Name = "txtNrContrato"
        Me.txtNrContrato.Size = New System.Drawing.Size(192, 19)
        Me.txtNrContrato.TabIndex = 9
        Me.txtNrContrato.Text = ""
        '
        'mskDataCompetencia_000
        '
        Me.mskDataCompetencia_000.Caption = "Data da Competência/Crédito:"
        Me.mskDataCompetencia_000.ConsiderNullAsZero = False
        Me.mskDataCompetencia_000.DataType = SUControls.SUMaskDataType.Date
        Me.mskDataCompetencia_000.Enabled = False
        Me.mskDataCompetencia_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDataCompetencia_000.Location = New System.Drawing.Point(56, 0)
        Me.mskDataCompetencia_000.Mask = "MM/YYYY"
        Me.mskDataCompetencia_000.MaxLength = 7
        Me.mskDataCompetencia_000.Name = "mskDataCompetencia_000"
        Me.mskDataCompetencia_000.Scrollbars = SUControls.SUMaskScrollbars.SUHorizontal
        Me.mskDataCompetencia_000.Size = New System.Drawing.Size(213, 19)
        Me.mskDataCompetencia_000.TabIndex = 50
        Me.mskDataCompetencia_000.Text = ""
        '
        'mskCdRelatorio
        '
        Me.mskCdRelatorio.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskCdRelatorio.Caption = "Código do Contracheque:"
        Me.mskCdRelatorio.ConsiderNullAsZero = False
        Me.mskCdRelatorio.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskCdRelatorio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdRelatorio.HelpButton = True
        Me.mskCdRelatorio.Location = New System.Drawing.Point(76, 51)
        Me.mskCdRelatorio.Mask = "###0"
        Me.mskCdRelatorio.Name = "mskCdRelatorio"
        Me.mskCdRelatorio.Scrollbars = SUControls.SUMaskScrollbars.SUHorizontal
        Me.mskCdRelatorio.Size = New System.Drawing.Size(184, 19)
        Me.mskCdRelatorio.TabIndex = 4
        Me.mskCdRelatorio.Text = ""
        '
        'lblnmRelatorio
        '
        Me.lblnmRelatorio.AutoSize = True
        Me.lblnmRelatorio.BackColor = System.Drawing.SystemColors.Control
        Me.lblnmRelatorio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblnmRelatorio.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblnmRelatorio.Location = New System.Drawing.Point(269, 56)
        Me.lblnmRelatorio.Name = "lblnmRelatorio"
        Me.lblnmRelatorio.Size = New System.Drawing.Size(3, 13)
        Me.lblnmRelatorio.TabIndex = 91
        '
        'Label4
        '
        Me.Label4.Alignment = VBLibrary.VBRUN.AlignmentConstants.vbRightJustify
        Me.Label4.AutoSize = False
        Me.Label4.BackColor = System.Drawing.SystemColors.Control
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(24, 26)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(157, 17)
        Me.Label4.TabIndex = 90
        Me.Label4.Text = "Tipo de Cálculo:"
        '
        'Label13
        '
        Me.Label13.Alignment = VBLibrary.VBRUN.AlignmentConstants.vbRightJustify
        Me.Label13.AutoSize = False
        Me.Label13.BackColor = System.Drawing.SystemColors.Control
        Me.Label13.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label13.Location = New System.Drawing.Point(400, 27)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(53, 17)
        Me.Label13.TabIndex = 89
        Me.Label13.Text = "Sequência:"
        '
        'Label2
        '
        Me.Label2.AutoSize = False
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(208, 74)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(127, 17)
        Me.Label2.TabIndex = 88
        Me.Label2.Text = "Mensagem:"
        '
        'Label6_000
        '
        Me.Label6_000.AutoSize = False
        Me.Label6_000.BackColor = System.Drawing.SystemColors.Control
        Me.Label6_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label6_000.Location = New System.Drawing.Point(349, 74)
        Me.Label6_000.Name = "Label6_000"
        Me.Label6_000.Size = New System.Drawing.Size(127, 17)
        Me.Label6_000.TabIndex = 87
        Me.Label6_000.Text = "Sequência de Prioridade:"
        '
        'Label6_001
        '
        Me.Label6_001.Alignment = VBLibrary.VBRUN.AlignmentConstants.vbRightJustify
        Me.Label6_001.AutoSize = False
        Me.Label6_001.BackColor = System.Drawing.SystemColors.Control
        Me.Label6_001.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.Label6_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label6_001.Location = New System.Drawing.Point(68, 143)
        Me.Label6_001.Name = "Label6_001"
        Me.Label6_001.Size = New System.Drawing.Size(133, 13)
        Me.Label6_001.TabIndex = 86
        Me.Label6_001.Text = "Código da Agência/Conta:"
        '
        'picTabs_TabPage1
        '
        Me.picTabs_TabPage1.BackColor = System.Drawing.SystemColors.Control
        Me.picTabs_TabPage1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picTabs_TabPage1.Name = "picTabs_TabPage1"
        Me.picTabs_TabPage1.Text = "BRADESCO"
        '
        'picBradesco
        '
        Me.picBradesco.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.picBradesco.BackColor = VBLibrary.VB6Support.FromOleColor6(255)
        Me.picBradesco.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.picBradesco.BorderStyle = VBLibrary.VB6BorderStyleConstants.FixedSingle
        Me.picBradesco.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picBradesco.Location = New System.Drawing.Point(4, 4)
        Me.picBradesco.Name = "picBradesco"
        Me.picBradesco.ScaleHeight = 4229.682!
        Me.picBradesco.ScaleMode = VBLibrary.VBRUN.ScaleModeConstants.vbUser
        Me.picBradesco.ScaleWidth = 10133.16!
        Me.picBradesco.Size = New System.Drawing.Size(675, 284)
        Me.picBradesco.TabIndex = 17
        Me.picBradesco.TabStop = False
        '
        'cboSqCalculo_001
        '
        Me.cboSqCalculo_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboSqCalculo_001.Location = New System.Drawing.Point(440, 26)
        Me.cboSqCalculo_001.Name = "cboSqCalculo_001"
        Me.cboSqCalculo_001.Size = New System.Drawing.Size(38, 21)
        Me.cboSqCalculo_001.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboList
        Me.cboSqCalculo_001.TabIndex = 19
        '
        'cboTpCalculo_001
        '
        Me.cboTpCalculo_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboTpCalculo_001.Location = New System.Drawing.Point(184, 24)
        Me.cboTpCalculo_001.Name = "cboTpCalculo_001"
        Me.cboTpCalculo_001.Size = New System.Drawing.Size(183, 21)
        Me.cboTpCalculo_001.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboList
        Me.cboTpCalculo_001.TabIndex = 18
        '
        'lstMensagem_001
        '
        Me.lstMensagem_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstMensagem_001.Location = New System.Drawing.Point(183, 105)
        Me.lstMensagem_001.Name = "lstMensagem_001"
        Me.lstMensagem_001.Size = New System.Drawing.Size(117, 43)
        Me.lstMensagem_001.TabIndex = 22
        '
        'lstPrioridade_001
        '
        Me.lstPrioridade_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstPrioridade_001.Location = New System.Drawing.Point(324, 104)
        Me.lstPrioridade_001.Name = "lstPrioridade_001"
        Me.lstPrioridade_001.Size = New System.Drawing.Size(117, 43)
        Me.lstPrioridade_001.TabIndex = 23
        '
        'cbocdOperacaoLote
        '
        Me.cbocdOperacaoLote.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbocdOperacaoLote.Location = New System.Drawing.Point(463, 152)
        Me.cbocdOperacaoLote.Name = "cbocdOperacaoLote"
        Me.cbocdOperacaoLote.Size = New System.Drawing.Size(150, 21)
        Me.cbocdOperacaoLote.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboList
        Me.cbocdOperacaoLote.TabIndex = 25
        '
        'picTabsVerbasBradesco
        '
        Me.picTabsVerbasBradesco.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picTabsVerbasBradesco.HelpContextID = 358140
        Me.picTabsVerbasBradesco.Location = New System.Drawing.Point(55, 175)
        Me.picTabsVerbasBradesco.Multiline = True
        Me.picTabsVerbasBradesco.Name = "picTabsVerbasBradesco"
        Me.picTabsVerbasBradesco.ShowToolTips = True
        Me.picTabsVerbasBradesco.Size = New System.Drawing.Size(611, 103)
        Me.picTabsVerbasBradesco.SizeMode = System.Windows.Forms.TabSizeMode.FillToRight
        Me.picTabsVerbasBradesco.Tab = CType(0, Short)
        Me.picTabsVerbasBradesco.TabIndex = 26
        Me.picTabsVerbasBradesco.TabStop = False
        Me.picTabsVerbasBradesco.ItemSize = New System.Drawing.Size(62, 20)
        '
        'picTabsVerbasBradesco_TabPage0
        '
        Me.picTabsVerbasBradesco_TabPage0.BackColor = System.Drawing.SystemColors.Control
        Me.picTabsVerbasBradesco_TabPage0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picTabsVerbasBradesco_TabPage0.Name = "picTabsVerbasBradesco_TabPage0"
        Me.picTabsVerbasBradesco_TabPage0.Text = "Sal.Base"
        '
        'picVerbaSB_000
        '
        Me.picVerbaSB_000.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.picVerbaSB_000.BackColor = System.Drawing.SystemColors.Control
        Me.picVerbaSB_000.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.picVerbaSB_000.BorderStyle = VBLibrary.VB6BorderStyleConstants.FixedSingle
        Me.picVerbaSB_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picVerbaSB_000.HelpContextID = 358320
        Me.picVerbaSB_000.Location = New System.Drawing.Point(4, 4)
        Me.picVerbaSB_000.Name = "picVerbaSB_000"
        Me.picVerbaSB_000.ScaleHeight = 1042.314!
        Me.picVerbaSB_000.ScaleMode = VBLibrary.VBRUN.ScaleModeConstants.vbUser
        Me.picVerbaSB_000.ScaleWidth = 8879.728!
        Me.picVerbaSB_000.Size = New System.Drawing.Size(592, 73)
        Me.picVerbaSB_000.TabIndex = 52
        Me.picVerbaSB_000.TabStop = False
        '
        'cmdVoltaDepIR
        '
        Me.cmdVoltaDepIR.BackColor = System.Drawing.SystemColors.Control
        Me.cmdVoltaDepIR.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdVoltaDepIR.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdVoltaDepIR.Location = New System.Drawing.Point(0, 0)
        Me.cmdVoltaDepIR.Name = "cmdVoltaDepIR"
        Me.cmdVoltaDepIR.Size = New System.Drawing.Size(21, 22)
        Me.cmdVoltaDepIR.TabIndex = 93
        Me.cmdVoltaDepIR.Text = "<-"
        Me.cmdVoltaDepIR.Visible = False
        '
        'cmdGuiaINSS
        '
        Me.cmdGuiaINSS.BackColor = System.Drawing.SystemColors.Control
        Me.cmdGuiaINSS.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdGuiaINSS.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdGuiaINSS.Location = New System.Drawing.Point(0, 24)
        Me.cmdGuiaINSS.Name = "cmdGuiaINSS"
        Me.cmdGuiaINSS.Size = New System.Drawing.Size(21, 22)
        Me.cmdGuiaINSS.TabIndex = 72
        Me.cmdGuiaINSS.Text = "->"
        '
        'trgVerbas_000
        '
        Me.trgVerbas_000.Editable = True
        Me.trgVerbas_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgVerbas_000.HeaderBackColor = System.Drawing.SystemColors.Control
        Me.trgVerbas_000.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.trgVerbas_000.Layouts.Add(SUGridLayout1)
        Me.trgVerbas_000.LineInsertType = SUControls.SUGridLineInsertType.ParentRow
        Me.trgVerbas_000.Location = New System.Drawing.Point(16, 8)
        Me.trgVerbas_000.MarqueeStyle = SUControls.SUGridMarqueeStyle.HighlightRow
        Me.trgVerbas_000.Name = "trgVerbas_000"
        Me.trgVerbas_000.RemoveEmptyRowOnExit = True
        Me.trgVerbas_000.Size = New System.Drawing.Size(588, 70)
        Me.trgVerbas_000.TabIndex = 53
        Me.trgVerbas_000.Tag = "0"
        SUGridLayout1.Columns.Add(SUGridColumn1)
        SUGridLayout1.Columns.Add(SUGridColumn2)
        '
        'SUGridColumn1
        '
        SUGridColumn1.Alignment = SUControls.SUGridAlignment.Right
        SUGridColumn1.ColumnType = SUControls.SUGridColumnType.Normal
        SUGridColumn1.DataType = SUControls.SUGridColumnDataType.Numeric
        SUGridColumn1.Editable = True
        SUGridColumn1.FetchAttributes = False
        SUGridColumn1.Field = ""
        SUGridColumn1.FontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn1.Header = "Verba"
        SUGridColumn1.HeaderAlign = SUControls.SUGridAlignment.Center
        SUGridColumn1.HeaderFontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn1.HelpButton = False
        SUGridColumn1.HelpContextID = 0
        SUGridColumn1.LeaveIfEmpty = True
        SUGridColumn1.LeaveIfZero = True
        SUGridColumn1.Length = 4
        SUGridColumn1.Mask = "###0"
        SUGridColumn1.Required = True
        SUGridColumn1.VListType = SUControls.SUGridVListType.FixedList
        SUGridColumn1.Visible = True
        SUGridColumn1.Width = 15
        '
        'SUGridColumn2
        '
        SUGridColumn2.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn2.ColumnType = SUControls.SUGridColumnType.Normal
        SUGridColumn2.DataType = SUControls.SUGridColumnDataType.String
        SUGridColumn2.Editable = False
        SUGridColumn2.FetchAttributes = False
        SUGridColumn2.Field = ""
        SUGridColumn2.FontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn2.Header = "Descrição"
        SUGridColumn2.HeaderAlign = SUControls.SUGridAlignment.Left
        SUGridColumn2.HeaderFontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn2.HelpButton = False
        SUGridColumn2.HelpContextID = 0
        SUGridColumn2.LeaveIfEmpty = False
        SUGridColumn2.LeaveIfZero = False
        SUGridColumn2.Length = 25
        SUGridColumn2.Mask = ""
        SUGridColumn2.Required = False
        SUGridColumn2.VListType = SUControls.SUGridVListType.FixedList
        SUGridColumn2.Visible = True
        SUGridColumn2.Width = 50
        '
        'picTabsVerbasBradesco_TabPage1
        '
        Me.picTabsVerbasBradesco_TabPage1.BackColor = System.Drawing.SystemColors.Control
        Me.picTabsVerbasBradesco_TabPage1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picTabsVerbasBradesco_TabPage1.Name = "picTabsVerbasBradesco_TabPage1"
        Me.picTabsVerbasBradesco_TabPage1.Text = "Base INSS"
        '
        'PicVerbaInss_000
        '
        Me.PicVerbaInss_000.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.PicVerbaInss_000.BackColor = System.Drawing.SystemColors.Control
        Me.PicVerbaInss_000.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.PicVerbaInss_000.BorderStyle = VBLibrary.VB6BorderStyleConstants.FixedSingle
        Me.PicVerbaInss_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PicVerbaInss_000.HelpContextID = 358350
        Me.PicVerbaInss_000.Location = New System.Drawing.Point(4, 4)
        Me.PicVerbaInss_000.Name = "PicVerbaInss_000"
        Me.PicVerbaInss_000.ScaleHeight = 1042.315!
        Me.PicVerbaInss_000.ScaleMode = VBLibrary.VBRUN.ScaleModeConstants.vbUser
        Me.PicVerbaInss_000.ScaleWidth = 8879.774!
        Me.PicVerbaInss_000.Size = New System.Drawing.Size(592, 73)
        Me.PicVerbaInss_000.TabIndex = 54
        Me.PicVerbaInss_000.TabStop = False
        '
        'cmdGuiaFGTS
        '
        Me.cmdGuiaFGTS.BackColor = System.Drawing.SystemColors.Control
        Me.cmdGuiaFGTS.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdGuiaFGTS.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdGuiaFGTS.Location = New System.Drawing.Point(0, 24)
        Me.cmdGuiaFGTS.Name = "cmdGuiaFGTS"
        Me.cmdGuiaFGTS.Size = New System.Drawing.Size(21, 22)
        Me.cmdGuiaFGTS.TabIndex = 56
        Me.cmdGuiaFGTS.Text = "->"
        '
        'cmdVoltaSB
        '
        Me.cmdVoltaSB.BackColor = System.Drawing.SystemColors.Control
        Me.cmdVoltaSB.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdVoltaSB.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdVoltaSB.Location = New System.Drawing.Point(0, 0)
        Me.cmdVoltaSB.Name = "cmdVoltaSB"
        Me.cmdVoltaSB.Size = New System.Drawing.Size(21, 22)
        Me.cmdVoltaSB.TabIndex = 92
        Me.cmdVoltaSB.Text = "<-"
        Me.cmdVoltaSB.Visible = False
        '
        'trgVerbas_001
        '
        Me.trgVerbas_001.Editable = True
        Me.trgVerbas_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgVerbas_001.HeaderBackColor = System.Drawing.SystemColors.Control
        Me.trgVerbas_001.HeaderForeColor = System.Drawing.SystemColors.ControlText
        InitializeComponentPart2()
        InitializeComponentPart3()
        InitializeComponentPart4()
    End Sub
#End Region
End Class
