Partial Class mdiPrincipal
    Inherits Torravo.GP.GPMdiForm

    Public WithEvents menuVerbaT As SUControls.SUMenu
    Public WithEvents menuVerbaN As SUControls.SUMenu
    Public WithEvents menuVerbaTP As SUControls.SUMenu
    Public WithEvents menuVerbaMA As SUControls.SUMenu
    Public WithEvents menuVerbaMF As SUControls.SUMenu
    Public WithEvents mnuVerbaContVencLiq As SUControls.SUMenu
    Public WithEvents mnuVerbaTpRPInd As SUControls.SUMenu
    Public WithEvents mnuParMargemReal As SUControls.SUMenu
    Public WithEvents menuCargos As SUControls.SUMenu
    Public WithEvents menuCustomizacaoC As SUControls.SUMenu
    Public WithEvents menuTabelasEstutura As SUControls.SUMenu
    Public WithEvents menuTabelasFaixaSal As SUControls.SUMenu
    Public WithEvents menuTabelasTC As SUControls.SUMenu
    Public WithEvents menuTabelasCCarg As SUControls.SUMenu
    Public WithEvents menuTabelasGrupoCarg As SUControls.SUMenu
    Public WithEvents menuTabelasRCarg As SUControls.SUMenu
    Public WithEvents menuTabelasRCC As SUControls.SUMenu
    Public WithEvents menuTabelasRCS As SUControls.SUMenu
    Public WithEvents menuTabelasRCD As SUControls.SUMenu
    Public WithEvents menuTabelasRCP As SUControls.SUMenu
    Public WithEvents menuTabelasRCA As SUControls.SUMenu
    Public WithEvents menuTabelasRCV As SUControls.SUMenu
    Public WithEvents menuTabelasQC As SUControls.SUMenu
    Public WithEvents menuTabelasQD As SUControls.SUMenu
    Public WithEvents menuTabelasQN As SUControls.SUMenu
    Public WithEvents menuTabelasQL As SUControls.SUMenu
    Public WithEvents mnuTabelasTS As SUControls.SUMenu
    Public WithEvents menuReajustes As SUControls.SUMenu
    Public WithEvents menuReajustesF As SUControls.SUMenu
    Public WithEvents menuReajustesP As SUControls.SUMenu
    Public WithEvents menuRelatoriosCarg As SUControls.SUMenu
    Public WithEvents menuRelatoriosRCarg As SUControls.SUMenu
    Public WithEvents menuRelatoriosS As SUControls.SUMenu
    Public WithEvents menuRelatoriosEvo As SUControls.SUMenu
    Public WithEvents menuRelatoriosV As SUControls.SUMenu
    Public WithEvents menuRelatoriosP As SUControls.SUMenu
    Public WithEvents menuRelDemTabSal As SUControls.SUMenu
    Public WithEvents menuConhecimento As SUControls.SUMenu
    Public WithEvents menuEventos1E As SUControls.SUMenu
    Public WithEvents menuRegistro2E As SUControls.SUMenu
End Class
