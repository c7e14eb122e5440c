Partial Class frmProcessoAudesp
    Inherits SUControls.SUForm

    Public WithEvents cboCertificadoAnatel As SUControls.SUComboBox
    Public WithEvents tab1_TabPage2 As System.Windows.Forms.TabPage
    Public WithEvents lblHouvePublicacaoRatificacao As SUControls.SULabel
    Public WithEvents mskDATA_FINALIZACAO_PROCESSO As SUControls.SUMask
    Public WithEvents mskDtPublicacaoRatificacao As SUControls.SUMask
    Public WithEvents cboHouvePublicacaoRatificacao As SUControls.SUComboBox
    Public WithEvents tab1_TabPage3 As System.Windows.Forms.TabPage
    Public WithEvents lblPerguntaDeclaracaoExistencia As SUControls.SULabel
    Public WithEvents mskDtDeclaracaoExistencia As SUControls.SUMask
    Public WithEvents mskVlDeclaracaoExistencia As SUControls.SUMask
    Public WithEvents cboPerguntaDeclaracaoExistencia As SUControls.SUComboBox
    Public WithEvents fraFontesRecursos As SUControls.SUFrame
    Public WithEvents mskOutrasFontesRecusos As SUControls.SUMask
    Public WithEvents trgRecursos As SUControls.SUGrid
    Public WithEvents lblCamposNaoDigitaveis As SUControls.SULabel
    Public WithEvents tab1_TabPage4 As System.Windows.Forms.TabPage
    Public WithEvents lblAtendimentoLRF As SUControls.SULabel
    Public WithEvents lblExisteEstimativaTrienal As SUControls.SULabel
    Public WithEvents lblDeclaracaoOrdenador As SUControls.SULabel
    Public WithEvents lblMetasResultado As SUControls.SULabel
    Public WithEvents lblMedidasCompensacao As SUControls.SULabel
    Public WithEvents lblPrevisaoPPALDO As SUControls.SULabel
    Public WithEvents cboAtendimentoLRF As SUControls.SUComboBox
    Public WithEvents cboExisteEstimativaTrienal As SUControls.SUComboBox
    Public WithEvents cboDeclaracaoOrdenador As SUControls.SUComboBox
    Public WithEvents cboMetasResultado As SUControls.SUComboBox
    Public WithEvents cboMedidasCompensacao As SUControls.SUComboBox
    Public WithEvents cboPrevisaoPPALDO As SUControls.SUComboBox
    Public WithEvents tab1_TabPage5 As System.Windows.Forms.TabPage
    Public WithEvents fraParecerTecnicoJuridico As SUControls.SUFrame
    Public WithEvents cboConstaProcedimento As SUControls.SUComboBox
    Public WithEvents lblConstaProcedimento As SUControls.SULabel
    Public WithEvents fraAudienciaPublica As SUControls.SUFrame
    Public WithEvents cboHouveAudienciaPublica As SUControls.SUComboBox
    Public WithEvents mskdtAudienciaPublica As SUControls.SUMask
    Public WithEvents lblHouveAudienciaPublica As SUControls.SULabel
    Public WithEvents tab1_TabPage6 As System.Windows.Forms.TabPage
    Public WithEvents lblHouvePublicacaoEdital As SUControls.SULabel
End Class
