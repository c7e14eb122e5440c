Partial Class frmProcessoAudesp
    Inherits SUControls.SUForm

#Region " TempPainel.APW0003 "

    Public WithEvents cboProcedimentoAberturaProposta As SUControls.SUComboBox
    Public WithEvents cboProcedimentoJulgamentoDocumentos As SUControls.SUComboBox
    Public WithEvents cboExisteQuadroComparativo As SUControls.SUComboBox
    Public WithEvents cboHouveAtaSessaoPublica As SUControls.SUComboBox
    Public WithEvents fraSemInversao As VBLibrary.VB6SSFrame
    Public WithEvents cboFL_JULG_ATAJULGAMENTOPROPOSTA As SUControls.SUComboBox
    Public WithEvents cboFL_JULG_ATAABERTURAPROPOSTA As SUControls.SUComboBox
    Public WithEvents cboFL_JULG_ATAJULGHABILITACAO As SUControls.SUComboBox
    Public WithEvents cboFL_JULG_ATAABERTURAHABILITACAO As SUControls.SUComboBox
    Public WithEvents mskDT_JULG_ATAABERTURAHABILITACAO As SUControls.SUMask
    Public WithEvents mskDT_JULG_ATAJULGHABILITACAO As SUControls.SUMask
    Public WithEvents mskDT_JULG_ATAABERTURAPROPOSTA As SUControls.SUMask
    Public WithEvents mskDT_JULG_ATAJULGAMENTOPROPOSTA As SUControls.SUMask
    Public WithEvents lblDT_JULG_ATAJULGAMENTOPROPOSTA As SUControls.SULabel
    Public WithEvents lblDT_JULG_ATAABERTURAPROPOSTA As SUControls.SULabel
    Public WithEvents lblDT_JULG_ATAJULGHABILITACAO As SUControls.SULabel
    Public WithEvents lblDT_JULG_ATAABERTURAHABILITACAO As SUControls.SULabel
    Public WithEvents cboHouveInterposicaoRecursos As SUControls.SUComboBox
    Public WithEvents cboFL_JULG_ATAJULGAMENTOPROPOSTA_Pregao As SUControls.SUComboBox
    Public WithEvents tab2_TabPage6 As System.Windows.Forms.TabPage
#End Region

#Region " TempPainel.APW0005 "

    Public WithEvents lblProcedimentoPublicacaoHomologacao As SUControls.SULabel
    Public WithEvents mskDtPublicacaoHomologacao As SUControls.SUMask
    Public WithEvents cboProcedimentoPublicacaoHomologacao As SUControls.SUComboBox
    Public WithEvents tab2_TabPage7 As System.Windows.Forms.TabPage
#End Region

#Region " TempPainel.APW0006 "

    Public WithEvents lblProcedimentoAdjudicacao As SUControls.SULabel
    Public WithEvents mskDtPublicacaoAdjudicacao As SUControls.SUMask
    Public WithEvents cboProcedimentoAdjudicacao As SUControls.SUComboBox
    Public WithEvents tab2_TabPage8 As System.Windows.Forms.TabPage
#End Region

#Region " TempPainel.APW0007 "

    Public WithEvents lblContratacaoDireta As SUControls.SULabel
    Public WithEvents lblComprovacaoEmergencia As SUControls.SULabel
    Public WithEvents lblCodigoFundamentacao As SUControls.SULabel
    Public WithEvents txtDescricaoLei As SUControls.SUMask
    Public WithEvents msknrArtigo As SUControls.SUMask
#End Region

End Class
