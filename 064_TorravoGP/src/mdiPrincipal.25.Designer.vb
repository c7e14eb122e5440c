Partial Class mdiPrincipal
    Inherits GPMdiForm

    Public WithEvents menuCP As SUControls.SUMenu
    Public WithEvents MenuR As SUControls.SUMenu
    Public WithEvents menuEmissaoPPP As SUControls.SUMenu
    Public WithEvents menuAV As SUControls.SUMenu
    Public WithEvents menuParametroAV As SUControls.SUMenu
    Public WithEvents mnuSituacaoAvaliacao As SUControls.SUMenu
    Public WithEvents menuAvaliacao As SUControls.SUMenu
    Public WithEvents menuAvaliacaoCargo As SUControls.SUMenu
    Public WithEvents menuAvaliacaoFuncao As SUControls.SUMenu
    Public WithEvents menuAvaliacaoInd As SUControls.SUMenu
    Public WithEvents menuMovimentoAV As SUControls.SUMenu
    Public WithEvents menuDesempenho As SUControls.SUMenu
    Public WithEvents menuTesteDigitar As SUControls.SUMenu
    Public WithEvents menuRelatoriosAV As SUControls.SUMenu
    Public WithEvents menuRelEmissao As SUControls.SUMenu
    Public WithEvents menuRelConferencia As SUControls.SUMenu
    Public WithEvents menuRelAviso As SUControls.SUMenu
    Public WithEvents menuRelHistorico As SUControls.SUMenu
    Public WithEvents menuRelEstagio As SUControls.SUMenu
    Public WithEvents menuRelFuncEstaProb As SUControls.SUMenu
    Public WithEvents menuMC As SUControls.SUMenu
    Public WithEvents mnMCLibVerbas As SUControls.SUMenu
    Public WithEvents mnMCEmpConv As SUControls.SUMenu
    Public WithEvents mnMCLibCredito As SUControls.SUMenu
    Public WithEvents menuCW As SUControls.SUMenu
    Public WithEvents mnu1_CC_1 As SUControls.SUMenu
    Public WithEvents mnu1_CC_2 As SUControls.SUMenu
    Public WithEvents mnu1_CC_3 As SUControls.SUMenu
    Public WithEvents mnu2_CC_1 As SUControls.SUMenu
    Public WithEvents mnu2_CC_2 As SUControls.SUMenu
    Public WithEvents mnu2_CC_3 As SUControls.SUMenu
    Public WithEvents menuConcursoPublico As SUControls.SUMenu
    Public WithEvents mnu1_T As SUControls.SUMenu
    Public WithEvents menu1_T_LP As SUControls.SUMenu
    Public WithEvents menu1_T_TP As SUControls.SUMenu
    Public WithEvents menu1_T_TD As SUControls.SUMenu
    Public WithEvents menu1_T_RC As SUControls.SUMenu
    Public WithEvents menu1_T_RC_DC As SUControls.SUMenu
    Public WithEvents menu1_T_RC_PP As SUControls.SUMenu
    Public WithEvents menu1_T_RC_AC As SUControls.SUMenu
    Public WithEvents menu2_CP As SUControls.SUMenu
    Public WithEvents menu2_CP_CP As SUControls.SUMenu
End Class
