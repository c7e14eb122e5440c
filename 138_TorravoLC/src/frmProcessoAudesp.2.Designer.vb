Partial Class frmProcessoAudesp
    Inherits SUControls.SUForm

    'OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado utilizando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim BotãoDaBarraDeBotões5 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmProcessoAudesp))
        Dim BotãoDaBarraDeBotões6 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim BotãoDaBarraDeBotões9 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim BotãoDaBarraDeBotões7 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.tabPrincipal = New SUControls.SUTab()
        Me.tabPrincipal_TabPage0 = New System.Windows.Forms.TabPage()
        Me.tab1 = New SUControls.SUTab()
        Me.tab1_TabPage0 = New System.Windows.Forms.TabPage()
        Me.SuTabAssist1 = New SUControls.SUTabAssist()
        Me.ucPrioridadeProc = New Torravo.LC.ucProcessoPrioridade()
        Me.mskJustificativaContratacao = New SUControls.SUMask()
        Me.fraProcesso = New SUControls.SUFrame()
        Me.lblForma = New SUControls.SULabel()
        Me.cboForma = New SUControls.SUComboBox()
        Me.chkFL_ORCAMENTO_SIGILOSO = New SUControls.SUCheckBox()
        Me.fbnCodigoLicitacao = New SUControls.SUFocuslessButton()
        Me.cboFL_EXISTE_OUTROORGAO = New SUControls.SUComboBox()
        Me.cboTemCredenciamento = New SUControls.SUComboBox()
        Me.cboEnviarProcessoAudesp = New SUControls.SUComboBox()
        Me.cboTipoAjusteAudesp = New SUControls.SUComboBox()
        Me.cboPermiteSubContratacao = New SUControls.SUComboBox()
        Me.mskcdRegimeContratacao = New SUControls.SUMask()
        Me.mskCodigoLicitacao = New SUControls.SUMask()
        Me.lblFL_EXISTE_OUTROORGAO = New SUControls.SULabel()
        Me.lblTemCredenciamento = New SUControls.SULabel()
        Me.lblEnviarProcessoAudesp = New SUControls.SULabel()
        Me.lblTipoAjusteAudesp = New SUControls.SULabel()
        Me.lblPermiteSubContratacao = New SUControls.SULabel()
        Me.draObjeto = New SUControls.SUFrame()
        Me.ucFinalidadeObjPadrao = New Torravo.LC.ucFinalidadeObjPadrao()
        Me.cboObjetoLicitacao = New SUControls.SUComboBox()
        Me.cboCD_CARACTERISTICA_OBJETO = New SUControls.SUComboBox()
        Me.mskvlCotacao = New SUControls.SUMask()
        Me.lblObjetoLicitacao = New SUControls.SULabel()
        Me.lblCaracteristicaObjeto = New SUControls.SULabel()
        Me.fraLC12306 = New SUControls.SUFrame()
        Me.cboinLC12306 = New SUControls.SUComboBox()
        Me.lblLC12306 = New SUControls.SULabel()
        Me.sbbAbas_001 = New SUControls.SUButtonBar()
        Me.tab1_TabPage1 = New System.Windows.Forms.TabPage()
        Me.SuTabAssist2 = New SUControls.SUTabAssist()
        Me.lblFinalidadeEquipamento = New SUControls.SULabel()
        Me.lblCompatibilidadeCompSis = New SUControls.SULabel()
        Me.lblPedidoSubstituicaoEquipamentos = New SUControls.SULabel()
        Me.lblPedidoNomesMarcas = New SUControls.SULabel()
        Me.lblDescricaoTecnica = New SUControls.SULabel()
        Me.lblSoftwarePropietario = New SUControls.SULabel()
        Me.lblManuaisPortugues = New SUControls.SULabel()
        Me.lblCertificadoAnatel = New SUControls.SULabel()
        Me.sbbAbas_002 = New SUControls.SUButtonBar()
        Me.cboFinalidadeEquipamento = New SUControls.SUComboBox()
        Me.cboCompatibilidadeCompSis = New SUControls.SUComboBox()
        Me.cboPedidoSubstituicaoEquipamentos = New SUControls.SUComboBox()
        Me.cboPedidoNomesMarcas = New SUControls.SUComboBox()
        Me.cboDescricaoTecnica = New SUControls.SUComboBox()
        Me.cboSoftwarePropietario = New SUControls.SUComboBox()
        Me.cboManuaisPortugues = New SUControls.SUComboBox()
        Me.cboCertificadoAnatel = New SUControls.SUComboBox()
        Me.tab1_TabPage2 = New System.Windows.Forms.TabPage()
        Me.SuTabAssist3 = New SUControls.SUTabAssist()
        Me.lblHouvePublicacaoRatificacao = New SUControls.SULabel()
        Me.mskDATA_FINALIZACAO_PROCESSO = New SUControls.SUMask()
        Me.sbbAbas_003 = New SUControls.SUButtonBar()
        Me.mskDtPublicacaoRatificacao = New SUControls.SUMask()
        Me.cboHouvePublicacaoRatificacao = New SUControls.SUComboBox()
        Me.tab1_TabPage3 = New System.Windows.Forms.TabPage()
        Me.SuTabAssist4 = New SUControls.SUTabAssist()
        Me.lblPerguntaDeclaracaoExistencia = New SUControls.SULabel()
        Me.sbbAbas_004 = New SUControls.SUButtonBar()
        Me.mskDtDeclaracaoExistencia = New SUControls.SUMask()
        Me.mskVlDeclaracaoExistencia = New SUControls.SUMask()
        Me.cboPerguntaDeclaracaoExistencia = New SUControls.SUComboBox()
        Me.fraFontesRecursos = New SUControls.SUFrame()
        Me.spCorRecurso = New System.Windows.Forms.Panel()
        Me.lblCamposNaoDigitaveis = New SUControls.SULabel()
        Me.mskOutrasFontesRecusos = New SUControls.SUMask()
        Me.trgRecursos = New SUControls.SUGrid()
        Me.tab1_TabPage4 = New System.Windows.Forms.TabPage()
        Me.SuTabAssist5 = New SUControls.SUTabAssist()
        Me.lblAtendimentoLRF = New SUControls.SULabel()
        Me.lblExisteEstimativaTrienal = New SUControls.SULabel()
        Me.lblDeclaracaoOrdenador = New SUControls.SULabel()
        Me.lblMetasResultado = New SUControls.SULabel()
        Me.lblMedidasCompensacao = New SUControls.SULabel()
        Me.lblPrevisaoPPALDO = New SUControls.SULabel()
        Me.sbbAbas_005 = New SUControls.SUButtonBar()
        Me.cboAtendimentoLRF = New SUControls.SUComboBox()
        Me.cboExisteEstimativaTrienal = New SUControls.SUComboBox()
        Me.cboDeclaracaoOrdenador = New SUControls.SUComboBox()
        Me.cboMetasResultado = New SUControls.SUComboBox()
        Me.cboMedidasCompensacao = New SUControls.SUComboBox()
        Me.cboPrevisaoPPALDO = New SUControls.SUComboBox()
        Me.tab1_TabPage5 = New System.Windows.Forms.TabPage()
        Me.SuTabAssist6 = New SUControls.SUTabAssist()
        Me.sbbAbas_006 = New SUControls.SUButtonBar()
        Me.fraParecerTecnicoJuridico = New SUControls.SUFrame()
        Me.cboConstaProcedimento = New SUControls.SUComboBox()
        Me.lblConstaProcedimento = New SUControls.SULabel()
        Me.fraAudienciaPublica = New SUControls.SUFrame()
        Me.cboHouveAudienciaPublica = New SUControls.SUComboBox()
        Me.mskdtAudienciaPublica = New SUControls.SUMask()
        Me.lblHouveAudienciaPublica = New SUControls.SULabel()
        Me.tab1_TabPage6 = New System.Windows.Forms.TabPage()
        Me.lblHouvePublicacaoEdital = New SUControls.SULabel()
        Me.sbbAbas_007 = New SUControls.SUButtonBar()
        Me.trgEdital = New SUControls.SUGrid()
        Me.cboHouvePublicacaoEdital = New SUControls.SUComboBox()
        Me.fraGarantiaPartLicitacao = New SUControls.SUFrame()
        Me.SuTabAssist7 = New SUControls.SUTabAssist()
        Me.cboHaExigenciaGarantia = New SUControls.SUComboBox()
        Me.mskVlEdital = New SUControls.SUMask()
        Me.mskPercentualGarantia = New SUControls.SUMask()
        Me.mskItemGarantia = New SUControls.SUMask()
        Me.lblHaExigenciaGarantia = New SUControls.SULabel()
        Me.mskNumeroEdital = New SUControls.SUMask()
        Me.mskDataEdital = New SUControls.SUMask()
        Me.tab1_TabPage7 = New System.Windows.Forms.TabPage()
        Me.SuTabAssist8 = New SUControls.SUTabAssist()
        Me.lblHouveAberturaLicitacao = New SUControls.SULabel()
        Me.lblHouveJulgamento = New SUControls.SULabel()
        Me.lblHouveEntregaProposta = New SUControls.SULabel()
        Me.mskDT_DATAS_ENTREGAPROP = New SUControls.SUMask()
        Me.sbbAbas_008 = New SUControls.SUButtonBar()
        Me.mskDtJulgamento = New SUControls.SUMask()
        Me.mskDtAberturaLicitacao = New SUControls.SUMask()
        Me.cboHouveAberturaLicitacao = New SUControls.SUComboBox()
        Me.cboHouveJulgamento = New SUControls.SUComboBox()
        Me.cboFL_DATAS_HOUVEPROPOSTA = New SUControls.SUComboBox()
        Me.tab1_TabPage9 = New System.Windows.Forms.TabPage()
        Me.SuTabAssist9 = New SUControls.SUTabAssist()
        Me.lblMotivo = New SUControls.SULabel()
        Me.lblAtencao = New SUControls.SULabel()
        Me.sbbAbas_009 = New SUControls.SUButtonBar()
        Me.trgLicitantes = New SUControls.SUGrid()
        Me.mskdsMotivo = New SUControls.SUTextBox()
        Me.tabPrincipal_TabPage1 = New System.Windows.Forms.TabPage()
        Me.tab2 = New SUControls.SUTab()
        Me.tab2_TabPage0 = New System.Windows.Forms.TabPage()
        Me.SuTabAssist10 = New SUControls.SUTabAssist()
        Me.lblAtestadoDesempenhoAnterior = New SUControls.SULabel()
        Me.sbbAbas_010 = New SUControls.SUButtonBar()
        Me.trgAtestadoDesempenho = New SUControls.SUGrid()
        Me.cboAtestadoDesempenhoAnterior = New SUControls.SUComboBox()
        Me.tab2_TabPage1 = New System.Windows.Forms.TabPage()
        Me.sspIndiceEconomico = New System.Windows.Forms.Panel()
        Me.SuTabAssist11 = New SUControls.SUTabAssist()
        Me.lblIndicesEconomicosMinimos = New SUControls.SULabel()
        Me.Label1 = New SUControls.SULabel()
        Me.sbbAbas_011 = New SUControls.SUButtonBar()
        Me.trgIndicesEconomicos = New SUControls.SUGrid()
        Me.cboIndicesEconomicosMinimos = New SUControls.SUComboBox()
        Me.tab2_TabPage2 = New System.Windows.Forms.TabPage()
        Me.SuTabAssist12 = New SUControls.SUTabAssist()
        Me.lblExigenciaVisitaTecnica = New SUControls.SULabel()
        Me.lblApresentacaoCurriculosVisitaTecnica = New SUControls.SULabel()
        Me.lblVistoCreaSPVisitaTecnica = New SUControls.SULabel()
        Me.lblItemVisitaTecnica = New SUControls.SULabel()
        Me.sbbAbas_012 = New SUControls.SUButtonBar()
        Me.mskPrazoDiasVisitaTecnica = New SUControls.SUMask()
        Me.mskItemVisitaTecnica = New SUControls.SUMask()
        Me.cboExigenciaVisitaTecnica = New SUControls.SUComboBox()
        Me.cboApresentacaoCurriculosVisitaTecnica = New SUControls.SUComboBox()
        Me.cboVistoCreaSPVisitaTecnica = New SUControls.SUComboBox()
        Me.mskQntEmpresasRealizaramVisitaTec = New SUControls.SUMask()
        Me.tab2_TabPage3 = New System.Windows.Forms.TabPage()
        Me.SuTabAssist13 = New SUControls.SUTabAssist()
        Me.lblExigeAmostras = New SUControls.SULabel()
        Me.sbbAbas_013 = New SUControls.SUButtonBar()
        Me.mskItemEditalAmostras = New SUControls.SUMask()
        Me.cboExigeAmostras = New SUControls.SUComboBox()
        Me.tab2_TabPage4 = New System.Windows.Forms.TabPage()
        Me.SuTabAssist14 = New SUControls.SUTabAssist()
        Me.lblPreviaQuitacaoTributos = New SUControls.SULabel()
        Me.lblFederaisTributos = New SUControls.SULabel()
        Me.lblEstaduaisTributos = New SUControls.SULabel()
        Me.lblMunicipaisTributos = New SUControls.SULabel()
        Me.lblExigenciaPreviaRefereTributos = New SUControls.SULabel()
        Me.sbbAbas_014 = New SUControls.SUButtonBar()
        Me.cboPreviaQuitacaoTributos = New SUControls.SUComboBox()
        Me.cboFederaisTributos = New SUControls.SUComboBox()
        Me.cboEstaduaisTributos = New SUControls.SUComboBox()
        Me.cboMunicipaisTributos = New SUControls.SUComboBox()
        Me.tab2_TabPage5 = New System.Windows.Forms.TabPage()
        Me.SuTabAssist15 = New SUControls.SUTabAssist()
        Me.lblProcedimentoAberturaProposta = New SUControls.SULabel()
        Me.lblProcedimentoJulgamentoDocumentos = New SUControls.SULabel()
        Me.lblExisteQuadroComparativo = New SUControls.SULabel()
        Me.lblHouveAtaSessaoPublica = New SUControls.SULabel()
        Me.lblHouveInterposicaoRecursos = New SUControls.SULabel()
        Me.lblAtaJulPro = New SUControls.SULabel()
        Me.mskDT_JULG_ATAJULGAMENTOPROPOSTA_Pregao = New SUControls.SUMask()
        Me.sbbAbas_015 = New SUControls.SUButtonBar()
        Me.mskDtAtaJulgamentoDocumentos = New SUControls.SUMask()
        Me.mskDtAtaAbertura = New SUControls.SUMask()
        Me.cboProcedimentoAberturaProposta = New SUControls.SUComboBox()
        Me.cboProcedimentoJulgamentoDocumentos = New SUControls.SUComboBox()
        Me.cboExisteQuadroComparativo = New SUControls.SUComboBox()
        Me.cboHouveAtaSessaoPublica = New SUControls.SUComboBox()
        Me.fraSemInversao = New VBLibrary.VB6SSFrame()
        Me.cboFL_JULG_ATAJULGAMENTOPROPOSTA = New SUControls.SUComboBox()
        Me.cboFL_JULG_ATAABERTURAPROPOSTA = New SUControls.SUComboBox()
        Me.cboFL_JULG_ATAJULGHABILITACAO = New SUControls.SUComboBox()
        Me.cboFL_JULG_ATAABERTURAHABILITACAO = New SUControls.SUComboBox()
        Me.mskDT_JULG_ATAABERTURAHABILITACAO = New SUControls.SUMask()
        Me.mskDT_JULG_ATAJULGHABILITACAO = New SUControls.SUMask()
        Me.mskDT_JULG_ATAABERTURAPROPOSTA = New SUControls.SUMask()
        Me.mskDT_JULG_ATAJULGAMENTOPROPOSTA = New SUControls.SUMask()
        Me.lblDT_JULG_ATAJULGAMENTOPROPOSTA = New SUControls.SULabel()
        Me.lblDT_JULG_ATAABERTURAPROPOSTA = New SUControls.SULabel()
        Me.lblDT_JULG_ATAJULGHABILITACAO = New SUControls.SULabel()
        Me.lblDT_JULG_ATAABERTURAHABILITACAO = New SUControls.SULabel()
        Me.cboHouveInterposicaoRecursos = New SUControls.SUComboBox()
        Me.cboFL_JULG_ATAJULGAMENTOPROPOSTA_Pregao = New SUControls.SUComboBox()
        Me.tab2_TabPage6 = New System.Windows.Forms.TabPage()
        Me.SuTabAssist16 = New SUControls.SUTabAssist()
        Me.lblProcedimentoPublicacaoHomologacao = New SUControls.SULabel()
        Me.sbbAbas_016 = New SUControls.SUButtonBar()
        Me.mskDtPublicacaoHomologacao = New SUControls.SUMask()
        Me.cboProcedimentoPublicacaoHomologacao = New SUControls.SUComboBox()
        Me.tab2_TabPage7 = New System.Windows.Forms.TabPage()
        Me.SuTabAssist17 = New SUControls.SUTabAssist()
        Me.lblProcedimentoAdjudicacao = New SUControls.SULabel()
        Me.sbbAbas_017 = New SUControls.SUButtonBar()
        Me.mskDtPublicacaoAdjudicacao = New SUControls.SUMask()
        Me.cboProcedimentoAdjudicacao = New SUControls.SUComboBox()
        Me.tab2_TabPage8 = New System.Windows.Forms.TabPage()
        Me.btnInfo = New SUControls.SUFocuslessButton()
        Me.SuTabAssist18 = New SUControls.SUTabAssist()
        Me.lblContratacaoDireta = New SUControls.SULabel()
        Me.lblComprovacaoEmergencia = New SUControls.SULabel()
        Me.lblCodigoFundamentacao = New SUControls.SULabel()
        Me.sbbAbas_018 = New SUControls.SUButtonBar()
        Me.txtDescricaoLei = New SUControls.SUMask()
        Me.msknrArtigo = New SUControls.SUMask()
        Me.txtDescricaoInciso = New SUControls.SUMask()
        Me.cboContratacaoDireta = New SUControls.SUComboBox()
        Me.cboComprovacaoEmergencia = New SUControls.SUComboBox()
        Me.cboCodigoFundamentacao = New SUControls.SUComboBox()
        Me.tab2_TabPage9 = New System.Windows.Forms.TabPage()
        Me.SuTabAssist19 = New SUControls.SUTabAssist()
        Me.sbbAbas_019 = New SUControls.SUButtonBar()
        Me.fraAutorizacaoSecretaria = New SUControls.SUFrame()
        Me.cboAutorizacao = New SUControls.SUComboBox()
        Me.lblAutorizacao = New SUControls.SULabel()
        Me.fraDeclaracaoDocumentos = New SUControls.SUFrame()
        Me.cboDeclaracaoTermosArt3 = New SUControls.SUComboBox()
        Me.lblDeclaracaoTermosArt3 = New SUControls.SULabel()
        Me.tab2_TabPage10 = New System.Windows.Forms.TabPage()
        Me.lblTP_ATUACAO = New SUControls.SULabel()
        Me.cboTP_ATUACAO = New SUControls.SUComboBox()
        Me.sbbAbas_020 = New SUControls.SUButtonBar()
        Me.mskCNPJ_ORGAO_GERENCIADOR = New SUControls.SUMask()
        Me.fraLicitacaoOriginal = New SUControls.SUFrame()
        Me.mskVALOR_LICITACAO_ORIGINAL = New SUControls.SUMask()
        Me.cboTipoLicitacaoOriginal = New SUControls.SUComboBox()
        Me.mskDT_ANO_LICITACAO_ORIGINAL = New SUControls.SUMask()
        Me.mskNR_LICITACAO_ORIGINAL = New SUControls.SUMask()
        Me.lblTipoLicitacaoOriginal = New SUControls.SULabel()
        Me.fraAtaRegistroPrecos = New SUControls.SUFrame()
        Me.mskDT_ATA_RP_ORIGINAL = New SUControls.SUMask()
        Me.mskNR_ATA_RP_ORIGINAL = New SUControls.SUMask()
        Me.mskValidadeAta = New SUControls.SUMask()
        Me.fraAdesao = New SUControls.SUFrame()
        Me.mskDT_ADESAO = New SUControls.SUMask()
        Me.mskNR_ADESAO = New SUControls.SUMask()
        Me.asPainelProcesso = New Torravo.[AS].asPainelProcesso()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tabPrincipal, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabPrincipal.SuspendLayout()
        Me.tabPrincipal_TabPage0.SuspendLayout()
        CType(Me.tab1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tab1.SuspendLayout()
        Me.tab1_TabPage0.SuspendLayout()
        CType(Me.mskJustificativaContratacao, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraProcesso.SuspendLayout()
        CType(Me.mskcdRegimeContratacao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCodigoLicitacao, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.draObjeto.SuspendLayout()
        CType(Me.mskvlCotacao, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraLC12306.SuspendLayout()
        CType(Me.sbbAbas_001, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tab1_TabPage1.SuspendLayout()
        CType(Me.sbbAbas_002, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tab1_TabPage2.SuspendLayout()
        CType(Me.mskDATA_FINALIZACAO_PROCESSO, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbAbas_003, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtPublicacaoRatificacao, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tab1_TabPage3.SuspendLayout()
        CType(Me.sbbAbas_004, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtDeclaracaoExistencia, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskVlDeclaracaoExistencia, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraFontesRecursos.SuspendLayout()
        CType(Me.mskOutrasFontesRecusos, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trgRecursos, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tab1_TabPage4.SuspendLayout()
        CType(Me.sbbAbas_005, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tab1_TabPage5.SuspendLayout()
        CType(Me.sbbAbas_006, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraParecerTecnicoJuridico.SuspendLayout()
        Me.fraAudienciaPublica.SuspendLayout()
        CType(Me.mskdtAudienciaPublica, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tab1_TabPage6.SuspendLayout()
        CType(Me.sbbAbas_007, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trgEdital, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraGarantiaPartLicitacao.SuspendLayout()
        CType(Me.mskVlEdital, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskPercentualGarantia, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskItemGarantia, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskNumeroEdital, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDataEdital, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tab1_TabPage7.SuspendLayout()
        CType(Me.mskDT_DATAS_ENTREGAPROP, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbAbas_008, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtJulgamento, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtAberturaLicitacao, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tab1_TabPage9.SuspendLayout()
        CType(Me.sbbAbas_009, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trgLicitantes, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabPrincipal_TabPage1.SuspendLayout()
        CType(Me.tab2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tab2.SuspendLayout()
        Me.tab2_TabPage0.SuspendLayout()
        CType(Me.sbbAbas_010, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trgAtestadoDesempenho, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tab2_TabPage1.SuspendLayout()
        CType(Me.sbbAbas_011, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trgIndicesEconomicos, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tab2_TabPage2.SuspendLayout()
        CType(Me.sbbAbas_012, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskPrazoDiasVisitaTecnica, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskItemVisitaTecnica, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskQntEmpresasRealizaramVisitaTec, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tab2_TabPage3.SuspendLayout()
        CType(Me.sbbAbas_013, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskItemEditalAmostras, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tab2_TabPage4.SuspendLayout()
        CType(Me.sbbAbas_014, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tab2_TabPage5.SuspendLayout()
        CType(Me.mskDT_JULG_ATAJULGAMENTOPROPOSTA_Pregao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbAbas_015, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtAtaJulgamentoDocumentos, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtAtaAbertura, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraSemInversao.SuspendLayout()
        CType(Me.mskDT_JULG_ATAABERTURAHABILITACAO, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDT_JULG_ATAJULGHABILITACAO, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDT_JULG_ATAABERTURAPROPOSTA, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDT_JULG_ATAJULGAMENTOPROPOSTA, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tab2_TabPage6.SuspendLayout()
        CType(Me.sbbAbas_016, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtPublicacaoHomologacao, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tab2_TabPage7.SuspendLayout()
        CType(Me.sbbAbas_017, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtPublicacaoAdjudicacao, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tab2_TabPage8.SuspendLayout()
        CType(Me.sbbAbas_018, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtDescricaoLei, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.msknrArtigo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtDescricaoInciso, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tab2_TabPage9.SuspendLayout()
        CType(Me.sbbAbas_019, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraAutorizacaoSecretaria.SuspendLayout()
        Me.fraDeclaracaoDocumentos.SuspendLayout()
        Me.tab2_TabPage10.SuspendLayout()
        CType(Me.sbbAbas_020, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCNPJ_ORGAO_GERENCIADOR, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraLicitacaoOriginal.SuspendLayout()
        CType(Me.mskVALOR_LICITACAO_ORIGINAL, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDT_ANO_LICITACAO_ORIGINAL, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskNR_LICITACAO_ORIGINAL, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraAtaRegistroPrecos.SuspendLayout()
        CType(Me.mskDT_ATA_RP_ORIGINAL, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskNR_ATA_RP_ORIGINAL, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskValidadeAta, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraAdesao.SuspendLayout()
        CType(Me.mskDT_ADESAO, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskNR_ADESAO, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.asPainelProcesso, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.AutoSize = True
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        BotãoDaBarraDeBotões5.AccessKey = "C"
        BotãoDaBarraDeBotões5.Picture = CType(resources.GetObject("SuButtonBarButton1.Picture"), System.Drawing.Image)
        BotãoDaBarraDeBotões5.Text = "Concluir"
        BotãoDaBarraDeBotões6.AccessKey = "I"
        BotãoDaBarraDeBotões6.CausesValidation = False
        BotãoDaBarraDeBotões6.Picture = CType(resources.GetObject("SuButtonBarButton2.Picture"), System.Drawing.Image)
        BotãoDaBarraDeBotões6.Text = "Itens do Edital"
        BotãoDaBarraDeBotões9.AccessKey = "A"
        BotãoDaBarraDeBotões9.CausesValidation = False
        BotãoDaBarraDeBotões9.Picture = CType(resources.GetObject("SuButtonBarButton3.Picture"), System.Drawing.Image)
        BotãoDaBarraDeBotões9.Text = "Processo Administrativo"
        BotãoDaBarraDeBotões7.AccessKey = "J"
        BotãoDaBarraDeBotões7.CausesValidation = False
        BotãoDaBarraDeBotões7.Enabled = False
        BotãoDaBarraDeBotões7.Picture = CType(resources.GetObject("SuButtonBarButton4.Picture"), System.Drawing.Image)
        BotãoDaBarraDeBotões7.Text = "Ajustes - AUDESP"
        SuButtonBarButton1.AccessKey = "L"
        SuButtonBarButton1.CausesValidation = False
        SuButtonBarButton1.[Default] = True
        SuButtonBarButton1.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(BotãoDaBarraDeBotões5)
        Me.sbbButtonBar.Buttons.Add(BotãoDaBarraDeBotões6)
        Me.sbbButtonBar.Buttons.Add(BotãoDaBarraDeBotões9)
        Me.sbbButtonBar.Buttons.Add(BotãoDaBarraDeBotões7)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton1)
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(1023, 34)
        Me.sbbButtonBar.TabIndex = 0
        '
        'tabPrincipal
        '
        Me.tabPrincipal.Controls.Add(Me.tabPrincipal_TabPage0)
        Me.tabPrincipal.Controls.Add(Me.tabPrincipal_TabPage1)
        Me.tabPrincipal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tabPrincipal.ItemSize = New System.Drawing.Size(62, 0)
        Me.tabPrincipal.Location = New System.Drawing.Point(0, 60)
        Me.tabPrincipal.Multiline = True
        Me.tabPrincipal.Name = "tabPrincipal"
        Me.tabPrincipal.SelectedIndex = 0
        Me.tabPrincipal.ShowToolTips = True
        Me.tabPrincipal.Size = New System.Drawing.Size(1021, 497)
        Me.tabPrincipal.SizeMode = System.Windows.Forms.TabSizeMode.FillToRight
        Me.tabPrincipal.Tab = CType(0, Short)
        Me.tabPrincipal.TabCaptionAlignment = System.Drawing.StringAlignment.Center
        Me.tabPrincipal.TabIndex = 2
        Me.tabPrincipal.TabMaxWidth = 0!
        '
        'tabPrincipal_TabPage0
        '
        Me.tabPrincipal_TabPage0.BackColor = System.Drawing.SystemColors.Control
        Me.tabPrincipal_TabPage0.Controls.Add(Me.tab1)
        Me.tabPrincipal_TabPage0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tabPrincipal_TabPage0.Location = New System.Drawing.Point(4, 22)
        Me.tabPrincipal_TabPage0.Name = "tabPrincipal_TabPage0"
        Me.tabPrincipal_TabPage0.Size = New System.Drawing.Size(1013, 471)
        Me.tabPrincipal_TabPage0.TabIndex = 0
        Me.tabPrincipal_TabPage0.Text = "Pág. 1"
        '
        'tab1
        '
        Me.tab1.Controls.Add(Me.tab1_TabPage0)
        Me.tab1.Controls.Add(Me.tab1_TabPage1)
        Me.tab1.Controls.Add(Me.tab1_TabPage2)
        Me.tab1.Controls.Add(Me.tab1_TabPage3)
        Me.tab1.Controls.Add(Me.tab1_TabPage4)
        Me.tab1.Controls.Add(Me.tab1_TabPage5)
        Me.tab1.Controls.Add(Me.tab1_TabPage6)
        Me.tab1.Controls.Add(Me.tab1_TabPage7)
        Me.tab1.Controls.Add(Me.tab1_TabPage9)
        Me.tab1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tab1.ItemSize = New System.Drawing.Size(62, 0)
        Me.tab1.Location = New System.Drawing.Point(3, 5)
        Me.tab1.Multiline = True
        Me.tab1.Name = "tab1"
        Me.tab1.SelectedIndex = 0
        Me.tab1.ShowToolTips = True
        Me.tab1.Size = New System.Drawing.Size(1009, 470)
        Me.tab1.SizeMode = System.Windows.Forms.TabSizeMode.FillToRight
        Me.tab1.Tab = CType(0, Short)
        Me.tab1.TabCaptionAlignment = System.Drawing.StringAlignment.Center
        Me.tab1.TabIndex = 0
        Me.tab1.TabMaxWidth = 0!
        Me.tab1.TabStop = False
        '
        'tab1_TabPage0
        '
        Me.tab1_TabPage0.BackColor = System.Drawing.SystemColors.Control
        Me.tab1_TabPage0.Controls.Add(Me.SuTabAssist1)
        Me.tab1_TabPage0.Controls.Add(Me.ucPrioridadeProc)
        Me.tab1_TabPage0.Controls.Add(Me.mskJustificativaContratacao)
        Me.tab1_TabPage0.Controls.Add(Me.fraProcesso)
        Me.tab1_TabPage0.Controls.Add(Me.draObjeto)
        Me.tab1_TabPage0.Controls.Add(Me.fraLC12306)
        Me.tab1_TabPage0.Controls.Add(Me.sbbAbas_001)
        Me.tab1_TabPage0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tab1_TabPage0.Location = New System.Drawing.Point(4, 22)
        Me.tab1_TabPage0.Name = "tab1_TabPage0"
        Me.tab1_TabPage0.Size = New System.Drawing.Size(1001, 444)
        Me.tab1_TabPage0.TabIndex = 0
        Me.tab1_TabPage0.Text = "Dados Iniciais/Adicionais"
        '
        'SuTabAssist1
        '
        Me.SuTabAssist1.BackColor = System.Drawing.SystemColors.ControlDark
        Me.SuTabAssist1.Location = New System.Drawing.Point(46, 363)
        Me.SuTabAssist1.Name = "SuTabAssist1"
        Me.SuTabAssist1.Size = New System.Drawing.Size(40, 13)
        Me.SuTabAssist1.TabIndex = 30
        Me.SuTabAssist1.TabObject = "tab1"
        Me.SuTabAssist1.TabPage = CType(0, Short)
        '
        'ucPrioridadeProc
        '
        Me.ucPrioridadeProc.Location = New System.Drawing.Point(505, 405)
        Me.ucPrioridadeProc.Name = "ucPrioridadeProc"
        Me.ucPrioridadeProc.Size = New System.Drawing.Size(432, 27)
        Me.ucPrioridadeProc.TabIndex = 29
        '
        'mskJustificativaContratacao
        '
        Me.mskJustificativaContratacao.Caption = "Justificativa para contratação:"
        Me.mskJustificativaContratacao.ConsiderNullAsZero = False
        Me.mskJustificativaContratacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskJustificativaContratacao.KeyPreview = True
        Me.mskJustificativaContratacao.Location = New System.Drawing.Point(18, 340)
        Me.mskJustificativaContratacao.MaxLength = 8000
        Me.mskJustificativaContratacao.MultiLine = True
        Me.mskJustificativaContratacao.Name = "mskJustificativaContratacao"
        Me.mskJustificativaContratacao.Size = New System.Drawing.Size(983, 46)
        Me.mskJustificativaContratacao.TabIndex = 25
        '
        'fraProcesso
        '
        Me.fraProcesso.BackColor = System.Drawing.SystemColors.Control
        Me.fraProcesso.Controls.Add(Me.lblForma)
        Me.fraProcesso.Controls.Add(Me.cboForma)
        Me.fraProcesso.Controls.Add(Me.chkFL_ORCAMENTO_SIGILOSO)
        Me.fraProcesso.Controls.Add(Me.fbnCodigoLicitacao)
        Me.fraProcesso.Controls.Add(Me.cboFL_EXISTE_OUTROORGAO)
        Me.fraProcesso.Controls.Add(Me.cboTemCredenciamento)
        Me.fraProcesso.Controls.Add(Me.cboEnviarProcessoAudesp)
        Me.fraProcesso.Controls.Add(Me.cboTipoAjusteAudesp)
        Me.fraProcesso.Controls.Add(Me.cboPermiteSubContratacao)
        Me.fraProcesso.Controls.Add(Me.mskcdRegimeContratacao)
        Me.fraProcesso.Controls.Add(Me.mskCodigoLicitacao)
        Me.fraProcesso.Controls.Add(Me.lblFL_EXISTE_OUTROORGAO)
        Me.fraProcesso.Controls.Add(Me.lblTemCredenciamento)
        Me.fraProcesso.Controls.Add(Me.lblEnviarProcessoAudesp)
        Me.fraProcesso.Controls.Add(Me.lblTipoAjusteAudesp)
        Me.fraProcesso.Controls.Add(Me.lblPermiteSubContratacao)
        Me.fraProcesso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraProcesso.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraProcesso.Location = New System.Drawing.Point(12, 43)
        Me.fraProcesso.Name = "fraProcesso"
        Me.fraProcesso.Size = New System.Drawing.Size(985, 117)
        Me.fraProcesso.TabIndex = 1
        Me.fraProcesso.TabStop = False
        Me.fraProcesso.Text = "Processo:"
        '
        'lblForma
        '
        Me.lblForma.AutoSize = True
        Me.lblForma.BackColor = System.Drawing.SystemColors.Control
        Me.lblForma.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lblForma.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblForma.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblForma.Location = New System.Drawing.Point(803, 58)
        Me.lblForma.Name = "lblForma"
        Me.lblForma.Size = New System.Drawing.Size(39, 13)
        Me.lblForma.TabIndex = 9
        Me.lblForma.Text = "Forma:"
        Me.lblForma.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.lblForma.Visible = False
        '
        'cboForma
        '
        Me.cboForma.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboForma.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboForma.Location = New System.Drawing.Point(843, 55)
        Me.cboForma.Name = "cboForma"
        Me.cboForma.Size = New System.Drawing.Size(78, 21)
        Me.cboForma.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboForma.TabIndex = 10
        Me.cboForma.Visible = False
        '
        'chkFL_ORCAMENTO_SIGILOSO
        '
        Me.chkFL_ORCAMENTO_SIGILOSO.BackColor = System.Drawing.SystemColors.Control
        Me.chkFL_ORCAMENTO_SIGILOSO.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkFL_ORCAMENTO_SIGILOSO.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkFL_ORCAMENTO_SIGILOSO.Location = New System.Drawing.Point(575, 90)
        Me.chkFL_ORCAMENTO_SIGILOSO.Name = "chkFL_ORCAMENTO_SIGILOSO"
        Me.chkFL_ORCAMENTO_SIGILOSO.Size = New System.Drawing.Size(123, 18)
        Me.chkFL_ORCAMENTO_SIGILOSO.TabIndex = 13
        Me.chkFL_ORCAMENTO_SIGILOSO.Text = "Orçamento Sigiloso"
        Me.chkFL_ORCAMENTO_SIGILOSO.UseVisualStyleBackColor = False
        '
        'fbnCodigoLicitacao
        '
        Me.fbnCodigoLicitacao.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.fbnCodigoLicitacao.FlatAppearance.BorderSize = 0
        Me.fbnCodigoLicitacao.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.fbnCodigoLicitacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fbnCodigoLicitacao.Image = CType(resources.GetObject("fbnCodigoLicitacao.Image"), System.Drawing.Image)
        Me.fbnCodigoLicitacao.Location = New System.Drawing.Point(944, 88)
        Me.fbnCodigoLicitacao.Name = "fbnCodigoLicitacao"
        Me.fbnCodigoLicitacao.Picture = CType(resources.GetObject("fbnCodigoLicitacao.Picture"), System.Drawing.Image)
        Me.fbnCodigoLicitacao.Size = New System.Drawing.Size(21, 17)
        Me.fbnCodigoLicitacao.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.fbnCodigoLicitacao.TabIndex = 15
        Me.fbnCodigoLicitacao.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.fbnCodigoLicitacao, "Liberar edição do Código da Licitação")
        Me.fbnCodigoLicitacao.UseVisualStyleBackColor = False
        '
        'cboFL_EXISTE_OUTROORGAO
        '
        Me.cboFL_EXISTE_OUTROORGAO.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFL_EXISTE_OUTROORGAO.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboFL_EXISTE_OUTROORGAO.ItemDataValues = "Sim\r0\rNão\r0"
        Me.cboFL_EXISTE_OUTROORGAO.Location = New System.Drawing.Point(479, 88)
        Me.cboFL_EXISTE_OUTROORGAO.Name = "cboFL_EXISTE_OUTROORGAO"
        Me.cboFL_EXISTE_OUTROORGAO.Size = New System.Drawing.Size(49, 21)
        Me.cboFL_EXISTE_OUTROORGAO.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboFL_EXISTE_OUTROORGAO.TabIndex = 12
        '
        'cboTemCredenciamento
        '
        Me.cboTemCredenciamento.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTemCredenciamento.Enabled = False
        Me.cboTemCredenciamento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboTemCredenciamento.ItemDataValues = "Sim\r0\rNão\r0"
        Me.cboTemCredenciamento.Location = New System.Drawing.Point(843, 24)
        Me.cboTemCredenciamento.Locked6 = True
        Me.cboTemCredenciamento.Name = "cboTemCredenciamento"
        Me.cboTemCredenciamento.Size = New System.Drawing.Size(49, 21)
        Me.cboTemCredenciamento.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboTemCredenciamento.TabIndex = 5
        '
        'cboEnviarProcessoAudesp
        '
        Me.cboEnviarProcessoAudesp.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboEnviarProcessoAudesp.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboEnviarProcessoAudesp.ItemDataValues = "Sim\r0\rNão\r0"
        Me.cboEnviarProcessoAudesp.Location = New System.Drawing.Point(188, 24)
        Me.cboEnviarProcessoAudesp.Name = "cboEnviarProcessoAudesp"
        Me.cboEnviarProcessoAudesp.Size = New System.Drawing.Size(49, 21)
        Me.cboEnviarProcessoAudesp.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboEnviarProcessoAudesp.TabIndex = 1
        '
        'cboTipoAjusteAudesp
        '
        Me.cboTipoAjusteAudesp.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTipoAjusteAudesp.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboTipoAjusteAudesp.Location = New System.Drawing.Point(479, 24)
        Me.cboTipoAjusteAudesp.Name = "cboTipoAjusteAudesp"
        Me.cboTipoAjusteAudesp.Size = New System.Drawing.Size(113, 21)
        Me.cboTipoAjusteAudesp.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboTipoAjusteAudesp.TabIndex = 3
        '
        'cboPermiteSubContratacao
        '
        Me.cboPermiteSubContratacao.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPermiteSubContratacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboPermiteSubContratacao.ItemDataValues = "Sim\r0\rNão\r0"
        Me.cboPermiteSubContratacao.Location = New System.Drawing.Point(188, 56)
        Me.cboPermiteSubContratacao.Name = "cboPermiteSubContratacao"
        Me.cboPermiteSubContratacao.Size = New System.Drawing.Size(49, 21)
        Me.cboPermiteSubContratacao.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboPermiteSubContratacao.TabIndex = 7
        '
        'mskcdRegimeContratacao
        '
        Me.mskcdRegimeContratacao.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskcdRegimeContratacao.Caption = "Regime de Contratação:"
        Me.mskcdRegimeContratacao.ConsiderNullAsZero = False
        Me.mskcdRegimeContratacao.DataType = SUControls.SUMaskDataType.maskIntegerNumber
        Me.mskcdRegimeContratacao.DescriptionLength = 15
        Me.mskcdRegimeContratacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdRegimeContratacao.HelpButton = True
        Me.mskcdRegimeContratacao.HelpContextID = 23
        Me.mskcdRegimeContratacao.KeyPreview = True
        Me.mskcdRegimeContratacao.Location = New System.Drawing.Point(355, 56)
        Me.mskcdRegimeContratacao.Mask = "###"
        Me.mskcdRegimeContratacao.Name = "mskcdRegimeContratacao"
        Me.mskcdRegimeContratacao.Size = New System.Drawing.Size(349, 20)
        Me.mskcdRegimeContratacao.TabIndex = 8
        Me.mskcdRegimeContratacao.Visible = False
        '
        'mskCodigoLicitacao
        '
        Me.mskCodigoLicitacao.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskCodigoLicitacao.BackColor = System.Drawing.SystemColors.Control
        Me.mskCodigoLicitacao.Caption = "Código da Licitação:"
        Me.mskCodigoLicitacao.ConsiderNullAsZero = False
        Me.mskCodigoLicitacao.DataType = SUControls.SUMaskDataType.maskIntegerNumber
        Me.mskCodigoLicitacao.Enabled = False
        Me.mskCodigoLicitacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCodigoLicitacao.HelpContextID = 23
        Me.mskCodigoLicitacao.KeyPreview = True
        Me.mskCodigoLicitacao.Location = New System.Drawing.Point(735, 88)
        Me.mskCodigoLicitacao.Locked6 = True
        Me.mskCodigoLicitacao.Mask = "#############"
        Me.mskCodigoLicitacao.Name = "mskCodigoLicitacao"
        Me.mskCodigoLicitacao.Size = New System.Drawing.Size(203, 20)
        Me.mskCodigoLicitacao.TabIndex = 14
        Me.mskCodigoLicitacao.TabStop = False
        '
        'lblFL_EXISTE_OUTROORGAO
        '
        Me.lblFL_EXISTE_OUTROORGAO.AutoSize = True
        Me.lblFL_EXISTE_OUTROORGAO.BackColor = System.Drawing.SystemColors.Control
        Me.lblFL_EXISTE_OUTROORGAO.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFL_EXISTE_OUTROORGAO.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblFL_EXISTE_OUTROORGAO.Location = New System.Drawing.Point(15, 92)
        Me.lblFL_EXISTE_OUTROORGAO.Name = "lblFL_EXISTE_OUTROORGAO"
        Me.lblFL_EXISTE_OUTROORGAO.Size = New System.Drawing.Size(463, 13)
        Me.lblFL_EXISTE_OUTROORGAO.TabIndex = 11
        Me.lblFL_EXISTE_OUTROORGAO.Text = "Essa licitação possui órgãos participantes e os ajustes poderão ser realizados po" & _
    "r esses órgãos?:"
        Me.lblFL_EXISTE_OUTROORGAO.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblTemCredenciamento
        '
        Me.lblTemCredenciamento.AutoSize = True
        Me.lblTemCredenciamento.BackColor = System.Drawing.SystemColors.Control
        Me.lblTemCredenciamento.Enabled = False
        Me.lblTemCredenciamento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTemCredenciamento.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTemCredenciamento.Location = New System.Drawing.Point(721, 28)
        Me.lblTemCredenciamento.Name = "lblTemCredenciamento"
        Me.lblTemCredenciamento.Size = New System.Drawing.Size(121, 13)
        Me.lblTemCredenciamento.TabIndex = 4
        Me.lblTemCredenciamento.Text = "Teve Credenciamento?:"
        Me.lblTemCredenciamento.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblEnviarProcessoAudesp
        '
        Me.lblEnviarProcessoAudesp.AutoSize = True
        Me.lblEnviarProcessoAudesp.BackColor = System.Drawing.SystemColors.Control
        Me.lblEnviarProcessoAudesp.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEnviarProcessoAudesp.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblEnviarProcessoAudesp.Location = New System.Drawing.Point(27, 28)
        Me.lblEnviarProcessoAudesp.Name = "lblEnviarProcessoAudesp"
        Me.lblEnviarProcessoAudesp.Size = New System.Drawing.Size(160, 13)
        Me.lblEnviarProcessoAudesp.TabIndex = 0
        Me.lblEnviarProcessoAudesp.Text = "Enviar o processo pelo Coletor?:"
        Me.lblEnviarProcessoAudesp.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblTipoAjusteAudesp
        '
        Me.lblTipoAjusteAudesp.AutoSize = True
        Me.lblTipoAjusteAudesp.BackColor = System.Drawing.SystemColors.Control
        Me.lblTipoAjusteAudesp.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTipoAjusteAudesp.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTipoAjusteAudesp.Location = New System.Drawing.Point(304, 27)
        Me.lblTipoAjusteAudesp.Name = "lblTipoAjusteAudesp"
        Me.lblTipoAjusteAudesp.Size = New System.Drawing.Size(171, 13)
        Me.lblTipoAjusteAudesp.TabIndex = 2
        Me.lblTipoAjusteAudesp.Text = "Tipo de Ajuste para Envio ao TCE:"
        Me.lblTipoAjusteAudesp.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblPermiteSubContratacao
        '
        Me.lblPermiteSubContratacao.AutoSize = True
        Me.lblPermiteSubContratacao.BackColor = System.Drawing.SystemColors.Control
        Me.lblPermiteSubContratacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPermiteSubContratacao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPermiteSubContratacao.Location = New System.Drawing.Point(64, 60)
        Me.lblPermiteSubContratacao.Name = "lblPermiteSubContratacao"
        Me.lblPermiteSubContratacao.Size = New System.Drawing.Size(124, 13)
        Me.lblPermiteSubContratacao.TabIndex = 6
        Me.lblPermiteSubContratacao.Text = "Permite Subcontratação:"
        Me.lblPermiteSubContratacao.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'draObjeto
        '
        Me.draObjeto.BackColor = System.Drawing.SystemColors.Control
        Me.draObjeto.Controls.Add(Me.ucFinalidadeObjPadrao)
        Me.draObjeto.Controls.Add(Me.cboObjetoLicitacao)
        Me.draObjeto.Controls.Add(Me.cboCD_CARACTERISTICA_OBJETO)
        Me.draObjeto.Controls.Add(Me.mskvlCotacao)
        Me.draObjeto.Controls.Add(Me.lblObjetoLicitacao)
        Me.draObjeto.Controls.Add(Me.lblCaracteristicaObjeto)
        Me.draObjeto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.draObjeto.ForeColor = System.Drawing.SystemColors.ControlText
        Me.draObjeto.Location = New System.Drawing.Point(12, 166)
        Me.draObjeto.Name = "draObjeto"
        Me.draObjeto.Size = New System.Drawing.Size(985, 168)
        Me.draObjeto.TabIndex = 20
        Me.draObjeto.TabStop = False
        Me.draObjeto.Text = "Divisão do Objeto:"
        '
        'ucFinalidadeObjPadrao
        '
        Me.ucFinalidadeObjPadrao.cdFinalidade = 0
        Me.ucFinalidadeObjPadrao.dsFinalidade = Nothing
        Me.ucFinalidadeObjPadrao.Location = New System.Drawing.Point(53, 19)
        Me.ucFinalidadeObjPadrao.Name = "ucFinalidadeObjPadrao"
        Me.ucFinalidadeObjPadrao.Size = New System.Drawing.Size(932, 72)
        Me.ucFinalidadeObjPadrao.TabIndex = 0
        InitializeComponentPart2()
        InitializeComponentPart3()
        InitializeComponentPart4()
        InitializeComponentPart5()
        InitializeComponentPart6()
    End Sub

End Class
