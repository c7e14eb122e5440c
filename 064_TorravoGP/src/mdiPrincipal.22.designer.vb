Partial Class mdiPrincipal
    Inherits GPMdiForm

    Public WithEvents menuProvisaoRD As SUControls.SUMenu
    Public WithEvents menuLiquido As SUControls.SUMenu
    Public WithEvents menuParametrizacaoLC As SUControls.SUMenu
    Public WithEvents menuParametrizacaoLF As SUControls.SUMenu
    Public WithEvents menuParcelamentoX As SUControls.SUMenu
    Public WithEvents menuParcelamentoP As SUControls.SUMenu
    Public WithEvents menuRelatóriosLiq As SUControls.SUMenu
    Public WithEvents menuRelatoriosLiqE As SUControls.SUMenu
    Public WithEvents menuRelatoriosLiqH As SUControls.SUMenu
    Public WithEvents menuRelatoriosLiqL As SUControls.SUMenu
    Public WithEvents menuRelatoriosLiqM As SUControls.SUMenu
    Public WithEvents menuCreditoBanc As SUControls.SUMenu
    Public WithEvents menuCreditoBancB As SUControls.SUMenu
    Public WithEvents menuCreditoBancCG As SUControls.SUMenu
    Public WithEvents menuCreditoBancNovo As SUControls.SUMenu
    Public WithEvents menuCreditoBancCR As SUControls.SUMenu
    Public WithEvents menuCreditoBancCRC As SUControls.SUMenu
    Public WithEvents menuCreditoBancCRL As SUControls.SUMenu
    Public WithEvents menuCreditoBancE As SUControls.SUMenu
    Public WithEvents menuCreditoBancF As SUControls.SUMenu
    Public WithEvents menuContabil As SUControls.SUMenu
    Public WithEvents menuContabeisP As SUControls.SUMenu
    Public WithEvents menuContabeisC As SUControls.SUMenu
    Public WithEvents menuContabeisT As SUControls.SUMenu
    Public WithEvents menuContabeisR As SUControls.SUMenu
    Public WithEvents menuContabeisL As SUControls.SUMenu
    Public WithEvents menuContabeisV As SUControls.SUMenu
    Public WithEvents menuContabeisF As SUControls.SUMenu
    Public WithEvents menuIntegracaoG As SUControls.SUMenu
    Public WithEvents menuContabilRelatoD As SUControls.SUMenu
    Public WithEvents menuContabilNovo As SUControls.SUMenu
    Public WithEvents menuContabeisParN As SUControls.SUMenu
    Public WithEvents menuContabeisParP As SUControls.SUMenu
    Public WithEvents menuContabeisParE As SUControls.SUMenu
    Public WithEvents menuCatEconomicas As SUControls.SUMenu
    Public WithEvents menuContabeisImp As SUControls.SUMenu
    Public WithEvents menuContabeisImpI As SUControls.SUMenu
    Public WithEvents mnuLotacoesOrcamento As SUControls.SUMenu
    Public WithEvents mnuLocalTrabContabil As SUControls.SUMenu
    Public WithEvents mnuLocalContTrabalho As SUControls.SUMenu
    Public WithEvents menuContabeisTab As SUControls.SUMenu

End Class
