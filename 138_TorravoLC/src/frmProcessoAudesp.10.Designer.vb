Partial Class frmProcessoAudesp
    Inherits SUControls.SUForm

    Public WithEvents trgEdital As SUControls.SUGrid
    Public WithEvents cboHouvePublicacaoEdital As SUControls.SUComboBox
    Public WithEvents fraGarantiaPartLicitacao As SUControls.SUFrame
    Public WithEvents cboHaExigenciaGarantia As SUControls.SUComboBox
    Public WithEvents mskVlEdital As SUControls.SUMask
    Public WithEvents mskPercentualGarantia As SUControls.SUMask
    Public WithEvents mskItemGarantia As SUControls.SUMask
    Public WithEvents lblHaExigenciaGarantia As SUControls.SULabel
    Public WithEvents mskNumeroEdital As SUControls.SUMask
    Public WithEvents mskDataEdital As SUControls.SUMask
    Public WithEvents tab1_TabPage7 As System.Windows.Forms.TabPage
    Public WithEvents lblHouveAberturaLicitacao As SUControls.SULabel
    Public WithEvents lblHouveJulgamento As SUControls.SULabel
    Public WithEvents lblHouveEntregaProposta As SUControls.SULabel
    Public WithEvents mskDT_DATAS_ENTREGAPROP As SUControls.SUMask
    Public WithEvents mskDtJulgamento As SUControls.SUMask
    Public WithEvents mskDtAberturaLicitacao As SUControls.SUMask
    Public WithEvents cboHouveAberturaLicitacao As SUControls.SUComboBox
    Public WithEvents cboHouveJulgamento As SUControls.SUComboBox
    Public WithEvents cboFL_DATAS_HOUVEPROPOSTA As SUControls.SUComboBox
    Public WithEvents tab1_TabPage9 As System.Windows.Forms.TabPage
    Public WithEvents lblMotivo As SUControls.SULabel
    Public WithEvents lblAtencao As SUControls.SULabel
    Public WithEvents trgLicitantes As SUControls.SUGrid
    Public WithEvents mskdsMotivo As SUControls.SUTextBox
    Public WithEvents tabPrincipal_TabPage1 As System.Windows.Forms.TabPage
    Public WithEvents tab2 As SUControls.SUTab
    Public WithEvents tab2_TabPage0 As System.Windows.Forms.TabPage
    Public WithEvents lblAtestadoDesempenhoAnterior As SUControls.SULabel
    Public WithEvents trgAtestadoDesempenho As SUControls.SUGrid
    Public WithEvents cboAtestadoDesempenhoAnterior As SUControls.SUComboBox
    Public WithEvents tab2_TabPage1 As System.Windows.Forms.TabPage
    Public WithEvents lblIndicesEconomicosMinimos As SUControls.SULabel
    Public WithEvents Label1 As SUControls.SULabel
End Class
