Partial Class frmRegistroEmpregado
    Inherits GP.frmBase

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmRegistroEmpregado))
        Me.SSTab1 = New SUControls.SUTab()
        Me.SSTab1_TabPage0 = New System.Windows.Forms.TabPage()
        Me.SuTabAssist1 = New SUControls.SUTabAssist()
        Me.imgFuncionario2 = New SUControls.SUImage()
        Me.lstDadosPessoa = New SUControls.SUListBox()
        Me.SSTab1_TabPage1 = New System.Windows.Forms.TabPage()
        Me.Frame2 = New SUControls.SUFrameNoBorder()
        Me.SuTabAssist2 = New SUControls.SUTabAssist()
        Me.chkinClauAssec = New SUControls.SUCheckBox()
        Me.cboinfoCota = New SUControls.SUComboBox()
        Me.cbotpContr = New SUControls.SUComboBox()
        Me.cboindAdmissao = New SUControls.SUComboBox()
        Me.chkPossuiAcaoFiscal = New SUControls.SUCheckBox()
        Me.chkPossuiBenSegDes = New SUControls.SUCheckBox()
        Me.cboSituacaoFuncional = New SUControls.SUComboBox()
        Me.chkPagaDiaDesligamento = New SUControls.SUCheckBox()
        Me.cmdIndicadorFuncional = New SUControls.SUFocuslessButton()
        Me.mskcdSituacaoContrato = New SUControls.SUMask()
        Me.mskcdTipoCargoEmprego = New SUControls.SUMask()
        Me.mskcdGrupoFuncional = New SUControls.SUMask()
        Me.cmdAtoLegal_001 = New SUControls.SUFocuslessButton()
        Me.cmdAtoLegal_000 = New SUControls.SUFocuslessButton()
        Me.mskCdAdmissao = New SUControls.SUMask()
        Me.mskDtAdmissao = New SUControls.SUMask()
        Me.MskDtUltimoExame = New SUControls.SUMask()
        Me.mskDtProximoExame = New SUControls.SUMask()
        Me.mskdtFimContrato = New SUControls.SUMask()
        Me.mskCdTipoDesligamento = New SUControls.SUMask()
        Me.mskDtRescisao = New SUControls.SUMask()
        Me.mskdtCalcRescisao = New SUControls.SUMask()
        Me.mskdtFimSuplementar = New SUControls.SUMask()
        Me.mskDtInclusao = New SUControls.SUMask()
        Me.mskNrProcessoAdmissaoContrato = New SUControls.SUMask()
        Me.mskObjDetContr = New SUControls.SUMask()
        Me.lblMatriculaEsocialBanco = New SUControls.SULabel()
        Me.lblMatriculaEsocial = New SUControls.SULabel()
        Me.Label7 = New SUControls.SULabel()
        Me.Label5 = New SUControls.SULabel()
        Me.Label2 = New SUControls.SULabel()
        Me.Label1_074 = New SUControls.SULabel()
        Me.SSTab1_TabPage2 = New System.Windows.Forms.TabPage()
        Me.Frame3 = New SUControls.SUFrameNoBorder()
        Me.SuTabAssist3 = New SUControls.SUTabAssist()
        Me.msknrProcessoJudicialAdmissao = New SUControls.SUMask()
        Me.chkExibeHistFundos = New SUControls.SUCheckBox()
        Me.chkinContribuiFundoPrev = New SUControls.SUCheckBox()
        Me.chkinContribuiINSS = New SUControls.SUCheckBox()
        Me.cboTipoReabilitacao = New SUControls.SUComboBox()
        Me.mskCdVinculoEmpregaticio = New SUControls.SUMask()
        Me.mskDtOpcaoFgts = New SUControls.SUMask()
        Me.trgFundoPrevidencia = New SUControls.SUGrid()
        Me.mskEntEducativa = New SUControls.SUMask()
        Me.Label1_066 = New SUControls.SULabel()
        Me.lbltpRegimeContrato = New SUControls.SULabel()
        Me.Label1_054 = New SUControls.SULabel()
        Me.lbltpINSS = New SUControls.SULabel()
        Me.Label1_052 = New SUControls.SULabel()
        Me.Label6_001 = New SUControls.SULabel()
        Me.SSTab1_TabPage3 = New System.Windows.Forms.TabPage()
        Me.Frame4 = New SUControls.SUFrameNoBorder()
        Me.cmbOptanteRemunCargo = New SUControls.SUComboBox()
        Me.lblOptanteRemunCargo = New SUControls.SULabel()
        Me.dtaInicioAbonoPermancencia = New SUControls.SUMask()
        Me.cmbAbonoPermancencia = New SUControls.SUComboBox()
        Me.SuLabel1 = New SUControls.SULabel()
        Me.lblSuspensaoProgressaoFaixaSalarial = New SUControls.SULabel()
        Me.SuTabAssist4 = New SUControls.SUTabAssist()
        Me.mskdtNomeacao = New SUControls.SUMask()
        Me.cbocdNaturezaAtividade = New SUControls.SUComboBox()
        Me.chkSuspendeCargo = New SUControls.SUCheckBox()
        Me.chkSuspendeFaixa = New SUControls.SUCheckBox()
        Me.chkConcursado = New SUControls.SUCheckBox()
        Me.cboTpPagamento = New SUControls.SUComboBox()
        Me.cmdAtoLegal_005 = New SUControls.SUFocuslessButton()
        Me.mskdtPosseCargo = New SUControls.SUMask()
        Me.cmdAtoLegal_002 = New SUControls.SUFocuslessButton()
        Me.txtnrConcurso = New SUControls.SUMask()
        Me.mskDtConcurso = New SUControls.SUMask()
        Me.mskCdMotivoAlteracao = New SUControls.SUMask()
        Me.mskDataHistorico = New SUControls.SUMask()
        Me.mskDataFimFuncao = New SUControls.SUMask()
        Me.mskDataInicioFuncao = New SUControls.SUMask()
        Me.mskCdCargo = New SUControls.SUMask()
        Me.mskcdGrupoFaixaSalarial = New SUControls.SUMask()
        Me.txtcdFuncaoCargo = New SUControls.SUMask()
        Me.cmdConsultaSequenciaVaga = New SUControls.SUFocuslessButton()
        Me.msksqVaga = New SUControls.SUMask()
        Me.mskcdEstruturaSalarial = New SUControls.SUMask()
        Me.msknrNivelCargo = New SUControls.SUMask()
        Me.mskInicioHistoricoFaixa = New SUControls.SUMask()
        Me.mskInicioHistoricoNivel = New SUControls.SUMask()
        Me.mskInicioHistoricoCargo = New SUControls.SUMask()
        Me.mskCdFaixaSal = New SUControls.SUMask()
        Me.mskCdFaixaSalLimite = New SUControls.SUMask()
        Me.mskdsSalarioVariavel = New SUControls.SUMask()
        Me.cmdExameTox = New SUControls.SUFocuslessButton()
        Me.Label15 = New SUControls.SULabel()
        Me.Label14 = New SUControls.SULabel()
        Me.lblSiglaFaixaSalarial = New SUControls.SULabel()
        Me.lblSiglaFaixaSalarialLimite = New SUControls.SULabel()
        Me.Label8 = New SUControls.SULabel()
        Me.lbldsFuncao = New SUControls.SULabel()
        Me.lbldsFuncaoCargoMov = New SUControls.SULabel()
        Me.Label1_031 = New SUControls.SULabel()
        Me.lblCdCBO = New SUControls.SULabel()
        Me.Label1_040 = New SUControls.SULabel()
        Me.lblDsCBOCargo = New SUControls.SULabel()
        Me.Label3 = New SUControls.SULabel()
        Me.lblCdGrupoCBO = New SUControls.SULabel()
        Me.lblVlrFaixaSalarial = New SUControls.SULabel()
        Me.SSTab1_TabPage4 = New System.Windows.Forms.TabPage()
        Me.Frame5 = New SUControls.SUFrameNoBorder()
        Me.btnAdicionarLocal = New SUControls.SUCommandButton()
        Me.SuTabAssist5 = New SUControls.SUTabAssist()
        Me.lstLotacao = New SUControls.SUListBox()
        Me.mskCdLocal = New SUControls.SUMask()
        Me.mskCdFilial = New SUControls.SUMask()
        Me.mskCdEscalaTrabalho = New SUControls.SUMask()
        Me.MskCdEscalaRepouso = New SUControls.SUMask()
        Me.mskDataFimCedido = New SUControls.SUMask()
        Me.mskDataInicioCedido = New SUControls.SUMask()
        Me.TxtDsDescansoRemunerado = New SUControls.SUMask()
        Me.mskcdHorario = New SUControls.SUMask()
        Me.mskcdTurno = New SUControls.SUMask()
        Me.mskcdLocalCCheque = New SUControls.SUMask()
        Me.lblnrHorasNoturnasMesRep = New SUControls.SULabel()
        Me.lblnrHorasExcedeMesRep = New SUControls.SULabel()
        Me.lblnrHorasExcNoturnasMesRep = New SUControls.SULabel()
        Me.Label1_065 = New SUControls.SULabel()
        Me.Label1_064 = New SUControls.SULabel()
        Me.lblnrHorasExcNoturnasMesTrab = New SUControls.SULabel()
        Me.lblnrHorasExcedeMesTrab = New SUControls.SULabel()
        Me.lblnrHorasNoturnasMesTrab = New SUControls.SULabel()
        Me.Label1_028 = New SUControls.SULabel()
        Me.lbldsCedencia = New SUControls.SULabel()
        Me.lblCCusto = New SUControls.SULabel()
        Me.Label1_007 = New SUControls.SULabel()
        Me.lbldsLocalContabil = New SUControls.SULabel()
        Me.Label1_010 = New SUControls.SULabel()
        Me.Label1_015 = New SUControls.SULabel()
        Me.Label1_018 = New SUControls.SULabel()
        Me.Label1_027 = New SUControls.SULabel()
        Me.lblHorasMensalTrabalho = New SUControls.SULabel()
        Me.lblHorasMensalRepouso = New SUControls.SULabel()
        Me.SSTab1_TabPage5 = New System.Windows.Forms.TabPage()
        Me.Frame6 = New SUControls.SUFrameNoBorder()
        Me.SuTabAssist6 = New SUControls.SUTabAssist()
        Me.chkinConcedeAdtoSalario = New SUControls.SUCheckBox()
        Me.chkIn13Sal = New SUControls.SUCheckBox()
        Me.chkInFerias = New SUControls.SUCheckBox()
        Me.chkInRais = New SUControls.SUCheckBox()
        Me.chkInIR = New SUControls.SUCheckBox()
        Me.chkGeraNrFichaRegistro = New SUControls.SUCheckBox()
        Me.cboContrSindical = New SUControls.SUComboBox()
        Me.ChkParticipaCIPA = New SUControls.SUCheckBox()
        Me.chkInCartaoPonto = New SUControls.SUCheckBox()
        Me.chkInFolhaPonto = New SUControls.SUCheckBox()
        Me.chkin14Sal = New SUControls.SUCheckBox()
        Me.txtnrInscricaoConcurso = New SUControls.SUMask()
        Me.txtDsConselhoRegional = New SUControls.SUMask()
        Me.txtSqCartaoPonto = New SUControls.SUMask()
        Me.TxtDsCargoCipa = New SUControls.SUMask()
        Me.mskCdSindicato = New SUControls.SUMask()
        Me.txtNrFichaRegistro = New SUControls.SUMask()
        Me.mskNrCI = New SUControls.SUMask()
        Me.mskdtFimCipa = New SUControls.SUMask()
        Me.mskdtInicioCipa = New SUControls.SUMask()
        Me.mskCdTipoFerias = New SUControls.SUMask()
        Me.mskDtUltPerFerGoz = New SUControls.SUMask()
        Me.txtPcAdiantSalario = New SUControls.SUMask()
        Me.txtAnosAposent = New SUControls.SUMask()
        Me.mskcdAgenteNocivo = New SUControls.SUMask()
        Me.TxtPcInsalubridade = New SUControls.SUMask()
        Me.TxtPcPericulosidade = New SUControls.SUMask()
        Me.TxtPcSat = New SUControls.SUMask()
        Me.mskcdTabelaIRRF = New SUControls.SUMask()
        Me.ocxdtInicioPeriodo13s = New SUControls.SUMask()
        Me.Label1_012 = New SUControls.SULabel()
        Me.SSTab1_TabPage6 = New System.Windows.Forms.TabPage()
        Me.Frame7 = New SUControls.SUFrameNoBorder()
        Me.SuTabAssist7 = New SUControls.SUTabAssist()
        Me.trgBancos = New SUControls.SUGrid()
        Me.SSTab1_TabPage7 = New System.Windows.Forms.TabPage()
        Me.Frame8 = New SUControls.SUFrameNoBorder()
        Me.mskDtRecIncapacidade = New SUControls.SUMask()
        Me.cmbPossuiIncapacidade = New SUControls.SUComboBox()
        Me.SuLabel2 = New SUControls.SULabel()
        Me.SuTabAssist8 = New SUControls.SUTabAssist()
        Me.frmOrigem = New SUControls.SUFrame()
        Me.cmdAtoLegal_004 = New SUControls.SUFocuslessButton()
        Me.mskcdVerbaSalario = New SUControls.SUMask()
        Me.mskcdEntidade = New SUControls.SUMask()
        Me.msksqContratoTit = New SUControls.SUMask()
        Me.mskcdMatriculaTit = New SUControls.SUMask()
        Me.mskcdCargoOrigem = New SUControls.SUMask()
        Me.cmdAtoLegal_003 = New SUControls.SUFocuslessButton()
        Me.mskcdTipoAposentadoria = New SUControls.SUMask()
        Me.mskDtAposentadoria = New SUControls.SUMask()
        Me.txtObsAposent = New SUControls.SUMask()
        Me.frmMolestia = New SUControls.SUFrame()
        Me.trgMolestia = New SUControls.SUGrid()
        Me.SSTab1_TabPage8 = New System.Windows.Forms.TabPage()
        Me.Frame9 = New SUControls.SUFrameNoBorder()
        Me.SuTabAssist9 = New SUControls.SUTabAssist()
        Me.trgConcurso = New SUControls.SUGrid()
        Me.SSTab1_TabPage9 = New System.Windows.Forms.TabPage()
        Me.Frame10 = New SUControls.SUFrameNoBorder()
        Me.SuTabAssist10 = New SUControls.SUTabAssist()
        Me.trgIndicadorFuncional = New SUControls.SUGrid()
        Me.lblIndicador = New SUControls.SULabel()
        Me.SSTab1_TabPage10 = New System.Windows.Forms.TabPage()
        Me.BotaoGambiarraTabAssist = New SUControls.SUCommandButton()
        Me.SuTabAssist11 = New SUControls.SUTabAssist()
        Me.lblNaturezaDo = New SUControls.SULabel()
        Me.lblNívelDo = New SUControls.SULabel()
        Me.mskSupervisorEstagio = New SUControls.SUMask()
        Me.mskAgenteIntegracao = New SUControls.SUMask()
        Me.mskInstEnsino = New SUControls.SUMask()
        Me.mskdtPrevistaTerminoEstagio = New SUControls.SUMask()
        Me.mskvlBolsaEstagio = New SUControls.SUMask()
        Me.mskareaEstagio = New SUControls.SUMask()
        Me.mksnrApoliceSeguroEstagio = New SUControls.SUMask()
        Me.cbonatEstagio = New SUControls.SUComboBox()
        Me.cbonivEstagio = New SUControls.SUComboBox()
        Me.SSTab1_TabPage11 = New System.Windows.Forms.TabPage()
        Me.fraProcessoJudicial = New SUControls.SUFrame()
        Me.SuTabAssist12 = New SUControls.SUTabAssist()
        Me.trgProcessoJudicial = New SUControls.SUGrid()
        Me.SSTab1_TabPage12 = New System.Windows.Forms.TabPage()
        Me.lstTabela = New SUControls.SUListBox()
        Me.trgTabela = New SUControls.SUGrid()
        Me.panCopia = New SUControls.SUPictureBox()
        Me.cmdCancelCopia = New SUControls.SUCommandButton()
        Me.cmdOKCopia = New SUControls.SUCommandButton()
        Me.mskcdMatriculaSubsCopia = New SUControls.SUMask()
        Me.msksqContSubsCopia = New SUControls.SUMask()
        Me.mskdtAdmissaoCopia = New SUControls.SUMask()
        Me.mskdtFimMovimentoCopia = New SUControls.SUMask()
        Me.mskcdDigitoCopia = New SUControls.SUMask()
        Me.mskcdMatriculaCopia = New SUControls.SUMask()
        Me.msksqContCopia = New SUControls.SUMask()
        Me.cmdLivres = New SUControls.SUCommandButton()
        Me.lstSort = New SUControls.SUListBox()
        Me.TxtNmFuncionario = New SUControls.SUMask()
        Me.mskCdDigito = New SUControls.SUMask()
        Me.mskCdMatricula = New SUControls.SUMask()
        Me.mskSqContrato = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.ImagemVulto = New SUControls.SUImage()
        CType(Me.SSTab1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SSTab1.SuspendLayout()
        Me.SSTab1_TabPage0.SuspendLayout()
        CType(Me.imgFuncionario2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SSTab1_TabPage1.SuspendLayout()
        Me.Frame2.SuspendLayout()
        CType(Me.mskcdSituacaoContrato, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdTipoCargoEmprego, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdGrupoFuncional, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCdAdmissao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtAdmissao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MskDtUltimoExame, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtProximoExame, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdtFimContrato, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCdTipoDesligamento, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtRescisao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdtCalcRescisao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdtFimSuplementar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtInclusao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskNrProcessoAdmissaoContrato, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskObjDetContr, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SSTab1_TabPage2.SuspendLayout()
        Me.Frame3.SuspendLayout()
        CType(Me.msknrProcessoJudicialAdmissao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCdVinculoEmpregaticio, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtOpcaoFgts, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trgFundoPrevidencia, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskEntEducativa, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SSTab1_TabPage3.SuspendLayout()
        Me.Frame4.SuspendLayout()
        CType(Me.dtaInicioAbonoPermancencia, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdtNomeacao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdtPosseCargo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtnrConcurso, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtConcurso, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCdMotivoAlteracao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDataHistorico, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDataFimFuncao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDataInicioFuncao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCdCargo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdGrupoFaixaSalarial, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtcdFuncaoCargo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.msksqVaga, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdEstruturaSalarial, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.msknrNivelCargo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskInicioHistoricoFaixa, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskInicioHistoricoNivel, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskInicioHistoricoCargo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCdFaixaSal, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCdFaixaSalLimite, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdsSalarioVariavel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SSTab1_TabPage4.SuspendLayout()
        Me.Frame5.SuspendLayout()
        CType(Me.mskCdLocal, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCdFilial, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCdEscalaTrabalho, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MskCdEscalaRepouso, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDataFimCedido, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDataInicioCedido, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TxtDsDescansoRemunerado, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdHorario, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdTurno, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdLocalCCheque, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SSTab1_TabPage5.SuspendLayout()
        Me.Frame6.SuspendLayout()
        CType(Me.txtnrInscricaoConcurso, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtDsConselhoRegional, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSqCartaoPonto, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TxtDsCargoCipa, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCdSindicato, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNrFichaRegistro, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskNrCI, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdtFimCipa, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdtInicioCipa, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCdTipoFerias, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtUltPerFerGoz, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtPcAdiantSalario, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtAnosAposent, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdAgenteNocivo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TxtPcInsalubridade, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TxtPcPericulosidade, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TxtPcSat, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdTabelaIRRF, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ocxdtInicioPeriodo13s, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SSTab1_TabPage6.SuspendLayout()
        Me.Frame7.SuspendLayout()
        CType(Me.trgBancos, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SSTab1_TabPage7.SuspendLayout()
        Me.Frame8.SuspendLayout()
        CType(Me.mskDtRecIncapacidade, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.frmOrigem.SuspendLayout()
        CType(Me.mskcdVerbaSalario, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdEntidade, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.msksqContratoTit, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdMatriculaTit, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdCargoOrigem, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdTipoAposentadoria, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtAposentadoria, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtObsAposent, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.frmMolestia.SuspendLayout()
        CType(Me.trgMolestia, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SSTab1_TabPage8.SuspendLayout()
        Me.Frame9.SuspendLayout()
        CType(Me.trgConcurso, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SSTab1_TabPage9.SuspendLayout()
        Me.Frame10.SuspendLayout()
        CType(Me.trgIndicadorFuncional, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SSTab1_TabPage10.SuspendLayout()
        CType(Me.mskSupervisorEstagio, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskAgenteIntegracao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskInstEnsino, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdtPrevistaTerminoEstagio, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskvlBolsaEstagio, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskareaEstagio, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mksnrApoliceSeguroEstagio, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SSTab1_TabPage11.SuspendLayout()
        Me.fraProcessoJudicial.SuspendLayout()
        CType(Me.trgProcessoJudicial, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SSTab1_TabPage12.SuspendLayout()
        CType(Me.trgTabela, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.panCopia, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panCopia.SuspendLayout()
        CType(Me.mskcdMatriculaSubsCopia, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.msksqContSubsCopia, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdtAdmissaoCopia, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdtFimMovimentoCopia, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdDigitoCopia, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdMatriculaCopia, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.msksqContCopia, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TxtNmFuncionario, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCdDigito, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCdMatricula, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskSqContrato, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ImagemVulto, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'SSTab1
        '
        Me.SSTab1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.SSTab1.Controls.Add(Me.SSTab1_TabPage0)
        Me.SSTab1.Controls.Add(Me.SSTab1_TabPage1)
        Me.SSTab1.Controls.Add(Me.SSTab1_TabPage2)
        Me.SSTab1.Controls.Add(Me.SSTab1_TabPage3)
        Me.SSTab1.Controls.Add(Me.SSTab1_TabPage4)
        Me.SSTab1.Controls.Add(Me.SSTab1_TabPage5)
        Me.SSTab1.Controls.Add(Me.SSTab1_TabPage6)
        Me.SSTab1.Controls.Add(Me.SSTab1_TabPage7)
        Me.SSTab1.Controls.Add(Me.SSTab1_TabPage8)
        Me.SSTab1.Controls.Add(Me.SSTab1_TabPage9)
        Me.SSTab1.Controls.Add(Me.SSTab1_TabPage10)
        Me.SSTab1.Controls.Add(Me.SSTab1_TabPage11)
        Me.SSTab1.Controls.Add(Me.SSTab1_TabPage12)
        Me.SSTab1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SSTab1.ItemSize = New System.Drawing.Size(62, 20)
        Me.SSTab1.Location = New System.Drawing.Point(4, 96)
        Me.SSTab1.Multiline = True
        Me.SSTab1.Name = "SSTab1"
        Me.SSTab1.SelectedIndex = 0
        Me.SSTab1.ShowToolTips = True
        Me.SSTab1.Size = New System.Drawing.Size(1008, 558)
        Me.SSTab1.SizeMode = System.Windows.Forms.TabSizeMode.FillToRight
        Me.SSTab1.Tab = CType(0, Short)
        Me.SSTab1.TabCaptionAlignment = System.Drawing.StringAlignment.Center
        Me.SSTab1.TabIndex = 5
        Me.SSTab1.TabMaxWidth = 0.0!
        '
        'SSTab1_TabPage0
        '
        Me.SSTab1_TabPage0.BackColor = System.Drawing.SystemColors.Control
        Me.SSTab1_TabPage0.Controls.Add(Me.SuTabAssist1)
        Me.SSTab1_TabPage0.Controls.Add(Me.imgFuncionario2)
        Me.SSTab1_TabPage0.Controls.Add(Me.lstDadosPessoa)
        Me.SSTab1_TabPage0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SSTab1_TabPage0.Location = New System.Drawing.Point(4, 24)
        Me.SSTab1_TabPage0.Name = "SSTab1_TabPage0"
        Me.SSTab1_TabPage0.Size = New System.Drawing.Size(1000, 530)
        Me.SSTab1_TabPage0.TabIndex = 0
        Me.SSTab1_TabPage0.Text = "Pessoa"
        '
        'SuTabAssist1
        '
        Me.SuTabAssist1.BackColor = System.Drawing.SystemColors.ControlDark
        Me.SuTabAssist1.Location = New System.Drawing.Point(905, 494)
        Me.SuTabAssist1.Name = "SuTabAssist1"
        Me.SuTabAssist1.Size = New System.Drawing.Size(58, 13)
        Me.SuTabAssist1.TabIndex = 7
        Me.SuTabAssist1.TabObject = "SSTab1"
        Me.SuTabAssist1.TabPage = CType(0, Short)
        '
        'imgFuncionario2
        '
        Me.imgFuncionario2.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.imgFuncionario2.Appearance = VBLibrary.VB6AppearanceConstants.VB6_Appearance_Flat
        Me.imgFuncionario2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.imgFuncionario2.Location = New System.Drawing.Point(874, 3)
        Me.imgFuncionario2.Name = "imgFuncionario2"
        Me.imgFuncionario2.Size = New System.Drawing.Size(123, 161)
        Me.imgFuncionario2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.imgFuncionario2.TabIndex = 5
        Me.imgFuncionario2.TabStop = False
        '
        'lstDadosPessoa
        '
        Me.lstDadosPessoa.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.lstDadosPessoa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstDadosPessoa.Location = New System.Drawing.Point(4, 3)
        Me.lstDadosPessoa.Name = "lstDadosPessoa"
        Me.lstDadosPessoa.Size = New System.Drawing.Size(864, 524)
        Me.lstDadosPessoa.TabIndex = 6
        '
        'SSTab1_TabPage1
        '
        Me.SSTab1_TabPage1.BackColor = System.Drawing.SystemColors.Control
        Me.SSTab1_TabPage1.Controls.Add(Me.Frame2)
        Me.SSTab1_TabPage1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SSTab1_TabPage1.Location = New System.Drawing.Point(4, 24)
        Me.SSTab1_TabPage1.Name = "SSTab1_TabPage1"
        Me.SSTab1_TabPage1.Size = New System.Drawing.Size(1000, 530)
        Me.SSTab1_TabPage1.TabIndex = 1
        Me.SSTab1_TabPage1.Text = "Contrato"
        '
        'Frame2
        '
        Me.Frame2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.Frame2.BackColor = System.Drawing.SystemColors.Control
        Me.Frame2.Controls.Add(Me.SuTabAssist2)
        Me.Frame2.Controls.Add(Me.chkinClauAssec)
        Me.Frame2.Controls.Add(Me.cboinfoCota)
        Me.Frame2.Controls.Add(Me.cbotpContr)
        Me.Frame2.Controls.Add(Me.cboindAdmissao)
        Me.Frame2.Controls.Add(Me.chkPossuiAcaoFiscal)
        Me.Frame2.Controls.Add(Me.chkPossuiBenSegDes)
        Me.Frame2.Controls.Add(Me.cboSituacaoFuncional)
        Me.Frame2.Controls.Add(Me.chkPagaDiaDesligamento)
        Me.Frame2.Controls.Add(Me.cmdIndicadorFuncional)
        Me.Frame2.Controls.Add(Me.mskcdSituacaoContrato)
        Me.Frame2.Controls.Add(Me.mskcdTipoCargoEmprego)
        Me.Frame2.Controls.Add(Me.mskcdGrupoFuncional)
        Me.Frame2.Controls.Add(Me.cmdAtoLegal_001)
        Me.Frame2.Controls.Add(Me.cmdAtoLegal_000)
        Me.Frame2.Controls.Add(Me.mskCdAdmissao)
        Me.Frame2.Controls.Add(Me.mskDtAdmissao)
        Me.Frame2.Controls.Add(Me.MskDtUltimoExame)
        Me.Frame2.Controls.Add(Me.mskDtProximoExame)
        Me.Frame2.Controls.Add(Me.mskdtFimContrato)
        Me.Frame2.Controls.Add(Me.mskCdTipoDesligamento)
        Me.Frame2.Controls.Add(Me.mskDtRescisao)
        Me.Frame2.Controls.Add(Me.mskdtCalcRescisao)
        Me.Frame2.Controls.Add(Me.mskdtFimSuplementar)
        Me.Frame2.Controls.Add(Me.mskDtInclusao)
        Me.Frame2.Controls.Add(Me.mskNrProcessoAdmissaoContrato)
        Me.Frame2.Controls.Add(Me.mskObjDetContr)
        Me.Frame2.Controls.Add(Me.lblMatriculaEsocialBanco)
        Me.Frame2.Controls.Add(Me.lblMatriculaEsocial)
        Me.Frame2.Controls.Add(Me.Label7)
        Me.Frame2.Controls.Add(Me.Label5)
        Me.Frame2.Controls.Add(Me.Label2)
        Me.Frame2.Controls.Add(Me.Label1_074)
        Me.Frame2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame2.Location = New System.Drawing.Point(4, 3)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.Size = New System.Drawing.Size(993, 524)
        Me.Frame2.TabIndex = 7
        '
        'SuTabAssist2
        '
        Me.SuTabAssist2.BackColor = System.Drawing.SystemColors.ControlDark
        Me.SuTabAssist2.Location = New System.Drawing.Point(880, 492)
        Me.SuTabAssist2.Name = "SuTabAssist2"
        Me.SuTabAssist2.Size = New System.Drawing.Size(58, 13)
        Me.SuTabAssist2.TabIndex = 30
        Me.SuTabAssist2.TabObject = "SSTab1"
        Me.SuTabAssist2.TabPage = CType(1, Short)
        '
        'chkinClauAssec
        '
        Me.chkinClauAssec.BackColor = System.Drawing.SystemColors.Control
        Me.chkinClauAssec.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkinClauAssec.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkinClauAssec.Location = New System.Drawing.Point(484, 135)
        Me.chkinClauAssec.Name = "chkinClauAssec"
        Me.chkinClauAssec.Size = New System.Drawing.Size(351, 18)
        Me.chkinClauAssec.TabIndex = 16
        Me.chkinClauAssec.Text = "Contém cláusula assecuratória do direito recíproco de rescisão - &7"
        Me.chkinClauAssec.UseVisualStyleBackColor = False
        '
        'cboinfoCota
        '
        Me.cboinfoCota.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboinfoCota.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboinfoCota.ForeColor = System.Drawing.SystemColors.Desktop
        Me.cboinfoCota.Location = New System.Drawing.Point(158, 397)
        Me.cboinfoCota.Name = "cboinfoCota"
        Me.cboinfoCota.Size = New System.Drawing.Size(73, 21)
        Me.cboinfoCota.Style = VBLibrary.VBRUN.ComboBoxConstants.VB6_CBS_DropDownList
        Me.cboinfoCota.TabIndex = 29
        Me.cboinfoCota.Tag = "200"
        '
        'cbotpContr
        '
        Me.cbotpContr.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbotpContr.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbotpContr.Location = New System.Drawing.Point(158, 132)
        Me.cbotpContr.Name = "cbotpContr"
        Me.cbotpContr.Size = New System.Drawing.Size(311, 21)
        Me.cbotpContr.Style = VBLibrary.VBRUN.ComboBoxConstants.VB6_CBS_DropDownList
        Me.cbotpContr.TabIndex = 14
        '
        'cboindAdmissao
        '
        Me.cboindAdmissao.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboindAdmissao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboindAdmissao.Location = New System.Drawing.Point(158, 104)
        Me.cboindAdmissao.Name = "cboindAdmissao"
        Me.cboindAdmissao.Size = New System.Drawing.Size(311, 21)
        Me.cboindAdmissao.Style = VBLibrary.VBRUN.ComboBoxConstants.VB6_CBS_DropDownList
        Me.cboindAdmissao.TabIndex = 11
        '
        'chkPossuiAcaoFiscal
        '
        Me.chkPossuiAcaoFiscal.BackColor = System.Drawing.SystemColors.Control
        Me.chkPossuiAcaoFiscal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkPossuiAcaoFiscal.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkPossuiAcaoFiscal.Location = New System.Drawing.Point(158, 60)
        Me.chkPossuiAcaoFiscal.Name = "chkPossuiAcaoFiscal"
        Me.chkPossuiAcaoFiscal.Size = New System.Drawing.Size(335, 18)
        Me.chkPossuiAcaoFiscal.TabIndex = 9
        Me.chkPossuiAcaoFiscal.Text = "Possui Ação Fiscal conduzida por Auditor-Fiscal do Trabalho - &5"
        Me.chkPossuiAcaoFiscal.UseVisualStyleBackColor = False
        '
        'chkPossuiBenSegDes
        '
        Me.chkPossuiBenSegDes.BackColor = System.Drawing.SystemColors.Control
        Me.chkPossuiBenSegDes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkPossuiBenSegDes.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkPossuiBenSegDes.Location = New System.Drawing.Point(158, 42)
        Me.chkPossuiBenSegDes.Name = "chkPossuiBenSegDes"
        Me.chkPossuiBenSegDes.Size = New System.Drawing.Size(243, 18)
        Me.chkPossuiBenSegDes.TabIndex = 8
        Me.chkPossuiBenSegDes.Text = "Possui benefício do Seguro Desemprego - &4"
        Me.chkPossuiBenSegDes.UseVisualStyleBackColor = False
        '
        'cboSituacaoFuncional
        '
        Me.cboSituacaoFuncional.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSituacaoFuncional.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboSituacaoFuncional.Location = New System.Drawing.Point(158, 302)
        Me.cboSituacaoFuncional.Name = "cboSituacaoFuncional"
        Me.cboSituacaoFuncional.Size = New System.Drawing.Size(165, 21)
        Me.cboSituacaoFuncional.Style = VBLibrary.VBRUN.ComboBoxConstants.VB6_CBS_DropDownList
        Me.cboSituacaoFuncional.TabIndex = 25
        '
        'chkPagaDiaDesligamento
        '
        Me.chkPagaDiaDesligamento.BackColor = System.Drawing.SystemColors.Control
        Me.chkPagaDiaDesligamento.Enabled = False
        Me.chkPagaDiaDesligamento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkPagaDiaDesligamento.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkPagaDiaDesligamento.Location = New System.Drawing.Point(158, 236)
        Me.chkPagaDiaDesligamento.Name = "chkPagaDiaDesligamento"
        Me.chkPagaDiaDesligamento.Size = New System.Drawing.Size(175, 18)
        Me.chkPagaDiaDesligamento.TabIndex = 20
        Me.chkPagaDiaDesligamento.Text = "Paga Dia de Desligamento - &3"
        Me.chkPagaDiaDesligamento.UseVisualStyleBackColor = False
        '
        'cmdIndicadorFuncional
        '
        Me.cmdIndicadorFuncional.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdIndicadorFuncional.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdIndicadorFuncional.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdIndicadorFuncional.Image = CType(resources.GetObject("cmdIndicadorFuncional.Image"), System.Drawing.Image)
        Me.cmdIndicadorFuncional.Location = New System.Drawing.Point(536, 397)
        Me.cmdIndicadorFuncional.Name = "cmdIndicadorFuncional"
        Me.cmdIndicadorFuncional.Picture = CType(resources.GetObject("cmdIndicadorFuncional.Picture"), System.Drawing.Image)
        Me.cmdIndicadorFuncional.Size = New System.Drawing.Size(151, 23)
        Me.cmdIndicadorFuncional.Style = VBLibrary.VBRUN.ButtonConstants.VB6_ButtonPicture
        Me.cmdIndicadorFuncional.TabIndex = 30
        Me.cmdIndicadorFuncional.Text = "Indicador Funcional"
        Me.cmdIndicadorFuncional.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdIndicadorFuncional.UseVisualStyleBackColor = False
        Me.cmdIndicadorFuncional.Visible = False
        '
        'mskcdSituacaoContrato
        '
        Me.mskcdSituacaoContrato.Alignment = SUControls.SUMaskAlignment.[TRUE]
        Me.mskcdSituacaoContrato.Caption = "Situação do Contrato:"
        Me.mskcdSituacaoContrato.ConsiderNullAsZero = False
        Me.mskcdSituacaoContrato.DataType = SUControls.SUMaskDataType.STRING
        Me.mskcdSituacaoContrato.DescriptionLength = 42
        Me.mskcdSituacaoContrato.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdSituacaoContrato.HelpButton = True
        Me.mskcdSituacaoContrato.KeyPreview = True
        Me.mskcdSituacaoContrato.Location = New System.Drawing.Point(46, 348)
        Me.mskcdSituacaoContrato.Mask = "###0"
        Me.mskcdSituacaoContrato.Name = "mskcdSituacaoContrato"
        Me.mskcdSituacaoContrato.Scrollbars = SUControls.SUMaskScrollbars.BOTH
        Me.mskcdSituacaoContrato.Size = New System.Drawing.Size(641, 20)
        Me.mskcdSituacaoContrato.TabIndex = 27
        '
        'mskcdTipoCargoEmprego
        '
        Me.mskcdTipoCargoEmprego.Alignment = SUControls.SUMaskAlignment.[TRUE]
        Me.mskcdTipoCargoEmprego.Caption = "Tipo de Cargo/Emprego:"
        Me.mskcdTipoCargoEmprego.ConsiderNullAsZero = False
        Me.mskcdTipoCargoEmprego.DataType = SUControls.SUMaskDataType.STRING
        Me.mskcdTipoCargoEmprego.DescriptionLength = 42
        Me.mskcdTipoCargoEmprego.Enabled = False
        Me.mskcdTipoCargoEmprego.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdTipoCargoEmprego.HelpButton = True
        Me.mskcdTipoCargoEmprego.KeyPreview = True
        Me.mskcdTipoCargoEmprego.Location = New System.Drawing.Point(30, 370)
        Me.mskcdTipoCargoEmprego.Mask = "###0"
        Me.mskcdTipoCargoEmprego.Name = "mskcdTipoCargoEmprego"
        Me.mskcdTipoCargoEmprego.Scrollbars = SUControls.SUMaskScrollbars.BOTH
        Me.mskcdTipoCargoEmprego.Size = New System.Drawing.Size(657, 20)
        Me.mskcdTipoCargoEmprego.TabIndex = 28
        '
        'mskcdGrupoFuncional
        '
        Me.mskcdGrupoFuncional.Alignment = SUControls.SUMaskAlignment.[TRUE]
        Me.mskcdGrupoFuncional.Caption = "Grupo Funcional:"
        Me.mskcdGrupoFuncional.ConsiderNullAsZero = False
        Me.mskcdGrupoFuncional.DataType = SUControls.SUMaskDataType.STRING
        Me.mskcdGrupoFuncional.DescriptionLength = 42
        Me.mskcdGrupoFuncional.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdGrupoFuncional.HelpButton = True
        Me.mskcdGrupoFuncional.KeyPreview = True
        Me.mskcdGrupoFuncional.Location = New System.Drawing.Point(66, 326)
        Me.mskcdGrupoFuncional.Mask = "###0"
        Me.mskcdGrupoFuncional.Name = "mskcdGrupoFuncional"
        Me.mskcdGrupoFuncional.Scrollbars = SUControls.SUMaskScrollbars.BOTH
        Me.mskcdGrupoFuncional.Size = New System.Drawing.Size(621, 20)
        Me.mskcdGrupoFuncional.TabIndex = 26
        '
        'cmdAtoLegal_001
        '
        Me.cmdAtoLegal_001.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdAtoLegal_001.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdAtoLegal_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdAtoLegal_001.Image = CType(resources.GetObject("cmdAtoLegal_001.Image"), System.Drawing.Image)
        Me.cmdAtoLegal_001.Location = New System.Drawing.Point(650, 211)
        Me.cmdAtoLegal_001.Name = "cmdAtoLegal_001"
        Me.cmdAtoLegal_001.Picture = CType(resources.GetObject("cmdAtoLegal_001.Picture"), System.Drawing.Image)
        Me.cmdAtoLegal_001.Size = New System.Drawing.Size(143, 23)
        Me.cmdAtoLegal_001.Style = VBLibrary.VBRUN.ButtonConstants.VB6_ButtonPicture
        Me.cmdAtoLegal_001.TabIndex = 31
        Me.cmdAtoLegal_001.Text = "Ato Legal de Rescisão"
        Me.cmdAtoLegal_001.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.cmdAtoLegal_001, "Ato de Rescisão")
        Me.cmdAtoLegal_001.UseVisualStyleBackColor = False
        '
        'cmdAtoLegal_000
        '
        Me.cmdAtoLegal_000.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdAtoLegal_000.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdAtoLegal_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdAtoLegal_000.Image = CType(resources.GetObject("cmdAtoLegal_000.Image"), System.Drawing.Image)
        Me.cmdAtoLegal_000.Location = New System.Drawing.Point(403, 19)
        Me.cmdAtoLegal_000.Name = "cmdAtoLegal_000"
        Me.cmdAtoLegal_000.Picture = CType(resources.GetObject("cmdAtoLegal_000.Picture"), System.Drawing.Image)
        Me.cmdAtoLegal_000.Size = New System.Drawing.Size(143, 23)
        Me.cmdAtoLegal_000.Style = VBLibrary.VBRUN.ButtonConstants.VB6_ButtonPicture
        Me.cmdAtoLegal_000.TabIndex = 32
        Me.cmdAtoLegal_000.Text = "Ato Legal de Admissão"
        Me.cmdAtoLegal_000.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.cmdAtoLegal_000, "Ato de Admissão")
        Me.cmdAtoLegal_000.UseVisualStyleBackColor = False
        '
        'mskCdAdmissao
        '
        Me.mskCdAdmissao.Alignment = SUControls.SUMaskAlignment.[TRUE]
        Me.mskCdAdmissao.Caption = "Tipo de Admissão:"
        Me.mskCdAdmissao.ConsiderNullAsZero = False
        Me.mskCdAdmissao.DataType = SUControls.SUMaskDataType.STRING
        Me.mskCdAdmissao.DescriptionLength = 35
        Me.mskCdAdmissao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdAdmissao.HelpButton = True
        Me.mskCdAdmissao.KeyPreview = True
        Me.mskCdAdmissao.Location = New System.Drawing.Point(62, 80)
        Me.mskCdAdmissao.Mask = "#0"
        Me.mskCdAdmissao.Name = "mskCdAdmissao"
        Me.mskCdAdmissao.Scrollbars = SUControls.SUMaskScrollbars.BOTH
        Me.mskCdAdmissao.Size = New System.Drawing.Size(529, 20)
        Me.mskCdAdmissao.TabIndex = 10
        '
        'mskDtAdmissao
        '
        Me.mskDtAdmissao.Caption = "Data de Admissão:"
        Me.mskDtAdmissao.ConsiderNullAsZero = False
        Me.mskDtAdmissao.DataType = SUControls.SUMaskDataType.DATE_BR
        Me.mskDtAdmissao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtAdmissao.KeyPreview = True
        Me.mskDtAdmissao.Location = New System.Drawing.Point(58, 20)
        Me.mskDtAdmissao.Mask = "DD/MM/YYYY"
        Me.mskDtAdmissao.Name = "mskDtAdmissao"
        Me.mskDtAdmissao.Scrollbars = SUControls.SUMaskScrollbars.BOTH
        Me.mskDtAdmissao.Size = New System.Drawing.Size(183, 20)
        Me.mskDtAdmissao.TabIndex = 7
        '
        'MskDtUltimoExame
        '
        Me.MskDtUltimoExame.Caption = "Data do Último Exame:"
        Me.MskDtUltimoExame.ConsiderNullAsZero = False
        Me.MskDtUltimoExame.DataType = SUControls.SUMaskDataType.DATE_BR
        Me.MskDtUltimoExame.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MskDtUltimoExame.KeyPreview = True
        Me.MskDtUltimoExame.Location = New System.Drawing.Point(262, 256)
        Me.MskDtUltimoExame.Mask = "DD/MM/YYYY"
        Me.MskDtUltimoExame.Name = "MskDtUltimoExame"
        Me.MskDtUltimoExame.Scrollbars = SUControls.SUMaskScrollbars.BOTH
        Me.MskDtUltimoExame.Size = New System.Drawing.Size(199, 20)
        Me.MskDtUltimoExame.TabIndex = 22
        '
        'mskDtProximoExame
        '
        Me.mskDtProximoExame.Caption = "Data do Próximo Exame:"
        Me.mskDtProximoExame.ConsiderNullAsZero = False
        Me.mskDtProximoExame.DataType = SUControls.SUMaskDataType.DATE_BR
        Me.mskDtProximoExame.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtProximoExame.KeyPreview = True
        Me.mskDtProximoExame.Location = New System.Drawing.Point(469, 256)
        Me.mskDtProximoExame.Mask = "DD/MM/YYYY"
        Me.mskDtProximoExame.Name = "mskDtProximoExame"
        Me.mskDtProximoExame.Scrollbars = SUControls.SUMaskScrollbars.BOTH
        Me.mskDtProximoExame.Size = New System.Drawing.Size(207, 20)
        Me.mskDtProximoExame.TabIndex = 23
        '
        'mskdtFimContrato
        '
        Me.mskdtFimContrato.Caption = "Data de Fim do Contrato:"
        Me.mskdtFimContrato.ConsiderNullAsZero = False
        Me.mskdtFimContrato.DataType = SUControls.SUMaskDataType.DATE_BR
        Me.mskdtFimContrato.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtFimContrato.KeyPreview = True
        Me.mskdtFimContrato.Location = New System.Drawing.Point(30, 186)
        Me.mskdtFimContrato.Mask = "DD/MM/YYYY"
        Me.mskdtFimContrato.Name = "mskdtFimContrato"
        Me.mskdtFimContrato.Scrollbars = SUControls.SUMaskScrollbars.BOTH
        Me.mskdtFimContrato.Size = New System.Drawing.Size(211, 20)
        Me.mskdtFimContrato.TabIndex = 17
        '
        'mskCdTipoDesligamento
        '
        Me.mskCdTipoDesligamento.Alignment = SUControls.SUMaskAlignment.[TRUE]
        Me.mskCdTipoDesligamento.Caption = "Tipo de Desligamento:"
        Me.mskCdTipoDesligamento.ConsiderNullAsZero = False
        Me.mskCdTipoDesligamento.DataType = SUControls.SUMaskDataType.STRING
        Me.mskCdTipoDesligamento.DescriptionLength = 20
        Me.mskCdTipoDesligamento.Enabled = False
        Me.mskCdTipoDesligamento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        InitializeComponentPart2()
        InitializeComponentPart3()
        InitializeComponentPart4()
        InitializeComponentPart5()
        InitializeComponentPart6()
    End Sub

End Class
