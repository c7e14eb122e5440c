Imports VBLibrary

Partial Class frmAcertoRais
    Inherits frmBase

#Region " Windows Form Designer generated code "
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim sbbGrava As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim sbbExclui As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim sbbImprime As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim sbbLimpa As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SUGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout
        Dim SUGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SUGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SUGridColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SUGridLayout2 As SUControls.SUGridLayout = New SUControls.SUGridLayout
        Dim SUGridColumn6 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SUGridColumn4 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SUGridColumn5 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Me.CmdBotaoConsultaEspecifica = New SUControls.SUFocusButton
        Me.cmdValoresAdic = New SUControls.SUCommandButton
        Me.mskAnoBase = New SUControls.SUMask
        Me.mskSqContrato = New SUControls.SUMask
        Me.txtNmFuncionario = New SUControls.SUMask
        Me.txtCdMatricula = New SUControls.SUMask
        Me.txtCGC = New SUControls.SUMask
        Me.panImpressao = New SUControls.SUPictureBox
        Me.chkSoAcerto = New SUControls.SUCheckBox
        Me.cboCGCImp = New SUControls.SUComboBox
        Me.cboClassImp = New SUControls.SUComboBox
        Me.cmdCancela = New SUControls.SUCommandButton
        Me.cmdOK = New SUControls.SUCommandButton
        Me.panFiltro = New SUControls.SUPictureBox
        Me.PmskDemFinal = New SUControls.SUMask
        Me.PmskDemInicio = New SUControls.SUMask
        Me.PtxtnmInicio = New SUControls.SUMask
        Me.PtxtnmFinal = New SUControls.SUMask
        Me.PmskDtInicio = New SUControls.SUMask
        Me.PmskDtFinal = New SUControls.SUMask
        Me.PmskPisInicio = New SUControls.SUMask
        Me.PmskPisFinal = New SUControls.SUMask
        Me.PmskCpfInicio = New SUControls.SUMask
        Me.PmskCpfFinal = New SUControls.SUMask
        Me.PmskMatriculaInicio = New SUControls.SUMask
        Me.PmskMatriculaFinal = New SUControls.SUMask
        Me.cboFiltro = New SUControls.SUComboBox
        Me.lblFinal = New SUControls.SULabel
        Me.lblInicio = New SUControls.SULabel
        Me.lblFiltro = New SUControls.SULabel
        Me.Label3 = New SUControls.SULabel
        Me.Label2 = New SUControls.SULabel
        Me.msknrPrefixo = New SUControls.SUMask
        Me.sbbButtonBar = New SUControls.SUButtonBar
        Me.cmdIdentificacao = New SUControls.SUCommandButton
        Me.cmdValores = New SUControls.SUCommandButton
        Me.picPrincipal = New SUControls.SUTab
        Me.picPrincipal_TabPage0 = New System.Windows.Forms.TabPage
        Me.panPagina1 = New SUControls.SUPictureBox
        Me.cmdGuiaValores = New SUControls.SUCommandButton
        Me.mskCdGrupoCboCargo = New SUControls.SUMask
        Me.cboSexo = New SUControls.SUComboBox
        Me.chkinAlvara = New SUControls.SUCheckBox
        Me.cboDeficiente = New SUControls.SUComboBox
        Me.cboRacaCor = New SUControls.SUComboBox
        Me.mskcdVinculoRais = New SUControls.SUMask
        Me.mskcdCboCargo = New SUControls.SUMask
        Me.msktpAdmissao = New SUControls.SUMask
        Me.mskNrCarteiraprof = New SUControls.SUMask
        Me.mskNrSerieCarteiraProf = New SUControls.SUMask
        Me.mskdtAdmissao = New SUControls.SUMask
        Me.mskcdInstrucao = New SUControls.SUMask
        Me.mskDtNascimento = New SUControls.SUMask
        Me.mskcdNacionalidade = New SUControls.SUMask
        Me.mskDtAnoChegada = New SUControls.SUMask
        Me.txtnmEmpregado = New SUControls.SUMask
        Me.mskNrCpf = New SUControls.SUMask
        Me.mskNrPis = New SUControls.SUMask
        Me.lblNascionalidade1 = New SUControls.SULabel
        Me.Label9 = New SUControls.SULabel
        Me.lblNascionalidade0 = New SUControls.SULabel
        Me.lblVinculoi2 = New SUControls.SULabel
        Me.Label1i1 = New SUControls.SULabel
        Me.lbldtAdmissaoi1 = New SUControls.SULabel
        Me.lblinstrucaoi1 = New SUControls.SULabel
        Me.lbldtNasctoi36 = New SUControls.SULabel
        Me.Label1i69 = New SUControls.SULabel
        Me.lblNascionalidadei39 = New SUControls.SULabel
        Me.Label1i43 = New SUControls.SULabel
        Me.picPrincipal_TabPage1 = New System.Windows.Forms.TabPage
        Me.panPagina2 = New SUControls.SUPictureBox
        Me.cmdGuiaValores2 = New SUControls.SUCommandButton
        Me.cmdVoltaIdentificacao = New SUControls.SUCommandButton
        Me.Frame2 = New SUControls.SUFrame
        Me.mskDtFim3 = New SUControls.SUMask
        Me.mskDtInicio3 = New SUControls.SUMask
        Me.mskcdMotivo3 = New SUControls.SUMask
        Me.mskdtFim2 = New SUControls.SUMask
        Me.mskdtInicio2 = New SUControls.SUMask
        Me.mskcdMotivo2 = New SUControls.SUMask
        Me.mskDtFim1 = New SUControls.SUMask
        Me.mskDtInicio1 = New SUControls.SUMask
        Me.mskcdMotivo1 = New SUControls.SUMask
        Me.mskqtDias = New SUControls.SUMask
        Me.lblnrdias3 = New SUControls.SULabel
        Me.lblnrdias2 = New SUControls.SULabel
        Me.lblnrdias1 = New SUControls.SULabel
        Me.Label7 = New SUControls.SULabel
        Me.Label5 = New SUControls.SULabel
        Me.lbldtDemissao1 = New SUControls.SULabel
        Me.Label6 = New SUControls.SULabel
        Me.cboTpPagamento = New SUControls.SUComboBox
        Me.frm13Salario = New SUControls.SUFrame
        Me.mskdtMesFinal = New SUControls.SUMask
        Me.mskdtMesAdto = New SUControls.SUMask
        Me.txtvlDecimo = New SUControls.SUMask
        Me.txtvlAdto = New SUControls.SUMask
        Me.lbldtAdto0 = New SUControls.SULabel
        Me.lbldtAdto1 = New SUControls.SULabel
        Me.mskqtHoras = New SUControls.SUMask
        Me.txtVlFaixaSal = New SUControls.SUMask
        Me.tgrnrCampo = New SUControls.SUGrid
        Me.Frame1 = New SUControls.SUFrame
        Me.txtVlIndenizado = New SUControls.SUMask
        Me.msktpDesligamento = New SUControls.SUMask
        Me.mskdtDemissao = New SUControls.SUMask
        Me.lbltpDesligamentoi2 = New SUControls.SULabel
        Me.lbldtDemissao0 = New SUControls.SULabel
        Me.lblqtHorasi0 = New SUControls.SULabel
        Me.lbltpSalarioi2 = New SUControls.SULabel
        Me.picPrincipal_TabPage2 = New System.Windows.Forms.TabPage
        Me.panPagina3 = New SUControls.SUPictureBox
        Me.cmdGuiaIdentificacao = New SUControls.SUCommandButton
        Me.cmdVoltaGuiaValores = New SUControls.SUCommandButton
        Me.trgHoras = New SUControls.SUGrid
        Me.Frame3 = New SUControls.SUFrame
        Me.chkinSindicalizado = New SUControls.SUCheckBox
        Me.mskAssociativa1 = New SUControls.SUMask
        Me.mskAssociativa2 = New SUControls.SUMask
        Me.mskSindical = New SUControls.SUMask
        Me.mskAssistencial = New SUControls.SUMask
        Me.mskConfederativa = New SUControls.SUMask
        Me.Frame5 = New SUControls.SUFrame
        Me.mskqtBancoHoras = New SUControls.SUMask
        Me.mskqtDissidio = New SUControls.SUMask
        Me.mskFeriasIndenizadas = New SUControls.SUMask
        Me.mskBancoHoras = New SUControls.SUMask
        Me.mskDissidio = New SUControls.SUMask
        Me.mskGratificacoes = New SUControls.SUMask
        Me.mskMultaRescisao = New SUControls.SUMask
        Me.mskqtGratificacoes = New SUControls.SUMask
        Me.lbldtDemissao4 = New SUControls.SULabel
        Me.lbldtDemissao3 = New SUControls.SULabel
        Me.mskdtSaida = New SUControls.SUMask
        CType(Me.mskAnoBase, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskSqContrato, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNmFuncionario, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtCdMatricula, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtCGC, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.panImpressao, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panImpressao.SuspendLayout()
        CType(Me.panFiltro, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panFiltro.SuspendLayout()
        CType(Me.PmskDemFinal, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PmskDemInicio, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PtxtnmInicio, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PtxtnmFinal, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PmskDtInicio, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PmskDtFinal, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PmskPisInicio, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PmskPisFinal, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PmskCpfInicio, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PmskCpfFinal, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PmskMatriculaInicio, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PmskMatriculaFinal, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.msknrPrefixo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picPrincipal, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picPrincipal.SuspendLayout()
        Me.picPrincipal_TabPage0.SuspendLayout()
        CType(Me.panPagina1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panPagina1.SuspendLayout()
        CType(Me.mskCdGrupoCboCargo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdVinculoRais, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdCboCargo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.msktpAdmissao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskNrCarteiraprof, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskNrSerieCarteiraProf, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdtAdmissao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdInstrucao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtNascimento, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdNacionalidade, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtAnoChegada, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtnmEmpregado, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskNrCpf, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskNrPis, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picPrincipal_TabPage1.SuspendLayout()
        CType(Me.panPagina2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panPagina2.SuspendLayout()
        Me.Frame2.SuspendLayout()
        CType(Me.mskDtFim3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtInicio3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdMotivo3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdtFim2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdtInicio2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdMotivo2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtFim1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtInicio1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdMotivo1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskqtDias, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.frm13Salario.SuspendLayout()
        CType(Me.mskdtMesFinal, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdtMesAdto, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtvlDecimo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtvlAdto, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskqtHoras, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtVlFaixaSal, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tgrnrCampo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame1.SuspendLayout()
        CType(Me.txtVlIndenizado, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.msktpDesligamento, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdtDemissao, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picPrincipal_TabPage2.SuspendLayout()
        CType(Me.panPagina3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panPagina3.SuspendLayout()
        CType(Me.trgHoras, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame3.SuspendLayout()
        CType(Me.mskAssociativa1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskAssociativa2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskSindical, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskAssistencial, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskConfederativa, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame5.SuspendLayout()
        CType(Me.mskqtBancoHoras, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskqtDissidio, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskFeriasIndenizadas, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskBancoHoras, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDissidio, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskGratificacoes, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskMultaRescisao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskqtGratificacoes, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdtSaida, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'CmdBotaoConsultaEspecifica
        '
        Me.CmdBotaoConsultaEspecifica.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.CmdBotaoConsultaEspecifica.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdBotaoConsultaEspecifica.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdBotaoConsultaEspecifica.Location = New System.Drawing.Point(281, 62)
        Me.CmdBotaoConsultaEspecifica.Name = "CmdBotaoConsultaEspecifica"
        Me.CmdBotaoConsultaEspecifica.Size = New System.Drawing.Size(17, 19)
        Me.CmdBotaoConsultaEspecifica.Style = VBRUN.ButtonConstants.vbButtonGraphical
        Me.CmdBotaoConsultaEspecifica.TabIndex = 144
        Me.CmdBotaoConsultaEspecifica.TabStop = False
        Me.CmdBotaoConsultaEspecifica.Text = "?"
        Me.CmdBotaoConsultaEspecifica.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.CmdBotaoConsultaEspecifica.UseVisualStyleBackColor = False
        '
        'cmdValoresAdic
        '
        Me.cmdValoresAdic.BackColor = System.Drawing.SystemColors.Control
        Me.cmdValoresAdic.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdValoresAdic.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdValoresAdic.HelpContextID = 171107
        Me.cmdValoresAdic.Location = New System.Drawing.Point(117, 478)
        Me.cmdValoresAdic.Name = "cmdValoresAdic"
        Me.cmdValoresAdic.Size = New System.Drawing.Size(125, 21)
        Me.cmdValoresAdic.TabIndex = 138
        Me.cmdValoresAdic.TabStop = False
        Me.cmdValoresAdic.Text = "Valores Adicio&nais"
        Me.cmdValoresAdic.UseVisualStyleBackColor = False
        '
        'mskAnoBase
        '
        Me.mskAnoBase.Caption = "Ano Base:"
        Me.mskAnoBase.ConsiderNullAsZero = False
        Me.mskAnoBase.DataType = SUControls.SUMaskDataType.Integer
        Me.mskAnoBase.Enabled = False
        Me.mskAnoBase.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskAnoBase.KeyPreview = True
        Me.mskAnoBase.Location = New System.Drawing.Point(0, 39)
        Me.mskAnoBase.Mask = "####"
        Me.mskAnoBase.Name = "mskAnoBase"
        Me.mskAnoBase.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskAnoBase.Size = New System.Drawing.Size(105, 20)
        Me.mskAnoBase.TabIndex = 0
        '
        'mskSqContrato
        '
        Me.mskSqContrato.Caption = "Contrato:"
        Me.mskSqContrato.ConsiderNullAsZero = False
        Me.mskSqContrato.DataType = SUControls.SUMaskDataType.Integer
        Me.mskSqContrato.Enabled = False
        Me.mskSqContrato.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskSqContrato.KeyPreview = True
        Me.mskSqContrato.Location = New System.Drawing.Point(203, 62)
        Me.mskSqContrato.Mask = "##"
        Me.mskSqContrato.Name = "mskSqContrato"
        Me.mskSqContrato.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskSqContrato.Size = New System.Drawing.Size(74, 20)
        Me.mskSqContrato.TabIndex = 3
        '
        'txtNmFuncionario
        '
        Me.txtNmFuncionario.Caption = "Pessoa:"
        Me.txtNmFuncionario.ConsiderNullAsZero = False
        Me.txtNmFuncionario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNmFuncionario.HelpButton = True
        Me.txtNmFuncionario.KeyPreview = True
        Me.txtNmFuncionario.Location = New System.Drawing.Point(108, 39)
        Me.txtNmFuncionario.MaxLength = 50
        Me.txtNmFuncionario.Name = "txtNmFuncionario"
        Me.txtNmFuncionario.Size = New System.Drawing.Size(434, 20)
        Me.txtNmFuncionario.TabIndex = 1
        '
        'txtCdMatricula
        '
        Me.txtCdMatricula.Caption = "Matrícula:"
        Me.txtCdMatricula.ConsiderNullAsZero = False
        Me.txtCdMatricula.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCdMatricula.HelpButton = True
        Me.txtCdMatricula.KeyPreview = True
        Me.txtCdMatricula.Location = New System.Drawing.Point(52, 62)
        Me.txtCdMatricula.MaxLength = 8
        Me.txtCdMatricula.Name = "txtCdMatricula"
        Me.txtCdMatricula.Size = New System.Drawing.Size(139, 20)
        Me.txtCdMatricula.TabIndex = 2
        '
        'txtCGC
        '
        Me.txtCGC.Caption = "CNPJ:"
        Me.txtCGC.ConsiderNullAsZero = False
        Me.txtCGC.Enabled = False
        Me.txtCGC.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCGC.KeyPreview = True
        Me.txtCGC.Location = New System.Drawing.Point(352, 62)
        Me.txtCGC.MaxLength = 32767
        Me.txtCGC.Name = "txtCGC"
        Me.txtCGC.Size = New System.Drawing.Size(159, 20)
        Me.txtCGC.TabIndex = 4
        '
        'panImpressao
        '
        Me.panImpressao.BackColor = System.Drawing.SystemColors.Control
        Me.panImpressao.BorderStyle = VB6BorderStyleConstants.vbBSNone
        Me.panImpressao.Controls.Add(Me.chkSoAcerto)
        Me.panImpressao.Controls.Add(Me.cboCGCImp)
        Me.panImpressao.Controls.Add(Me.cboClassImp)
        Me.panImpressao.Controls.Add(Me.cmdCancela)
        Me.panImpressao.Controls.Add(Me.cmdOK)
        Me.panImpressao.Controls.Add(Me.panFiltro)
        Me.panImpressao.Controls.Add(Me.Label3)
        Me.panImpressao.Controls.Add(Me.Label2)
        Me.panImpressao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.panImpressao.ForeColor = System.Drawing.SystemColors.Control
        Me.panImpressao.Location = New System.Drawing.Point(620, 136)
        Me.panImpressao.Name = "panImpressao"
        Me.panImpressao.Size = New System.Drawing.Size(469, 221)
        Me.panImpressao.TabIndex = 66
        '
        'chkSoAcerto
        '
        Me.chkSoAcerto.BackColor = System.Drawing.SystemColors.Control
        Me.chkSoAcerto.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkSoAcerto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkSoAcerto.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkSoAcerto.HelpContextID = 112290
        Me.chkSoAcerto.Location = New System.Drawing.Point(14, 76)
        Me.chkSoAcerto.Name = "chkSoAcerto"
        Me.chkSoAcerto.Size = New System.Drawing.Size(161, 18)
        Me.chkSoAcerto.TabIndex = 68
        Me.chkSoAcerto.Text = "&Somente quem tem Acerto:"
        Me.chkSoAcerto.UseVisualStyleBackColor = False
        '
        'cboCGCImp
        '
        Me.cboCGCImp.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCGCImp.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboCGCImp.HelpContextID = 171042
        Me.cboCGCImp.Location = New System.Drawing.Point(152, 26)
        Me.cboCGCImp.Name = "cboCGCImp"
        Me.cboCGCImp.Size = New System.Drawing.Size(130, 21)
        Me.cboCGCImp.Style = VBRUN.ComboBoxConstants.vbComboDropDownList
        Me.cboCGCImp.TabIndex = 66
        '
        'cboClassImp
        '
        Me.cboClassImp.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboClassImp.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboClassImp.HelpContextID = 171043
        Me.cboClassImp.Location = New System.Drawing.Point(152, 52)
        Me.cboClassImp.Name = "cboClassImp"
        Me.cboClassImp.Size = New System.Drawing.Size(130, 21)
        Me.cboClassImp.Style = VBRUN.ComboBoxConstants.vbComboDropDownList
        Me.cboClassImp.TabIndex = 67
        '
        'cmdCancela
        '
        Me.cmdCancela.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancela.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancela.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancela.HelpContextID = 171044
        Me.cmdCancela.Location = New System.Drawing.Point(260, 184)
        Me.cmdCancela.Name = "cmdCancela"
        Me.cmdCancela.Size = New System.Drawing.Size(79, 21)
        Me.cmdCancela.TabIndex = 83
        Me.cmdCancela.Text = "&Cancela"
        Me.cmdCancela.UseVisualStyleBackColor = False
        '
        'cmdOK
        '
        Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOK.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOK.HelpContextID = 171045
        Me.cmdOK.Location = New System.Drawing.Point(128, 184)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(79, 21)
        Me.cmdOK.TabIndex = 82
        Me.cmdOK.Text = "&OK"
        Me.cmdOK.UseVisualStyleBackColor = False
        '
        'panFiltro
        '
        Me.panFiltro.BackColor = System.Drawing.SystemColors.Control
        Me.panFiltro.BorderStyle = VB6BorderStyleConstants.vbBSNone
        Me.panFiltro.Controls.Add(Me.PmskDemFinal)
        Me.panFiltro.Controls.Add(Me.PmskDemInicio)
        Me.panFiltro.Controls.Add(Me.PtxtnmInicio)
        Me.panFiltro.Controls.Add(Me.PtxtnmFinal)
        Me.panFiltro.Controls.Add(Me.PmskDtInicio)
        Me.panFiltro.Controls.Add(Me.PmskDtFinal)
        Me.panFiltro.Controls.Add(Me.PmskPisInicio)
        Me.panFiltro.Controls.Add(Me.PmskPisFinal)
        Me.panFiltro.Controls.Add(Me.PmskCpfInicio)
        Me.panFiltro.Controls.Add(Me.PmskCpfFinal)
        Me.panFiltro.Controls.Add(Me.PmskMatriculaInicio)
        Me.panFiltro.Controls.Add(Me.PmskMatriculaFinal)
        Me.panFiltro.Controls.Add(Me.cboFiltro)
        Me.panFiltro.Controls.Add(Me.lblFinal)
        Me.panFiltro.Controls.Add(Me.lblInicio)
        Me.panFiltro.Controls.Add(Me.lblFiltro)
        Me.panFiltro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.panFiltro.ForeColor = System.Drawing.SystemColors.Control
        Me.panFiltro.Location = New System.Drawing.Point(12, 96)
        Me.panFiltro.Name = "panFiltro"
        Me.panFiltro.Size = New System.Drawing.Size(441, 85)
        Me.panFiltro.TabIndex = 69
        '
        'PmskDemFinal
        '
        Me.PmskDemFinal.ConsiderNullAsZero = False
        Me.PmskDemFinal.DataType = SUControls.SUMaskDataType.DateShort
        Me.PmskDemFinal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PmskDemFinal.HelpContextID = 171047
        Me.PmskDemFinal.KeyPreview = True
        Me.PmskDemFinal.Location = New System.Drawing.Point(40, 40)
        Me.PmskDemFinal.Mask = "DD/MM"
        Me.PmskDemFinal.Name = "PmskDemFinal"
        Me.PmskDemFinal.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.PmskDemFinal.Size = New System.Drawing.Size(45, 20)
        Me.PmskDemFinal.TabIndex = 81
        '
        'PmskDemInicio
        '
        Me.PmskDemInicio.ConsiderNullAsZero = False
        Me.PmskDemInicio.DataType = SUControls.SUMaskDataType.DateShort
        Me.PmskDemInicio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PmskDemInicio.HelpContextID = 171048
        Me.PmskDemInicio.KeyPreview = True
        Me.PmskDemInicio.Location = New System.Drawing.Point(32, 36)
        Me.PmskDemInicio.Mask = "DD/MM"
        Me.PmskDemInicio.Name = "PmskDemInicio"
        Me.PmskDemInicio.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.PmskDemInicio.Size = New System.Drawing.Size(45, 20)
        Me.PmskDemInicio.TabIndex = 80
        '
        'PtxtnmInicio
        '
        Me.PtxtnmInicio.ConsiderNullAsZero = False
        Me.PtxtnmInicio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PtxtnmInicio.HelpContextID = 171049
        Me.PtxtnmInicio.KeyPreview = True
        Me.PtxtnmInicio.Location = New System.Drawing.Point(292, 64)
        Me.PtxtnmInicio.MaxLength = 30
        Me.PtxtnmInicio.Name = "PtxtnmInicio"
        Me.PtxtnmInicio.Size = New System.Drawing.Size(225, 20)
        Me.PtxtnmInicio.TabIndex = 70
        '
        'PtxtnmFinal
        '
        Me.PtxtnmFinal.ConsiderNullAsZero = False
        Me.PtxtnmFinal.Enabled = False
        Me.PtxtnmFinal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PtxtnmFinal.HelpContextID = 171050
        Me.PtxtnmFinal.KeyPreview = True
        Me.PtxtnmFinal.Location = New System.Drawing.Point(280, 56)
        Me.PtxtnmFinal.MaxLength = 30
        Me.PtxtnmFinal.Name = "PtxtnmFinal"
        Me.PtxtnmFinal.Size = New System.Drawing.Size(225, 20)
        Me.PtxtnmFinal.TabIndex = 71
        '
        'PmskDtInicio
        '
        Me.PmskDtInicio.ConsiderNullAsZero = False
        Me.PmskDtInicio.DataType = SUControls.SUMaskDataType.DateShort
        Me.PmskDtInicio.Enabled = False
        Me.PmskDtInicio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PmskDtInicio.HelpContextID = 171051
        Me.PmskDtInicio.KeyPreview = True
        Me.PmskDtInicio.Location = New System.Drawing.Point(8, 56)
        Me.PmskDtInicio.Mask = "DD/MM/YYYY"
        Me.PmskDtInicio.Name = "PmskDtInicio"
        Me.PmskDtInicio.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.PmskDtInicio.Size = New System.Drawing.Size(85, 20)
        Me.PmskDtInicio.TabIndex = 72
        '
        'PmskDtFinal
        '
        Me.PmskDtFinal.ConsiderNullAsZero = False
        Me.PmskDtFinal.DataType = SUControls.SUMaskDataType.DateShort
        Me.PmskDtFinal.Enabled = False
        Me.PmskDtFinal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PmskDtFinal.HelpContextID = 171052
        Me.PmskDtFinal.KeyPreview = True
        Me.PmskDtFinal.Location = New System.Drawing.Point(0, 52)
        Me.PmskDtFinal.Mask = "DD/MM/YYYY"
        Me.PmskDtFinal.Name = "PmskDtFinal"
        Me.PmskDtFinal.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.PmskDtFinal.Size = New System.Drawing.Size(85, 20)
        Me.PmskDtFinal.TabIndex = 73
        '
        'PmskPisInicio
        '
        Me.PmskPisInicio.ConsiderNullAsZero = False
        Me.PmskPisInicio.DataType = SUControls.SUMaskDataType.Integer
        Me.PmskPisInicio.Enabled = False
        Me.PmskPisInicio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PmskPisInicio.HelpContextID = 171053
        Me.PmskPisInicio.KeyPreview = True
        Me.PmskPisInicio.Location = New System.Drawing.Point(312, 24)
        Me.PmskPisInicio.Mask = "###########"
        Me.PmskPisInicio.Name = "PmskPisInicio"
        Me.PmskPisInicio.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.PmskPisInicio.Size = New System.Drawing.Size(109, 20)
        Me.PmskPisInicio.TabIndex = 74
        '
        'PmskPisFinal
        '
        Me.PmskPisFinal.ConsiderNullAsZero = False
        Me.PmskPisFinal.DataType = SUControls.SUMaskDataType.Integer
        Me.PmskPisFinal.Enabled = False
        Me.PmskPisFinal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PmskPisFinal.HelpContextID = 171054
        Me.PmskPisFinal.KeyPreview = True
        Me.PmskPisFinal.Location = New System.Drawing.Point(320, 12)
        Me.PmskPisFinal.Mask = "###########"
        Me.PmskPisFinal.Name = "PmskPisFinal"
        Me.PmskPisFinal.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.PmskPisFinal.Size = New System.Drawing.Size(109, 20)
        Me.PmskPisFinal.TabIndex = 75
        '
        'PmskCpfInicio
        '
        Me.PmskCpfInicio.ConsiderNullAsZero = False
        Me.PmskCpfInicio.DataType = SUControls.SUMaskDataType.Integer
        Me.PmskCpfInicio.Enabled = False
        Me.PmskCpfInicio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PmskCpfInicio.HelpContextID = 171055
        Me.PmskCpfInicio.KeyPreview = True
        Me.PmskCpfInicio.Location = New System.Drawing.Point(140, 34)
        Me.PmskCpfInicio.Mask = "###########"
        Me.PmskCpfInicio.Name = "PmskCpfInicio"
        Me.PmskCpfInicio.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.PmskCpfInicio.Size = New System.Drawing.Size(108, 20)
        Me.PmskCpfInicio.TabIndex = 76
        '
        'PmskCpfFinal
        '
        Me.PmskCpfFinal.ConsiderNullAsZero = False
        Me.PmskCpfFinal.DataType = SUControls.SUMaskDataType.Integer
        Me.PmskCpfFinal.Enabled = False
        Me.PmskCpfFinal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PmskCpfFinal.HelpContextID = 171056
        Me.PmskCpfFinal.KeyPreview = True
        Me.PmskCpfFinal.Location = New System.Drawing.Point(140, 56)
        Me.PmskCpfFinal.Mask = "###########"
        Me.PmskCpfFinal.Name = "PmskCpfFinal"
        Me.PmskCpfFinal.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.PmskCpfFinal.Size = New System.Drawing.Size(108, 20)
        Me.PmskCpfFinal.TabIndex = 77
        '
        'PmskMatriculaInicio
        '
        Me.PmskMatriculaInicio.ConsiderNullAsZero = False
        Me.PmskMatriculaInicio.DataType = SUControls.SUMaskDataType.Integer
        Me.PmskMatriculaInicio.Enabled = False
        Me.PmskMatriculaInicio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PmskMatriculaInicio.HelpContextID = 171057
        Me.PmskMatriculaInicio.KeyPreview = True
        Me.PmskMatriculaInicio.Location = New System.Drawing.Point(20, 16)
        Me.PmskMatriculaInicio.Mask = "#######"
        Me.PmskMatriculaInicio.Name = "PmskMatriculaInicio"
        Me.PmskMatriculaInicio.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.PmskMatriculaInicio.Size = New System.Drawing.Size(65, 20)
        Me.PmskMatriculaInicio.TabIndex = 78
        '
        'PmskMatriculaFinal
        '
        Me.PmskMatriculaFinal.ConsiderNullAsZero = False
        Me.PmskMatriculaFinal.DataType = SUControls.SUMaskDataType.Integer
        Me.PmskMatriculaFinal.Enabled = False
        Me.PmskMatriculaFinal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PmskMatriculaFinal.HelpContextID = 171058
        Me.PmskMatriculaFinal.KeyPreview = True
        Me.PmskMatriculaFinal.Location = New System.Drawing.Point(12, 8)
        Me.PmskMatriculaFinal.Mask = "#######"
        Me.PmskMatriculaFinal.Name = "PmskMatriculaFinal"
        Me.PmskMatriculaFinal.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.PmskMatriculaFinal.Size = New System.Drawing.Size(65, 20)
        Me.PmskMatriculaFinal.TabIndex = 79
        '
        'cboFiltro
        '
        Me.cboFiltro.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFiltro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboFiltro.HelpContextID = 171059
        Me.cboFiltro.Location = New System.Drawing.Point(140, 11)
        Me.cboFiltro.Name = "cboFiltro"
        Me.cboFiltro.Size = New System.Drawing.Size(130, 21)
        Me.cboFiltro.Style = VBRUN.ComboBoxConstants.vbComboDropDownList
        Me.cboFiltro.TabIndex = 69
        '
        'lblFinal
        '
        Me.lblFinal.BackColor = System.Drawing.SystemColors.Control
        Me.lblFinal.BackStyle = VB6BackStyleConstants.vbTransparent
        Me.lblFinal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFinal.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblFinal.Location = New System.Drawing.Point(7, 60)
        Me.lblFinal.Name = "lblFinal"
        Me.lblFinal.Size = New System.Drawing.Size(125, 13)
        Me.lblFinal.TabIndex = 147
        Me.lblFinal.Text = "Final:"
        Me.lblFinal.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblInicio
        '
        Me.lblInicio.BackColor = System.Drawing.SystemColors.Control
        Me.lblInicio.BackStyle = VB6BackStyleConstants.vbTransparent
        Me.lblInicio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblInicio.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblInicio.Location = New System.Drawing.Point(8, 40)
        Me.lblInicio.Name = "lblInicio"
        Me.lblInicio.Size = New System.Drawing.Size(125, 13)
        Me.lblInicio.TabIndex = 146
        Me.lblInicio.Text = "Início:"
        Me.lblInicio.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblFiltro
        '
        Me.lblFiltro.BackColor = System.Drawing.SystemColors.Control
        Me.lblFiltro.BackStyle = VB6BackStyleConstants.vbTransparent
        Me.lblFiltro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFiltro.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblFiltro.Location = New System.Drawing.Point(64, 15)
        Me.lblFiltro.Name = "lblFiltro"
        Me.lblFiltro.Size = New System.Drawing.Size(69, 13)
        Me.lblFiltro.TabIndex = 136
        Me.lblFiltro.Text = "Filtro:"
        Me.lblFiltro.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.BackStyle = VB6BackStyleConstants.vbTransparent
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(94, 33)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(51, 13)
        Me.Label3.TabIndex = 132
        Me.Label3.Text = "CGC:"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.BackStyle = VB6BackStyleConstants.vbTransparent
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(60, 56)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(85, 13)
        Me.Label2.TabIndex = 133
        Me.Label2.Text = "Classificação:"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'msknrPrefixo
        '
        Me.msknrPrefixo.Caption = "Prefixo:"
        Me.msknrPrefixo.ConsiderNullAsZero = False
        Me.msknrPrefixo.DataType = SUControls.SUMaskDataType.Integer
        Me.msknrPrefixo.Enabled = False
        Me.msknrPrefixo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.msknrPrefixo.KeyPreview = True
        Me.msknrPrefixo.Location = New System.Drawing.Point(541, 62)
        Me.msknrPrefixo.Mask = "#0"
        Me.msknrPrefixo.Name = "msknrPrefixo"
        Me.msknrPrefixo.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.msknrPrefixo.Size = New System.Drawing.Size(65, 20)
        Me.msknrPrefixo.TabIndex = 5
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        sbbGrava.AccessKey = "G"
        sbbGrava.Default = True
        sbbGrava.Enabled = False
        sbbGrava.Text = "Grava"
        sbbExclui.AccessKey = "E"
        sbbExclui.CausesValidation = False
        sbbExclui.Default = True
        sbbExclui.Enabled = False
        sbbExclui.Text = "Exclui"
        sbbImprime.AccessKey = "I"
        sbbImprime.Default = True
        sbbImprime.Text = "Imprime"
        sbbLimpa.AccessKey = "L"
        sbbLimpa.CausesValidation = False
        sbbLimpa.Default = True
        sbbLimpa.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(sbbGrava)
        Me.sbbButtonBar.Buttons.Add(sbbExclui)
        Me.sbbButtonBar.Buttons.Add(sbbImprime)
        Me.sbbButtonBar.Buttons.Add(sbbLimpa)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(627, 39)
        Me.sbbButtonBar.TabIndex = 85
        '
        'cmdIdentificacao
        '
        Me.cmdIdentificacao.BackColor = System.Drawing.SystemColors.Control
        Me.cmdIdentificacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdIdentificacao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdIdentificacao.HelpContextID = 171106
        Me.cmdIdentificacao.Location = New System.Drawing.Point(120, 422)
        Me.cmdIdentificacao.Name = "cmdIdentificacao"
        Me.cmdIdentificacao.Size = New System.Drawing.Size(85, 21)
        Me.cmdIdentificacao.TabIndex = 97
        Me.cmdIdentificacao.TabStop = False
        Me.cmdIdentificacao.Text = "I&dentitificacao"
        Me.cmdIdentificacao.UseVisualStyleBackColor = False
        '
        'cmdValores
        '
        Me.cmdValores.BackColor = System.Drawing.SystemColors.Control
        Me.cmdValores.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdValores.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdValores.HelpContextID = 171107
        Me.cmdValores.Location = New System.Drawing.Point(120, 448)
        Me.cmdValores.Name = "cmdValores"
        Me.cmdValores.Size = New System.Drawing.Size(81, 21)
        Me.cmdValores.TabIndex = 130
        Me.cmdValores.TabStop = False
        Me.cmdValores.Text = "&Valores"
        Me.cmdValores.UseVisualStyleBackColor = False
        '
        'picPrincipal
        '
        Me.picPrincipal.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.picPrincipal.Controls.Add(Me.picPrincipal_TabPage0)
        Me.picPrincipal.Controls.Add(Me.picPrincipal_TabPage1)
        Me.picPrincipal.Controls.Add(Me.picPrincipal_TabPage2)
        Me.picPrincipal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picPrincipal.ItemSize = New System.Drawing.Size(62, 20)
        Me.picPrincipal.Location = New System.Drawing.Point(5, 88)
        Me.picPrincipal.Multiline = True
        Me.picPrincipal.Name = "picPrincipal"
        Me.picPrincipal.SelectedIndex = 0
        Me.picPrincipal.ShowToolTips = True
        Me.picPrincipal.Size = New System.Drawing.Size(621, 298)
        Me.picPrincipal.SizeMode = System.Windows.Forms.TabSizeMode.FillToRight
        Me.picPrincipal.Tab = 0
        Me.picPrincipal.TabCaptionAlignment = System.Drawing.StringAlignment.Center
        Me.picPrincipal.TabIndex = 92
        Me.picPrincipal.TabMaxWidth = 0
        '
        'picPrincipal_TabPage0
        '
        Me.picPrincipal_TabPage0.BackColor = System.Drawing.SystemColors.Control
        Me.picPrincipal_TabPage0.Controls.Add(Me.panPagina1)
        Me.picPrincipal_TabPage0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picPrincipal_TabPage0.Location = New System.Drawing.Point(4, 24)
        Me.picPrincipal_TabPage0.Name = "picPrincipal_TabPage0"
        Me.picPrincipal_TabPage0.Size = New System.Drawing.Size(613, 270)
        Me.picPrincipal_TabPage0.TabIndex = 0
        Me.picPrincipal_TabPage0.Text = "Identificação"
        '
        'panPagina1
        '
        Me.panPagina1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.panPagina1.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.panPagina1.BorderStyle = VB6BorderStyleConstants.vbBSNone
        Me.panPagina1.Controls.Add(Me.cmdGuiaValores)
        Me.panPagina1.Controls.Add(Me.mskCdGrupoCboCargo)
        Me.panPagina1.Controls.Add(Me.cboSexo)
        Me.panPagina1.Controls.Add(Me.chkinAlvara)
        Me.panPagina1.Controls.Add(Me.cboDeficiente)
        Me.panPagina1.Controls.Add(Me.cboRacaCor)
        Me.panPagina1.Controls.Add(Me.mskcdVinculoRais)
        Me.panPagina1.Controls.Add(Me.mskcdCboCargo)
        Me.panPagina1.Controls.Add(Me.msktpAdmissao)
        Me.panPagina1.Controls.Add(Me.mskNrCarteiraprof)
        Me.panPagina1.Controls.Add(Me.mskNrSerieCarteiraProf)
        Me.panPagina1.Controls.Add(Me.mskdtAdmissao)
        Me.panPagina1.Controls.Add(Me.mskcdInstrucao)
        Me.panPagina1.Controls.Add(Me.mskDtNascimento)
        Me.panPagina1.Controls.Add(Me.mskcdNacionalidade)
        Me.panPagina1.Controls.Add(Me.mskDtAnoChegada)
        Me.panPagina1.Controls.Add(Me.txtnmEmpregado)
        Me.panPagina1.Controls.Add(Me.mskNrCpf)
        Me.panPagina1.Controls.Add(Me.mskNrPis)
        Me.panPagina1.Controls.Add(Me.lblNascionalidade1)
        Me.panPagina1.Controls.Add(Me.Label9)
        Me.panPagina1.Controls.Add(Me.lblNascionalidade0)
        Me.panPagina1.Controls.Add(Me.lblVinculoi2)
        Me.panPagina1.Controls.Add(Me.Label1i1)
        Me.panPagina1.Controls.Add(Me.lbldtAdmissaoi1)
        Me.panPagina1.Controls.Add(Me.lblinstrucaoi1)
        Me.panPagina1.Controls.Add(Me.lbldtNasctoi36)
        Me.panPagina1.Controls.Add(Me.Label1i69)
        Me.panPagina1.Controls.Add(Me.lblNascionalidadei39)
        Me.panPagina1.Controls.Add(Me.Label1i43)
        Me.panPagina1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.panPagina1.ForeColor = System.Drawing.SystemColors.Control
        Me.panPagina1.Location = New System.Drawing.Point(4, 4)
        Me.panPagina1.Name = "panPagina1"
        Me.panPagina1.Size = New System.Drawing.Size(609, 280)
        Me.panPagina1.TabIndex = 6
        '
        'cmdGuiaValores
        '
        Me.cmdGuiaValores.BackColor = System.Drawing.SystemColors.Control
        Me.cmdGuiaValores.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdGuiaValores.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdGuiaValores.Location = New System.Drawing.Point(572, 219)
        Me.cmdGuiaValores.Name = "cmdGuiaValores"
        Me.cmdGuiaValores.Size = New System.Drawing.Size(21, 22)
        Me.cmdGuiaValores.TabIndex = 24
        Me.cmdGuiaValores.Text = "->"
        Me.cmdGuiaValores.UseVisualStyleBackColor = False
        '
        'mskCdGrupoCboCargo
        '
        Me.mskCdGrupoCboCargo.Caption = "Grupo de CBO:"
        Me.mskCdGrupoCboCargo.ConsiderNullAsZero = False
        Me.mskCdGrupoCboCargo.DataType = SUControls.SUMaskDataType.Integer
        Me.mskCdGrupoCboCargo.DescriptionLength = 20
        Me.mskCdGrupoCboCargo.Enabled = False
        Me.mskCdGrupoCboCargo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdGrupoCboCargo.HelpButton = True
        Me.mskCdGrupoCboCargo.KeyPreview = True
        Me.mskCdGrupoCboCargo.Location = New System.Drawing.Point(13, 156)
        Me.mskCdGrupoCboCargo.Mask = "####"
        Me.mskCdGrupoCboCargo.Name = "mskCdGrupoCboCargo"
        Me.mskCdGrupoCboCargo.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskCdGrupoCboCargo.Size = New System.Drawing.Size(371, 20)
        Me.mskCdGrupoCboCargo.TabIndex = 19
        '
        'cboSexo
        '
        Me.cboSexo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSexo.Enabled = False
        Me.cboSexo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboSexo.Location = New System.Drawing.Point(468, 184)
        Me.cboSexo.Name = "cboSexo"
        Me.cboSexo.Size = New System.Drawing.Size(98, 21)
        Me.cboSexo.Style = VBRUN.ComboBoxConstants.vbComboDropDownList
        Me.cboSexo.TabIndex = 22
        '
        'chkinAlvara
        '
        Me.chkinAlvara.BackColor = System.Drawing.SystemColors.Control
        Me.chkinAlvara.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkinAlvara.Enabled = False
        Me.chkinAlvara.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkinAlvara.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkinAlvara.Location = New System.Drawing.Point(390, 157)
        Me.chkinAlvara.Name = "chkinAlvara"
        Me.chkinAlvara.Size = New System.Drawing.Size(94, 18)
        Me.chkinAlvara.TabIndex = 20
        Me.chkinAlvara.Text = "Possui Alv&ará:"
        Me.chkinAlvara.UseVisualStyleBackColor = False
        '
        'cboDeficiente
        '
        Me.cboDeficiente.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDeficiente.Enabled = False
        Me.cboDeficiente.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboDeficiente.Location = New System.Drawing.Point(468, 83)
        Me.cboDeficiente.Name = "cboDeficiente"
        Me.cboDeficiente.Size = New System.Drawing.Size(128, 21)
        Me.cboDeficiente.Style = VBRUN.ComboBoxConstants.vbComboDropDownList
        Me.cboDeficiente.TabIndex = 13
        '
        'cboRacaCor
        '
        Me.cboRacaCor.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboRacaCor.Enabled = False
        Me.cboRacaCor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboRacaCor.Location = New System.Drawing.Point(468, 9)
        Me.cboRacaCor.Name = "cboRacaCor"
        Me.cboRacaCor.Size = New System.Drawing.Size(108, 21)
        Me.cboRacaCor.Style = VBRUN.ComboBoxConstants.vbComboDropDownList
        Me.cboRacaCor.TabIndex = 7
        '
        'mskcdVinculoRais
        '
        Me.mskcdVinculoRais.ConsiderNullAsZero = False
        Me.mskcdVinculoRais.DataType = SUControls.SUMaskDataType.Integer
        Me.mskcdVinculoRais.DescriptionLength = 36
        Me.mskcdVinculoRais.Enabled = False
        Me.mskcdVinculoRais.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdVinculoRais.HelpButton = True
        Me.mskcdVinculoRais.KeyPreview = True
        Me.mskcdVinculoRais.Location = New System.Drawing.Point(92, 216)
        Me.mskcdVinculoRais.Mask = "##"
        Me.mskcdVinculoRais.Name = "mskcdVinculoRais"
        Me.mskcdVinculoRais.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskcdVinculoRais.Size = New System.Drawing.Size(470, 20)
        Me.mskcdVinculoRais.TabIndex = 23
        '
        'mskcdCboCargo
        '
        Me.mskcdCboCargo.Caption = "Código do CBO:"
        Me.mskcdCboCargo.ConsiderNullAsZero = False
        Me.mskcdCboCargo.DataType = SUControls.SUMaskDataType.Integer
        Me.mskcdCboCargo.DescriptionLength = 24
        Me.mskcdCboCargo.Enabled = False
        Me.mskcdCboCargo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdCboCargo.HelpButton = True
        Me.mskcdCboCargo.KeyPreview = True
        Me.mskcdCboCargo.Location = New System.Drawing.Point(9, 184)
        Me.mskcdCboCargo.Mask = "##"
        Me.mskcdCboCargo.Name = "mskcdCboCargo"
        Me.mskcdCboCargo.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskcdCboCargo.Size = New System.Drawing.Size(419, 20)
        Me.mskcdCboCargo.TabIndex = 21
        '
        'msktpAdmissao
        '
        Me.msktpAdmissao.ConsiderNullAsZero = False
        Me.msktpAdmissao.DataType = SUControls.SUMaskDataType.Integer
        Me.msktpAdmissao.DescriptionLength = 20
        Me.msktpAdmissao.Enabled = False
        Me.msktpAdmissao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.msktpAdmissao.HelpButton = True
        Me.msktpAdmissao.KeyPreview = True
        Me.msktpAdmissao.Location = New System.Drawing.Point(93, 132)
        Me.msktpAdmissao.Mask = "##"
        Me.msktpAdmissao.Name = "msktpAdmissao"
        Me.msktpAdmissao.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.msktpAdmissao.Size = New System.Drawing.Size(274, 20)
        Me.msktpAdmissao.TabIndex = 17
        '
        'mskNrCarteiraprof
        '
        Me.mskNrCarteiraprof.Caption = "Número da CTPS/Série:"
        Me.mskNrCarteiraprof.ConsiderNullAsZero = False
        Me.mskNrCarteiraprof.DataType = SUControls.SUMaskDataType.Integer
        Me.mskNrCarteiraprof.Enabled = False
        Me.mskNrCarteiraprof.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskNrCarteiraprof.KeyPreview = True
        Me.mskNrCarteiraprof.Location = New System.Drawing.Point(345, 108)
        Me.mskNrCarteiraprof.Mask = "#######"
        Me.mskNrCarteiraprof.Name = "mskNrCarteiraprof"
        Me.mskNrCarteiraprof.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskNrCarteiraprof.Size = New System.Drawing.Size(189, 20)
        Me.mskNrCarteiraprof.TabIndex = 15
        '
        'mskNrSerieCarteiraProf
        '
        Me.mskNrSerieCarteiraProf.ConsiderNullAsZero = False
        Me.mskNrSerieCarteiraProf.DataType = SUControls.SUMaskDataType.Integer
        Me.mskNrSerieCarteiraProf.Enabled = False
        Me.mskNrSerieCarteiraProf.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskNrSerieCarteiraProf.KeyPreview = True
        Me.mskNrSerieCarteiraProf.Location = New System.Drawing.Point(535, 108)
        Me.mskNrSerieCarteiraProf.Mask = "####"
        Me.mskNrSerieCarteiraProf.Name = "mskNrSerieCarteiraProf"
        Me.mskNrSerieCarteiraProf.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskNrSerieCarteiraProf.Size = New System.Drawing.Size(43, 20)
        Me.mskNrSerieCarteiraProf.TabIndex = 16
        '
        'mskdtAdmissao
        '
        Me.mskdtAdmissao.ConsiderNullAsZero = False
        Me.mskdtAdmissao.DataType = SUControls.SUMaskDataType.DateShort
        Me.mskdtAdmissao.Enabled = False
        Me.mskdtAdmissao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtAdmissao.KeyPreview = True
        Me.mskdtAdmissao.Location = New System.Drawing.Point(468, 132)
        Me.mskdtAdmissao.Mask = "DD/MM/YYYY"
        Me.mskdtAdmissao.Name = "mskdtAdmissao"
        Me.mskdtAdmissao.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskdtAdmissao.Size = New System.Drawing.Size(83, 20)
        Me.mskdtAdmissao.TabIndex = 18
        '
        'mskcdInstrucao
        '
        Me.mskcdInstrucao.ConsiderNullAsZero = False
        Me.mskcdInstrucao.DataType = SUControls.SUMaskDataType.Integer
        Me.mskcdInstrucao.DescriptionLength = 20
        Me.mskcdInstrucao.Enabled = False
        Me.mskcdInstrucao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdInstrucao.HelpButton = True
        Me.mskcdInstrucao.HelpContextID = 171086
        Me.mskcdInstrucao.KeyPreview = True
        Me.mskcdInstrucao.Location = New System.Drawing.Point(93, 84)
        Me.mskcdInstrucao.Mask = "##"
        Me.mskcdInstrucao.Name = "mskcdInstrucao"
        Me.mskcdInstrucao.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskcdInstrucao.Size = New System.Drawing.Size(274, 20)
        Me.mskcdInstrucao.TabIndex = 12
        '
        'mskDtNascimento
        '
        Me.mskDtNascimento.ConsiderNullAsZero = False
        Me.mskDtNascimento.DataType = SUControls.SUMaskDataType.DateShort
        Me.mskDtNascimento.Enabled = False
        Me.mskDtNascimento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtNascimento.KeyPreview = True
        Me.mskDtNascimento.Location = New System.Drawing.Point(468, 36)
        Me.mskDtNascimento.Mask = "DD/MM/YYYY"
        Me.mskDtNascimento.Name = "mskDtNascimento"
        Me.mskDtNascimento.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskDtNascimento.Size = New System.Drawing.Size(85, 20)
        Me.mskDtNascimento.TabIndex = 9
        '
        'mskcdNacionalidade
        '
        Me.mskcdNacionalidade.ConsiderNullAsZero = False
        Me.mskcdNacionalidade.DataType = SUControls.SUMaskDataType.Integer
        Me.mskcdNacionalidade.DescriptionLength = 20
        Me.mskcdNacionalidade.Enabled = False
        Me.mskcdNacionalidade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdNacionalidade.HelpButton = True
        Me.mskcdNacionalidade.KeyPreview = True
        Me.mskcdNacionalidade.Location = New System.Drawing.Point(93, 60)
        Me.mskcdNacionalidade.Mask = "##"
        Me.mskcdNacionalidade.Name = "mskcdNacionalidade"
        Me.mskcdNacionalidade.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskcdNacionalidade.Size = New System.Drawing.Size(274, 20)
        Me.mskcdNacionalidade.TabIndex = 10
        '
        'mskDtAnoChegada
        '
        Me.mskDtAnoChegada.ConsiderNullAsZero = False
        Me.mskDtAnoChegada.DataType = SUControls.SUMaskDataType.Integer
        Me.mskDtAnoChegada.Enabled = False
        Me.mskDtAnoChegada.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtAnoChegada.KeyPreview = True
        Me.mskDtAnoChegada.Location = New System.Drawing.Point(468, 60)
        Me.mskDtAnoChegada.Mask = "####"
        Me.mskDtAnoChegada.Name = "mskDtAnoChegada"
        Me.mskDtAnoChegada.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskDtAnoChegada.Size = New System.Drawing.Size(38, 20)
        Me.mskDtAnoChegada.TabIndex = 11
        '
        'txtnmEmpregado
        '
        Me.txtnmEmpregado.Caption = "Nome:"
        Me.txtnmEmpregado.ConsiderNullAsZero = False
        Me.txtnmEmpregado.Enabled = False
        Me.txtnmEmpregado.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtnmEmpregado.KeyPreview = True
        Me.txtnmEmpregado.Location = New System.Drawing.Point(53, 36)
        Me.txtnmEmpregado.MaxLength = 30
        Me.txtnmEmpregado.Name = "txtnmEmpregado"
        Me.txtnmEmpregado.Size = New System.Drawing.Size(265, 20)
        Me.txtnmEmpregado.TabIndex = 8
        '
        'mskNrCpf
        '
        Me.mskNrCpf.Caption = "CPF:"
        Me.mskNrCpf.ConsiderNullAsZero = False
        Me.mskNrCpf.Enabled = False
        Me.mskNrCpf.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskNrCpf.KeyPreview = True
        Me.mskNrCpf.Location = New System.Drawing.Point(61, 108)
        Me.mskNrCpf.Mask = "&&&.&&&.&&&-&&"
        Me.mskNrCpf.MaxLength = 32767
        Me.mskNrCpf.Name = "mskNrCpf"
        Me.mskNrCpf.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskNrCpf.Size = New System.Drawing.Size(140, 20)
        Me.mskNrCpf.TabIndex = 14
        '
        'mskNrPis
        '
        Me.mskNrPis.ConsiderNullAsZero = False
        Me.mskNrPis.DataType = SUControls.SUMaskDataType.Integer
        Me.mskNrPis.Enabled = False
        Me.mskNrPis.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskNrPis.KeyPreview = True
        Me.mskNrPis.Location = New System.Drawing.Point(93, 12)
        Me.mskNrPis.Mask = "###########"
        Me.mskNrPis.Name = "mskNrPis"
        Me.mskNrPis.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskNrPis.Size = New System.Drawing.Size(109, 20)
        Me.mskNrPis.TabIndex = 6
        '
        'lblNascionalidade1
        '
        Me.lblNascionalidade1.AutoSize = True
        Me.lblNascionalidade1.BackColor = System.Drawing.SystemColors.Control
        Me.lblNascionalidade1.BackStyle = VB6BackStyleConstants.vbTransparent
        Me.lblNascionalidade1.Enabled = False
        Me.lblNascionalidade1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNascionalidade1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblNascionalidade1.Location = New System.Drawing.Point(434, 189)
        Me.lblNascionalidade1.Name = "lblNascionalidade1"
        Me.lblNascionalidade1.Size = New System.Drawing.Size(34, 13)
        Me.lblNascionalidade1.TabIndex = 126
        Me.lblNascionalidade1.Text = "Sexo:"
        Me.lblNascionalidade1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label9
        '
        Me.Label9.BackColor = System.Drawing.SystemColors.Control
        Me.Label9.BackStyle = VB6BackStyleConstants.vbTransparent
        Me.Label9.Enabled = False
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label9.Location = New System.Drawing.Point(334, 85)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(134, 20)
        Me.Label9.TabIndex = 127
        Me.Label9.Text = "Tipo de Deficiência:"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblNascionalidade0
        '
        Me.lblNascionalidade0.AutoSize = True
        Me.lblNascionalidade0.BackColor = System.Drawing.SystemColors.Control
        Me.lblNascionalidade0.BackStyle = VB6BackStyleConstants.vbTransparent
        Me.lblNascionalidade0.Enabled = False
        Me.lblNascionalidade0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNascionalidade0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblNascionalidade0.Location = New System.Drawing.Point(411, 13)
        Me.lblNascionalidade0.Name = "lblNascionalidade0"
        Me.lblNascionalidade0.Size = New System.Drawing.Size(57, 13)
        Me.lblNascionalidade0.TabIndex = 137
        Me.lblNascionalidade0.Text = "Raça/Cor:"
        Me.lblNascionalidade0.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblVinculoi2
        '
        Me.lblVinculoi2.BackColor = System.Drawing.SystemColors.Control
        Me.lblVinculoi2.BackStyle = VB6BackStyleConstants.vbTransparent
        Me.lblVinculoi2.Enabled = False
        Me.lblVinculoi2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVinculoi2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblVinculoi2.Location = New System.Drawing.Point(-13, 220)
        Me.lblVinculoi2.Name = "lblVinculoi2"
        Me.lblVinculoi2.Size = New System.Drawing.Size(102, 13)
        Me.lblVinculoi2.TabIndex = 123
        Me.lblVinculoi2.Text = "Vínculo:"
        Me.lblVinculoi2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label1i1
        '
        Me.Label1i1.AutoSize = True
        Me.Label1i1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1i1.BackStyle = VB6BackStyleConstants.vbTransparent
        Me.Label1i1.Enabled = False
        Me.Label1i1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1i1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1i1.Location = New System.Drawing.Point(0, 134)
        Me.Label1i1.Name = "Label1i1"
        Me.Label1i1.Size = New System.Drawing.Size(94, 13)
        Me.Label1i1.TabIndex = 106
        Me.Label1i1.Text = "Tipo de Admissão:"
        Me.Label1i1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lbldtAdmissaoi1
        '
        Me.lbldtAdmissaoi1.AutoSize = True
        Me.lbldtAdmissaoi1.BackColor = System.Drawing.SystemColors.Control
        Me.lbldtAdmissaoi1.BackStyle = VB6BackStyleConstants.vbTransparent
        Me.lbldtAdmissaoi1.Enabled = False
        Me.lbldtAdmissaoi1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbldtAdmissaoi1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbldtAdmissaoi1.Location = New System.Drawing.Point(372, 136)
        Me.lbldtAdmissaoi1.Name = "lbldtAdmissaoi1"
        Me.lbldtAdmissaoi1.Size = New System.Drawing.Size(96, 13)
        Me.lbldtAdmissaoi1.TabIndex = 105
        Me.lbldtAdmissaoi1.Text = "Data de Admissão:"
        Me.lbldtAdmissaoi1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblinstrucaoi1
        '
        Me.lblinstrucaoi1.AutoSize = True
        Me.lblinstrucaoi1.BackColor = System.Drawing.SystemColors.Control
        Me.lblinstrucaoi1.BackStyle = VB6BackStyleConstants.vbTransparent
        Me.lblinstrucaoi1.Enabled = False
        Me.lblinstrucaoi1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblinstrucaoi1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblinstrucaoi1.Location = New System.Drawing.Point(0, 87)
        Me.lblinstrucaoi1.Name = "lblinstrucaoi1"
        Me.lblinstrucaoi1.Size = New System.Drawing.Size(95, 13)
        Me.lblinstrucaoi1.TabIndex = 104
        Me.lblinstrucaoi1.Text = "Grau de Instrução:"
        Me.lblinstrucaoi1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lbldtNasctoi36
        '
        Me.lbldtNasctoi36.AutoSize = True
        Me.lbldtNasctoi36.BackColor = System.Drawing.SystemColors.Control
        Me.lbldtNasctoi36.BackStyle = VB6BackStyleConstants.vbTransparent
        Me.lbldtNasctoi36.Enabled = False
        Me.lbldtNasctoi36.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbldtNasctoi36.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbldtNasctoi36.Location = New System.Drawing.Point(361, 39)
        Me.lbldtNasctoi36.Name = "lbldtNasctoi36"
        Me.lbldtNasctoi36.Size = New System.Drawing.Size(107, 13)
        Me.lbldtNasctoi36.TabIndex = 100
        Me.lbldtNasctoi36.Text = "Data de Nascimento:"
        Me.lbldtNasctoi36.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label1i69
        '
        Me.Label1i69.AutoSize = True
        Me.Label1i69.BackColor = System.Drawing.SystemColors.Control
        Me.Label1i69.BackStyle = VB6BackStyleConstants.vbTransparent
        Me.Label1i69.Enabled = False
        Me.Label1i69.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1i69.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1i69.Location = New System.Drawing.Point(378, 63)
        Me.Label1i69.Name = "Label1i69"
        Me.Label1i69.Size = New System.Drawing.Size(90, 13)
        Me.Label1i69.TabIndex = 96
        Me.Label1i69.Text = "Ano de Chegada:"
        Me.Label1i69.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblNascionalidadei39
        '
        Me.lblNascionalidadei39.AutoSize = True
        Me.lblNascionalidadei39.BackColor = System.Drawing.SystemColors.Control
        Me.lblNascionalidadei39.BackStyle = VB6BackStyleConstants.vbTransparent
        Me.lblNascionalidadei39.Enabled = False
        Me.lblNascionalidadei39.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNascionalidadei39.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblNascionalidadei39.Location = New System.Drawing.Point(15, 64)
        Me.lblNascionalidadei39.Name = "lblNascionalidadei39"
        Me.lblNascionalidadei39.Size = New System.Drawing.Size(78, 13)
        Me.lblNascionalidadei39.TabIndex = 99
        Me.lblNascionalidadei39.Text = "Nacionalidade:"
        Me.lblNascionalidadei39.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label1i43
        '
        Me.Label1i43.AutoSize = True
        Me.Label1i43.BackColor = System.Drawing.SystemColors.Control
        Me.Label1i43.BackStyle = VB6BackStyleConstants.vbTransparent
        Me.Label1i43.Enabled = False
        Me.Label1i43.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1i43.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1i43.Location = New System.Drawing.Point(26, 16)
        Me.Label1i43.Name = "Label1i43"
        Me.Label1i43.Size = New System.Drawing.Size(70, 13)
        Me.Label1i43.TabIndex = 95
        Me.Label1i43.Text = " PIS/PASEP:"
        Me.Label1i43.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'picPrincipal_TabPage1
        '
        Me.picPrincipal_TabPage1.BackColor = System.Drawing.SystemColors.Control
        Me.picPrincipal_TabPage1.Controls.Add(Me.panPagina2)
        Me.picPrincipal_TabPage1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picPrincipal_TabPage1.Location = New System.Drawing.Point(4, 24)
        Me.picPrincipal_TabPage1.Name = "picPrincipal_TabPage1"
        Me.picPrincipal_TabPage1.Size = New System.Drawing.Size(613, 270)
        Me.picPrincipal_TabPage1.TabIndex = 1
        Me.picPrincipal_TabPage1.Text = "Valores"
        '
        'panPagina2
        '
        Me.panPagina2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.panPagina2.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.panPagina2.BorderStyle = VB6BorderStyleConstants.vbBSNone
        Me.panPagina2.Controls.Add(Me.cmdGuiaValores2)
        Me.panPagina2.Controls.Add(Me.cmdVoltaIdentificacao)
        Me.panPagina2.Controls.Add(Me.Frame2)
        Me.panPagina2.Controls.Add(Me.cboTpPagamento)
        Me.panPagina2.Controls.Add(Me.frm13Salario)
        Me.panPagina2.Controls.Add(Me.mskqtHoras)
        Me.panPagina2.Controls.Add(Me.txtVlFaixaSal)
        Me.panPagina2.Controls.Add(Me.tgrnrCampo)
        Me.panPagina2.Controls.Add(Me.Frame1)
        Me.panPagina2.Controls.Add(Me.lblqtHorasi0)
        Me.panPagina2.Controls.Add(Me.lbltpSalarioi2)
        Me.panPagina2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.panPagina2.ForeColor = System.Drawing.SystemColors.Control
        Me.panPagina2.Location = New System.Drawing.Point(4, 4)
        Me.panPagina2.Name = "panPagina2"
        Me.panPagina2.Size = New System.Drawing.Size(609, 280)
        Me.panPagina2.TabIndex = 26
        '
        'cmdGuiaValores2
        '
        Me.cmdGuiaValores2.BackColor = System.Drawing.SystemColors.Control
        Me.cmdGuiaValores2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdGuiaValores2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdGuiaValores2.HelpContextID = 20690
        Me.cmdGuiaValores2.Location = New System.Drawing.Point(564, 216)
        Me.cmdGuiaValores2.Name = "cmdGuiaValores2"
        Me.cmdGuiaValores2.Size = New System.Drawing.Size(33, 38)
        Me.cmdGuiaValores2.TabIndex = 48
        Me.cmdGuiaValores2.Text = "->"
        Me.cmdGuiaValores2.UseVisualStyleBackColor = False
        '
        'cmdVoltaIdentificacao
        '
        Me.cmdVoltaIdentificacao.BackColor = System.Drawing.SystemColors.Control
        Me.cmdVoltaIdentificacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdVoltaIdentificacao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdVoltaIdentificacao.Location = New System.Drawing.Point(0, 0)
        Me.cmdVoltaIdentificacao.Name = "cmdVoltaIdentificacao"
        Me.cmdVoltaIdentificacao.Size = New System.Drawing.Size(21, 22)
        Me.cmdVoltaIdentificacao.TabIndex = 26
        Me.cmdVoltaIdentificacao.Text = "<-"
        Me.cmdVoltaIdentificacao.UseVisualStyleBackColor = False
        '
        'Frame2
        '
        Me.Frame2.BackColor = System.Drawing.SystemColors.Control
        Me.Frame2.Controls.Add(Me.mskDtFim3)
        Me.Frame2.Controls.Add(Me.mskDtInicio3)
        Me.Frame2.Controls.Add(Me.mskcdMotivo3)
        Me.Frame2.Controls.Add(Me.mskdtFim2)
        Me.Frame2.Controls.Add(Me.mskdtInicio2)
        Me.Frame2.Controls.Add(Me.mskcdMotivo2)
        Me.Frame2.Controls.Add(Me.mskDtFim1)
        Me.Frame2.Controls.Add(Me.mskDtInicio1)
        Me.Frame2.Controls.Add(Me.mskcdMotivo1)
        Me.Frame2.Controls.Add(Me.mskqtDias)
        Me.Frame2.Controls.Add(Me.lblnrdias3)
        Me.Frame2.Controls.Add(Me.lblnrdias2)
        Me.Frame2.Controls.Add(Me.lblnrdias1)
        Me.Frame2.Controls.Add(Me.Label7)
        Me.Frame2.Controls.Add(Me.Label5)
        Me.Frame2.Controls.Add(Me.lbldtDemissao1)
        Me.Frame2.Controls.Add(Me.Label6)
        Me.Frame2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame2.Location = New System.Drawing.Point(3, 158)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.Size = New System.Drawing.Size(369, 95)
        Me.Frame2.TabIndex = 37
        Me.Frame2.TabStop = False
        Me.Frame2.Text = "Afastamentos"
        '
        'mskDtFim3
        '
        Me.mskDtFim3.ConsiderNullAsZero = False
        Me.mskDtFim3.DataType = SUControls.SUMaskDataType.DateShort
        Me.mskDtFim3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtFim3.KeyPreview = True
        Me.mskDtFim3.Location = New System.Drawing.Point(144, 66)
        Me.mskDtFim3.Mask = "DD/MM"
        Me.mskDtFim3.Name = "mskDtFim3"
        Me.mskDtFim3.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskDtFim3.Size = New System.Drawing.Size(45, 20)
        Me.mskDtFim3.TabIndex = 45
        '
        'mskDtInicio3
        '
        Me.mskDtInicio3.ConsiderNullAsZero = False
        Me.mskDtInicio3.DataType = SUControls.SUMaskDataType.DateShort
        Me.mskDtInicio3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtInicio3.KeyPreview = True
        Me.mskDtInicio3.Location = New System.Drawing.Point(96, 66)
        Me.mskDtInicio3.Mask = "DD/MM"
        Me.mskDtInicio3.Name = "mskDtInicio3"
        Me.mskDtInicio3.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskDtInicio3.Size = New System.Drawing.Size(45, 20)
        Me.mskDtInicio3.TabIndex = 44
        '
        'mskcdMotivo3
        '
        Me.mskcdMotivo3.ConsiderNullAsZero = False
        Me.mskcdMotivo3.DataType = SUControls.SUMaskDataType.Integer
        Me.mskcdMotivo3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdMotivo3.HelpButton = True
        Me.mskcdMotivo3.KeyPreview = True
        Me.mskcdMotivo3.Location = New System.Drawing.Point(32, 66)
        Me.mskcdMotivo3.Mask = "##"
        Me.mskcdMotivo3.Name = "mskcdMotivo3"
        Me.mskcdMotivo3.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskcdMotivo3.Size = New System.Drawing.Size(40, 20)
        Me.mskcdMotivo3.TabIndex = 43
        '
        'mskdtFim2
        '
        Me.mskdtFim2.ConsiderNullAsZero = False
        Me.mskdtFim2.DataType = SUControls.SUMaskDataType.DateShort
        Me.mskdtFim2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtFim2.KeyPreview = True
        Me.mskdtFim2.Location = New System.Drawing.Point(144, 45)
        Me.mskdtFim2.Mask = "DD/MM"
        Me.mskdtFim2.Name = "mskdtFim2"
        Me.mskdtFim2.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskdtFim2.Size = New System.Drawing.Size(45, 20)
        Me.mskdtFim2.TabIndex = 42
        '
        'mskdtInicio2
        '
        Me.mskdtInicio2.ConsiderNullAsZero = False
        Me.mskdtInicio2.DataType = SUControls.SUMaskDataType.DateShort
        Me.mskdtInicio2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtInicio2.KeyPreview = True
        Me.mskdtInicio2.Location = New System.Drawing.Point(96, 45)
        Me.mskdtInicio2.Mask = "DD/MM"
        Me.mskdtInicio2.Name = "mskdtInicio2"
        Me.mskdtInicio2.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskdtInicio2.Size = New System.Drawing.Size(45, 20)
        Me.mskdtInicio2.TabIndex = 41
        '
        'mskcdMotivo2
        '
        Me.mskcdMotivo2.ConsiderNullAsZero = False
        Me.mskcdMotivo2.DataType = SUControls.SUMaskDataType.Integer
        Me.mskcdMotivo2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdMotivo2.HelpButton = True
        Me.mskcdMotivo2.KeyPreview = True
        Me.mskcdMotivo2.Location = New System.Drawing.Point(32, 45)
        Me.mskcdMotivo2.Mask = "##"
        Me.mskcdMotivo2.Name = "mskcdMotivo2"
        Me.mskcdMotivo2.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskcdMotivo2.Size = New System.Drawing.Size(40, 20)
        Me.mskcdMotivo2.TabIndex = 40
        '
        'mskDtFim1
        '
        Me.mskDtFim1.ConsiderNullAsZero = False
        Me.mskDtFim1.DataType = SUControls.SUMaskDataType.DateShort
        Me.mskDtFim1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtFim1.KeyPreview = True
        Me.mskDtFim1.Location = New System.Drawing.Point(144, 24)
        Me.mskDtFim1.Mask = "DD/MM"
        Me.mskDtFim1.Name = "mskDtFim1"
        Me.mskDtFim1.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskDtFim1.Size = New System.Drawing.Size(45, 20)
        Me.mskDtFim1.TabIndex = 39
        '
        'mskDtInicio1
        '
        Me.mskDtInicio1.ConsiderNullAsZero = False
        Me.mskDtInicio1.DataType = SUControls.SUMaskDataType.DateShort
        Me.mskDtInicio1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtInicio1.KeyPreview = True
        Me.mskDtInicio1.Location = New System.Drawing.Point(96, 24)
        Me.mskDtInicio1.Mask = "DD/MM"
        Me.mskDtInicio1.Name = "mskDtInicio1"
        Me.mskDtInicio1.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskDtInicio1.Size = New System.Drawing.Size(45, 20)
        Me.mskDtInicio1.TabIndex = 38
        '
        'mskcdMotivo1
        '
        Me.mskcdMotivo1.ConsiderNullAsZero = False
        Me.mskcdMotivo1.DataType = SUControls.SUMaskDataType.Integer
        Me.mskcdMotivo1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdMotivo1.HelpButton = True
        Me.mskcdMotivo1.KeyPreview = True
        Me.mskcdMotivo1.Location = New System.Drawing.Point(32, 24)
        Me.mskcdMotivo1.Mask = "##"
        Me.mskcdMotivo1.Name = "mskcdMotivo1"
        Me.mskcdMotivo1.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskcdMotivo1.Size = New System.Drawing.Size(40, 20)
        Me.mskcdMotivo1.TabIndex = 37
        '
        'mskqtDias
        '
        Me.mskqtDias.ConsiderNullAsZero = False
        Me.mskqtDias.DataType = SUControls.SUMaskDataType.Integer
        Me.mskqtDias.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskqtDias.KeyPreview = True
        Me.mskqtDias.Location = New System.Drawing.Point(324, 64)
        Me.mskqtDias.Mask = "####"
        Me.mskqtDias.Name = "mskqtDias"
        Me.mskqtDias.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskqtDias.Size = New System.Drawing.Size(41, 20)
        Me.mskqtDias.TabIndex = 46
        '
        'lblnrdias3
        '
        Me.lblnrdias3.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lblnrdias3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblnrdias3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblnrdias3.Location = New System.Drawing.Point(216, 68)
        Me.lblnrdias3.Name = "lblnrdias3"
        Me.lblnrdias3.Size = New System.Drawing.Size(53, 17)
        Me.lblnrdias3.TabIndex = 102
        Me.lblnrdias3.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblnrdias2
        '
        Me.lblnrdias2.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lblnrdias2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblnrdias2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblnrdias2.Location = New System.Drawing.Point(216, 47)
        Me.lblnrdias2.Name = "lblnrdias2"
        Me.lblnrdias2.Size = New System.Drawing.Size(53, 17)
        Me.lblnrdias2.TabIndex = 107
        Me.lblnrdias2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblnrdias1
        '
        Me.lblnrdias1.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lblnrdias1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblnrdias1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblnrdias1.Location = New System.Drawing.Point(216, 26)
        Me.lblnrdias1.Name = "lblnrdias1"
        Me.lblnrdias1.Size = New System.Drawing.Size(53, 17)
        Me.lblnrdias1.TabIndex = 108
        Me.lblnrdias1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.BackColor = System.Drawing.SystemColors.Control
        Me.Label7.BackStyle = VB6BackStyleConstants.vbTransparent
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label7.Location = New System.Drawing.Point(200, 12)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(89, 13)
        Me.Label7.TabIndex = 113
        Me.Label7.Text = " Número de Dias:"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.BackColor = System.Drawing.SystemColors.Control
        Me.Label5.BackStyle = VB6BackStyleConstants.vbTransparent
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label5.Location = New System.Drawing.Point(299, 12)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(73, 13)
        Me.Label5.TabIndex = 114
        Me.Label5.Text = "Total de Dias:"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lbldtDemissao1
        '
        Me.lbldtDemissao1.AutoSize = True
        Me.lbldtDemissao1.BackColor = System.Drawing.SystemColors.Control
        Me.lbldtDemissao1.BackStyle = VB6BackStyleConstants.vbTransparent
        Me.lbldtDemissao1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbldtDemissao1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbldtDemissao1.Location = New System.Drawing.Point(96, 12)
        Me.lbldtDemissao1.Name = "lbldtDemissao1"
        Me.lbldtDemissao1.Size = New System.Drawing.Size(99, 13)
        Me.lbldtDemissao1.TabIndex = 117
        Me.lbldtDemissao1.Text = "Data de Início/Fim:"
        Me.lbldtDemissao1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.BackColor = System.Drawing.SystemColors.Control
        Me.Label6.BackStyle = VB6BackStyleConstants.vbTransparent
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label6.Location = New System.Drawing.Point(24, 12)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(42, 13)
        Me.Label6.TabIndex = 118
        Me.Label6.Text = "Motivo:"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cboTpPagamento
        '
        Me.cboTpPagamento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboTpPagamento.Location = New System.Drawing.Point(281, 4)
        Me.cboTpPagamento.Name = "cboTpPagamento"
        Me.cboTpPagamento.Size = New System.Drawing.Size(93, 21)
        Me.cboTpPagamento.TabIndex = 28
        Me.cboTpPagamento.TabStop = False
        '
        'frm13Salario
        '
        Me.frm13Salario.BackColor = System.Drawing.SystemColors.Control
        Me.frm13Salario.Controls.Add(Me.mskdtMesFinal)
        Me.frm13Salario.Controls.Add(Me.mskdtMesAdto)
        Me.frm13Salario.Controls.Add(Me.txtvlDecimo)
        Me.frm13Salario.Controls.Add(Me.txtvlAdto)
        Me.frm13Salario.Controls.Add(Me.lbldtAdto0)
        Me.frm13Salario.Controls.Add(Me.lbldtAdto1)
        Me.frm13Salario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frm13Salario.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frm13Salario.Location = New System.Drawing.Point(3, 103)
        Me.frm13Salario.Name = "frm13Salario"
        Me.frm13Salario.Size = New System.Drawing.Size(369, 55)
        Me.frm13Salario.TabIndex = 33
        Me.frm13Salario.TabStop = False
        Me.frm13Salario.Text = "13º Salário"
        '
        'mskdtMesFinal
        '
        Me.mskdtMesFinal.ConsiderNullAsZero = False
        Me.mskdtMesFinal.DataType = SUControls.SUMaskDataType.Integer
        Me.mskdtMesFinal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtMesFinal.KeyPreview = True
        Me.mskdtMesFinal.Location = New System.Drawing.Point(340, 32)
        Me.mskdtMesFinal.Mask = "##"
        Me.mskdtMesFinal.Name = "mskdtMesFinal"
        Me.mskdtMesFinal.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskdtMesFinal.Size = New System.Drawing.Size(21, 20)
        Me.mskdtMesFinal.TabIndex = 36
        '
        'mskdtMesAdto
        '
        Me.mskdtMesAdto.ConsiderNullAsZero = False
        Me.mskdtMesAdto.DataType = SUControls.SUMaskDataType.Integer
        Me.mskdtMesAdto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtMesAdto.KeyPreview = True
        Me.mskdtMesAdto.Location = New System.Drawing.Point(340, 11)
        Me.mskdtMesAdto.Mask = "##"
        Me.mskdtMesAdto.Name = "mskdtMesAdto"
        Me.mskdtMesAdto.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskdtMesAdto.Size = New System.Drawing.Size(21, 20)
        Me.mskdtMesAdto.TabIndex = 34
        '
        'txtvlDecimo
        '
        Me.txtvlDecimo.Alignment = SUControls.SUMaskAlignment.Left
        Me.txtvlDecimo.Caption = "Valor da Parcela Final:"
        Me.txtvlDecimo.ConsiderNullAsZero = False
        Me.txtvlDecimo.DataType = SUControls.SUMaskDataType.Integer
        Me.txtvlDecimo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtvlDecimo.KeyPreview = True
        Me.txtvlDecimo.Location = New System.Drawing.Point(74, 32)
        Me.txtvlDecimo.Mask = "#######0,00"
        Me.txtvlDecimo.Name = "txtvlDecimo"
        Me.txtvlDecimo.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.txtvlDecimo.Size = New System.Drawing.Size(223, 20)
        Me.txtvlDecimo.TabIndex = 35
        '
        'txtvlAdto
        '
        Me.txtvlAdto.Alignment = SUControls.SUMaskAlignment.Left
        Me.txtvlAdto.Caption = "Valor do Adiantamento:"
        Me.txtvlAdto.ConsiderNullAsZero = False
        Me.txtvlAdto.DataType = SUControls.SUMaskDataType.Integer
        Me.txtvlAdto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtvlAdto.KeyPreview = True
        Me.txtvlAdto.Location = New System.Drawing.Point(70, 11)
        Me.txtvlAdto.Mask = "#######0,00"
        Me.txtvlAdto.Name = "txtvlAdto"
        Me.txtvlAdto.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.txtvlAdto.Size = New System.Drawing.Size(227, 20)
        Me.txtvlAdto.TabIndex = 33
        '
        'lbldtAdto0
        '
        Me.lbldtAdto0.AutoSize = True
        Me.lbldtAdto0.BackColor = System.Drawing.SystemColors.Control
        Me.lbldtAdto0.BackStyle = VB6BackStyleConstants.vbTransparent
        Me.lbldtAdto0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbldtAdto0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbldtAdto0.Location = New System.Drawing.Point(308, 36)
        Me.lbldtAdto0.Name = "lbldtAdto0"
        Me.lbldtAdto0.Size = New System.Drawing.Size(30, 13)
        Me.lbldtAdto0.TabIndex = 116
        Me.lbldtAdto0.Text = "Mês:"
        Me.lbldtAdto0.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lbldtAdto1
        '
        Me.lbldtAdto1.AutoSize = True
        Me.lbldtAdto1.BackColor = System.Drawing.SystemColors.Control
        Me.lbldtAdto1.BackStyle = VB6BackStyleConstants.vbTransparent
        Me.lbldtAdto1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbldtAdto1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbldtAdto1.Location = New System.Drawing.Point(308, 15)
        Me.lbldtAdto1.Name = "lbldtAdto1"
        Me.lbldtAdto1.Size = New System.Drawing.Size(30, 13)
        Me.lbldtAdto1.TabIndex = 115
        Me.lbldtAdto1.Text = "Mês:"
        Me.lbldtAdto1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'mskqtHoras
        '
        Me.mskqtHoras.ConsiderNullAsZero = False
        Me.mskqtHoras.DataType = SUControls.SUMaskDataType.Integer
        Me.mskqtHoras.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskqtHoras.KeyPreview = True
        Me.mskqtHoras.Location = New System.Drawing.Point(536, 4)
        Me.mskqtHoras.Mask = "##"
        Me.mskqtHoras.Name = "mskqtHoras"
        Me.mskqtHoras.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskqtHoras.Size = New System.Drawing.Size(21, 20)
        Me.mskqtHoras.TabIndex = 29
        '
        'txtVlFaixaSal
        '
        Me.txtVlFaixaSal.Alignment = SUControls.SUMaskAlignment.Left
        Me.txtVlFaixaSal.Caption = "Salário Contratual:"
        Me.txtVlFaixaSal.DataType = SUControls.SUMaskDataType.Integer
        Me.txtVlFaixaSal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtVlFaixaSal.KeyPreview = True
        Me.txtVlFaixaSal.Location = New System.Drawing.Point(4, 4)
        Me.txtVlFaixaSal.Mask = "########0,00"
        Me.txtVlFaixaSal.Name = "txtVlFaixaSal"
        Me.txtVlFaixaSal.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.txtVlFaixaSal.Size = New System.Drawing.Size(185, 20)
        Me.txtVlFaixaSal.TabIndex = 27
        '
        'tgrnrCampo
        '
        Me.tgrnrCampo.AutoRedraw = True
        Me.tgrnrCampo.Editable = True
        Me.tgrnrCampo.FillStyle = VBRUN.FillStyleConstants.vbFSSolid
        Me.tgrnrCampo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tgrnrCampo.KeyPreview = True
        SUGridColumn1.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn1.Field = "dsMes"
        SUGridColumn1.Header = "Mês"
        SUGridColumn1.HeaderAlign = SUControls.SUGridAlignment.Left
        SUGridColumn1.Length = 0
        SUGridColumn1.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn1.VListStyle = SUControls.VListStyles.vlsFlat
        SUGridColumn1.Width = 9
        SUGridColumn1.ZeroIsValid = False
        SUGridColumn2.Alignment = SUControls.SUGridAlignment.Right
        SUGridColumn2.DataType = SUControls.SUGridColumnDataType.suInteger
        SUGridColumn2.Field = "vlApurado"
        SUGridColumn2.Header = "Valor Apurado"
        SUGridColumn2.HeaderAlign = SUControls.SUGridAlignment.Right
        SUGridColumn2.Length = 0
        SUGridColumn2.Mask = "#######0.00"
        SUGridColumn2.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn2.VListStyle = SUControls.VListStyles.vlsFlat
        SUGridColumn2.Width = 13
        SUGridColumn2.ZeroIsValid = False
        SUGridColumn3.Alignment = SUControls.SUGridAlignment.Right
        SUGridColumn3.DataType = SUControls.SUGridColumnDataType.suInteger
        SUGridColumn3.Editable = True
        SUGridColumn3.Field = "vlAcerto"
        SUGridColumn3.Header = "Valor Corrigido"
        SUGridColumn3.HeaderAlign = SUControls.SUGridAlignment.Right
        SUGridColumn3.Length = 0
        SUGridColumn3.Mask = "#######0.00"
        SUGridColumn3.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn3.VListStyle = SUControls.VListStyles.vlsFlat
        SUGridColumn3.Width = 13
        SUGridColumn3.ZeroIsValid = True
        SUGridLayout1.Columns.Add(SUGridColumn1)
        SUGridLayout1.Columns.Add(SUGridColumn2)
        SUGridLayout1.Columns.Add(SUGridColumn3)
        Me.tgrnrCampo.Layouts.Add(SUGridLayout1)
        Me.tgrnrCampo.LineInsertType = SUControls.SUGridLineInsertType.None
        Me.tgrnrCampo.Location = New System.Drawing.Point(376, 28)
        Me.tgrnrCampo.Name = "tgrnrCampo"
        Me.tgrnrCampo.Size = New System.Drawing.Size(225, 232)
        Me.tgrnrCampo.TabIndex = 47
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1.Controls.Add(Me.txtVlIndenizado)
        Me.Frame1.Controls.Add(Me.msktpDesligamento)
        Me.Frame1.Controls.Add(Me.mskdtDemissao)
        Me.Frame1.Controls.Add(Me.lbltpDesligamentoi2)
        Me.Frame1.Controls.Add(Me.lbldtDemissao0)
        Me.Frame1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(3, 25)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Size = New System.Drawing.Size(369, 78)
        Me.Frame1.TabIndex = 30
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "Rescisão"
        '
        'txtVlIndenizado
        '
        Me.txtVlIndenizado.Alignment = SUControls.SUMaskAlignment.Left
        Me.txtVlIndenizado.Caption = "Valor Indenizado:"
        Me.txtVlIndenizado.ConsiderNullAsZero = False
        Me.txtVlIndenizado.DataType = SUControls.SUMaskDataType.Integer
        Me.txtVlIndenizado.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtVlIndenizado.KeyPreview = True
        Me.txtVlIndenizado.Location = New System.Drawing.Point(71, 55)
        Me.txtVlIndenizado.Mask = "#######0,00"
        Me.txtVlIndenizado.Name = "txtVlIndenizado"
        Me.txtVlIndenizado.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.txtVlIndenizado.Size = New System.Drawing.Size(199, 20)
        Me.txtVlIndenizado.TabIndex = 32
        '
        'msktpDesligamento
        '
        Me.msktpDesligamento.ConsiderNullAsZero = False
        Me.msktpDesligamento.DataType = SUControls.SUMaskDataType.Integer
        Me.msktpDesligamento.DescriptionLength = 14
        Me.msktpDesligamento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.msktpDesligamento.HelpButton = True
        Me.msktpDesligamento.KeyPreview = True
        Me.msktpDesligamento.Location = New System.Drawing.Point(163, 12)
        Me.msktpDesligamento.Mask = "##"
        Me.msktpDesligamento.Name = "msktpDesligamento"
        Me.msktpDesligamento.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.msktpDesligamento.Size = New System.Drawing.Size(202, 20)
        Me.msktpDesligamento.TabIndex = 30
        '
        'mskdtDemissao
        '
        Me.mskdtDemissao.ConsiderNullAsZero = False
        Me.mskdtDemissao.DataType = SUControls.SUMaskDataType.DateShort
        Me.mskdtDemissao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtDemissao.KeyPreview = True
        Me.mskdtDemissao.Location = New System.Drawing.Point(163, 34)
        Me.mskdtDemissao.Mask = "DD/MM"
        Me.mskdtDemissao.Name = "mskdtDemissao"
        Me.mskdtDemissao.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskdtDemissao.Size = New System.Drawing.Size(48, 20)
        Me.mskdtDemissao.TabIndex = 31
        '
        'lbltpDesligamentoi2
        '
        Me.lbltpDesligamentoi2.AutoSize = True
        Me.lbltpDesligamentoi2.BackColor = System.Drawing.SystemColors.Control
        Me.lbltpDesligamentoi2.BackStyle = VB6BackStyleConstants.vbTransparent
        Me.lbltpDesligamentoi2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbltpDesligamentoi2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbltpDesligamentoi2.Location = New System.Drawing.Point(5, 15)
        Me.lbltpDesligamentoi2.Name = "lbltpDesligamentoi2"
        Me.lbltpDesligamentoi2.Size = New System.Drawing.Size(156, 13)
        Me.lbltpDesligamentoi2.TabIndex = 122
        Me.lbltpDesligamentoi2.Text = "Tipo de Desligamento na RAIS:"
        '
        'lbldtDemissao0
        '
        Me.lbldtDemissao0.AutoSize = True
        Me.lbldtDemissao0.BackColor = System.Drawing.SystemColors.Control
        Me.lbldtDemissao0.BackStyle = VB6BackStyleConstants.vbTransparent
        Me.lbldtDemissao0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbldtDemissao0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbldtDemissao0.Location = New System.Drawing.Point(46, 37)
        Me.lbldtDemissao0.Name = "lbldtDemissao0"
        Me.lbldtDemissao0.Size = New System.Drawing.Size(115, 13)
        Me.lbldtDemissao0.TabIndex = 125
        Me.lbldtDemissao0.Text = "Data do Desligamento:"
        '
        'lblqtHorasi0
        '
        Me.lblqtHorasi0.AutoSize = True
        Me.lblqtHorasi0.BackColor = System.Drawing.SystemColors.Control
        Me.lblqtHorasi0.BackStyle = VB6BackStyleConstants.vbTransparent
        Me.lblqtHorasi0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblqtHorasi0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblqtHorasi0.Location = New System.Drawing.Point(376, 8)
        Me.lblqtHorasi0.Name = "lblqtHorasi0"
        Me.lblqtHorasi0.Size = New System.Drawing.Size(160, 13)
        Me.lblqtHorasi0.TabIndex = 110
        Me.lblqtHorasi0.Text = "Quantidade de Horas Semanais:"
        Me.lblqtHorasi0.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lbltpSalarioi2
        '
        Me.lbltpSalarioi2.AutoSize = True
        Me.lbltpSalarioi2.BackColor = System.Drawing.SystemColors.Control
        Me.lbltpSalarioi2.BackStyle = VB6BackStyleConstants.vbTransparent
        Me.lbltpSalarioi2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbltpSalarioi2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbltpSalarioi2.Location = New System.Drawing.Point(203, 9)
        Me.lbltpSalarioi2.Name = "lbltpSalarioi2"
        Me.lbltpSalarioi2.Size = New System.Drawing.Size(81, 13)
        Me.lbltpSalarioi2.TabIndex = 109
        Me.lbltpSalarioi2.Text = "Tipo de Salário:"
        Me.lbltpSalarioi2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'picPrincipal_TabPage2
        '
        Me.picPrincipal_TabPage2.BackColor = System.Drawing.SystemColors.Control
        Me.picPrincipal_TabPage2.Controls.Add(Me.panPagina3)
        Me.picPrincipal_TabPage2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picPrincipal_TabPage2.Location = New System.Drawing.Point(4, 24)
        Me.picPrincipal_TabPage2.Name = "picPrincipal_TabPage2"
        Me.picPrincipal_TabPage2.Size = New System.Drawing.Size(613, 270)
        Me.picPrincipal_TabPage2.TabIndex = 2
        Me.picPrincipal_TabPage2.Text = "Valores Adicionais"
        '
        'panPagina3
        '
        Me.panPagina3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.panPagina3.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.panPagina3.BorderStyle = VB6BorderStyleConstants.vbBSNone
        Me.panPagina3.Controls.Add(Me.cmdGuiaIdentificacao)
        Me.panPagina3.Controls.Add(Me.cmdVoltaGuiaValores)
        Me.panPagina3.Controls.Add(Me.trgHoras)
        Me.panPagina3.Controls.Add(Me.Frame3)
        Me.panPagina3.Controls.Add(Me.Frame5)
        Me.panPagina3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.panPagina3.ForeColor = System.Drawing.SystemColors.Control
        Me.panPagina3.Location = New System.Drawing.Point(4, 4)
        Me.panPagina3.Name = "panPagina3"
        Me.panPagina3.Size = New System.Drawing.Size(609, 280)
        Me.panPagina3.TabIndex = 49
        '
        'cmdGuiaIdentificacao
        '
        Me.cmdGuiaIdentificacao.BackColor = System.Drawing.SystemColors.Control
        Me.cmdGuiaIdentificacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdGuiaIdentificacao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdGuiaIdentificacao.Location = New System.Drawing.Point(564, 204)
        Me.cmdGuiaIdentificacao.Name = "cmdGuiaIdentificacao"
        Me.cmdGuiaIdentificacao.Size = New System.Drawing.Size(33, 38)
        Me.cmdGuiaIdentificacao.TabIndex = 65
        Me.cmdGuiaIdentificacao.Text = "->"
        Me.cmdGuiaIdentificacao.UseVisualStyleBackColor = False
        '
        'cmdVoltaGuiaValores
        '
        Me.cmdVoltaGuiaValores.BackColor = System.Drawing.SystemColors.Control
        Me.cmdVoltaGuiaValores.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdVoltaGuiaValores.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdVoltaGuiaValores.Location = New System.Drawing.Point(0, 0)
        Me.cmdVoltaGuiaValores.Name = "cmdVoltaGuiaValores"
        Me.cmdVoltaGuiaValores.Size = New System.Drawing.Size(21, 22)
        Me.cmdVoltaGuiaValores.TabIndex = 49
        Me.cmdVoltaGuiaValores.Text = "<-"
        Me.cmdVoltaGuiaValores.UseVisualStyleBackColor = False
        '
        'trgHoras
        '
        Me.trgHoras.AutoRedraw = True
        Me.trgHoras.Editable = True
        Me.trgHoras.FillStyle = VBRUN.FillStyleConstants.vbFSSolid
        Me.trgHoras.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgHoras.KeyPreview = True
        SUGridColumn6.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn6.Field = "dsMes"
        SUGridColumn6.Header = "Mês"
        SUGridColumn6.HeaderAlign = SUControls.SUGridAlignment.Left
        SUGridColumn6.Length = 0
        SUGridColumn6.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn6.VListStyle = SUControls.VListStyles.vlsFlat
        SUGridColumn6.Width = 9
        SUGridColumn6.ZeroIsValid = False
        SUGridColumn4.Alignment = SUControls.SUGridAlignment.Right
        SUGridColumn4.DataType = SUControls.SUGridColumnDataType.suInteger
        SUGridColumn4.Field = "vlApurado"
        SUGridColumn4.Header = "Horas Apuradas"
        SUGridColumn4.HeaderAlign = SUControls.SUGridAlignment.Right
        SUGridColumn4.Length = 0
        SUGridColumn4.Mask = "##0.00"
        SUGridColumn4.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn4.VListStyle = SUControls.VListStyles.vlsFlat
        SUGridColumn4.Width = 13
        SUGridColumn4.ZeroIsValid = False
        SUGridColumn5.Alignment = SUControls.SUGridAlignment.Right
        SUGridColumn5.DataType = SUControls.SUGridColumnDataType.suInteger
        SUGridColumn5.Editable = True
        SUGridColumn5.Field = "vlAcerto"
        SUGridColumn5.Header = "Horas Corrigidas"
        SUGridColumn5.HeaderAlign = SUControls.SUGridAlignment.Right
        SUGridColumn5.Length = 0
        SUGridColumn5.Mask = "##0"
        SUGridColumn5.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn5.VListStyle = SUControls.VListStyles.vlsFlat
        SUGridColumn5.Width = 13
        SUGridColumn5.ZeroIsValid = False
        SUGridLayout2.Columns.Add(SUGridColumn6)
        SUGridLayout2.Columns.Add(SUGridColumn4)
        SUGridLayout2.Columns.Add(SUGridColumn5)
        Me.trgHoras.Layouts.Add(SUGridLayout2)
        Me.trgHoras.LineInsertType = SUControls.SUGridLineInsertType.None
        Me.trgHoras.Location = New System.Drawing.Point(376, 7)
        Me.trgHoras.Name = "trgHoras"
        Me.trgHoras.Size = New System.Drawing.Size(229, 232)
        Me.trgHoras.TabIndex = 64
        '
        'Frame3
        '
        Me.Frame3.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3.Controls.Add(Me.chkinSindicalizado)
        Me.Frame3.Controls.Add(Me.mskAssociativa1)
        Me.Frame3.Controls.Add(Me.mskAssociativa2)
        Me.Frame3.Controls.Add(Me.mskSindical)
        Me.Frame3.Controls.Add(Me.mskAssistencial)
        Me.Frame3.Controls.Add(Me.mskConfederativa)
        Me.Frame3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3.Location = New System.Drawing.Point(4, 158)
        Me.Frame3.Name = "Frame3"
        Me.Frame3.Size = New System.Drawing.Size(370, 82)
        Me.Frame3.TabIndex = 58
        Me.Frame3.TabStop = False
        Me.Frame3.Text = "Contribuições Sindicais"
        '
        'chkinSindicalizado
        '
        Me.chkinSindicalizado.BackColor = System.Drawing.SystemColors.Control
        Me.chkinSindicalizado.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkinSindicalizado.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkinSindicalizado.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkinSindicalizado.Location = New System.Drawing.Point(200, 59)
        Me.chkinSindicalizado.Name = "chkinSindicalizado"
        Me.chkinSindicalizado.Size = New System.Drawing.Size(98, 18)
        Me.chkinSindicalizado.TabIndex = 63
        Me.chkinSindicalizado.Text = "Sindicalizad&o:"
        Me.chkinSindicalizado.UseVisualStyleBackColor = False
        '
        'mskAssociativa1
        '
        Me.mskAssociativa1.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskAssociativa1.Caption = "Associativa - 1:"
        Me.mskAssociativa1.ConsiderNullAsZero = False
        Me.mskAssociativa1.DataType = SUControls.SUMaskDataType.Integer
        Me.mskAssociativa1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskAssociativa1.KeyPreview = True
        Me.mskAssociativa1.Location = New System.Drawing.Point(7, 13)
        Me.mskAssociativa1.Mask = "####0,00"
        Me.mskAssociativa1.Name = "mskAssociativa1"
        Me.mskAssociativa1.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskAssociativa1.Size = New System.Drawing.Size(167, 20)
        Me.mskAssociativa1.TabIndex = 58
        Me.mskAssociativa1.ThousandDelimiter = True
        '
        'mskAssociativa2
        '
        Me.mskAssociativa2.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskAssociativa2.Caption = "Associativa - 2:"
        Me.mskAssociativa2.ConsiderNullAsZero = False
        Me.mskAssociativa2.DataType = SUControls.SUMaskDataType.Integer
        Me.mskAssociativa2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskAssociativa2.KeyPreview = True
        Me.mskAssociativa2.Location = New System.Drawing.Point(7, 35)
        Me.mskAssociativa2.Mask = "####0,00"
        Me.mskAssociativa2.Name = "mskAssociativa2"
        Me.mskAssociativa2.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskAssociativa2.Size = New System.Drawing.Size(167, 20)
        Me.mskAssociativa2.TabIndex = 60
        Me.mskAssociativa2.ThousandDelimiter = True
        '
        'mskSindical
        '
        Me.mskSindical.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskSindical.Caption = "Sindical:"
        Me.mskSindical.ConsiderNullAsZero = False
        Me.mskSindical.DataType = SUControls.SUMaskDataType.Integer
        Me.mskSindical.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskSindical.KeyPreview = True
        Me.mskSindical.Location = New System.Drawing.Point(38, 57)
        Me.mskSindical.Mask = "####0,00"
        Me.mskSindical.Name = "mskSindical"
        Me.mskSindical.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskSindical.Size = New System.Drawing.Size(136, 20)
        Me.mskSindical.TabIndex = 62
        Me.mskSindical.ThousandDelimiter = True
        '
        'mskAssistencial
        '
        Me.mskAssistencial.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskAssistencial.Caption = "Assistencial:"
        Me.mskAssistencial.ConsiderNullAsZero = False
        Me.mskAssistencial.DataType = SUControls.SUMaskDataType.Integer
        Me.mskAssistencial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskAssistencial.KeyPreview = True
        Me.mskAssistencial.Location = New System.Drawing.Point(207, 12)
        Me.mskAssistencial.Mask = "####0,00"
        Me.mskAssistencial.Name = "mskAssistencial"
        Me.mskAssistencial.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskAssistencial.Size = New System.Drawing.Size(156, 20)
        Me.mskAssistencial.TabIndex = 59
        Me.mskAssistencial.ThousandDelimiter = True
        '
        'mskConfederativa
        '
        Me.mskConfederativa.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskConfederativa.Caption = "Confederativa:"
        Me.mskConfederativa.ConsiderNullAsZero = False
        Me.mskConfederativa.DataType = SUControls.SUMaskDataType.Integer
        Me.mskConfederativa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskConfederativa.KeyPreview = True
        Me.mskConfederativa.Location = New System.Drawing.Point(195, 34)
        Me.mskConfederativa.Mask = "####0,00"
        Me.mskConfederativa.Name = "mskConfederativa"
        Me.mskConfederativa.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskConfederativa.Size = New System.Drawing.Size(168, 20)
        Me.mskConfederativa.TabIndex = 61
        Me.mskConfederativa.ThousandDelimiter = True
        '
        'Frame5
        '
        Me.Frame5.BackColor = System.Drawing.SystemColors.Control
        Me.Frame5.Controls.Add(Me.mskqtBancoHoras)
        Me.Frame5.Controls.Add(Me.mskqtDissidio)
        Me.Frame5.Controls.Add(Me.mskFeriasIndenizadas)
        Me.Frame5.Controls.Add(Me.mskBancoHoras)
        Me.Frame5.Controls.Add(Me.mskDissidio)
        Me.Frame5.Controls.Add(Me.mskGratificacoes)
        Me.Frame5.Controls.Add(Me.mskMultaRescisao)
        Me.Frame5.Controls.Add(Me.mskqtGratificacoes)
        Me.Frame5.Controls.Add(Me.lbldtDemissao4)
        Me.Frame5.Controls.Add(Me.lbldtDemissao3)
        Me.Frame5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame5.Location = New System.Drawing.Point(4, 3)
        Me.Frame5.Name = "Frame5"
        Me.Frame5.Size = New System.Drawing.Size(369, 157)
        Me.Frame5.TabIndex = 50
        Me.Frame5.TabStop = False
        Me.Frame5.Text = "Verbas Pagas na Rescisão"
        '
        'mskqtBancoHoras
        '
        Me.mskqtBancoHoras.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskqtBancoHoras.DataType = SUControls.SUMaskDataType.Integer
        Me.mskqtBancoHoras.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskqtBancoHoras.KeyPreview = True
        Me.mskqtBancoHoras.Location = New System.Drawing.Point(284, 58)
        Me.mskqtBancoHoras.Mask = "#0"
        Me.mskqtBancoHoras.Name = "mskqtBancoHoras"
        Me.mskqtBancoHoras.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskqtBancoHoras.Size = New System.Drawing.Size(48, 20)
        Me.mskqtBancoHoras.TabIndex = 52
        '
        'mskqtDissidio
        '
        Me.mskqtDissidio.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskqtDissidio.ConsiderNullAsZero = False
        Me.mskqtDissidio.DataType = SUControls.SUMaskDataType.Integer
        Me.mskqtDissidio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskqtDissidio.KeyPreview = True
        Me.mskqtDissidio.Location = New System.Drawing.Point(284, 80)
        Me.mskqtDissidio.Mask = "#0"
        Me.mskqtDissidio.Name = "mskqtDissidio"
        Me.mskqtDissidio.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskqtDissidio.Size = New System.Drawing.Size(48, 20)
        Me.mskqtDissidio.TabIndex = 54
        '
        'mskFeriasIndenizadas
        '
        Me.mskFeriasIndenizadas.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskFeriasIndenizadas.Caption = "Férias Indenizadas:"
        Me.mskFeriasIndenizadas.ConsiderNullAsZero = False
        Me.mskFeriasIndenizadas.DataType = SUControls.SUMaskDataType.Integer
        Me.mskFeriasIndenizadas.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskFeriasIndenizadas.KeyPreview = True
        Me.mskFeriasIndenizadas.Location = New System.Drawing.Point(79, 36)
        Me.mskFeriasIndenizadas.Mask = "####0,00"
        Me.mskFeriasIndenizadas.Name = "mskFeriasIndenizadas"
        Me.mskFeriasIndenizadas.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskFeriasIndenizadas.Size = New System.Drawing.Size(172, 20)
        Me.mskFeriasIndenizadas.TabIndex = 50
        Me.mskFeriasIndenizadas.ThousandDelimiter = True
        '
        'mskBancoHoras
        '
        Me.mskBancoHoras.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskBancoHoras.Caption = "Banco de Horas:"
        Me.mskBancoHoras.ConsiderNullAsZero = False
        Me.mskBancoHoras.DataType = SUControls.SUMaskDataType.Integer
        Me.mskBancoHoras.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskBancoHoras.KeyPreview = True
        Me.mskBancoHoras.Location = New System.Drawing.Point(91, 58)
        Me.mskBancoHoras.Mask = "####0,00"
        Me.mskBancoHoras.Name = "mskBancoHoras"
        Me.mskBancoHoras.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskBancoHoras.Size = New System.Drawing.Size(160, 20)
        Me.mskBancoHoras.TabIndex = 51
        Me.mskBancoHoras.ThousandDelimiter = True
        '
        'mskDissidio
        '
        Me.mskDissidio.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskDissidio.Caption = "Dissídio Coletivo:"
        Me.mskDissidio.ConsiderNullAsZero = False
        Me.mskDissidio.DataType = SUControls.SUMaskDataType.Integer
        Me.mskDissidio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDissidio.KeyPreview = True
        Me.mskDissidio.Location = New System.Drawing.Point(87, 80)
        Me.mskDissidio.Mask = "####0,00"
        Me.mskDissidio.Name = "mskDissidio"
        Me.mskDissidio.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskDissidio.Size = New System.Drawing.Size(164, 20)
        Me.mskDissidio.TabIndex = 53
        Me.mskDissidio.ThousandDelimiter = True
        '
        'mskGratificacoes
        '
        Me.mskGratificacoes.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskGratificacoes.Caption = "Outras Gratificações:"
        Me.mskGratificacoes.ConsiderNullAsZero = False
        Me.mskGratificacoes.DataType = SUControls.SUMaskDataType.Integer
        Me.mskGratificacoes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskGratificacoes.KeyPreview = True
        Me.mskGratificacoes.Location = New System.Drawing.Point(71, 102)
        Me.mskGratificacoes.Mask = "####0,00"
        Me.mskGratificacoes.Name = "mskGratificacoes"
        Me.mskGratificacoes.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskGratificacoes.Size = New System.Drawing.Size(180, 20)
        Me.mskGratificacoes.TabIndex = 55
        Me.mskGratificacoes.ThousandDelimiter = True
        '
        'mskMultaRescisao
        '
        Me.mskMultaRescisao.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskMultaRescisao.Caption = "Multa Rescisória sem Justa Causa:"
        Me.mskMultaRescisao.ConsiderNullAsZero = False
        Me.mskMultaRescisao.DataType = SUControls.SUMaskDataType.Integer
        Me.mskMultaRescisao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskMultaRescisao.KeyPreview = True
        Me.mskMultaRescisao.Location = New System.Drawing.Point(7, 124)
        Me.mskMultaRescisao.Mask = "####0,00"
        Me.mskMultaRescisao.Name = "mskMultaRescisao"
        Me.mskMultaRescisao.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskMultaRescisao.Size = New System.Drawing.Size(244, 20)
        Me.mskMultaRescisao.TabIndex = 57
        Me.mskMultaRescisao.ThousandDelimiter = True
        '
        'mskqtGratificacoes
        '
        Me.mskqtGratificacoes.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskqtGratificacoes.ConsiderNullAsZero = False
        Me.mskqtGratificacoes.DataType = SUControls.SUMaskDataType.Integer
        Me.mskqtGratificacoes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskqtGratificacoes.KeyPreview = True
        Me.mskqtGratificacoes.Location = New System.Drawing.Point(284, 102)
        Me.mskqtGratificacoes.Mask = "#0"
        Me.mskqtGratificacoes.Name = "mskqtGratificacoes"
        Me.mskqtGratificacoes.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskqtGratificacoes.Size = New System.Drawing.Size(48, 20)
        Me.mskqtGratificacoes.TabIndex = 56
        '
        'lbldtDemissao4
        '
        Me.lbldtDemissao4.AutoSize = True
        Me.lbldtDemissao4.BackColor = System.Drawing.SystemColors.Control
        Me.lbldtDemissao4.BackStyle = VB6BackStyleConstants.vbTransparent
        Me.lbldtDemissao4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbldtDemissao4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbldtDemissao4.Location = New System.Drawing.Point(203, 17)
        Me.lbldtDemissao4.Name = "lbldtDemissao4"
        Me.lbldtDemissao4.Size = New System.Drawing.Size(34, 13)
        Me.lbldtDemissao4.TabIndex = 143
        Me.lbldtDemissao4.Text = "Valor:"
        Me.lbldtDemissao4.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lbldtDemissao3
        '
        Me.lbldtDemissao3.AutoSize = True
        Me.lbldtDemissao3.BackColor = System.Drawing.SystemColors.Control
        Me.lbldtDemissao3.BackStyle = VB6BackStyleConstants.vbTransparent
        Me.lbldtDemissao3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbldtDemissao3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbldtDemissao3.Location = New System.Drawing.Point(260, 17)
        Me.lbldtDemissao3.Name = "lbldtDemissao3"
        Me.lbldtDemissao3.Size = New System.Drawing.Size(114, 13)
        Me.lbldtDemissao3.TabIndex = 142
        Me.lbldtDemissao3.Text = "Quantidade de Meses:"
        Me.lbldtDemissao3.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'mskdtSaida
        '
        Me.mskdtSaida.ConsiderNullAsZero = False
        Me.mskdtSaida.DataType = SUControls.SUMaskDataType.DateShort
        Me.mskdtSaida.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtSaida.HelpContextID = 171094
        Me.mskdtSaida.KeyPreview = True
        Me.mskdtSaida.Location = New System.Drawing.Point(120, 211)
        Me.mskdtSaida.Mask = "DD/MM/YYYY"
        Me.mskdtSaida.Name = "mskdtSaida"
        Me.mskdtSaida.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskdtSaida.Size = New System.Drawing.Size(83, 20)
        Me.mskdtSaida.TabIndex = 131
        '
        'frmAcertoRais
        '
        Me.BorderStyle = VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(627, 389)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.CmdBotaoConsultaEspecifica)
        Me.Controls.Add(Me.cmdValoresAdic)
        Me.Controls.Add(Me.mskAnoBase)
        Me.Controls.Add(Me.mskSqContrato)
        Me.Controls.Add(Me.txtNmFuncionario)
        Me.Controls.Add(Me.txtCdMatricula)
        Me.Controls.Add(Me.txtCGC)
        Me.Controls.Add(Me.panImpressao)
        Me.Controls.Add(Me.msknrPrefixo)
        Me.Controls.Add(Me.cmdIdentificacao)
        Me.Controls.Add(Me.cmdValores)
        Me.Controls.Add(Me.picPrincipal)
        Me.Controls.Add(Me.mskdtSaida)
        Me.HelpContextID = 171040
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(210, 230)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmAcertoRais"
        Me.ScaleHeight = 5835
        Me.ScaleMode = VBRUN.ScaleModeConstants.vbUser
        Me.ScaleWidth = 9405
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Acerto nos Valores da RAIS"
        CType(Me.mskAnoBase, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskSqContrato, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNmFuncionario, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtCdMatricula, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtCGC, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.panImpressao, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panImpressao.ResumeLayout(False)
        CType(Me.panFiltro, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panFiltro.ResumeLayout(False)
        CType(Me.PmskDemFinal, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PmskDemInicio, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PtxtnmInicio, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PtxtnmFinal, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PmskDtInicio, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PmskDtFinal, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PmskPisInicio, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PmskPisFinal, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PmskCpfInicio, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PmskCpfFinal, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PmskMatriculaInicio, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PmskMatriculaFinal, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.msknrPrefixo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picPrincipal, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picPrincipal.ResumeLayout(False)
        Me.picPrincipal_TabPage0.ResumeLayout(False)
        CType(Me.panPagina1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panPagina1.ResumeLayout(False)
        Me.panPagina1.PerformLayout()
        CType(Me.mskCdGrupoCboCargo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdVinculoRais, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdCboCargo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.msktpAdmissao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskNrCarteiraprof, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskNrSerieCarteiraProf, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdtAdmissao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdInstrucao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtNascimento, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdNacionalidade, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtAnoChegada, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtnmEmpregado, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskNrCpf, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskNrPis, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picPrincipal_TabPage1.ResumeLayout(False)
        CType(Me.panPagina2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panPagina2.ResumeLayout(False)
        Me.panPagina2.PerformLayout()
        Me.Frame2.ResumeLayout(False)
        Me.Frame2.PerformLayout()
        CType(Me.mskDtFim3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtInicio3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdMotivo3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdtFim2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdtInicio2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdMotivo2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtFim1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtInicio1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdMotivo1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskqtDias, System.ComponentModel.ISupportInitialize).EndInit()
        Me.frm13Salario.ResumeLayout(False)
        Me.frm13Salario.PerformLayout()
        CType(Me.mskdtMesFinal, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdtMesAdto, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtvlDecimo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtvlAdto, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskqtHoras, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtVlFaixaSal, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tgrnrCampo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame1.ResumeLayout(False)
        Me.Frame1.PerformLayout()
        CType(Me.txtVlIndenizado, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.msktpDesligamento, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdtDemissao, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picPrincipal_TabPage2.ResumeLayout(False)
        CType(Me.panPagina3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panPagina3.ResumeLayout(False)
        CType(Me.trgHoras, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame3.ResumeLayout(False)
        CType(Me.mskAssociativa1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskAssociativa2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskSindical, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskAssistencial, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskConfederativa, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame5.ResumeLayout(False)
        Me.Frame5.PerformLayout()
        CType(Me.mskqtBancoHoras, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskqtDissidio, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskFeriasIndenizadas, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskBancoHoras, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDissidio, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskGratificacoes, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskMultaRescisao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskqtGratificacoes, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdtSaida, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

#End Region
End Class
