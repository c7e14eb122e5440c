Partial Class mdiPrincipal
    Inherits Torravo.GP.GPMdiForm

    Public WithEvents menuTabelasEL As SUControls.SUMenu
    Public WithEvents menuTabelasEN As SUControls.SUMenu
    Public WithEvents menuTabelasEH As SUControls.SUMenu
    Public WithEvents menuTabelasEE As SUControls.SUMenu
    Public WithEvents menuTabelasES As SUControls.SUMenu
    Public WithEvents menuTabelasEV As SUControls.SUMenu
    Public WithEvents menuTabelasCT As SUControls.SUMenu
    Public WithEvents menuTabelaCT As SUControls.SUMenu
    Public WithEvents menuTabelaCP As SUControls.SUMenu
    Public WithEvents menuTabelasCF As SUControls.SUMenu
    Public WithEvents menuGrupoAfastFaltas As SUControls.SUMenu
    Public WithEvents mnuTbevFxTempo As SUControls.SUMenu
    Public WithEvents menuTabelasCG As SUControls.SUMenu
    Public WithEvents menuTabelasCI As SUControls.SUMenu
    Public WithEvents menuTabelasCR As SUControls.SUMenu
    Public WithEvents menuTabelasSC As SUControls.SUMenu
    Public WithEvents menuLotacaoMod As SUControls.SUMenu
    Public WithEvents menuFilialR As SUControls.SUMenu
    Public WithEvents menuFilialE As SUControls.SUMenu
    Public WithEvents menuOrgaO As SUControls.SUMenu
    Public WithEvents menuOrgaL As SUControls.SUMenu
    Public WithEvents menuOrgaC As SUControls.SUMenu
    Public WithEvents menuOrgaM As SUControls.SUMenu
    Public WithEvents menuOrgaT As SUControls.SUMenu
    Public WithEvents menuOrgaQ As SUControls.SUMenu
    Public WithEvents menuVerbas As SUControls.SUMenu
    Public WithEvents menuVerbaV As SUControls.SUMenu
    Public WithEvents menuVerbaGC As SUControls.SUMenu
    Public WithEvents menuVerbaC As SUControls.SUMenu
    Public WithEvents menuVerbaF As SUControls.SUMenu
    Public WithEvents menuVerbaI As SUControls.SUMenu
    Public WithEvents menuVerbaO As SUControls.SUMenu
    Public WithEvents menuVerbaG As SUControls.SUMenu
    Public WithEvents menuVerbaU As SUControls.SUMenu
    Public WithEvents menuVerbaE As SUControls.SUMenu
    Public WithEvents menuVerbaM As SUControls.SUMenu
    Public WithEvents menuVerbaA As SUControls.SUMenu
    Public WithEvents menuVerbaD As SUControls.SUMenu
    Public WithEvents menuVerbaP As SUControls.SUMenu

End Class
