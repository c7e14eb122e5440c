Partial Class mdiPrincipal
    Inherits GPMdiForm

    Public WithEvents menuCalculosFF As SUControls.SUMenu
    Public WithEvents menuCalculosFFCon As SUControls.SUMenu
    Public WithEvents menuCalculosCV As SUControls.SUMenu
    Public WithEvents menuCalculosEF As SUControls.SUMenu
    Public WithEvents menuCalculosCH As SUControls.SUMenu
    Public WithEvents menuCalculosM As SUControls.SUMenu
    Public WithEvents menuCalculosF As SUControls.SUMenu
    Public WithEvents menuCalculosD As SUControls.SUMenu
    Public WithEvents menuCalculosC As SUControls.SUMenu
    Public WithEvents menuCalculosN As SUControls.SUMenu
    Public WithEvents menuRelatorios As SUControls.SUMenu
    Public WithEvents menuRelatoriosFO As SUControls.SUMenu
    Public WithEvents menuRelatoriosFOE As SUControls.SUMenu
    Public WithEvents menuRelatoriosFOG As SUControls.SUMenu
    Public WithEvents menuRelatoriosFN As SUControls.SUMenu
    Public WithEvents menuRelatoriosFX As SUControls.SUMenu
    Public WithEvents menuRelatoriosEF As SUControls.SUMenu
    Public WithEvents menuRelatoriosEC As SUControls.SUMenu
    Public WithEvents menuRelatoriosFD As SUControls.SUMenu
    Public WithEvents menuRelatoriosFIC As SUControls.SUMenu
    Public WithEvents menuRelatoriosFA As SUControls.SUMenu
    Public WithEvents menuRelatoriosRPPS As SUControls.SUMenu
    Public WithEvents menuRelParamRPPS As SUControls.SUMenu
    Public WithEvents menuRelEmissaoRPPS As SUControls.SUMenu
    Public WithEvents MenuRelatoriosMC As SUControls.SUMenu
    Public WithEvents menuRelatoriosFE As SUControls.SUMenu
    Public WithEvents menuRelatoriosER As SUControls.SUMenu
    Public WithEvents menuRelatoriosEV As SUControls.SUMenu
    Public WithEvents menuRelatoriosEA As SUControls.SUMenu
    Public WithEvents menuRelatoriosfpEP As SUControls.SUMenu
    Public WithEvents menuRelatoriosES As SUControls.SUMenu
    Public WithEvents menuRelatoriosEI As SUControls.SUMenu
    Public WithEvents menuRelatoriosET As SUControls.SUMenu
    Public WithEvents menuProvisao As SUControls.SUMenu
    Public WithEvents menuProvisaoPP As SUControls.SUMenu
    Public WithEvents menuProvisaoCP As SUControls.SUMenu
    Public WithEvents mnuMovtoProvI As SUControls.SUMenu
    Public WithEvents menuProvisaoR As SUControls.SUMenu
    Public WithEvents menuProvisaoRE As SUControls.SUMenu
End Class
