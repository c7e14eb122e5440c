Partial Class frmProcessoAudesp
    Inherits SUControls.SUForm

    Public WithEvents trgIndicesEconomicos As SUControls.SUGrid
    Public WithEvents cboIndicesEconomicosMinimos As SUControls.SUComboBox
    Public WithEvents tab2_TabPage2 As System.Windows.Forms.TabPage
    Public WithEvents lblExigenciaVisitaTecnica As SUControls.SULabel
    Public WithEvents lblApresentacaoCurriculosVisitaTecnica As SUControls.SULabel
    Public WithEvents lblVistoCreaSPVisitaTecnica As SUControls.SULabel
    Public WithEvents lblItemVisitaTecnica As SUControls.SULabel
    Public WithEvents mskPrazoDiasVisitaTecnica As SUControls.SUMask
    Public WithEvents mskItemVisitaTecnica As SUControls.SUMask
    Public WithEvents cboExigenciaVisitaTecnica As SUControls.SUComboBox
    Public WithEvents cboApresentacaoCurriculosVisitaTecnica As SUControls.SUComboBox
    Public WithEvents cboVistoCreaSPVisitaTecnica As SUControls.SUComboBox
    Public WithEvents mskQntEmpresasRealizaramVisitaTec As SUControls.SUMask
    Public WithEvents tab2_TabPage3 As System.Windows.Forms.TabPage
    Public WithEvents lblExigeAmostras As SUControls.SULabel
    Public WithEvents mskItemEditalAmostras As SUControls.SUMask
    Public WithEvents cboExigeAmostras As SUControls.SUComboBox
    Public WithEvents tab2_TabPage4 As System.Windows.Forms.TabPage
    Public WithEvents lblPreviaQuitacaoTributos As SUControls.SULabel
    Public WithEvents lblFederaisTributos As SUControls.SULabel
    Public WithEvents lblEstaduaisTributos As SUControls.SULabel
    Public WithEvents lblMunicipaisTributos As SUControls.SULabel
    Public WithEvents lblExigenciaPreviaRefereTributos As SUControls.SULabel
    Public WithEvents cboPreviaQuitacaoTributos As SUControls.SUComboBox
    Public WithEvents cboFederaisTributos As SUControls.SUComboBox
    Public WithEvents cboEstaduaisTributos As SUControls.SUComboBox
    Public WithEvents cboMunicipaisTributos As SUControls.SUComboBox
    Public WithEvents tab2_TabPage5 As System.Windows.Forms.TabPage
    Public WithEvents lblProcedimentoAberturaProposta As SUControls.SULabel
    Public WithEvents lblProcedimentoJulgamentoDocumentos As SUControls.SULabel
    Public WithEvents lblExisteQuadroComparativo As SUControls.SULabel
    Public WithEvents lblHouveAtaSessaoPublica As SUControls.SULabel
    Public WithEvents lblHouveInterposicaoRecursos As SUControls.SULabel
    Public WithEvents lblAtaJulPro As SUControls.SULabel
    Public WithEvents mskDT_JULG_ATAJULGAMENTOPROPOSTA_Pregao As SUControls.SUMask
    Public WithEvents mskDtAtaJulgamentoDocumentos As SUControls.SUMask
    Public WithEvents mskDtAtaAbertura As SUControls.SUMask

End Class
