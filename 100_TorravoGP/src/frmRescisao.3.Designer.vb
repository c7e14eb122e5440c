Partial Class frmRescisao
    Inherits Torravo.GP.frmBase
    Implements SULibrary.ISUFormControlado(Of clrRescisao)

    'OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer. 
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmRescisao))
        Me.cmdFoco = New SUControls.SUCommandButton()
        Me.cmd_4 = New SUControls.SUCommandButton()
        Me.mskSqContrato = New SUControls.SUMask()
        Me.cmdBotaoConsultaEspecifica = New SUControls.SUFocusButton()
        Me.txtNmFuncionario = New SUControls.SUMask()
        Me.txtCdMatricula = New SUControls.SUMask()
        Me.cmd1 = New SUControls.SUCommandButton()
        Me.cmdP = New SUControls.SUCommandButton()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.cmdV = New SUControls.SUCommandButton()
        Me.cmdE = New SUControls.SUCommandButton()
        Me.tabRescisao = New SUControls.SUTab()
        Me.tabRescisao_TabPage0 = New System.Windows.Forms.TabPage()
        Me.fraGuiaGeral = New SUControls.SUFrameNoBorder()
        Me.SuTabAssist3 = New SUControls.SUTabAssist()
        Me.txtDsObservacao = New SUControls.SUMask()
        Me.txtNrProcTrab = New SUControls.SUMask()
        Me.CboTipoCOntrato = New SUControls.SUComboBox()
        Me.chkinSemPagtoFer13s = New SUControls.SUCheckBox()
        Me.chkinFGTSAntGRFP = New SUControls.SUCheckBox()
        Me.chkinSaldoSalario = New SUControls.SUCheckBox()
        Me.chkinSaldoSalarioAnalitico = New SUControls.SUCheckBox()
        Me.chkInPagtoJuntoFolha = New SUControls.SUCheckBox()
        Me.cmbTipoAvisoPrevio = New SUControls.SUComboBox()
        Me.chkInPagaDiaDesligamento = New SUControls.SUCheckBox()
        Me.chkInRecolheGRFP = New SUControls.SUCheckBox()
        Me.mskPerPensaoTRCT = New SUControls.SUMask()
        Me.cmdAtoLegal_000 = New SUControls.SUFocusButton()
        Me.mskdtEmissaoTermo = New SUControls.SUMask()
        Me.mskDtRescComplementar = New SUControls.SUMask()
        Me.MskCdVinculoEmpregaticio = New SUControls.SUMask()
        Me.mskDtPagto = New SUControls.SUMask()
        Me.mskDtDesligamento = New SUControls.SUMask()
        Me.mskdtSaldoSalario = New SUControls.SUMask()
        Me.mskNrDiasAvisoPrevio = New SUControls.SUMask()
        Me.mskPerPensaoFGTS = New SUControls.SUMask()
        Me.OcxNrDiasAdicTrabalhados = New SUControls.SUMask()
        Me.mskCdDesligamento = New SUControls.SUMask()
        Me.txtNrIdeRecPgto = New SUControls.SUMask()
        Me.mskDtAposentadoria = New SUControls.SUMask()
        Me.mskcdTipoAposentadoria = New SUControls.SUMask()
        Me.cmdAtoLegal_001 = New SUControls.SUFocusButton()
        Me.cmdExameTox = New SUControls.SUFocuslessButton()
        Me.LblAnosTrabalhados = New SUControls.SULabel()
        Me.Label_016 = New SUControls.SULabel()
        Me.Label1_000 = New SUControls.SULabel()
        Me.lblMesesIndenizado = New SUControls.SULabel()
        Me.Label_023 = New SUControls.SULabel()
        Me.Label_007 = New SUControls.SULabel()
        Me.lblPeriodoServico = New SUControls.SULabel()
        Me.Label_039 = New SUControls.SULabel()
        Me.lblMeses = New SUControls.SULabel()
        Me.Label1_001 = New SUControls.SULabel()
        Me.lblDtAvisoPrevio = New SUControls.SULabel()
        Me.Label_004 = New SUControls.SULabel()
        Me.tabRescisao_TabPage1 = New System.Windows.Forms.TabPage()
        Me.fraGuiaFeriasVencidas = New SUControls.SUFrameNoBorder()
        Me.SuTabAssist1 = New SUControls.SUTabAssist()
        Me.chkInPagtoFeriasDobro = New SUControls.SUCheckBox()
        Me.chkinFerias_000 = New SUControls.SUCheckBox()
        Me.fraFerias_000 = New SUControls.SUFrame()
        Me.mskDiasAbonadosAus_000 = New SUControls.SUMask()
        Me.mskDiasAbonadosAfa_000 = New SUControls.SUMask()
        Me.mskDiasSemRemun_000 = New SUControls.SUMask()
        Me.lblnrTotalDiasVencidos_000 = New SUControls.SULabel()
        Me.lblTotalDiasVencidos_000 = New SUControls.SULabel()
        Me.lblDiasAdquiridos_000 = New SUControls.SULabel()
        Me.Label_012 = New SUControls.SULabel()
        Me.lblPeriodo_000 = New SUControls.SULabel()
        Me.Label_008 = New SUControls.SULabel()
        Me.Label_011 = New SUControls.SULabel()
        Me.Label_020 = New SUControls.SULabel()
        Me.Label_021 = New SUControls.SULabel()
        Me.lblTipoFerias_000 = New SUControls.SULabel()
        Me.lblDiasFerias_000 = New SUControls.SULabel()
        Me.lblMesesTrabalhados_000 = New SUControls.SULabel()
        Me.Label_033 = New SUControls.SULabel()
        Me.Label_034 = New SUControls.SULabel()
        Me.lblDiasConcedidos_000 = New SUControls.SULabel()
        Me.lblSaldoFerias_000 = New SUControls.SULabel()
        Me.Label_010 = New SUControls.SULabel()
        Me.Label_025 = New SUControls.SULabel()
        Me.Label_026 = New SUControls.SULabel()
        Me.Label_027 = New SUControls.SULabel()
        Me.Label_031 = New SUControls.SULabel()
        Me.Label_032 = New SUControls.SULabel()
        Me.lblDiasAusencia_000 = New SUControls.SULabel()
        Me.lblDiasPerdidosAus_000 = New SUControls.SULabel()
        Me.lblDiasAfastamento_000 = New SUControls.SULabel()
        Me.lblDiasPerdidosAfa_000 = New SUControls.SULabel()
        Me.tabRescisao_TabPage2 = New System.Windows.Forms.TabPage()
        Me.fraGuiaFeriasProporcionais = New SUControls.SUFrameNoBorder()
        Me.SuTabAssist2 = New SUControls.SUTabAssist()
        Me.chkinFerias_001 = New SUControls.SUCheckBox()
        Me.fraFerias_001 = New SUControls.SUFrame()
        Me.mskDiasAbonadosAus_001 = New SUControls.SUMask()
        Me.mskDiasAbonadosAfa_001 = New SUControls.SUMask()
        Me.mskDiasSemRemun_001 = New SUControls.SUMask()
        Me.lblDiasPerdidosAfa_001 = New SUControls.SULabel()
        Me.lblDiasAfastamento_001 = New SUControls.SULabel()
        Me.lblDiasPerdidosAus_001 = New SUControls.SULabel()
        Me.lblDiasAusencia_001 = New SUControls.SULabel()
        Me.Label_043 = New SUControls.SULabel()
        Me.Label_044 = New SUControls.SULabel()
        Me.Label_046 = New SUControls.SULabel()
        Me.Label_047 = New SUControls.SULabel()
        Me.lblSaldoFerias_001 = New SUControls.SULabel()
        Me.lblDiasConcedidos_001 = New SUControls.SULabel()
        Me.Label_049 = New SUControls.SULabel()
        Me.Label_050 = New SUControls.SULabel()
        Me.lblMesesTrabalhados_001 = New SUControls.SULabel()
        Me.lblDiasFerias_001 = New SUControls.SULabel()
        Me.lblTipoFerias_001 = New SUControls.SULabel()
        Me.Label_051 = New SUControls.SULabel()
        Me.Label_052 = New SUControls.SULabel()
        Me.Label_053 = New SUControls.SULabel()
        Me.Label_054 = New SUControls.SULabel()
        Me.lblPeriodo_001 = New SUControls.SULabel()
        Me.Label_055 = New SUControls.SULabel()
        Me.lblDiasAdquiridos_001 = New SUControls.SULabel()
        Me.lblTotalDiasVencidos_001 = New SUControls.SULabel()
        Me.lblnrTotalDiasVencidos_001 = New SUControls.SULabel()
        Me.tabRescisao_TabPage3 = New System.Windows.Forms.TabPage()
        Me.fraGuia13Salario = New SUControls.SUFrameNoBorder()
        Me.SuTabAssist4 = New SUControls.SUTabAssist()
        Me.chkin13Salario = New SUControls.SUCheckBox()
        Me.frm13Salario = New SUControls.SUFrame()
        Me.mskAvosAbonados = New SUControls.SUMask()
        Me.lblAvosPerdidos = New SUControls.SULabel()
        Me.Label_037 = New SUControls.SULabel()
        Me.Label_048 = New SUControls.SULabel()
        Me.lblSaldo13s = New SUControls.SULabel()
        Me.lblAvosComplemento = New SUControls.SULabel()
        Me.lblMeses13s = New SUControls.SULabel()
        Me.Label_040 = New SUControls.SULabel()
        Me.Label_038 = New SUControls.SULabel()
        Me.Label_036 = New SUControls.SULabel()
        Me.lblPeriodo13s = New SUControls.SULabel()
        Me.Label_013 = New SUControls.SULabel()
        Me.lblAvosTrabalhados = New SUControls.SULabel()
        Me.lblnrAvosProjetados = New SUControls.SULabel()
        Me.Label_014 = New SUControls.SULabel()
        Me.tabRescisao_TabPage4 = New System.Windows.Forms.TabPage()
        Me.fraGuia14Salario = New SUControls.SUFrameNoBorder()
        Me.SuTabAssist5 = New SUControls.SUTabAssist()
        Me.chkin14Salario = New SUControls.SUCheckBox()
        Me.frm14Salario = New SUControls.SUFrame()
        Me.msknrAvosAbonados14 = New SUControls.SUMask()
        Me.lblAvosPerdidos14s = New SUControls.SULabel()
        Me.Label_030 = New SUControls.SULabel()
        Me.Label_029 = New SUControls.SULabel()
        Me.lblSaldo14s = New SUControls.SULabel()
        Me.lblMeses14s = New SUControls.SULabel()
        Me.Label_024 = New SUControls.SULabel()
        Me.Label_018 = New SUControls.SULabel()
        Me.lblPeriodo14s = New SUControls.SULabel()
        Me.Label_017 = New SUControls.SULabel()
        Me.lblAvosTrabalhados14s = New SUControls.SULabel()
        Me.tabRescisao_TabPage5 = New System.Windows.Forms.TabPage()
        Me.fraGuiaRescisaoComplementar = New SUControls.SUFrameNoBorder()
        Me.chkIdPagamentoMovimentacaoV3 = New SUControls.SUCheckBox()
        Me.mskdtCompetenciaRescComp = New SUControls.SUMask()
        Me.mskdtPagamentoRescComp = New SUControls.SUMask()
        Me.LabelMatricula_000 = New SUControls.SULabel()
        Me.Label_022 = New SUControls.SULabel()
        Me.lblDsCargo = New SUControls.SULabel()
        Me.lblDsFilial = New SUControls.SULabel()
        Me.Label_002 = New SUControls.SULabel()
        Me.lblDtAdmissao = New SUControls.SULabel()
        Me.Label_003 = New SUControls.SULabel()
        Me.SuMaskGambiarraReceberFoco = New SUControls.SUMask()
        CType(Me.mskSqContrato, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNmFuncionario, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtCdMatricula, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tabRescisao, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabRescisao.SuspendLayout()
        Me.tabRescisao_TabPage0.SuspendLayout()
        Me.fraGuiaGeral.SuspendLayout()
        CType(Me.txtDsObservacao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNrProcTrab, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskPerPensaoTRCT, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdtEmissaoTermo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtRescComplementar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MskCdVinculoEmpregaticio, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtPagto, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtDesligamento, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdtSaldoSalario, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskNrDiasAvisoPrevio, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskPerPensaoFGTS, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.OcxNrDiasAdicTrabalhados, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCdDesligamento, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNrIdeRecPgto, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtAposentadoria, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdTipoAposentadoria, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabRescisao_TabPage1.SuspendLayout()
        Me.fraGuiaFeriasVencidas.SuspendLayout()
        Me.fraFerias_000.SuspendLayout()
        CType(Me.mskDiasAbonadosAus_000, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDiasAbonadosAfa_000, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDiasSemRemun_000, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabRescisao_TabPage2.SuspendLayout()
        Me.fraGuiaFeriasProporcionais.SuspendLayout()
        Me.fraFerias_001.SuspendLayout()
        CType(Me.mskDiasAbonadosAus_001, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDiasAbonadosAfa_001, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDiasSemRemun_001, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabRescisao_TabPage3.SuspendLayout()
        Me.fraGuia13Salario.SuspendLayout()
        Me.frm13Salario.SuspendLayout()
        CType(Me.mskAvosAbonados, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabRescisao_TabPage4.SuspendLayout()
        Me.fraGuia14Salario.SuspendLayout()
        Me.frm14Salario.SuspendLayout()
        CType(Me.msknrAvosAbonados14, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabRescisao_TabPage5.SuspendLayout()
        Me.fraGuiaRescisaoComplementar.SuspendLayout()
        CType(Me.mskdtCompetenciaRescComp, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdtPagamentoRescComp, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SuMaskGambiarraReceberFoco, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmdFoco
        '
        Me.cmdFoco.BackColor = System.Drawing.SystemColors.Control
        Me.cmdFoco.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdFoco.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdFoco.Location = New System.Drawing.Point(264, 592)
        Me.cmdFoco.Name = "cmdFoco"
        Me.cmdFoco.Size = New System.Drawing.Size(37, 13)
        Me.cmdFoco.TabIndex = 60
        Me.cmdFoco.TabStop = False
        Me.cmdFoco.Text = "foco"
        Me.cmdFoco.UseVisualStyleBackColor = False
        '
        'cmd_4
        '
        Me.cmd_4.BackColor = System.Drawing.SystemColors.Control
        Me.cmd_4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmd_4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmd_4.Location = New System.Drawing.Point(176, 600)
        Me.cmd_4.Name = "cmd_4"
        Me.cmd_4.Size = New System.Drawing.Size(29, 22)
        Me.cmd_4.TabIndex = 75
        Me.cmd_4.TabStop = False
        Me.cmd_4.UseVisualStyleBackColor = False
        '
        'mskSqContrato
        '
        Me.mskSqContrato.Alignment = SUControls.SUMaskAlignment.vbRightJustify
        Me.mskSqContrato.Caption = "Contrato:"
        Me.mskSqContrato.ConsiderNullAsZero = False
        Me.mskSqContrato.DataType = SUControls.SUMaskDataType.vbInteger
        Me.mskSqContrato.Enabled = False
        Me.mskSqContrato.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskSqContrato.KeyPreview = True
        Me.mskSqContrato.Location = New System.Drawing.Point(227, 65)
        Me.mskSqContrato.Mask = "#0"
        Me.mskSqContrato.Name = "mskSqContrato"
        Me.mskSqContrato.Scrollbars = SUControls.SUMaskScrollbars.vbHorizontal
        Me.mskSqContrato.Size = New System.Drawing.Size(75, 20)
        Me.mskSqContrato.TabIndex = 3
        '
        'cmdBotaoConsultaEspecifica
        '
        Me.cmdBotaoConsultaEspecifica.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdBotaoConsultaEspecifica.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdBotaoConsultaEspecifica.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdBotaoConsultaEspecifica.HelpContextID = 99290
        Me.cmdBotaoConsultaEspecifica.Location = New System.Drawing.Point(309, 65)
        Me.cmdBotaoConsultaEspecifica.Name = "cmdBotaoConsultaEspecifica"
        Me.cmdBotaoConsultaEspecifica.Size = New System.Drawing.Size(17, 19)
        Me.cmdBotaoConsultaEspecifica.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdBotaoConsultaEspecifica.TabIndex = 4
        Me.cmdBotaoConsultaEspecifica.TabStop = False
        Me.cmdBotaoConsultaEspecifica.Text = "?"
        Me.cmdBotaoConsultaEspecifica.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdBotaoConsultaEspecifica.UseVisualStyleBackColor = False
        '
        'txtNmFuncionario
        '
        Me.txtNmFuncionario.Caption = "Pessoa:"
        Me.txtNmFuncionario.ConsiderNullAsZero = False
        Me.txtNmFuncionario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNmFuncionario.HelpButton = True
        Me.txtNmFuncionario.KeyPreview = True
        Me.txtNmFuncionario.Location = New System.Drawing.Point(64, 42)
        Me.txtNmFuncionario.MaxLength = 50
        Me.txtNmFuncionario.Name = "txtNmFuncionario"
        Me.txtNmFuncionario.Size = New System.Drawing.Size(436, 20)
        Me.txtNmFuncionario.TabIndex = 1
        '
        'txtCdMatricula
        '
        Me.txtCdMatricula.Caption = "Matrícula:"
        Me.txtCdMatricula.ConsiderNullAsZero = False
        Me.txtCdMatricula.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCdMatricula.HelpButton = True
        Me.txtCdMatricula.KeyPreview = True
        Me.txtCdMatricula.Location = New System.Drawing.Point(56, 65)
        Me.txtCdMatricula.MaxLength = 8
        Me.txtCdMatricula.Name = "txtCdMatricula"
        Me.txtCdMatricula.Size = New System.Drawing.Size(139, 20)
        Me.txtCdMatricula.TabIndex = 2
        '
        'cmd1
        '
        Me.cmd1.BackColor = System.Drawing.SystemColors.Control
        Me.cmd1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmd1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmd1.Location = New System.Drawing.Point(136, 592)
        Me.cmd1.Name = "cmd1"
        Me.cmd1.Size = New System.Drawing.Size(29, 22)
        Me.cmd1.TabIndex = 73
        Me.cmd1.TabStop = False
        Me.cmd1.UseVisualStyleBackColor = False
        '
        'cmdP
        '
        Me.cmdP.BackColor = System.Drawing.SystemColors.Control
        Me.cmdP.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdP.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdP.Location = New System.Drawing.Point(392, 608)
        Me.cmdP.Name = "cmdP"
        Me.cmdP.Size = New System.Drawing.Size(29, 22)
        Me.cmdP.TabIndex = 74
        Me.cmdP.TabStop = False
        Me.cmdP.UseVisualStyleBackColor = False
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
        SUButtonBarButton2.CausesValidation = False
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
        Me.sbbButtonBar.Size = New System.Drawing.Size(933, 39)
        Me.sbbButtonBar.TabIndex = 0
        '
        'cmdV
        '
        Me.cmdV.BackColor = System.Drawing.SystemColors.Control
        Me.cmdV.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdV.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdV.Location = New System.Drawing.Point(352, 608)
        Me.cmdV.Name = "cmdV"
        Me.cmdV.Size = New System.Drawing.Size(29, 22)
        Me.cmdV.TabIndex = 65
        Me.cmdV.TabStop = False
        Me.cmdV.UseVisualStyleBackColor = False
        '
        'cmdE
        '
        Me.cmdE.BackColor = System.Drawing.SystemColors.Control
        Me.cmdE.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdE.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdE.Location = New System.Drawing.Point(304, 608)
        Me.cmdE.Name = "cmdE"
        Me.cmdE.Size = New System.Drawing.Size(29, 22)
        Me.cmdE.TabIndex = 68
        Me.cmdE.TabStop = False
        Me.cmdE.UseVisualStyleBackColor = False
        '
        'tabRescisao
        '
        Me.tabRescisao.Controls.Add(Me.tabRescisao_TabPage0)
        Me.tabRescisao.Controls.Add(Me.tabRescisao_TabPage1)
        Me.tabRescisao.Controls.Add(Me.tabRescisao_TabPage2)
        Me.tabRescisao.Controls.Add(Me.tabRescisao_TabPage3)
        Me.tabRescisao.Controls.Add(Me.tabRescisao_TabPage4)
        Me.tabRescisao.Controls.Add(Me.tabRescisao_TabPage5)
        Me.tabRescisao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tabRescisao.ItemSize = New System.Drawing.Size(62, 20)
        Me.tabRescisao.Location = New System.Drawing.Point(2, 110)
        Me.tabRescisao.Multiline = True
        Me.tabRescisao.Name = "tabRescisao"
        Me.tabRescisao.SelectedIndex = 0
        Me.tabRescisao.ShowToolTips = True
        Me.tabRescisao.Size = New System.Drawing.Size(923, 479)
        Me.tabRescisao.SizeMode = System.Windows.Forms.TabSizeMode.FillToRight
        Me.tabRescisao.Tab = CType(0, Short)
        Me.tabRescisao.TabCaptionAlignment = System.Drawing.StringAlignment.Center
        Me.tabRescisao.TabIndex = 6
        Me.tabRescisao.TabMaxWidth = CType(0, Single)
        '
        'tabRescisao_TabPage0
        '
        Me.tabRescisao_TabPage0.BackColor = System.Drawing.SystemColors.Control
        Me.tabRescisao_TabPage0.Controls.Add(Me.fraGuiaGeral)
        Me.tabRescisao_TabPage0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tabRescisao_TabPage0.Location = New System.Drawing.Point(4, 24)
        Me.tabRescisao_TabPage0.Name = "tabRescisao_TabPage0"
        Me.tabRescisao_TabPage0.Size = New System.Drawing.Size(915, 451)
        Me.tabRescisao_TabPage0.TabIndex = 0
        Me.tabRescisao_TabPage0.Text = "Geral"
        '
        'fraGuiaGeral
        '
        Me.fraGuiaGeral.BackColor = System.Drawing.SystemColors.AppWorkspace
        Me.fraGuiaGeral.Controls.Add(Me.SuTabAssist3)
        Me.fraGuiaGeral.Controls.Add(Me.txtDsObservacao)
        Me.fraGuiaGeral.Controls.Add(Me.txtNrProcTrab)
        Me.fraGuiaGeral.Controls.Add(Me.CboTipoCOntrato)
        Me.fraGuiaGeral.Controls.Add(Me.chkinSemPagtoFer13s)
        Me.fraGuiaGeral.Controls.Add(Me.chkinFGTSAntGRFP)
        Me.fraGuiaGeral.Controls.Add(Me.chkinSaldoSalario)
        Me.fraGuiaGeral.Controls.Add(Me.chkinSaldoSalarioAnalitico)
        Me.fraGuiaGeral.Controls.Add(Me.chkInPagtoJuntoFolha)
        Me.fraGuiaGeral.Controls.Add(Me.cmbTipoAvisoPrevio)
        Me.fraGuiaGeral.Controls.Add(Me.chkInPagaDiaDesligamento)
        Me.fraGuiaGeral.Controls.Add(Me.chkInRecolheGRFP)
        Me.fraGuiaGeral.Controls.Add(Me.mskPerPensaoTRCT)
        Me.fraGuiaGeral.Controls.Add(Me.cmdAtoLegal_000)
        Me.fraGuiaGeral.Controls.Add(Me.mskdtEmissaoTermo)
        Me.fraGuiaGeral.Controls.Add(Me.mskDtRescComplementar)
        Me.fraGuiaGeral.Controls.Add(Me.MskCdVinculoEmpregaticio)
        Me.fraGuiaGeral.Controls.Add(Me.mskDtPagto)
        Me.fraGuiaGeral.Controls.Add(Me.mskDtDesligamento)
        Me.fraGuiaGeral.Controls.Add(Me.mskdtSaldoSalario)
        Me.fraGuiaGeral.Controls.Add(Me.mskNrDiasAvisoPrevio)
        Me.fraGuiaGeral.Controls.Add(Me.mskPerPensaoFGTS)
        Me.fraGuiaGeral.Controls.Add(Me.OcxNrDiasAdicTrabalhados)
        Me.fraGuiaGeral.Controls.Add(Me.mskCdDesligamento)
        Me.fraGuiaGeral.Controls.Add(Me.txtNrIdeRecPgto)
        Me.fraGuiaGeral.Controls.Add(Me.mskDtAposentadoria)
        Me.fraGuiaGeral.Controls.Add(Me.mskcdTipoAposentadoria)
        Me.fraGuiaGeral.Controls.Add(Me.cmdAtoLegal_001)
        Me.fraGuiaGeral.Controls.Add(Me.cmdExameTox)
        Me.fraGuiaGeral.Controls.Add(Me.LblAnosTrabalhados)
        Me.fraGuiaGeral.Controls.Add(Me.Label_016)
        Me.fraGuiaGeral.Controls.Add(Me.Label1_000)
        Me.fraGuiaGeral.Controls.Add(Me.lblMesesIndenizado)
        Me.fraGuiaGeral.Controls.Add(Me.Label_023)
        Me.fraGuiaGeral.Controls.Add(Me.Label_007)
        Me.fraGuiaGeral.Controls.Add(Me.lblPeriodoServico)
        Me.fraGuiaGeral.Controls.Add(Me.Label_039)
        Me.fraGuiaGeral.Controls.Add(Me.lblMeses)
        Me.fraGuiaGeral.Controls.Add(Me.Label1_001)
        Me.fraGuiaGeral.Controls.Add(Me.lblDtAvisoPrevio)
        Me.fraGuiaGeral.Controls.Add(Me.Label_004)
        Me.fraGuiaGeral.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraGuiaGeral.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraGuiaGeral.Location = New System.Drawing.Point(10, 12)
        Me.fraGuiaGeral.Name = "fraGuiaGeral"
        Me.fraGuiaGeral.Size = New System.Drawing.Size(909, 445)
        Me.fraGuiaGeral.TabIndex = 7
        '
        'SuTabAssist3
        '
        Me.SuTabAssist3.BackColor = System.Drawing.SystemColors.ControlDark
        Me.SuTabAssist3.Location = New System.Drawing.Point(777, 224)
        Me.SuTabAssist3.Name = "SuTabAssist3"
        Me.SuTabAssist3.Size = New System.Drawing.Size(78, 13)
        Me.SuTabAssist3.TabIndex = 34
        Me.SuTabAssist3.TabObject = "tabRescisao"
        Me.SuTabAssist3.TabPage = CType(0, Short)
        '
        'txtDsObservacao
        '
        Me.txtDsObservacao.Caption = "Observação:"
        Me.txtDsObservacao.ConsiderNullAsZero = False
        Me.txtDsObservacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDsObservacao.KeyPreview = True
        Me.txtDsObservacao.Location = New System.Drawing.Point(100, 203)
        Me.txtDsObservacao.MaxLength = 255
        Me.txtDsObservacao.MultiLine = True
        Me.txtDsObservacao.Name = "txtDsObservacao"
        Me.txtDsObservacao.Size = New System.Drawing.Size(576, 57)
        Me.txtDsObservacao.TabIndex = 17
        '
        'txtNrProcTrab
        '
        Me.txtNrProcTrab.Caption = "Número do Processo Trabalhista:"
        Me.txtNrProcTrab.ConsiderNullAsZero = False
        Me.txtNrProcTrab.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNrProcTrab.KeyPreview = True
        Me.txtNrProcTrab.Location = New System.Drawing.Point(5, 178)
        Me.txtNrProcTrab.MaxLength = 20
        Me.txtNrProcTrab.Name = "txtNrProcTrab"
        Me.txtNrProcTrab.Size = New System.Drawing.Size(280, 20)
        Me.txtNrProcTrab.TabIndex = 16
        '
        'CboTipoCOntrato
        '
        Me.CboTipoCOntrato.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CboTipoCOntrato.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CboTipoCOntrato.HelpContextID = 11370
        Me.CboTipoCOntrato.Location = New System.Drawing.Point(172, 373)
        Me.CboTipoCOntrato.Name = "CboTipoCOntrato"
        Me.CboTipoCOntrato.Size = New System.Drawing.Size(405, 21)
        Me.CboTipoCOntrato.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.CboTipoCOntrato.TabIndex = 30
        '
        'chkinSemPagtoFer13s
        '
        Me.chkinSemPagtoFer13s.BackColor = System.Drawing.SystemColors.Control
        Me.chkinSemPagtoFer13s.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkinSemPagtoFer13s.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkinSemPagtoFer13s.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkinSemPagtoFer13s.HelpContextID = 11370
        Me.chkinSemPagtoFer13s.Location = New System.Drawing.Point(419, 329)
        Me.chkinSemPagtoFer13s.Name = "chkinSemPagtoFer13s"
        Me.chkinSemPagtoFer13s.Size = New System.Drawing.Size(270, 18)
        Me.chkinSemPagtoFer13s.TabIndex = 26
        Me.chkinSemPagtoFer13s.Text = "(Art. 479) Sem Indenização de Férias/13º Salário:"
        Me.chkinSemPagtoFer13s.UseVisualStyleBackColor = False
        '
        'chkinFGTSAntGRFP
        '
        Me.chkinFGTSAntGRFP.BackColor = System.Drawing.SystemColors.Control
        Me.chkinFGTSAntGRFP.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkinFGTSAntGRFP.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkinFGTSAntGRFP.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkinFGTSAntGRFP.HelpContextID = 11370
        Me.chkinFGTSAntGRFP.Location = New System.Drawing.Point(221, 329)
        Me.chkinFGTSAntGRFP.Name = "chkinFGTSAntGRFP"
        Me.chkinFGTSAntGRFP.Size = New System.Drawing.Size(184, 18)
        Me.chkinFGTSAntGRFP.TabIndex = 25
        Me.chkinFGTSAntGRFP.Text = "      Inclui FG&TS do Mês Anterior:"
        Me.chkinFGTSAntGRFP.UseVisualStyleBackColor = False
        '
        'chkinSaldoSalario
        '
        Me.chkinSaldoSalario.BackColor = System.Drawing.SystemColors.Control
        Me.chkinSaldoSalario.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkinSaldoSalario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkinSaldoSalario.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkinSaldoSalario.HelpContextID = 11370
        Me.chkinSaldoSalario.Location = New System.Drawing.Point(60, 349)
        Me.chkinSaldoSalario.Name = "chkinSaldoSalario"
        Me.chkinSaldoSalario.Size = New System.Drawing.Size(128, 18)
        Me.chkinSaldoSalario.TabIndex = 27
        Me.chkinSaldoSalario.Text = "     Sald&o de Salário:"
        Me.chkinSaldoSalario.UseVisualStyleBackColor = False
        '
        'chkinSaldoSalarioAnalitico
        '
        Me.chkinSaldoSalarioAnalitico.BackColor = System.Drawing.SystemColors.Control
        Me.chkinSaldoSalarioAnalitico.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkinSaldoSalarioAnalitico.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkinSaldoSalarioAnalitico.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkinSaldoSalarioAnalitico.HelpContextID = 11370
        Me.chkinSaldoSalarioAnalitico.Location = New System.Drawing.Point(317, 349)
        Me.chkinSaldoSalarioAnalitico.Name = "chkinSaldoSalarioAnalitico"
        Me.chkinSaldoSalarioAnalitico.Size = New System.Drawing.Size(88, 18)
        Me.chkinSaldoSalarioAnalitico.TabIndex = 28
        Me.chkinSaldoSalarioAnalitico.Text = "    Analíti&co:"
        Me.chkinSaldoSalarioAnalitico.UseVisualStyleBackColor = False
        Me.chkinSaldoSalarioAnalitico.Visible = False
        '
        'chkInPagtoJuntoFolha
        '
        Me.chkInPagtoJuntoFolha.BackColor = System.Drawing.SystemColors.Control
        Me.chkInPagtoJuntoFolha.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkInPagtoJuntoFolha.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkInPagtoJuntoFolha.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkInPagtoJuntoFolha.HelpContextID = 11370
        Me.chkInPagtoJuntoFolha.Location = New System.Drawing.Point(33, 52)
        Me.chkInPagtoJuntoFolha.Name = "chkInPagtoJuntoFolha"
        Me.chkInPagtoJuntoFolha.Size = New System.Drawing.Size(155, 18)
        Me.chkInPagtoJuntoFolha.TabIndex = 12
        Me.chkInPagtoJuntoFolha.Text = "       Paga &Junto na Folha:"
        Me.chkInPagtoJuntoFolha.UseVisualStyleBackColor = False
        '
        'cmbTipoAvisoPrevio
        '
        Me.cmbTipoAvisoPrevio.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbTipoAvisoPrevio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbTipoAvisoPrevio.HelpContextID = 11370
        Me.cmbTipoAvisoPrevio.Location = New System.Drawing.Point(168, 270)
        Me.cmbTipoAvisoPrevio.Name = "cmbTipoAvisoPrevio"
        Me.cmbTipoAvisoPrevio.Size = New System.Drawing.Size(117, 21)
        Me.cmbTipoAvisoPrevio.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cmbTipoAvisoPrevio.TabIndex = 18
        '
        'chkInPagaDiaDesligamento
        '
        Me.chkInPagaDiaDesligamento.BackColor = System.Drawing.SystemColors.Control
        Me.chkInPagaDiaDesligamento.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkInPagaDiaDesligamento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkInPagaDiaDesligamento.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkInPagaDiaDesligamento.HelpContextID = 11370
        Me.chkInPagaDiaDesligamento.Location = New System.Drawing.Point(-2, 30)
        Me.chkInPagaDiaDesligamento.Name = "chkInPagaDiaDesligamento"
        Me.chkInPagaDiaDesligamento.Size = New System.Drawing.Size(189, 18)
        Me.chkInPagaDiaDesligamento.TabIndex = 10
        Me.chkInPagaDiaDesligamento.Text = "     Paga o Dia de  &Desligamento:"
        Me.chkInPagaDiaDesligamento.UseVisualStyleBackColor = False
        '
        'chkInRecolheGRFP
        '
        Me.chkInRecolheGRFP.BackColor = System.Drawing.SystemColors.Control
        Me.chkInRecolheGRFP.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkInRecolheGRFP.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkInRecolheGRFP.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkInRecolheGRFP.HelpContextID = 11370
        Me.chkInRecolheGRFP.Location = New System.Drawing.Point(41, 329)
        Me.chkInRecolheGRFP.Name = "chkInRecolheGRFP"
        Me.chkInRecolheGRFP.Size = New System.Drawing.Size(147, 18)
        Me.chkInRecolheGRFP.TabIndex = 24
        Me.chkInRecolheGRFP.Text = "             Recol&he GRRF:"
        Me.chkInRecolheGRFP.UseVisualStyleBackColor = False
        '
        'mskPerPensaoTRCT
        '
        Me.mskPerPensaoTRCT.Alignment = SUControls.SUMaskAlignment.vbRightJustify
        Me.mskPerPensaoTRCT.Caption = "Pensão Alimentícia (%TRCT):"
        Me.mskPerPensaoTRCT.ConsiderNullAsZero = False
        Me.mskPerPensaoTRCT.DataType = SUControls.SUMaskDataType.vbInteger
        Me.mskPerPensaoTRCT.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskPerPensaoTRCT.HelpContextID = 11370
        Me.mskPerPensaoTRCT.KeyPreview = True
        Me.mskPerPensaoTRCT.Location = New System.Drawing.Point(384, 397)
        Me.mskPerPensaoTRCT.Mask = "00,00"
        Me.mskPerPensaoTRCT.Name = "mskPerPensaoTRCT"
        Me.mskPerPensaoTRCT.Size = New System.Drawing.Size(192, 20)
        Me.mskPerPensaoTRCT.TabIndex = 32
        Me.mskPerPensaoTRCT.ThousandDelimiter = True
        '
        'cmdAtoLegal_000
        '
        Me.cmdAtoLegal_000.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdAtoLegal_000.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdAtoLegal_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdAtoLegal_000.HelpContextID = 11370
        Me.cmdAtoLegal_000.Image = CType(resources.GetObject("cmdAtoLegal_000.Image"), System.Drawing.Image)
        Me.cmdAtoLegal_000.Location = New System.Drawing.Point(294, 0)
        Me.cmdAtoLegal_000.Name = "cmdAtoLegal_000"
        Me.cmdAtoLegal_000.Picture = CType(resources.GetObject("cmdAtoLegal_000.Picture"), System.Drawing.Image)
        Me.cmdAtoLegal_000.Size = New System.Drawing.Size(143, 25)
        Me.cmdAtoLegal_000.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdAtoLegal_000.TabIndex = 9
        Me.cmdAtoLegal_000.TabStop = False
        Me.cmdAtoLegal_000.Text = "&Ato Legal de Rescisão"
        Me.cmdAtoLegal_000.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdAtoLegal_000.UseVisualStyleBackColor = False
        '
        'mskdtEmissaoTermo
        '
        Me.mskdtEmissaoTermo.Caption = "Data de Emissão do Termo:"
        Me.mskdtEmissaoTermo.ConsiderNullAsZero = False
        Me.mskdtEmissaoTermo.DataType = SUControls.SUMaskDataType.vbDateDDMMYYYY
        Me.mskdtEmissaoTermo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtEmissaoTermo.HelpContextID = 11370
        Me.mskdtEmissaoTermo.KeyPreview = True
        Me.mskdtEmissaoTermo.Location = New System.Drawing.Point(489, 52)
        Me.mskdtEmissaoTermo.Mask = "DD/MM/YYYY"
        Me.mskdtEmissaoTermo.Name = "mskdtEmissaoTermo"
        Me.mskdtEmissaoTermo.Scrollbars = SUControls.SUMaskScrollbars.vbHorizontal
        Me.mskdtEmissaoTermo.Size = New System.Drawing.Size(230, 20)
        Me.mskdtEmissaoTermo.TabIndex = 14
        '
        'mskDtRescComplementar
        '
        Me.mskDtRescComplementar.Caption = "Data da Rescisão Complementar:"
        Me.mskDtRescComplementar.ConsiderNullAsZero = False
        Me.mskDtRescComplementar.DataType = SUControls.SUMaskDataType.vbDateDDMMYYYY
        Me.mskDtRescComplementar.Enabled = False
        Me.mskDtRescComplementar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtRescComplementar.HelpContextID = 11370
        Me.mskDtRescComplementar.KeyPreview = True
        Me.mskDtRescComplementar.Location = New System.Drawing.Point(716, 329)
        Me.mskDtRescComplementar.Mask = "MM/YYYY"
        Me.mskDtRescComplementar.Name = "mskDtRescComplementar"
        Me.mskDtRescComplementar.Scrollbars = SUControls.SUMaskScrollbars.vbHorizontal
        Me.mskDtRescComplementar.Size = New System.Drawing.Size(250, 20)
        Me.mskDtRescComplementar.TabIndex = 80
        Me.mskDtRescComplementar.TabStop = False
        Me.mskDtRescComplementar.Visible = False
        '
        'MskCdVinculoEmpregaticio
        '
        Me.MskCdVinculoEmpregaticio.ConsiderNullAsZero = False
        Me.MskCdVinculoEmpregaticio.DataType = SUControls.SUMaskDataType.vbInteger
        Me.MskCdVinculoEmpregaticio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MskCdVinculoEmpregaticio.HelpContextID = 11370
        Me.MskCdVinculoEmpregaticio.KeyPreview = True
        Me.MskCdVinculoEmpregaticio.Location = New System.Drawing.Point(580, 374)
        Me.MskCdVinculoEmpregaticio.Mask = "#0"
        Me.MskCdVinculoEmpregaticio.Name = "MskCdVinculoEmpregaticio"
        Me.MskCdVinculoEmpregaticio.Scrollbars = SUControls.SUMaskScrollbars.vbHorizontal
        Me.MskCdVinculoEmpregaticio.Size = New System.Drawing.Size(24, 20)
        Me.MskCdVinculoEmpregaticio.TabIndex = 31
        Me.MskCdVinculoEmpregaticio.Visible = False
        '
        'mskDtPagto
        '
        Me.mskDtPagto.Caption = "Data de Pagamento:"
        Me.mskDtPagto.ConsiderNullAsZero = False
        Me.mskDtPagto.DataType = SUControls.SUMaskDataType.vbDateDDMMYYYY
        Me.mskDtPagto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtPagto.HelpButton = True
        Me.mskDtPagto.HelpContextID = 11370
        Me.mskDtPagto.KeyPreview = True
        Me.mskDtPagto.Location = New System.Drawing.Point(227, 51)
        Me.mskDtPagto.Mask = "DD/MM/YYYY"
        Me.mskDtPagto.Name = "mskDtPagto"
        Me.mskDtPagto.Scrollbars = SUControls.SUMaskScrollbars.vbHorizontal
        Me.mskDtPagto.Size = New System.Drawing.Size(205, 20)
        Me.mskDtPagto.TabIndex = 13
        Me.mskDtPagto.Version = SUControls.SUMaskButton.ButtonVersao1
        '
        'mskDtDesligamento
        '
        Me.mskDtDesligamento.Caption = "Data de Desligamento:"
        Me.mskDtDesligamento.ConsiderNullAsZero = False
        Me.mskDtDesligamento.DataType = SUControls.SUMaskDataType.vbDateDDMMYYYY
        Me.mskDtDesligamento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtDesligamento.HelpButton = True
        Me.mskDtDesligamento.HelpContextID = 11370
        Me.mskDtDesligamento.KeyPreview = True
        Me.mskDtDesligamento.Location = New System.Drawing.Point(55, 6)
        Me.mskDtDesligamento.Mask = "DD/MM/YYYY"
        Me.mskDtDesligamento.Name = "mskDtDesligamento"
        Me.mskDtDesligamento.Scrollbars = SUControls.SUMaskScrollbars.vbHorizontal
        Me.mskDtDesligamento.Size = New System.Drawing.Size(214, 20)
        Me.mskDtDesligamento.TabIndex = 8
        Me.mskDtDesligamento.Version = SUControls.SUMaskButton.ButtonVersao1
        '
        'mskdtSaldoSalario
        '
        Me.mskdtSaldoSalario.Caption = "Data de Saldo do Salário:"
        Me.mskdtSaldoSalario.ConsiderNullAsZero = False
        Me.mskdtSaldoSalario.DataType = SUControls.SUMaskDataType.vbDateDDMMYYYY
        Me.mskdtSaldoSalario.Enabled = False
        Me.mskdtSaldoSalario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtSaldoSalario.HelpContextID = 11370
        Me.mskdtSaldoSalario.KeyPreview = True
        Me.mskdtSaldoSalario.Location = New System.Drawing.Point(203, 29)
        Me.mskdtSaldoSalario.Mask = "DD/MM/YYYY"
        Me.mskdtSaldoSalario.Name = "mskdtSaldoSalario"
        Me.mskdtSaldoSalario.Scrollbars = SUControls.SUMaskScrollbars.vbHorizontal
        Me.mskdtSaldoSalario.Size = New System.Drawing.Size(209, 20)
        Me.mskdtSaldoSalario.TabIndex = 11
        '
        'mskNrDiasAvisoPrevio
        '
        Me.mskNrDiasAvisoPrevio.Alignment = SUControls.SUMaskAlignment.vbRightJustify
        Me.mskNrDiasAvisoPrevio.Caption = "Dias de Aviso Prévio:"
        Me.mskNrDiasAvisoPrevio.ConsiderNullAsZero = False
        Me.mskNrDiasAvisoPrevio.DataType = SUControls.SUMaskDataType.vbInteger
        Me.mskNrDiasAvisoPrevio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskNrDiasAvisoPrevio.HelpContextID = 11370
        Me.mskNrDiasAvisoPrevio.KeyPreview = True
        Me.mskNrDiasAvisoPrevio.Location = New System.Drawing.Point(8, 299)
        Me.mskNrDiasAvisoPrevio.Mask = "#0"
        Me.mskNrDiasAvisoPrevio.Name = "mskNrDiasAvisoPrevio"
        Me.mskNrDiasAvisoPrevio.Scrollbars = SUControls.SUMaskScrollbars.vbHorizontal
        Me.mskNrDiasAvisoPrevio.Size = New System.Drawing.Size(136, 20)
        Me.mskNrDiasAvisoPrevio.TabIndex = 20
        '
        'mskPerPensaoFGTS
        '
        Me.mskPerPensaoFGTS.Alignment = SUControls.SUMaskAlignment.vbRightJustify
        Me.mskPerPensaoFGTS.Caption = "Pensão Alimentícia (%FGTS):"
        Me.mskPerPensaoFGTS.ConsiderNullAsZero = False
        Me.mskPerPensaoFGTS.DataType = SUControls.SUMaskDataType.vbInteger
        Me.mskPerPensaoFGTS.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskPerPensaoFGTS.HelpContextID = 11370
        Me.mskPerPensaoFGTS.KeyPreview = True
        Me.mskPerPensaoFGTS.Location = New System.Drawing.Point(384, 417)
        Me.mskPerPensaoFGTS.Mask = "00,00"
        Me.mskPerPensaoFGTS.Name = "mskPerPensaoFGTS"
        Me.mskPerPensaoFGTS.Size = New System.Drawing.Size(192, 20)
        Me.mskPerPensaoFGTS.TabIndex = 33
        '
        'OcxNrDiasAdicTrabalhados
        '
        Me.OcxNrDiasAdicTrabalhados.Alignment = SUControls.SUMaskAlignment.vbRightJustify
        Me.OcxNrDiasAdicTrabalhados.Caption = "Dias Adicionais por Anos Trabalhados:"
        Me.OcxNrDiasAdicTrabalhados.ConsiderNullAsZero = False
        Me.OcxNrDiasAdicTrabalhados.DataType = SUControls.SUMaskDataType.vbInteger
        Me.OcxNrDiasAdicTrabalhados.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OcxNrDiasAdicTrabalhados.HelpContextID = 11370
        Me.OcxNrDiasAdicTrabalhados.KeyPreview = True
        Me.OcxNrDiasAdicTrabalhados.Location = New System.Drawing.Point(152, 299)
        Me.OcxNrDiasAdicTrabalhados.Mask = "#0"
        Me.OcxNrDiasAdicTrabalhados.Name = "OcxNrDiasAdicTrabalhados"
        Me.OcxNrDiasAdicTrabalhados.Scrollbars = SUControls.SUMaskScrollbars.vbHorizontal
        Me.OcxNrDiasAdicTrabalhados.Size = New System.Drawing.Size(216, 20)
        Me.OcxNrDiasAdicTrabalhados.TabIndex = 21
        '
        'mskCdDesligamento
        '
        Me.mskCdDesligamento.Alignment = SUControls.SUMaskAlignment.vbRightJustify
        Me.mskCdDesligamento.Caption = "Tipo de Desligamento:"
        Me.mskCdDesligamento.ConsiderNullAsZero = False
        Me.mskCdDesligamento.DataType = SUControls.SUMaskDataType.vbInteger
        Me.mskCdDesligamento.DescriptionLength = 30
        Me.mskCdDesligamento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdDesligamento.HelpButton = True
        Me.mskCdDesligamento.HelpContextID = 11370
        Me.mskCdDesligamento.KeyPreview = True
        Me.mskCdDesligamento.Location = New System.Drawing.Point(56, 100)
        Me.mskCdDesligamento.Mask = "#0"
        Me.mskCdDesligamento.Name = "mskCdDesligamento"
        Me.mskCdDesligamento.Scrollbars = SUControls.SUMaskScrollbars.vbHorizontal
        Me.mskCdDesligamento.Size = New System.Drawing.Size(495, 20)
        Me.mskCdDesligamento.TabIndex = 15
        '
        'txtNrIdeRecPgto
        '
        Me.txtNrIdeRecPgto.Alignment = SUControls.SUMaskAlignment.vbRightJustify
        Me.txtNrIdeRecPgto.BackColor = System.Drawing.SystemColors.Control
        Me.txtNrIdeRecPgto.Caption = "Número do Recibo de Pagamento:"
        Me.txtNrIdeRecPgto.ConsiderNullAsZero = False
        Me.txtNrIdeRecPgto.DataType = SUControls.SUMaskDataType.vbInteger
        Me.txtNrIdeRecPgto.Enabled = False
        Me.txtNrIdeRecPgto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNrIdeRecPgto.HelpContextID = 11370
        Me.txtNrIdeRecPgto.KeyPreview = True
        Me.txtNrIdeRecPgto.Location = New System.Drawing.Point(501, 349)
        Me.txtNrIdeRecPgto.Locked6 = True
        Me.txtNrIdeRecPgto.Mask = "#####0"
        Me.txtNrIdeRecPgto.Name = "txtNrIdeRecPgto"
        Me.txtNrIdeRecPgto.Scrollbars = SUControls.SUMaskScrollbars.vbHorizontal
        Me.txtNrIdeRecPgto.Size = New System.Drawing.Size(227, 20)
        Me.txtNrIdeRecPgto.TabIndex = 29
        '
        'mskDtAposentadoria
        '
        Me.mskDtAposentadoria.Caption = "Data para Aposentadoria:"
        Me.mskDtAposentadoria.ConsiderNullAsZero = False
        Me.mskDtAposentadoria.DataType = SUControls.SUMaskDataType.vbDateDDMMYYYY
        Me.mskDtAposentadoria.Enabled = False
        Me.mskDtAposentadoria.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtAposentadoria.KeyPreview = True
        Me.mskDtAposentadoria.Location = New System.Drawing.Point(40, 126)
        Me.mskDtAposentadoria.Mask = "DD/MM/YYYY"
        Me.mskDtAposentadoria.Name = "mskDtAposentadoria"
        Me.mskDtAposentadoria.Scrollbars = SUControls.SUMaskScrollbars.vbHorizontal
        Me.mskDtAposentadoria.Size = New System.Drawing.Size(215, 20)
        Me.mskDtAposentadoria.TabIndex = 165
        '
        'mskcdTipoAposentadoria
        '
        Me.mskcdTipoAposentadoria.Alignment = SUControls.SUMaskAlignment.vbRightJustify
        Me.mskcdTipoAposentadoria.Caption = "Tipo de Aposentadoria:"
        Me.mskcdTipoAposentadoria.ConsiderNullAsZero = False
        Me.mskcdTipoAposentadoria.DataType = SUControls.SUMaskDataType.vbInteger
        Me.mskcdTipoAposentadoria.DescriptionLength = 27
        Me.mskcdTipoAposentadoria.Enabled = False
        Me.mskcdTipoAposentadoria.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdTipoAposentadoria.HelpButton = True
        Me.mskcdTipoAposentadoria.KeyPreview = True
        Me.mskcdTipoAposentadoria.Location = New System.Drawing.Point(53, 152)
        Me.mskcdTipoAposentadoria.Mask = "#0"
        Me.mskcdTipoAposentadoria.Name = "mskcdTipoAposentadoria"
        Me.mskcdTipoAposentadoria.Scrollbars = SUControls.SUMaskScrollbars.vbHorizontal
        Me.mskcdTipoAposentadoria.Size = New System.Drawing.Size(470, 20)
        Me.mskcdTipoAposentadoria.TabIndex = 166
        '
        'cmdAtoLegal_001
        '
        Me.cmdAtoLegal_001.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdAtoLegal_001.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdAtoLegal_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdAtoLegal_001.HelpContextID = 11370
        Me.cmdAtoLegal_001.Image = CType(resources.GetObject("cmdAtoLegal_001.Image"), System.Drawing.Image)
        Me.cmdAtoLegal_001.Location = New System.Drawing.Point(552, 152)
        Me.cmdAtoLegal_001.Name = "cmdAtoLegal_001"
        Me.cmdAtoLegal_001.Picture = CType(resources.GetObject("cmdAtoLegal_001.Picture"), System.Drawing.Image)
        Me.cmdAtoLegal_001.Size = New System.Drawing.Size(167, 22)
        Me.cmdAtoLegal_001.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdAtoLegal_001.TabIndex = 167
        Me.cmdAtoLegal_001.TabStop = False
        Me.cmdAtoLegal_001.Text = "&Ato Legal de Aposentadoria"
        Me.cmdAtoLegal_001.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdAtoLegal_001.UseVisualStyleBackColor = False
        '
        'cmdExameTox
        '
        Me.cmdExameTox.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdExameTox.Enabled = False
        Me.cmdExameTox.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdExameTox.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdExameTox.Image = CType(resources.GetObject("cmdExameTox.Image"), System.Drawing.Image)
        Me.cmdExameTox.Location = New System.Drawing.Point(448, 0)
        Me.cmdExameTox.Name = "cmdExameTox"
        Me.cmdExameTox.Picture = CType(resources.GetObject("cmdExameTox.Picture"), System.Drawing.Image)
        Me.cmdExameTox.Size = New System.Drawing.Size(127, 25)
        Me.cmdExameTox.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdExameTox.TabIndex = 168
        Me.cmdExameTox.Text = "Exame Toxicológico"
        Me.cmdExameTox.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.cmdExameTox, "Exame Toxicológico")
        Me.cmdExameTox.UseVisualStyleBackColor = False
        '
        'LblAnosTrabalhados
        '
        Me.LblAnosTrabalhados.BackColor = System.Drawing.SystemColors.Control
        Me.LblAnosTrabalhados.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblAnosTrabalhados.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblAnosTrabalhados.Location = New System.Drawing.Point(631, 78)
        Me.LblAnosTrabalhados.Name = "LblAnosTrabalhados"
        Me.LblAnosTrabalhados.Size = New System.Drawing.Size(44, 16)
        Me.LblAnosTrabalhados.TabIndex = 90
        '
        'Label_016
        '
        Me.Label_016.BackColor = System.Drawing.SystemColors.Control
        Me.Label_016.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label_016.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_016.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label_016.Location = New System.Drawing.Point(528, 78)
        Me.Label_016.Name = "Label_016"
        Me.Label_016.Size = New System.Drawing.Size(99, 15)
        Me.Label_016.TabIndex = 89
        Me.Label_016.Text = "Anos Trabalhados:"
        Me.Label_016.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label1_000
        '
        Me.Label1_000.AutoSize = True
        Me.Label1_000.BackColor = System.Drawing.SystemColors.Control
        Me.Label1_000.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label1_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1_000.Location = New System.Drawing.Point(82, 376)
        Me.Label1_000.Name = "Label1_000"
        Me.Label1_000.Size = New System.Drawing.Size(89, 13)
        Me.Label1_000.TabIndex = 88
        Me.Label1_000.Text = "Tipo de Contrato:"
        Me.Label1_000.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblMesesIndenizado
        '
        Me.lblMesesIndenizado.BackColor = System.Drawing.SystemColors.Control
        Me.lblMesesIndenizado.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMesesIndenizado.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblMesesIndenizado.Location = New System.Drawing.Point(818, 302)
        Me.lblMesesIndenizado.Name = "lblMesesIndenizado"
        Me.lblMesesIndenizado.Size = New System.Drawing.Size(53, 12)
        Me.lblMesesIndenizado.TabIndex = 23
        '
        'Label_023
        '
        Me.Label_023.BackColor = System.Drawing.SystemColors.Control
        Me.Label_023.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label_023.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_023.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label_023.Location = New System.Drawing.Point(713, 302)
        Me.Label_023.Name = "Label_023"
        Me.Label_023.Size = New System.Drawing.Size(104, 18)
        Me.Label_023.TabIndex = 87
        Me.Label_023.Text = "Meses Indenizados:"
        '
        'Label_007
        '
        Me.Label_007.BackColor = System.Drawing.SystemColors.Control
        Me.Label_007.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label_007.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_007.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label_007.Location = New System.Drawing.Point(45, 78)
        Me.Label_007.Name = "Label_007"
        Me.Label_007.Size = New System.Drawing.Size(125, 16)
        Me.Label_007.TabIndex = 86
        Me.Label_007.Text = "Período Trabalhado:"
        Me.Label_007.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblPeriodoServico
        '
        Me.lblPeriodoServico.BackColor = System.Drawing.SystemColors.Control
        Me.lblPeriodoServico.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPeriodoServico.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPeriodoServico.Location = New System.Drawing.Point(172, 78)
        Me.lblPeriodoServico.Name = "lblPeriodoServico"
        Me.lblPeriodoServico.Size = New System.Drawing.Size(177, 16)
        Me.lblPeriodoServico.TabIndex = 85
        '
        'Label_039
        '
        Me.Label_039.BackColor = System.Drawing.SystemColors.Control
        Me.Label_039.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label_039.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_039.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label_039.Location = New System.Drawing.Point(336, 78)
        Me.Label_039.Name = "Label_039"
        Me.Label_039.Size = New System.Drawing.Size(117, 15)
        Me.Label_039.TabIndex = 84
        Me.Label_039.Text = "Meses Trabalhados:"
        Me.Label_039.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblMeses
        '
        Me.lblMeses.BackColor = System.Drawing.SystemColors.Control
        Me.lblMeses.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMeses.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblMeses.Location = New System.Drawing.Point(459, 78)
        Me.lblMeses.Name = "lblMeses"
        Me.lblMeses.Size = New System.Drawing.Size(44, 16)
        Me.lblMeses.TabIndex = 83
        '
        'Label1_001
        '
        Me.Label1_001.AutoSize = True
        Me.Label1_001.BackColor = System.Drawing.SystemColors.Control
        Me.Label1_001.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label1_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1_001.Location = New System.Drawing.Point(60, 271)
        Me.Label1_001.Name = "Label1_001"
        Me.Label1_001.Size = New System.Drawing.Size(108, 13)
        Me.Label1_001.TabIndex = 82
        Me.Label1_001.Text = "Tipo de Aviso Prévio:"
        Me.Label1_001.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblDtAvisoPrevio
        '
        Me.lblDtAvisoPrevio.BackColor = System.Drawing.SystemColors.Control
        Me.lblDtAvisoPrevio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDtAvisoPrevio.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDtAvisoPrevio.Location = New System.Drawing.Point(499, 302)
        Me.lblDtAvisoPrevio.Name = "lblDtAvisoPrevio"
        Me.lblDtAvisoPrevio.Size = New System.Drawing.Size(165, 16)
        Me.lblDtAvisoPrevio.TabIndex = 22
        '
        'Label_004
        '
        Me.Label_004.BackColor = System.Drawing.SystemColors.Control
        Me.Label_004.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label_004.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_004.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label_004.Location = New System.Drawing.Point(371, 302)
        Me.Label_004.Name = "Label_004"
        Me.Label_004.Size = New System.Drawing.Size(127, 16)
        Me.Label_004.TabIndex = 81
        Me.Label_004.Text = "Período de Aviso Prévio:"
        Me.Label_004.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'tabRescisao_TabPage1
        '
        Me.tabRescisao_TabPage1.BackColor = System.Drawing.SystemColors.Control
        Me.tabRescisao_TabPage1.Controls.Add(Me.fraGuiaFeriasVencidas)
        Me.tabRescisao_TabPage1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tabRescisao_TabPage1.Location = New System.Drawing.Point(4, 24)
        Me.tabRescisao_TabPage1.Name = "tabRescisao_TabPage1"
        Me.tabRescisao_TabPage1.Size = New System.Drawing.Size(915, 451)
        Me.tabRescisao_TabPage1.TabIndex = 1
        Me.tabRescisao_TabPage1.Text = "Férias Vencidas"
        '
        'fraGuiaFeriasVencidas
        '
        Me.fraGuiaFeriasVencidas.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.fraGuiaFeriasVencidas.Controls.Add(Me.SuTabAssist1)
        Me.fraGuiaFeriasVencidas.Controls.Add(Me.chkInPagtoFeriasDobro)
        Me.fraGuiaFeriasVencidas.Controls.Add(Me.chkinFerias_000)
        Me.fraGuiaFeriasVencidas.Controls.Add(Me.fraFerias_000)
        Me.fraGuiaFeriasVencidas.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraGuiaFeriasVencidas.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraGuiaFeriasVencidas.Location = New System.Drawing.Point(4, 4)
        Me.fraGuiaFeriasVencidas.Name = "fraGuiaFeriasVencidas"
        Me.fraGuiaFeriasVencidas.Size = New System.Drawing.Size(897, 349)
        Me.fraGuiaFeriasVencidas.TabIndex = 34
        '
        'SuTabAssist1
        '
        Me.SuTabAssist1.BackColor = System.Drawing.SystemColors.ControlDark
        Me.SuTabAssist1.Location = New System.Drawing.Point(711, 305)
        Me.SuTabAssist1.Name = "SuTabAssist1"
        Me.SuTabAssist1.Size = New System.Drawing.Size(78, 13)
        Me.SuTabAssist1.TabIndex = 41
        Me.SuTabAssist1.TabObject = "tabRescisao"
        Me.SuTabAssist1.TabPage = CType(1, Short)
        '
        'chkInPagtoFeriasDobro
        '
        Me.chkInPagtoFeriasDobro.BackColor = System.Drawing.SystemColors.Control
        Me.chkInPagtoFeriasDobro.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkInPagtoFeriasDobro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkInPagtoFeriasDobro.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkInPagtoFeriasDobro.Location = New System.Drawing.Point(160, 28)
        Me.chkInPagtoFeriasDobro.Name = "chkInPagtoFeriasDobro"
        Me.chkInPagtoFeriasDobro.Size = New System.Drawing.Size(143, 18)
        Me.chkInPagtoFeriasDobro.TabIndex = 36
        Me.chkInPagtoFeriasDobro.Text = "   Paga Férias em Do&bro:"
        Me.chkInPagtoFeriasDobro.UseVisualStyleBackColor = False
        '
        'chkinFerias_000
        '
        Me.chkinFerias_000.BackColor = System.Drawing.SystemColors.Control
        Me.chkinFerias_000.Enabled = False
        Me.chkinFerias_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkinFerias_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkinFerias_000.HelpContextID = 11370
        Me.chkinFerias_000.Location = New System.Drawing.Point(154, 10)
        Me.chkinFerias_000.Name = "chkinFerias_000"
        Me.chkinFerias_000.Size = New System.Drawing.Size(245, 18)
        Me.chkinFerias_000.TabIndex = 35
        Me.chkinFerias_000.Text = "Férias Venci&das (Período Aquisitivo Fechado)"
        Me.chkinFerias_000.UseVisualStyleBackColor = False
        '
        'fraFerias_000
        '
        Me.fraFerias_000.BackColor = System.Drawing.SystemColors.Control
        Me.fraFerias_000.Controls.Add(Me.mskDiasAbonadosAus_000)
        Me.fraFerias_000.Controls.Add(Me.mskDiasAbonadosAfa_000)
        Me.fraFerias_000.Controls.Add(Me.mskDiasSemRemun_000)
        Me.fraFerias_000.Controls.Add(Me.lblnrTotalDiasVencidos_000)
        Me.fraFerias_000.Controls.Add(Me.lblTotalDiasVencidos_000)
        Me.fraFerias_000.Controls.Add(Me.lblDiasAdquiridos_000)
        Me.fraFerias_000.Controls.Add(Me.Label_012)
        Me.fraFerias_000.Controls.Add(Me.lblPeriodo_000)
        Me.fraFerias_000.Controls.Add(Me.Label_008)
        Me.fraFerias_000.Controls.Add(Me.Label_011)
        Me.fraFerias_000.Controls.Add(Me.Label_020)
        Me.fraFerias_000.Controls.Add(Me.Label_021)
        Me.fraFerias_000.Controls.Add(Me.lblTipoFerias_000)
        Me.fraFerias_000.Controls.Add(Me.lblDiasFerias_000)
        Me.fraFerias_000.Controls.Add(Me.lblMesesTrabalhados_000)
        Me.fraFerias_000.Controls.Add(Me.Label_033)
        Me.fraFerias_000.Controls.Add(Me.Label_034)
        Me.fraFerias_000.Controls.Add(Me.lblDiasConcedidos_000)
        Me.fraFerias_000.Controls.Add(Me.lblSaldoFerias_000)
        Me.fraFerias_000.Controls.Add(Me.Label_010)
        Me.fraFerias_000.Controls.Add(Me.Label_025)
        Me.fraFerias_000.Controls.Add(Me.Label_026)
        Me.fraFerias_000.Controls.Add(Me.Label_027)
        Me.fraFerias_000.Controls.Add(Me.Label_031)
        Me.fraFerias_000.Controls.Add(Me.Label_032)
        Me.fraFerias_000.Controls.Add(Me.lblDiasAusencia_000)
        Me.fraFerias_000.Controls.Add(Me.lblDiasPerdidosAus_000)
        Me.fraFerias_000.Controls.Add(Me.lblDiasAfastamento_000)
        Me.fraFerias_000.Controls.Add(Me.lblDiasPerdidosAfa_000)
        Me.fraFerias_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraFerias_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraFerias_000.Location = New System.Drawing.Point(34, 54)
        Me.fraFerias_000.Name = "fraFerias_000"
        Me.fraFerias_000.Size = New System.Drawing.Size(584, 184)
        Me.fraFerias_000.TabIndex = 37
        Me.fraFerias_000.TabStop = False
        '
        'mskDiasAbonadosAus_000
        '
        Me.mskDiasAbonadosAus_000.Alignment = SUControls.SUMaskAlignment.vbRightJustify
        Me.mskDiasAbonadosAus_000.ConsiderNullAsZero = False
        Me.mskDiasAbonadosAus_000.DataType = SUControls.SUMaskDataType.vbInteger
        Me.mskDiasAbonadosAus_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDiasAbonadosAus_000.HelpContextID = 11370
        Me.mskDiasAbonadosAus_000.KeyPreview = True
        Me.mskDiasAbonadosAus_000.Location = New System.Drawing.Point(523, 86)
        Me.mskDiasAbonadosAus_000.Mask = "##0"
        Me.mskDiasAbonadosAus_000.Name = "mskDiasAbonadosAus_000"
        Me.mskDiasAbonadosAus_000.Scrollbars = SUControls.SUMaskScrollbars.vbHorizontal
        Me.mskDiasAbonadosAus_000.Size = New System.Drawing.Size(39, 20)
        Me.mskDiasAbonadosAus_000.TabIndex = 38
        '
        'mskDiasAbonadosAfa_000
        '
        Me.mskDiasAbonadosAfa_000.Alignment = SUControls.SUMaskAlignment.vbRightJustify
        Me.mskDiasAbonadosAfa_000.ConsiderNullAsZero = False
        Me.mskDiasAbonadosAfa_000.DataType = SUControls.SUMaskDataType.vbInteger
        Me.mskDiasAbonadosAfa_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDiasAbonadosAfa_000.HelpContextID = 11370
        Me.mskDiasAbonadosAfa_000.KeyPreview = True
        Me.mskDiasAbonadosAfa_000.Location = New System.Drawing.Point(523, 115)
        Me.mskDiasAbonadosAfa_000.Mask = "##0"
        Me.mskDiasAbonadosAfa_000.Name = "mskDiasAbonadosAfa_000"
        Me.mskDiasAbonadosAfa_000.Scrollbars = SUControls.SUMaskScrollbars.vbHorizontal
        Me.mskDiasAbonadosAfa_000.Size = New System.Drawing.Size(38, 20)
        Me.mskDiasAbonadosAfa_000.TabIndex = 39
        '
        'mskDiasSemRemun_000
        '
        Me.mskDiasSemRemun_000.Alignment = SUControls.SUMaskAlignment.vbRightJustify
        Me.mskDiasSemRemun_000.Caption = "Dias de Férias sem Remuneração:"
        Me.mskDiasSemRemun_000.ConsiderNullAsZero = False
        Me.mskDiasSemRemun_000.DataType = SUControls.SUMaskDataType.vbInteger
        Me.mskDiasSemRemun_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDiasSemRemun_000.KeyPreview = True
        Me.mskDiasSemRemun_000.Location = New System.Drawing.Point(33, 160)
        Me.mskDiasSemRemun_000.Mask = "#0,0"
        Me.mskDiasSemRemun_000.Name = "mskDiasSemRemun_000"
        Me.mskDiasSemRemun_000.Scrollbars = SUControls.SUMaskScrollbars.vbHorizontal
        Me.mskDiasSemRemun_000.Size = New System.Drawing.Size(206, 20)
        Me.mskDiasSemRemun_000.TabIndex = 40
        '
        'lblnrTotalDiasVencidos_000
        '
        Me.lblnrTotalDiasVencidos_000.BackColor = System.Drawing.SystemColors.Control
        Me.lblnrTotalDiasVencidos_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblnrTotalDiasVencidos_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblnrTotalDiasVencidos_000.Location = New System.Drawing.Point(208, 140)
        Me.lblnrTotalDiasVencidos_000.Name = "lblnrTotalDiasVencidos_000"
        Me.lblnrTotalDiasVencidos_000.Size = New System.Drawing.Size(39, 16)
        Me.lblnrTotalDiasVencidos_000.TabIndex = 116
        '
        'lblTotalDiasVencidos_000
        '
        Me.lblTotalDiasVencidos_000.BackColor = System.Drawing.SystemColors.Control
        Me.lblTotalDiasVencidos_000.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lblTotalDiasVencidos_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTotalDiasVencidos_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTotalDiasVencidos_000.Location = New System.Drawing.Point(72, 140)
        Me.lblTotalDiasVencidos_000.Name = "lblTotalDiasVencidos_000"
        Me.lblTotalDiasVencidos_000.Size = New System.Drawing.Size(131, 18)
        Me.lblTotalDiasVencidos_000.TabIndex = 115
        Me.lblTotalDiasVencidos_000.Text = "Total de Dias Vencidos:"
        Me.lblTotalDiasVencidos_000.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblDiasAdquiridos_000
        '
        Me.lblDiasAdquiridos_000.BackColor = System.Drawing.SystemColors.Control
        Me.lblDiasAdquiridos_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDiasAdquiridos_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDiasAdquiridos_000.Location = New System.Drawing.Point(523, 64)
        Me.lblDiasAdquiridos_000.Name = "lblDiasAdquiridos_000"
        Me.lblDiasAdquiridos_000.Size = New System.Drawing.Size(46, 16)
        Me.lblDiasAdquiridos_000.TabIndex = 114
        '
        'Label_012
        '
        Me.Label_012.BackColor = System.Drawing.SystemColors.Control
        Me.Label_012.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label_012.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_012.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label_012.Location = New System.Drawing.Point(417, 64)
        Me.Label_012.Name = "Label_012"
        Me.Label_012.Size = New System.Drawing.Size(103, 18)
        Me.Label_012.TabIndex = 113
        Me.Label_012.Text = "Dias Adquiridos:"
        Me.Label_012.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblPeriodo_000
        '
        Me.lblPeriodo_000.BackColor = System.Drawing.SystemColors.Control
        Me.lblPeriodo_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPeriodo_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPeriodo_000.Location = New System.Drawing.Point(135, 42)
        Me.lblPeriodo_000.Name = "lblPeriodo_000"
        Me.lblPeriodo_000.Size = New System.Drawing.Size(181, 16)
        Me.lblPeriodo_000.TabIndex = 112
        '
        'Label_008
        '
        Me.Label_008.BackColor = System.Drawing.SystemColors.Control
        Me.Label_008.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label_008.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_008.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label_008.Location = New System.Drawing.Point(66, 41)
        Me.Label_008.Name = "Label_008"
        Me.Label_008.Size = New System.Drawing.Size(66, 18)
        Me.Label_008.TabIndex = 111
        Me.Label_008.Text = "Período:"
        Me.Label_008.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label_011
        '
        Me.Label_011.AutoSize = True
        Me.Label_011.BackColor = System.Drawing.SystemColors.Control
        Me.Label_011.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label_011.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_011.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label_011.Location = New System.Drawing.Point(107, 64)
        Me.Label_011.Name = "Label_011"
        Me.Label_011.Size = New System.Drawing.Size(97, 13)
        Me.Label_011.TabIndex = 110
        Me.Label_011.Text = "Meses do Período:"
        Me.Label_011.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label_020
        '
        Me.Label_020.BackColor = System.Drawing.SystemColors.Control
        Me.Label_020.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label_020.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_020.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label_020.Location = New System.Drawing.Point(51, 16)
        Me.Label_020.Name = "Label_020"
        Me.Label_020.Size = New System.Drawing.Size(79, 13)
        Me.Label_020.TabIndex = 109
        Me.Label_020.Text = "Tipo de Férias:"
        Me.Label_020.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label_021
        '
        Me.Label_021.BackColor = System.Drawing.SystemColors.Control
        Me.Label_021.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label_021.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_021.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label_021.Location = New System.Drawing.Point(274, 66)
        Me.Label_021.Name = "Label_021"
        Me.Label_021.Size = New System.Drawing.Size(77, 18)
        Me.Label_021.TabIndex = 108
        Me.Label_021.Text = "Dias de Férias:"
        Me.Label_021.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblTipoFerias_000
        '
        Me.lblTipoFerias_000.BackColor = System.Drawing.SystemColors.Control
        Me.lblTipoFerias_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTipoFerias_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTipoFerias_000.Location = New System.Drawing.Point(135, 16)
        Me.lblTipoFerias_000.Name = "lblTipoFerias_000"
        Me.lblTipoFerias_000.Size = New System.Drawing.Size(318, 18)
        Me.lblTipoFerias_000.TabIndex = 107
        '
        'lblDiasFerias_000
        '
        Me.lblDiasFerias_000.BackColor = System.Drawing.SystemColors.Control
        Me.lblDiasFerias_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDiasFerias_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDiasFerias_000.Location = New System.Drawing.Point(357, 66)
        Me.lblDiasFerias_000.Name = "lblDiasFerias_000"
        Me.lblDiasFerias_000.Size = New System.Drawing.Size(40, 16)
        Me.lblDiasFerias_000.TabIndex = 106
        '
        'lblMesesTrabalhados_000
        '
        Me.lblMesesTrabalhados_000.BackColor = System.Drawing.SystemColors.Control
        Me.lblMesesTrabalhados_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMesesTrabalhados_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblMesesTrabalhados_000.Location = New System.Drawing.Point(205, 64)
        Me.lblMesesTrabalhados_000.Name = "lblMesesTrabalhados_000"
        Me.lblMesesTrabalhados_000.Size = New System.Drawing.Size(49, 16)
        Me.lblMesesTrabalhados_000.TabIndex = 105
        '
        'Label_033
        '
        Me.Label_033.BackColor = System.Drawing.SystemColors.Control
        Me.Label_033.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label_033.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_033.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label_033.Location = New System.Drawing.Point(236, 140)
        Me.Label_033.Name = "Label_033"
        Me.Label_033.Size = New System.Drawing.Size(117, 18)
        Me.Label_033.TabIndex = 104
        Me.Label_033.Text = "Dias Concedidos:"
        Me.Label_033.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label_034
        '
        Me.Label_034.BackColor = System.Drawing.SystemColors.Control
        Me.Label_034.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label_034.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_034.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label_034.Location = New System.Drawing.Point(393, 140)
        Me.Label_034.Name = "Label_034"
        Me.Label_034.Size = New System.Drawing.Size(127, 18)
        Me.Label_034.TabIndex = 103
        Me.Label_034.Text = "Saldo de Dias de Férias:"
        Me.Label_034.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblDiasConcedidos_000
        '
        Me.lblDiasConcedidos_000.BackColor = System.Drawing.SystemColors.Control
        Me.lblDiasConcedidos_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDiasConcedidos_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDiasConcedidos_000.Location = New System.Drawing.Point(358, 140)
        Me.lblDiasConcedidos_000.Name = "lblDiasConcedidos_000"
        Me.lblDiasConcedidos_000.Size = New System.Drawing.Size(39, 16)
        Me.lblDiasConcedidos_000.TabIndex = 102
        '
        'lblSaldoFerias_000
        '
        Me.lblSaldoFerias_000.BackColor = System.Drawing.SystemColors.Control
        Me.lblSaldoFerias_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSaldoFerias_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSaldoFerias_000.Location = New System.Drawing.Point(523, 140)
        Me.lblSaldoFerias_000.Name = "lblSaldoFerias_000"
        Me.lblSaldoFerias_000.Size = New System.Drawing.Size(48, 16)
        Me.lblSaldoFerias_000.TabIndex = 101
        '
        'Label_010
        '
        Me.Label_010.BackColor = System.Drawing.SystemColors.Control
        Me.Label_010.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label_010.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_010.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label_010.Location = New System.Drawing.Point(142, 88)
        Me.Label_010.Name = "Label_010"
        Me.Label_010.Size = New System.Drawing.Size(60, 18)
        Me.Label_010.TabIndex = 100
        Me.Label_010.Text = "Ausentes:"
        Me.Label_010.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label_025
        '
        Me.Label_025.BackColor = System.Drawing.SystemColors.Control
        Me.Label_025.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label_025.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_025.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label_025.Location = New System.Drawing.Point(265, 90)
        Me.Label_025.Name = "Label_025"
        Me.Label_025.Size = New System.Drawing.Size(87, 18)
        Me.Label_025.TabIndex = 99
        Me.Label_025.Text = "Perdidos:"
        Me.Label_025.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label_026
        '
        Me.Label_026.BackColor = System.Drawing.SystemColors.Control
        Me.Label_026.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label_026.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_026.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label_026.Location = New System.Drawing.Point(426, 88)
        Me.Label_026.Name = "Label_026"
        Me.Label_026.Size = New System.Drawing.Size(93, 18)
        Me.Label_026.TabIndex = 98
        Me.Label_026.Text = "Abonados:"
        Me.Label_026.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label_027
        '
        Me.Label_027.BackColor = System.Drawing.SystemColors.Control
        Me.Label_027.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label_027.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_027.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label_027.Location = New System.Drawing.Point(140, 115)
        Me.Label_027.Name = "Label_027"
        Me.Label_027.Size = New System.Drawing.Size(63, 18)
        Me.Label_027.TabIndex = 97
        Me.Label_027.Text = "Afastados:"
        Me.Label_027.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label_031
        '
        Me.Label_031.BackColor = System.Drawing.SystemColors.Control
        Me.Label_031.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label_031.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_031.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label_031.Location = New System.Drawing.Point(264, 115)
        Me.Label_031.Name = "Label_031"
        Me.Label_031.Size = New System.Drawing.Size(88, 18)
        Me.Label_031.TabIndex = 96
        Me.Label_031.Text = "Perdidos:"
        Me.Label_031.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label_032
        '
        Me.Label_032.BackColor = System.Drawing.SystemColors.Control
        Me.Label_032.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label_032.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_032.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label_032.Location = New System.Drawing.Point(426, 115)
        Me.Label_032.Name = "Label_032"
        Me.Label_032.Size = New System.Drawing.Size(93, 18)
        Me.Label_032.TabIndex = 95
        Me.Label_032.Text = "Abonados:"
        Me.Label_032.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblDiasAusencia_000
        '
        Me.lblDiasAusencia_000.BackColor = System.Drawing.SystemColors.Control
        Me.lblDiasAusencia_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDiasAusencia_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDiasAusencia_000.Location = New System.Drawing.Point(205, 88)
        Me.lblDiasAusencia_000.Name = "lblDiasAusencia_000"
        Me.lblDiasAusencia_000.Size = New System.Drawing.Size(42, 16)
        Me.lblDiasAusencia_000.TabIndex = 94
        '
        'lblDiasPerdidosAus_000
        '
        Me.lblDiasPerdidosAus_000.BackColor = System.Drawing.SystemColors.Control
        Me.lblDiasPerdidosAus_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDiasPerdidosAus_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDiasPerdidosAus_000.Location = New System.Drawing.Point(357, 90)
        Me.lblDiasPerdidosAus_000.Name = "lblDiasPerdidosAus_000"
        Me.lblDiasPerdidosAus_000.Size = New System.Drawing.Size(39, 16)
        Me.lblDiasPerdidosAus_000.TabIndex = 93
        '
        'lblDiasAfastamento_000
        '
        Me.lblDiasAfastamento_000.BackColor = System.Drawing.SystemColors.Control
        Me.lblDiasAfastamento_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDiasAfastamento_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDiasAfastamento_000.Location = New System.Drawing.Point(205, 114)
        Me.lblDiasAfastamento_000.Name = "lblDiasAfastamento_000"
        Me.lblDiasAfastamento_000.Size = New System.Drawing.Size(42, 16)
        Me.lblDiasAfastamento_000.TabIndex = 92
        '
        'lblDiasPerdidosAfa_000
        '
        Me.lblDiasPerdidosAfa_000.BackColor = System.Drawing.SystemColors.Control
        Me.lblDiasPerdidosAfa_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDiasPerdidosAfa_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDiasPerdidosAfa_000.Location = New System.Drawing.Point(357, 115)
        Me.lblDiasPerdidosAfa_000.Name = "lblDiasPerdidosAfa_000"
        Me.lblDiasPerdidosAfa_000.Size = New System.Drawing.Size(39, 16)
        Me.lblDiasPerdidosAfa_000.TabIndex = 91
        '
        'tabRescisao_TabPage2
        '
        Me.tabRescisao_TabPage2.BackColor = System.Drawing.SystemColors.Control
        Me.tabRescisao_TabPage2.Controls.Add(Me.fraGuiaFeriasProporcionais)
        Me.tabRescisao_TabPage2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tabRescisao_TabPage2.Location = New System.Drawing.Point(4, 24)
        Me.tabRescisao_TabPage2.Name = "tabRescisao_TabPage2"
        Me.tabRescisao_TabPage2.Size = New System.Drawing.Size(915, 451)
        Me.tabRescisao_TabPage2.TabIndex = 2
        Me.tabRescisao_TabPage2.Text = "Férias Proporcionais"
        '
        'fraGuiaFeriasProporcionais
        '
        Me.fraGuiaFeriasProporcionais.BackColor = System.Drawing.SystemColors.ControlDarkDark
        Me.fraGuiaFeriasProporcionais.Controls.Add(Me.SuTabAssist2)
        Me.fraGuiaFeriasProporcionais.Controls.Add(Me.chkinFerias_001)
        Me.fraGuiaFeriasProporcionais.Controls.Add(Me.fraFerias_001)
        Me.fraGuiaFeriasProporcionais.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraGuiaFeriasProporcionais.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraGuiaFeriasProporcionais.Location = New System.Drawing.Point(4, 4)
        Me.fraGuiaFeriasProporcionais.Name = "fraGuiaFeriasProporcionais"
        Me.fraGuiaFeriasProporcionais.Size = New System.Drawing.Size(897, 349)
        Me.fraGuiaFeriasProporcionais.TabIndex = 41
        '
        'SuTabAssist2
        '
        Me.SuTabAssist2.BackColor = System.Drawing.SystemColors.ControlDark
        Me.SuTabAssist2.Location = New System.Drawing.Point(676, 271)
        Me.SuTabAssist2.Name = "SuTabAssist2"
        Me.SuTabAssist2.Size = New System.Drawing.Size(78, 13)
        Me.SuTabAssist2.TabIndex = 47
        Me.SuTabAssist2.TabObject = "tabRescisao"
        Me.SuTabAssist2.TabPage = CType(2, Short)
        '
        'chkinFerias_001
        '
        Me.chkinFerias_001.BackColor = System.Drawing.SystemColors.Control
        Me.chkinFerias_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkinFerias_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkinFerias_001.HelpContextID = 11370
        Me.chkinFerias_001.Location = New System.Drawing.Point(180, 6)
        Me.chkinFerias_001.Name = "chkinFerias_001"
        Me.chkinFerias_001.Size = New System.Drawing.Size(257, 18)
        Me.chkinFerias_001.TabIndex = 42
        Me.chkinFerias_001.Text = "Férias Proporcionais (Período Aquisitivo &Aberto)"
        Me.chkinFerias_001.UseVisualStyleBackColor = False
        '
        'fraFerias_001
        '
        Me.fraFerias_001.BackColor = System.Drawing.SystemColors.Control
        Me.fraFerias_001.Controls.Add(Me.mskDiasAbonadosAus_001)
        Me.fraFerias_001.Controls.Add(Me.mskDiasAbonadosAfa_001)
        Me.fraFerias_001.Controls.Add(Me.mskDiasSemRemun_001)
        Me.fraFerias_001.Controls.Add(Me.lblDiasPerdidosAfa_001)
        Me.fraFerias_001.Controls.Add(Me.lblDiasAfastamento_001)
        Me.fraFerias_001.Controls.Add(Me.lblDiasPerdidosAus_001)
        Me.fraFerias_001.Controls.Add(Me.lblDiasAusencia_001)
        Me.fraFerias_001.Controls.Add(Me.Label_043)
        Me.fraFerias_001.Controls.Add(Me.Label_044)
        Me.fraFerias_001.Controls.Add(Me.Label_046)
        Me.fraFerias_001.Controls.Add(Me.Label_047)
        Me.fraFerias_001.Controls.Add(Me.lblSaldoFerias_001)
        Me.fraFerias_001.Controls.Add(Me.lblDiasConcedidos_001)
        Me.fraFerias_001.Controls.Add(Me.Label_049)
        Me.fraFerias_001.Controls.Add(Me.Label_050)
        Me.fraFerias_001.Controls.Add(Me.lblMesesTrabalhados_001)
        Me.fraFerias_001.Controls.Add(Me.lblDiasFerias_001)
        Me.fraFerias_001.Controls.Add(Me.lblTipoFerias_001)
        Me.fraFerias_001.Controls.Add(Me.Label_051)
        Me.fraFerias_001.Controls.Add(Me.Label_052)
        Me.fraFerias_001.Controls.Add(Me.Label_053)
        Me.fraFerias_001.Controls.Add(Me.Label_054)
        Me.fraFerias_001.Controls.Add(Me.lblPeriodo_001)
        Me.fraFerias_001.Controls.Add(Me.Label_055)
        Me.fraFerias_001.Controls.Add(Me.lblDiasAdquiridos_001)
        Me.fraFerias_001.Controls.Add(Me.lblTotalDiasVencidos_001)
        Me.fraFerias_001.Controls.Add(Me.lblnrTotalDiasVencidos_001)
        Me.fraFerias_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraFerias_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraFerias_001.Location = New System.Drawing.Point(50, 35)
        Me.fraFerias_001.Name = "fraFerias_001"
        Me.fraFerias_001.Size = New System.Drawing.Size(584, 184)
        Me.fraFerias_001.TabIndex = 43
        Me.fraFerias_001.TabStop = False
        '
        'mskDiasAbonadosAus_001
        '
        Me.mskDiasAbonadosAus_001.Alignment = SUControls.SUMaskAlignment.vbRightJustify
        Me.mskDiasAbonadosAus_001.Caption = "Abonados:"
        Me.mskDiasAbonadosAus_001.ConsiderNullAsZero = False
        Me.mskDiasAbonadosAus_001.DataType = SUControls.SUMaskDataType.vbInteger
        Me.mskDiasAbonadosAus_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDiasAbonadosAus_001.HelpContextID = 11370
        Me.mskDiasAbonadosAus_001.KeyPreview = True
        Me.mskDiasAbonadosAus_001.Location = New System.Drawing.Point(463, 86)
        Me.mskDiasAbonadosAus_001.Mask = "##0"
        Me.mskDiasAbonadosAus_001.Name = "mskDiasAbonadosAus_001"
        Me.mskDiasAbonadosAus_001.Scrollbars = SUControls.SUMaskScrollbars.vbHorizontal
        Me.mskDiasAbonadosAus_001.Size = New System.Drawing.Size(99, 20)
        Me.mskDiasAbonadosAus_001.TabIndex = 44
        '
        'mskDiasAbonadosAfa_001
        '
        Me.mskDiasAbonadosAfa_001.Alignment = SUControls.SUMaskAlignment.vbRightJustify
        Me.mskDiasAbonadosAfa_001.Caption = "Abonados:"
        Me.mskDiasAbonadosAfa_001.ConsiderNullAsZero = False
        Me.mskDiasAbonadosAfa_001.DataType = SUControls.SUMaskDataType.vbInteger
        Me.mskDiasAbonadosAfa_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDiasAbonadosAfa_001.HelpContextID = 11370
        Me.mskDiasAbonadosAfa_001.KeyPreview = True
        Me.mskDiasAbonadosAfa_001.Location = New System.Drawing.Point(463, 115)
        Me.mskDiasAbonadosAfa_001.Mask = "##0"
        Me.mskDiasAbonadosAfa_001.Name = "mskDiasAbonadosAfa_001"
        Me.mskDiasAbonadosAfa_001.Scrollbars = SUControls.SUMaskScrollbars.vbHorizontal
        Me.mskDiasAbonadosAfa_001.Size = New System.Drawing.Size(98, 20)
        Me.mskDiasAbonadosAfa_001.TabIndex = 45
        '
        'mskDiasSemRemun_001
        '
        Me.mskDiasSemRemun_001.Alignment = SUControls.SUMaskAlignment.vbRightJustify
        Me.mskDiasSemRemun_001.Caption = "Dias de Férias sem Remuneração:"
        Me.mskDiasSemRemun_001.ConsiderNullAsZero = False
        Me.mskDiasSemRemun_001.DataType = SUControls.SUMaskDataType.vbInteger
        Me.mskDiasSemRemun_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDiasSemRemun_001.KeyPreview = True
        Me.mskDiasSemRemun_001.Location = New System.Drawing.Point(32, 160)
        Me.mskDiasSemRemun_001.Mask = "#0,0"
        Me.mskDiasSemRemun_001.Name = "mskDiasSemRemun_001"
        Me.mskDiasSemRemun_001.Scrollbars = SUControls.SUMaskScrollbars.vbHorizontal
        Me.mskDiasSemRemun_001.Size = New System.Drawing.Size(210, 20)
        Me.mskDiasSemRemun_001.TabIndex = 46
        '
        'lblDiasPerdidosAfa_001
        '
        Me.lblDiasPerdidosAfa_001.BackColor = System.Drawing.SystemColors.Control
        Me.lblDiasPerdidosAfa_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDiasPerdidosAfa_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDiasPerdidosAfa_001.Location = New System.Drawing.Point(357, 115)
        Me.lblDiasPerdidosAfa_001.Name = "lblDiasPerdidosAfa_001"
        Me.lblDiasPerdidosAfa_001.Size = New System.Drawing.Size(39, 16)
        Me.lblDiasPerdidosAfa_001.TabIndex = 140
        '
        'lblDiasAfastamento_001
        '
        Me.lblDiasAfastamento_001.BackColor = System.Drawing.SystemColors.Control
        Me.lblDiasAfastamento_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDiasAfastamento_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDiasAfastamento_001.Location = New System.Drawing.Point(205, 114)
        Me.lblDiasAfastamento_001.Name = "lblDiasAfastamento_001"
        Me.lblDiasAfastamento_001.Size = New System.Drawing.Size(42, 16)
        Me.lblDiasAfastamento_001.TabIndex = 139
        '
        'lblDiasPerdidosAus_001
        '
        Me.lblDiasPerdidosAus_001.BackColor = System.Drawing.SystemColors.Control
        Me.lblDiasPerdidosAus_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDiasPerdidosAus_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDiasPerdidosAus_001.Location = New System.Drawing.Point(357, 90)
        Me.lblDiasPerdidosAus_001.Name = "lblDiasPerdidosAus_001"
        Me.lblDiasPerdidosAus_001.Size = New System.Drawing.Size(39, 16)
        Me.lblDiasPerdidosAus_001.TabIndex = 138
        '
        'lblDiasAusencia_001
        '
        Me.lblDiasAusencia_001.BackColor = System.Drawing.SystemColors.Control
        Me.lblDiasAusencia_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDiasAusencia_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDiasAusencia_001.Location = New System.Drawing.Point(205, 88)
        Me.lblDiasAusencia_001.Name = "lblDiasAusencia_001"
        Me.lblDiasAusencia_001.Size = New System.Drawing.Size(42, 16)
        Me.lblDiasAusencia_001.TabIndex = 137
        '
        'Label_043
        '
        Me.Label_043.BackColor = System.Drawing.SystemColors.Control
        Me.Label_043.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label_043.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_043.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label_043.Location = New System.Drawing.Point(264, 115)
        Me.Label_043.Name = "Label_043"
        Me.Label_043.Size = New System.Drawing.Size(88, 18)
        Me.Label_043.TabIndex = 136
        Me.Label_043.Text = "Perdidos:"
        Me.Label_043.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label_044
        '
        Me.Label_044.BackColor = System.Drawing.SystemColors.Control
        Me.Label_044.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label_044.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_044.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label_044.Location = New System.Drawing.Point(140, 115)
        Me.Label_044.Name = "Label_044"
        Me.Label_044.Size = New System.Drawing.Size(63, 18)
        Me.Label_044.TabIndex = 135
        Me.Label_044.Text = "Afastados:"
        Me.Label_044.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label_046
        '
        Me.Label_046.BackColor = System.Drawing.SystemColors.Control
        Me.Label_046.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label_046.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_046.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label_046.Location = New System.Drawing.Point(265, 90)
        Me.Label_046.Name = "Label_046"
        Me.Label_046.Size = New System.Drawing.Size(87, 18)
        Me.Label_046.TabIndex = 134
        Me.Label_046.Text = "Perdidos:"
        Me.Label_046.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label_047
        '
        Me.Label_047.BackColor = System.Drawing.SystemColors.Control
        Me.Label_047.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label_047.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_047.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label_047.Location = New System.Drawing.Point(142, 88)
        Me.Label_047.Name = "Label_047"
        Me.Label_047.Size = New System.Drawing.Size(60, 18)
        Me.Label_047.TabIndex = 133
        Me.Label_047.Text = "Ausentes:"
        Me.Label_047.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblSaldoFerias_001
        '
        Me.lblSaldoFerias_001.BackColor = System.Drawing.SystemColors.Control
        Me.lblSaldoFerias_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSaldoFerias_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSaldoFerias_001.Location = New System.Drawing.Point(523, 140)
        Me.lblSaldoFerias_001.Name = "lblSaldoFerias_001"
        Me.lblSaldoFerias_001.Size = New System.Drawing.Size(48, 16)
        Me.lblSaldoFerias_001.TabIndex = 132
        '
        'lblDiasConcedidos_001
        '
        Me.lblDiasConcedidos_001.BackColor = System.Drawing.SystemColors.Control
        Me.lblDiasConcedidos_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDiasConcedidos_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDiasConcedidos_001.Location = New System.Drawing.Point(358, 140)
        Me.lblDiasConcedidos_001.Name = "lblDiasConcedidos_001"
        Me.lblDiasConcedidos_001.Size = New System.Drawing.Size(39, 16)
        Me.lblDiasConcedidos_001.TabIndex = 131
        '
        'Label_049
        '
        Me.Label_049.BackColor = System.Drawing.SystemColors.Control
        Me.Label_049.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label_049.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_049.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label_049.Location = New System.Drawing.Point(395, 143)
        Me.Label_049.Name = "Label_049"
        Me.Label_049.Size = New System.Drawing.Size(125, 18)
        Me.Label_049.TabIndex = 130
        Me.Label_049.Text = "Saldo de Dias de Férias:"
        Me.Label_049.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label_050
        '
        Me.Label_050.BackColor = System.Drawing.SystemColors.Control
        Me.Label_050.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label_050.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_050.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label_050.Location = New System.Drawing.Point(236, 140)
        Me.Label_050.Name = "Label_050"
        Me.Label_050.Size = New System.Drawing.Size(117, 18)
        Me.Label_050.TabIndex = 129
        Me.Label_050.Text = "Dias Concedidos:"
        Me.Label_050.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblMesesTrabalhados_001
        '
        Me.lblMesesTrabalhados_001.BackColor = System.Drawing.SystemColors.Control
        Me.lblMesesTrabalhados_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMesesTrabalhados_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblMesesTrabalhados_001.Location = New System.Drawing.Point(205, 64)
        Me.lblMesesTrabalhados_001.Name = "lblMesesTrabalhados_001"
        Me.lblMesesTrabalhados_001.Size = New System.Drawing.Size(49, 16)
        Me.lblMesesTrabalhados_001.TabIndex = 128
        '
        'lblDiasFerias_001
        '
        Me.lblDiasFerias_001.BackColor = System.Drawing.SystemColors.Control
        Me.lblDiasFerias_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDiasFerias_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDiasFerias_001.Location = New System.Drawing.Point(357, 66)
        Me.lblDiasFerias_001.Name = "lblDiasFerias_001"
        Me.lblDiasFerias_001.Size = New System.Drawing.Size(40, 16)
        Me.lblDiasFerias_001.TabIndex = 127
        '
        'lblTipoFerias_001
        '
        Me.lblTipoFerias_001.BackColor = System.Drawing.SystemColors.Control
        Me.lblTipoFerias_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTipoFerias_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTipoFerias_001.Location = New System.Drawing.Point(135, 16)
        Me.lblTipoFerias_001.Name = "lblTipoFerias_001"
        Me.lblTipoFerias_001.Size = New System.Drawing.Size(318, 18)
        Me.lblTipoFerias_001.TabIndex = 126
        '
        'Label_051
        '
        Me.Label_051.BackColor = System.Drawing.SystemColors.Control
        Me.Label_051.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label_051.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_051.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label_051.Location = New System.Drawing.Point(274, 66)
        Me.Label_051.Name = "Label_051"
        Me.Label_051.Size = New System.Drawing.Size(77, 18)
        Me.Label_051.TabIndex = 125
        Me.Label_051.Text = "Dias de Férias:"
        Me.Label_051.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label_052
        '
        Me.Label_052.BackColor = System.Drawing.SystemColors.Control
        Me.Label_052.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label_052.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_052.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label_052.Location = New System.Drawing.Point(38, 16)
        Me.Label_052.Name = "Label_052"
        Me.Label_052.Size = New System.Drawing.Size(94, 13)
        Me.Label_052.TabIndex = 124
        Me.Label_052.Text = "Tipo de Férias:"
        Me.Label_052.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label_053
        '
        Me.Label_053.AutoSize = True
        Me.Label_053.BackColor = System.Drawing.SystemColors.Control
        Me.Label_053.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label_053.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_053.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label_053.Location = New System.Drawing.Point(106, 64)
        Me.Label_053.Name = "Label_053"
        Me.Label_053.Size = New System.Drawing.Size(97, 13)
        Me.Label_053.TabIndex = 123
        Me.Label_053.Text = "Meses do Período:"
        Me.Label_053.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label_054
        '
        Me.Label_054.BackColor = System.Drawing.SystemColors.Control
        Me.Label_054.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label_054.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_054.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label_054.Location = New System.Drawing.Point(66, 41)
        Me.Label_054.Name = "Label_054"
        Me.Label_054.Size = New System.Drawing.Size(66, 18)
        Me.Label_054.TabIndex = 122
        Me.Label_054.Text = "Período:"
        Me.Label_054.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblPeriodo_001
        '
        Me.lblPeriodo_001.BackColor = System.Drawing.SystemColors.Control
        Me.lblPeriodo_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPeriodo_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPeriodo_001.Location = New System.Drawing.Point(135, 42)
        Me.lblPeriodo_001.Name = "lblPeriodo_001"
        Me.lblPeriodo_001.Size = New System.Drawing.Size(181, 16)
        Me.lblPeriodo_001.TabIndex = 121
        '
        'Label_055
        '
        Me.Label_055.BackColor = System.Drawing.SystemColors.Control
        Me.Label_055.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label_055.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_055.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label_055.Location = New System.Drawing.Point(418, 64)
        Me.Label_055.Name = "Label_055"
        Me.Label_055.Size = New System.Drawing.Size(103, 18)
        Me.Label_055.TabIndex = 120
        Me.Label_055.Text = "Dias Adquiridos:"
        Me.Label_055.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblDiasAdquiridos_001
        '
        Me.lblDiasAdquiridos_001.BackColor = System.Drawing.SystemColors.Control
        Me.lblDiasAdquiridos_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDiasAdquiridos_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDiasAdquiridos_001.Location = New System.Drawing.Point(523, 64)
        Me.lblDiasAdquiridos_001.Name = "lblDiasAdquiridos_001"
        Me.lblDiasAdquiridos_001.Size = New System.Drawing.Size(46, 16)
        Me.lblDiasAdquiridos_001.TabIndex = 119
        '
        'lblTotalDiasVencidos_001
        '
        Me.lblTotalDiasVencidos_001.BackColor = System.Drawing.SystemColors.Control
        Me.lblTotalDiasVencidos_001.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lblTotalDiasVencidos_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTotalDiasVencidos_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTotalDiasVencidos_001.Location = New System.Drawing.Point(69, 140)
        Me.lblTotalDiasVencidos_001.Name = "lblTotalDiasVencidos_001"
        Me.lblTotalDiasVencidos_001.Size = New System.Drawing.Size(134, 18)
        Me.lblTotalDiasVencidos_001.TabIndex = 118
        Me.lblTotalDiasVencidos_001.Text = "Total de Dias Vencidos:"
        Me.lblTotalDiasVencidos_001.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.lblTotalDiasVencidos_001.Visible = False
        '
        'lblnrTotalDiasVencidos_001
        '
        Me.lblnrTotalDiasVencidos_001.BackColor = System.Drawing.SystemColors.Control
        Me.lblnrTotalDiasVencidos_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblnrTotalDiasVencidos_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblnrTotalDiasVencidos_001.Location = New System.Drawing.Point(208, 140)
        Me.lblnrTotalDiasVencidos_001.Name = "lblnrTotalDiasVencidos_001"
        Me.lblnrTotalDiasVencidos_001.Size = New System.Drawing.Size(39, 16)
        Me.lblnrTotalDiasVencidos_001.TabIndex = 117
        Me.lblnrTotalDiasVencidos_001.Visible = False
        '
        'tabRescisao_TabPage3
        '
        Me.tabRescisao_TabPage3.BackColor = System.Drawing.SystemColors.Control
        Me.tabRescisao_TabPage3.Controls.Add(Me.fraGuia13Salario)
        Me.tabRescisao_TabPage3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tabRescisao_TabPage3.Location = New System.Drawing.Point(4, 24)
        Me.tabRescisao_TabPage3.Name = "tabRescisao_TabPage3"
        Me.tabRescisao_TabPage3.Size = New System.Drawing.Size(915, 451)
        Me.tabRescisao_TabPage3.TabIndex = 3
        Me.tabRescisao_TabPage3.Text = "13º Salário"
        '
        'fraGuia13Salario
        '
        Me.fraGuia13Salario.BackColor = System.Drawing.SystemColors.Info
        Me.fraGuia13Salario.Controls.Add(Me.SuTabAssist4)
        Me.fraGuia13Salario.Controls.Add(Me.chkin13Salario)
        Me.fraGuia13Salario.Controls.Add(Me.frm13Salario)
        Me.fraGuia13Salario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraGuia13Salario.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraGuia13Salario.Location = New System.Drawing.Point(4, 4)
        Me.fraGuia13Salario.Name = "fraGuia13Salario"
        Me.fraGuia13Salario.Size = New System.Drawing.Size(897, 349)
        Me.fraGuia13Salario.TabIndex = 47
        '
        'SuTabAssist4
        '
        Me.SuTabAssist4.BackColor = System.Drawing.SystemColors.ControlDark
        Me.SuTabAssist4.Location = New System.Drawing.Point(790, 314)
        Me.SuTabAssist4.Name = "SuTabAssist4"
        Me.SuTabAssist4.Size = New System.Drawing.Size(78, 13)
        Me.SuTabAssist4.TabIndex = 51
        Me.SuTabAssist4.TabObject = "tabRescisao"
        Me.SuTabAssist4.TabPage = CType(3, Short)
        '
        'chkin13Salario
        '
        Me.chkin13Salario.BackColor = System.Drawing.SystemColors.Control
        Me.chkin13Salario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkin13Salario.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkin13Salario.HelpContextID = 11370
        Me.chkin13Salario.Location = New System.Drawing.Point(290, 8)
        Me.chkin13Salario.Name = "chkin13Salario"
        Me.chkin13Salario.Size = New System.Drawing.Size(96, 18)
        Me.chkin13Salario.TabIndex = 48
        Me.chkin13Salario.Text = "1&3º Salário "
        Me.chkin13Salario.UseVisualStyleBackColor = False
        '
        'frm13Salario
        '
        Me.frm13Salario.BackColor = System.Drawing.SystemColors.Control
        Me.frm13Salario.Controls.Add(Me.mskAvosAbonados)
        Me.frm13Salario.Controls.Add(Me.lblAvosPerdidos)
        Me.frm13Salario.Controls.Add(Me.Label_037)
        Me.frm13Salario.Controls.Add(Me.Label_048)
        Me.frm13Salario.Controls.Add(Me.lblSaldo13s)
        Me.frm13Salario.Controls.Add(Me.lblAvosComplemento)
        Me.frm13Salario.Controls.Add(Me.lblMeses13s)
        Me.frm13Salario.Controls.Add(Me.Label_040)
        Me.frm13Salario.Controls.Add(Me.Label_038)
        Me.frm13Salario.Controls.Add(Me.Label_036)
        Me.frm13Salario.Controls.Add(Me.lblPeriodo13s)
        Me.frm13Salario.Controls.Add(Me.Label_013)
        Me.frm13Salario.Controls.Add(Me.lblAvosTrabalhados)
        Me.frm13Salario.Controls.Add(Me.lblnrAvosProjetados)
        Me.frm13Salario.Controls.Add(Me.Label_014)
        Me.frm13Salario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frm13Salario.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frm13Salario.Location = New System.Drawing.Point(74, 30)
        Me.frm13Salario.Name = "frm13Salario"
        Me.frm13Salario.Size = New System.Drawing.Size(593, 161)
        Me.frm13Salario.TabIndex = 49
        Me.frm13Salario.TabStop = False
        '
        'mskAvosAbonados
        '
        Me.mskAvosAbonados.Alignment = SUControls.SUMaskAlignment.vbRightJustify
        Me.mskAvosAbonados.Caption = "Abonados:"
        Me.mskAvosAbonados.ConsiderNullAsZero = False
        Me.mskAvosAbonados.DataType = SUControls.SUMaskDataType.vbInteger
        Me.mskAvosAbonados.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskAvosAbonados.HelpContextID = 11370
        Me.mskAvosAbonados.KeyPreview = True
        Me.mskAvosAbonados.Location = New System.Drawing.Point(470, 84)
        Me.mskAvosAbonados.Mask = "##0"
        Me.mskAvosAbonados.Name = "mskAvosAbonados"
        Me.mskAvosAbonados.Scrollbars = SUControls.SUMaskScrollbars.vbHorizontal
        Me.mskAvosAbonados.Size = New System.Drawing.Size(97, 20)
        Me.mskAvosAbonados.TabIndex = 50
        '
        'lblAvosPerdidos
        '
        Me.lblAvosPerdidos.BackColor = System.Drawing.SystemColors.Control
        Me.lblAvosPerdidos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAvosPerdidos.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblAvosPerdidos.Location = New System.Drawing.Point(532, 58)
        Me.lblAvosPerdidos.Name = "lblAvosPerdidos"
        Me.lblAvosPerdidos.Size = New System.Drawing.Size(37, 16)
        Me.lblAvosPerdidos.TabIndex = 154
        '
        'Label_037
        '
        Me.Label_037.BackColor = System.Drawing.SystemColors.Control
        Me.Label_037.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label_037.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_037.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label_037.Location = New System.Drawing.Point(398, 58)
        Me.Label_037.Name = "Label_037"
        Me.Label_037.Size = New System.Drawing.Size(130, 18)
        Me.Label_037.TabIndex = 153
        Me.Label_037.Text = "Perdidos/Sem Direito:"
        Me.Label_037.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label_048
        '
        Me.Label_048.BackColor = System.Drawing.SystemColors.Control
        Me.Label_048.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label_048.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_048.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label_048.Location = New System.Drawing.Point(4, 110)
        Me.Label_048.Name = "Label_048"
        Me.Label_048.Size = New System.Drawing.Size(154, 18)
        Me.Label_048.TabIndex = 152
        Me.Label_048.Text = "Saldo de Avos do 13º Salário:"
        Me.Label_048.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblSaldo13s
        '
        Me.lblSaldo13s.BackColor = System.Drawing.SystemColors.Control
        Me.lblSaldo13s.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSaldo13s.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSaldo13s.Location = New System.Drawing.Point(156, 110)
        Me.lblSaldo13s.Name = "lblSaldo13s"
        Me.lblSaldo13s.Size = New System.Drawing.Size(42, 16)
        Me.lblSaldo13s.TabIndex = 151
        '
        'lblAvosComplemento
        '
        Me.lblAvosComplemento.BackColor = System.Drawing.SystemColors.Control
        Me.lblAvosComplemento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAvosComplemento.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblAvosComplemento.Location = New System.Drawing.Point(343, 58)
        Me.lblAvosComplemento.Name = "lblAvosComplemento"
        Me.lblAvosComplemento.Size = New System.Drawing.Size(46, 16)
        Me.lblAvosComplemento.TabIndex = 150
        '
        'lblMeses13s
        '
        Me.lblMeses13s.BackColor = System.Drawing.SystemColors.Control
        Me.lblMeses13s.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMeses13s.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblMeses13s.Location = New System.Drawing.Point(156, 58)
        Me.lblMeses13s.Name = "lblMeses13s"
        Me.lblMeses13s.Size = New System.Drawing.Size(42, 16)
        Me.lblMeses13s.TabIndex = 149
        '
        'Label_040
        '
        Me.Label_040.BackColor = System.Drawing.SystemColors.Control
        Me.Label_040.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label_040.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_040.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label_040.Location = New System.Drawing.Point(221, 58)
        Me.Label_040.Name = "Label_040"
        Me.Label_040.Size = New System.Drawing.Size(117, 18)
        Me.Label_040.TabIndex = 148
        Me.Label_040.Text = "Avos do Complemento:"
        Me.Label_040.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label_038
        '
        Me.Label_038.AutoSize = True
        Me.Label_038.BackColor = System.Drawing.SystemColors.Control
        Me.Label_038.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label_038.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_038.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label_038.Location = New System.Drawing.Point(70, 58)
        Me.Label_038.Name = "Label_038"
        Me.Label_038.Size = New System.Drawing.Size(90, 13)
        Me.Label_038.TabIndex = 147
        Me.Label_038.Text = "Avos do Período:"
        Me.Label_038.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label_036
        '
        Me.Label_036.BackColor = System.Drawing.SystemColors.Control
        Me.Label_036.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label_036.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_036.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label_036.Location = New System.Drawing.Point(40, 34)
        Me.Label_036.Name = "Label_036"
        Me.Label_036.Size = New System.Drawing.Size(117, 18)
        Me.Label_036.TabIndex = 146
        Me.Label_036.Text = "Período:"
        Me.Label_036.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblPeriodo13s
        '
        Me.lblPeriodo13s.BackColor = System.Drawing.SystemColors.Control
        Me.lblPeriodo13s.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPeriodo13s.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPeriodo13s.Location = New System.Drawing.Point(156, 33)
        Me.lblPeriodo13s.Name = "lblPeriodo13s"
        Me.lblPeriodo13s.Size = New System.Drawing.Size(347, 18)
        Me.lblPeriodo13s.TabIndex = 145
        '
        'Label_013
        '
        Me.Label_013.BackColor = System.Drawing.SystemColors.Control
        Me.Label_013.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label_013.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_013.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label_013.Location = New System.Drawing.Point(40, 84)
        Me.Label_013.Name = "Label_013"
        Me.Label_013.Size = New System.Drawing.Size(117, 18)
        Me.Label_013.TabIndex = 144
        Me.Label_013.Text = "Avos Trabalhados:"
        Me.Label_013.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblAvosTrabalhados
        '
        Me.lblAvosTrabalhados.BackColor = System.Drawing.SystemColors.Control
        Me.lblAvosTrabalhados.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAvosTrabalhados.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblAvosTrabalhados.Location = New System.Drawing.Point(156, 84)
        Me.lblAvosTrabalhados.Name = "lblAvosTrabalhados"
        Me.lblAvosTrabalhados.Size = New System.Drawing.Size(42, 16)
        Me.lblAvosTrabalhados.TabIndex = 143
        '
        'lblnrAvosProjetados
        '
        Me.lblnrAvosProjetados.BackColor = System.Drawing.SystemColors.Control
        Me.lblnrAvosProjetados.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblnrAvosProjetados.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblnrAvosProjetados.Location = New System.Drawing.Point(343, 84)
        Me.lblnrAvosProjetados.Name = "lblnrAvosProjetados"
        Me.lblnrAvosProjetados.Size = New System.Drawing.Size(46, 16)
        Me.lblnrAvosProjetados.TabIndex = 142
        '
        'Label_014
        '
        Me.Label_014.BackColor = System.Drawing.SystemColors.Control
        Me.Label_014.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label_014.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_014.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label_014.Location = New System.Drawing.Point(221, 84)
        Me.Label_014.Name = "Label_014"
        Me.Label_014.Size = New System.Drawing.Size(117, 18)
        Me.Label_014.TabIndex = 141
        Me.Label_014.Text = "Avos Projetados:"
        Me.Label_014.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'tabRescisao_TabPage4
        '
        Me.tabRescisao_TabPage4.BackColor = System.Drawing.SystemColors.Control
        Me.tabRescisao_TabPage4.Controls.Add(Me.fraGuia14Salario)
        Me.tabRescisao_TabPage4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tabRescisao_TabPage4.Location = New System.Drawing.Point(4, 24)
        Me.tabRescisao_TabPage4.Name = "tabRescisao_TabPage4"
        Me.tabRescisao_TabPage4.Size = New System.Drawing.Size(915, 451)
        Me.tabRescisao_TabPage4.TabIndex = 4
        Me.tabRescisao_TabPage4.Text = "14º Salário"
        '
        'fraGuia14Salario
        '
        Me.fraGuia14Salario.BackColor = System.Drawing.SystemColors.AppWorkspace
        Me.fraGuia14Salario.Controls.Add(Me.SuTabAssist5)
        Me.fraGuia14Salario.Controls.Add(Me.chkin14Salario)
        Me.fraGuia14Salario.Controls.Add(Me.frm14Salario)
        Me.fraGuia14Salario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraGuia14Salario.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraGuia14Salario.Location = New System.Drawing.Point(4, 4)
        Me.fraGuia14Salario.Name = "fraGuia14Salario"
        Me.fraGuia14Salario.Size = New System.Drawing.Size(897, 349)
        Me.fraGuia14Salario.TabIndex = 51
        '
        'SuTabAssist5
        '
        Me.SuTabAssist5.BackColor = System.Drawing.SystemColors.ControlDark
        Me.SuTabAssist5.Location = New System.Drawing.Point(795, 321)
        Me.SuTabAssist5.Name = "SuTabAssist5"
        Me.SuTabAssist5.Size = New System.Drawing.Size(78, 13)
        Me.SuTabAssist5.TabIndex = 55
        Me.SuTabAssist5.TabObject = "tabRescisao"
        Me.SuTabAssist5.TabPage = CType(4, Short)
        '
        'chkin14Salario
        '
        Me.chkin14Salario.BackColor = System.Drawing.SystemColors.Control
        Me.chkin14Salario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkin14Salario.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkin14Salario.HelpContextID = 11370
        Me.chkin14Salario.Location = New System.Drawing.Point(286, 10)
        Me.chkin14Salario.Name = "chkin14Salario"
        Me.chkin14Salario.Size = New System.Drawing.Size(96, 18)
        Me.chkin14Salario.TabIndex = 52
        Me.chkin14Salario.Text = "1&4º Salário "
        Me.chkin14Salario.UseVisualStyleBackColor = False
        '
        'frm14Salario
        '
        Me.frm14Salario.BackColor = System.Drawing.SystemColors.Control
        Me.frm14Salario.Controls.Add(Me.msknrAvosAbonados14)
        Me.frm14Salario.Controls.Add(Me.lblAvosPerdidos14s)
        Me.frm14Salario.Controls.Add(Me.Label_030)
        Me.frm14Salario.Controls.Add(Me.Label_029)
        Me.frm14Salario.Controls.Add(Me.lblSaldo14s)
        Me.frm14Salario.Controls.Add(Me.lblMeses14s)
        Me.frm14Salario.Controls.Add(Me.Label_024)
        Me.frm14Salario.Controls.Add(Me.Label_018)
        Me.frm14Salario.Controls.Add(Me.lblPeriodo14s)
        Me.frm14Salario.Controls.Add(Me.Label_017)
        Me.frm14Salario.Controls.Add(Me.lblAvosTrabalhados14s)
        Me.frm14Salario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frm14Salario.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frm14Salario.Location = New System.Drawing.Point(32, 32)
        Me.frm14Salario.Name = "frm14Salario"
        Me.frm14Salario.Size = New System.Drawing.Size(583, 161)
        Me.frm14Salario.TabIndex = 53
        Me.frm14Salario.TabStop = False
        '
        'msknrAvosAbonados14
        '
        Me.msknrAvosAbonados14.Alignment = SUControls.SUMaskAlignment.vbRightJustify
        Me.msknrAvosAbonados14.Caption = "Abonados:"
        Me.msknrAvosAbonados14.ConsiderNullAsZero = False
        Me.msknrAvosAbonados14.DataType = SUControls.SUMaskDataType.vbInteger
        Me.msknrAvosAbonados14.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.msknrAvosAbonados14.HelpContextID = 11370
        Me.msknrAvosAbonados14.KeyPreview = True
        Me.msknrAvosAbonados14.Location = New System.Drawing.Point(452, 84)
        Me.msknrAvosAbonados14.Mask = "##0"
        Me.msknrAvosAbonados14.Name = "msknrAvosAbonados14"
        Me.msknrAvosAbonados14.Scrollbars = SUControls.SUMaskScrollbars.vbHorizontal
        Me.msknrAvosAbonados14.Size = New System.Drawing.Size(97, 20)
        Me.msknrAvosAbonados14.TabIndex = 54
        '
        'lblAvosPerdidos14s
        '
        Me.lblAvosPerdidos14s.BackColor = System.Drawing.SystemColors.Control
        Me.lblAvosPerdidos14s.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAvosPerdidos14s.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblAvosPerdidos14s.Location = New System.Drawing.Point(512, 58)
        Me.lblAvosPerdidos14s.Name = "lblAvosPerdidos14s"
        Me.lblAvosPerdidos14s.Size = New System.Drawing.Size(37, 16)
        Me.lblAvosPerdidos14s.TabIndex = 164
        '
        'Label_030
        '
        Me.Label_030.BackColor = System.Drawing.SystemColors.Control
        Me.Label_030.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label_030.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_030.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label_030.Location = New System.Drawing.Point(378, 58)
        Me.Label_030.Name = "Label_030"
        Me.Label_030.Size = New System.Drawing.Size(130, 18)
        Me.Label_030.TabIndex = 163
        Me.Label_030.Text = "Perdidos/Sem Direito:"
        Me.Label_030.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label_029
        '
        Me.Label_029.BackColor = System.Drawing.SystemColors.Control
        Me.Label_029.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label_029.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_029.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label_029.Location = New System.Drawing.Point(16, 110)
        Me.Label_029.Name = "Label_029"
        Me.Label_029.Size = New System.Drawing.Size(117, 18)
        Me.Label_029.TabIndex = 162
        Me.Label_029.Text = "Saldo Avos 14º:"
        Me.Label_029.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblSaldo14s
        '
        Me.lblSaldo14s.BackColor = System.Drawing.SystemColors.Control
        Me.lblSaldo14s.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSaldo14s.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSaldo14s.Location = New System.Drawing.Point(136, 110)
        Me.lblSaldo14s.Name = "lblSaldo14s"
        Me.lblSaldo14s.Size = New System.Drawing.Size(42, 16)
        Me.lblSaldo14s.TabIndex = 161
        '
        'lblMeses14s
        '
        Me.lblMeses14s.BackColor = System.Drawing.SystemColors.Control
        Me.lblMeses14s.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMeses14s.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblMeses14s.Location = New System.Drawing.Point(136, 58)
        Me.lblMeses14s.Name = "lblMeses14s"
        Me.lblMeses14s.Size = New System.Drawing.Size(42, 16)
        Me.lblMeses14s.TabIndex = 160
        '
        'Label_024
        '
        Me.Label_024.AutoSize = True
        Me.Label_024.BackColor = System.Drawing.SystemColors.Control
        Me.Label_024.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label_024.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_024.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label_024.Location = New System.Drawing.Point(43, 58)
        Me.Label_024.Name = "Label_024"
        Me.Label_024.Size = New System.Drawing.Size(90, 13)
        Me.Label_024.TabIndex = 159
        Me.Label_024.Text = "Avos do Período:"
        Me.Label_024.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label_018
        '
        Me.Label_018.BackColor = System.Drawing.SystemColors.Control
        Me.Label_018.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label_018.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_018.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label_018.Location = New System.Drawing.Point(16, 34)
        Me.Label_018.Name = "Label_018"
        Me.Label_018.Size = New System.Drawing.Size(117, 18)
        Me.Label_018.TabIndex = 158
        Me.Label_018.Text = "Período:"
        Me.Label_018.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblPeriodo14s
        '
        Me.lblPeriodo14s.BackColor = System.Drawing.SystemColors.Control
        Me.lblPeriodo14s.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPeriodo14s.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPeriodo14s.Location = New System.Drawing.Point(136, 33)
        Me.lblPeriodo14s.Name = "lblPeriodo14s"
        Me.lblPeriodo14s.Size = New System.Drawing.Size(347, 18)
        Me.lblPeriodo14s.TabIndex = 157
        '
        'Label_017
        '
        Me.Label_017.BackColor = System.Drawing.SystemColors.Control
        Me.Label_017.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label_017.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_017.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label_017.Location = New System.Drawing.Point(16, 84)
        Me.Label_017.Name = "Label_017"
        Me.Label_017.Size = New System.Drawing.Size(117, 18)
        Me.Label_017.TabIndex = 156
        Me.Label_017.Text = "Avos Trabalhados:"
        Me.Label_017.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblAvosTrabalhados14s
        '
        Me.lblAvosTrabalhados14s.BackColor = System.Drawing.SystemColors.Control
        Me.lblAvosTrabalhados14s.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAvosTrabalhados14s.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblAvosTrabalhados14s.Location = New System.Drawing.Point(136, 84)
        Me.lblAvosTrabalhados14s.Name = "lblAvosTrabalhados14s"
        Me.lblAvosTrabalhados14s.Size = New System.Drawing.Size(42, 16)
        Me.lblAvosTrabalhados14s.TabIndex = 155
        '
        'tabRescisao_TabPage5
        '
        Me.tabRescisao_TabPage5.BackColor = System.Drawing.SystemColors.Control
        Me.tabRescisao_TabPage5.Controls.Add(Me.fraGuiaRescisaoComplementar)
        Me.tabRescisao_TabPage5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tabRescisao_TabPage5.Location = New System.Drawing.Point(4, 24)
        Me.tabRescisao_TabPage5.Name = "tabRescisao_TabPage5"
        Me.tabRescisao_TabPage5.Size = New System.Drawing.Size(915, 451)
        Me.tabRescisao_TabPage5.TabIndex = 5
        Me.tabRescisao_TabPage5.Text = "Rescisão Complementar"
        '
        'fraGuiaRescisaoComplementar
        '
        Me.fraGuiaRescisaoComplementar.BackColor = System.Drawing.SystemColors.Info
        Me.fraGuiaRescisaoComplementar.Controls.Add(Me.chkIdPagamentoMovimentacaoV3)
        Me.fraGuiaRescisaoComplementar.Controls.Add(Me.mskdtCompetenciaRescComp)
        Me.fraGuiaRescisaoComplementar.Controls.Add(Me.mskdtPagamentoRescComp)
        Me.fraGuiaRescisaoComplementar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraGuiaRescisaoComplementar.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraGuiaRescisaoComplementar.Location = New System.Drawing.Point(15, 8)
        Me.fraGuiaRescisaoComplementar.Name = "fraGuiaRescisaoComplementar"
        Me.fraGuiaRescisaoComplementar.Size = New System.Drawing.Size(783, 271)
        Me.fraGuiaRescisaoComplementar.TabIndex = 55
        '
        'chkIdPagamentoMovimentacaoV3
        '
        Me.chkIdPagamentoMovimentacaoV3.BackColor = System.Drawing.SystemColors.Control
        Me.chkIdPagamentoMovimentacaoV3.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkIdPagamentoMovimentacaoV3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkIdPagamentoMovimentacaoV3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkIdPagamentoMovimentacaoV3.Location = New System.Drawing.Point(88, 61)
        Me.chkIdPagamentoMovimentacaoV3.Name = "chkIdPagamentoMovimentacaoV3"
        Me.chkIdPagamentoMovimentacaoV3.Size = New System.Drawing.Size(197, 18)
        Me.chkIdPagamentoMovimentacaoV3.TabIndex = 58
        Me.chkIdPagamentoMovimentacaoV3.Text = "Pagamento com Movimentação V&3:"
        Me.chkIdPagamentoMovimentacaoV3.UseVisualStyleBackColor = False
        '
        'mskdtCompetenciaRescComp
        '
        Me.mskdtCompetenciaRescComp.Caption = "Mês e Ano da Rescisão Complementar:"
        Me.mskdtCompetenciaRescComp.ConsiderNullAsZero = False
        Me.mskdtCompetenciaRescComp.DataType = SUControls.SUMaskDataType.vbDateDDMMYYYY
        Me.mskdtCompetenciaRescComp.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtCompetenciaRescComp.HelpButton = True
        Me.mskdtCompetenciaRescComp.KeyPreview = True
        Me.mskdtCompetenciaRescComp.Location = New System.Drawing.Point(72, 12)
        Me.mskdtCompetenciaRescComp.Mask = "MM/YYYY"
        Me.mskdtCompetenciaRescComp.Name = "mskdtCompetenciaRescComp"
        Me.mskdtCompetenciaRescComp.Scrollbars = SUControls.SUMaskScrollbars.vbHorizontal
        Me.mskdtCompetenciaRescComp.Size = New System.Drawing.Size(272, 20)
        Me.mskdtCompetenciaRescComp.TabIndex = 56
        Me.mskdtCompetenciaRescComp.Version = SUControls.SUMaskButton.ButtonVersao1
        '
        'mskdtPagamentoRescComp
        '
        Me.mskdtPagamentoRescComp.Caption = "Data de Pagamento:"
        Me.mskdtPagamentoRescComp.ConsiderNullAsZero = False
        Me.mskdtPagamentoRescComp.DataType = SUControls.SUMaskDataType.vbDateDDMMYYYY
        Me.mskdtPagamentoRescComp.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtPagamentoRescComp.HelpButton = True
        Me.mskdtPagamentoRescComp.KeyPreview = True
        Me.mskdtPagamentoRescComp.Location = New System.Drawing.Point(160, 36)
        Me.mskdtPagamentoRescComp.Mask = "DD/MM/YYYY"
        Me.mskdtPagamentoRescComp.Name = "mskdtPagamentoRescComp"
        Me.mskdtPagamentoRescComp.Scrollbars = SUControls.SUMaskScrollbars.vbHorizontal
        Me.mskdtPagamentoRescComp.Size = New System.Drawing.Size(210, 20)
        Me.mskdtPagamentoRescComp.TabIndex = 57
        Me.mskdtPagamentoRescComp.Version = SUControls.SUMaskButton.ButtonVersao1
        '
        'LabelMatricula_000
        '
        Me.LabelMatricula_000.AutoSize = True
        Me.LabelMatricula_000.BackColor = System.Drawing.SystemColors.Control
        Me.LabelMatricula_000.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.LabelMatricula_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelMatricula_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelMatricula_000.Location = New System.Drawing.Point(94, 67)
        Me.LabelMatricula_000.Name = "LabelMatricula_000"
        Me.LabelMatricula_000.Size = New System.Drawing.Size(0, 13)
        Me.LabelMatricula_000.TabIndex = 64
        Me.LabelMatricula_000.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label_022
        '
        Me.Label_022.BackColor = System.Drawing.SystemColors.Control
        Me.Label_022.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label_022.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_022.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label_022.Location = New System.Drawing.Point(247, 89)
        Me.Label_022.Name = "Label_022"
        Me.Label_022.Size = New System.Drawing.Size(48, 15)
        Me.Label_022.TabIndex = 70
        Me.Label_022.Text = "Cargo:"
        Me.Label_022.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblDsCargo
        '
        Me.lblDsCargo.BackColor = System.Drawing.SystemColors.MenuHighlight
        Me.lblDsCargo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDsCargo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDsCargo.Location = New System.Drawing.Point(298, 89)
        Me.lblDsCargo.Name = "lblDsCargo"
        Me.lblDsCargo.Size = New System.Drawing.Size(181, 18)
        Me.lblDsCargo.TabIndex = 72
        '
        'lblDsFilial
        '
        Me.lblDsFilial.BackColor = System.Drawing.SystemColors.MenuHighlight
        Me.lblDsFilial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDsFilial.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDsFilial.Location = New System.Drawing.Point(524, 89)
        Me.lblDsFilial.Name = "lblDsFilial"
        Me.lblDsFilial.Size = New System.Drawing.Size(326, 18)
        Me.lblDsFilial.TabIndex = 71
        '
        'Label_002
        '
        Me.Label_002.BackColor = System.Drawing.SystemColors.Control
        Me.Label_002.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_002.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label_002.Location = New System.Drawing.Point(478, 89)
        Me.Label_002.Name = "Label_002"
        Me.Label_002.Size = New System.Drawing.Size(39, 15)
        Me.Label_002.TabIndex = 69
        Me.Label_002.Text = "Filial:"
        Me.Label_002.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblDtAdmissao
        '
        Me.lblDtAdmissao.BackColor = System.Drawing.SystemColors.MenuHighlight
        Me.lblDtAdmissao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDtAdmissao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDtAdmissao.Location = New System.Drawing.Point(113, 89)
        Me.lblDtAdmissao.Name = "lblDtAdmissao"
        Me.lblDtAdmissao.Size = New System.Drawing.Size(90, 18)
        Me.lblDtAdmissao.TabIndex = 66
        '
        'Label_003
        '
        Me.Label_003.BackColor = System.Drawing.SystemColors.Control
        Me.Label_003.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label_003.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_003.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label_003.Location = New System.Drawing.Point(49, 89)
        Me.Label_003.Name = "Label_003"
        Me.Label_003.Size = New System.Drawing.Size(61, 15)
        Me.Label_003.TabIndex = 67
        Me.Label_003.Text = "Admissão:"
        Me.Label_003.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'SuMaskGambiarraReceberFoco
        '
        Me.SuMaskGambiarraReceberFoco.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SuMaskGambiarraReceberFoco.KeyPreview = True
        Me.SuMaskGambiarraReceberFoco.Location = New System.Drawing.Point(596, 176)
        Me.SuMaskGambiarraReceberFoco.MaxLength = 32767
        Me.SuMaskGambiarraReceberFoco.Name = "SuMaskGambiarraReceberFoco"
        Me.SuMaskGambiarraReceberFoco.Size = New System.Drawing.Size(188, 25)
        Me.SuMaskGambiarraReceberFoco.TabIndex = 76
        Me.SuMaskGambiarraReceberFoco.Text = "SuMask1"
        '
        'frmRescisao
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(933, 587)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.cmdFoco)
        Me.Controls.Add(Me.cmd_4)
        Me.Controls.Add(Me.mskSqContrato)
        Me.Controls.Add(Me.cmdBotaoConsultaEspecifica)
        Me.Controls.Add(Me.txtNmFuncionario)
        Me.Controls.Add(Me.txtCdMatricula)
        Me.Controls.Add(Me.cmd1)
        Me.Controls.Add(Me.cmdP)
        Me.Controls.Add(Me.cmdV)
        Me.Controls.Add(Me.cmdE)
        Me.Controls.Add(Me.tabRescisao)
        Me.Controls.Add(Me.LabelMatricula_000)
        Me.Controls.Add(Me.Label_022)
        Me.Controls.Add(Me.lblDsCargo)
        Me.Controls.Add(Me.lblDsFilial)
        Me.Controls.Add(Me.Label_002)
        Me.Controls.Add(Me.lblDtAdmissao)
        Me.Controls.Add(Me.Label_003)
        Me.Controls.Add(Me.SuMaskGambiarraReceberFoco)
        Me.HelpContextID = 11370
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(177, 80)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmRescisao"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Registro e Cancelamento"
        CType(Me.mskSqContrato, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNmFuncionario, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtCdMatricula, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tabRescisao, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabRescisao.ResumeLayout(False)
        Me.tabRescisao_TabPage0.ResumeLayout(False)
        Me.fraGuiaGeral.ResumeLayout(False)
        Me.fraGuiaGeral.PerformLayout()
        CType(Me.txtDsObservacao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNrProcTrab, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskPerPensaoTRCT, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdtEmissaoTermo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtRescComplementar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MskCdVinculoEmpregaticio, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtPagto, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtDesligamento, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdtSaldoSalario, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskNrDiasAvisoPrevio, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskPerPensaoFGTS, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.OcxNrDiasAdicTrabalhados, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCdDesligamento, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNrIdeRecPgto, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtAposentadoria, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdTipoAposentadoria, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabRescisao_TabPage1.ResumeLayout(False)
        Me.fraGuiaFeriasVencidas.ResumeLayout(False)
        Me.fraFerias_000.ResumeLayout(False)
        Me.fraFerias_000.PerformLayout()
        CType(Me.mskDiasAbonadosAus_000, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDiasAbonadosAfa_000, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDiasSemRemun_000, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabRescisao_TabPage2.ResumeLayout(False)
        Me.fraGuiaFeriasProporcionais.ResumeLayout(False)
        Me.fraFerias_001.ResumeLayout(False)
        Me.fraFerias_001.PerformLayout()
        CType(Me.mskDiasAbonadosAus_001, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDiasAbonadosAfa_001, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDiasSemRemun_001, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabRescisao_TabPage3.ResumeLayout(False)
        Me.fraGuia13Salario.ResumeLayout(False)
        Me.frm13Salario.ResumeLayout(False)
        Me.frm13Salario.PerformLayout()
        CType(Me.mskAvosAbonados, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabRescisao_TabPage4.ResumeLayout(False)
        Me.fraGuia14Salario.ResumeLayout(False)
        Me.frm14Salario.ResumeLayout(False)
        Me.frm14Salario.PerformLayout()
        CType(Me.msknrAvosAbonados14, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabRescisao_TabPage5.ResumeLayout(False)
        Me.fraGuiaRescisaoComplementar.ResumeLayout(False)
        CType(Me.mskdtCompetenciaRescComp, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdtPagamentoRescComp, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SuMaskGambiarraReceberFoco, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
