Partial Class mdiPrincipal
    Inherits GPMdiForm

    Public WithEvents MenuU_SIG As SUControls.SUMenu
    Public WithEvents MnuEsp3_SIG As SUControls.SUMenu
    Public WithEvents MnuEsp2_SIG As SUControls.SUMenu
    Public WithEvents mnuEsp4_SIG As SUControls.SUMenu
    Public WithEvents MnuEsp5_SIG As SUControls.SUMenu
    Public WithEvents menuD_SIG As SUControls.SUMenu
    Public WithEvents menuInstA_SIG As SUControls.SUMenu
    Public WithEvents menuInstAD_SIG As SUControls.SUMenu
    Public WithEvents menuInstC_SIG As SUControls.SUMenu
    Public WithEvents menuInstS_SIG As SUControls.SUMenu
    Public WithEvents menuInstR_SIG As SUControls.SUMenu
    Public WithEvents menuInstMod_SIG As SUControls.SUMenu
    Public WithEvents menuInstModD_SIG As SUControls.SUMenu
    Public WithEvents menuInstCon_SIG As SUControls.SUMenu
    Public WithEvents menuInstVR_SIG As SUControls.SUMenu
    Public WithEvents menuInstCar_SIG As SUControls.SUMenu
    Public WithEvents menuTCERJ_293 As SUControls.SUMenu
    Public WithEvents menuTCERJ_293_GI As SUControls.SUMenu
    Public WithEvents menuTCERJ_293_SF As SUControls.SUMenu
    Public WithEvents menuTCERJ_293_TC As SUControls.SUMenu
    Public WithEvents menuTCERJ_293_Verba As SUControls.SUMenu
    Public WithEvents menuTCERJ_277 As SUControls.SUMenu
    Public WithEvents menuTCERJ_277_Verba As SUControls.SUMenu
    Public WithEvents menuTCERJ_277_Responsaveis As SUControls.SUMenu
    Public WithEvents menuTCERJ_277_Cargos As SUControls.SUMenu
    Public WithEvents menuT_SIG As SUControls.SUMenu
    Public WithEvents menuInstEnt_SIG As SUControls.SUMenu
    Public WithEvents menuInstparc_SIG As SUControls.SUMenu
    Public WithEvents menuInstparv_SIG As SUControls.SUMenu
    Public WithEvents menuP_SIG As SUControls.SUMenu
    Public WithEvents menuInstEntPAAG_SIG As SUControls.SUMenu
    Public WithEvents menuInstEntgrau_SIG As SUControls.SUMenu
    Public WithEvents menuInstEntParen_SIG As SUControls.SUMenu
    Public WithEvents menuInstEntSitua_SIG As SUControls.SUMenu
    Public WithEvents menuInstEntCG_SIG As SUControls.SUMenu
    Public WithEvents menuInstEntben_SIG As SUControls.SUMenu
    Public WithEvents MenuG_TAB As SUControls.SUMenu
    Public WithEvents mnuEsp7_SIG As SUControls.SUMenu
    Public WithEvents mnuEsp8_SIG As SUControls.SUMenu
End Class
