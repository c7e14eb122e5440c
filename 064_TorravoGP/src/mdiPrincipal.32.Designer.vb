Partial Class mdiPrincipal
    Inherits GPMdiForm

    Public WithEvents mnuEsp6_SIG As SUControls.SUMenu
    Public WithEvents MenuIM_SIG As SUControls.SUMenu
    Public WithEvents menuG As SUControls.SUMenu
    Public WithEvents MenuG_SIG As SUControls.SUMenu
    Public WithEvents menuG_TCERJ_SIG As SUControls.SUMenu
    Public WithEvents menuTCERJ_293_Gera As SUControls.SUMenu
    Public WithEvents menuTCERJ_277_Gera As SUControls.SUMenu
    Public WithEvents menuT_TCERJ_SIG As SUControls.SUMenu
    Public WithEvents menuInstAnexo3_SIG As SUControls.SUMenu
    Public WithEvents menuP_TCERJ_SIG As SUControls.SUMenu
    Public WithEvents MnuEsp9_SIG As SUControls.SUMenu
    Public WithEvents mnuEsp10_SIG As SUControls.SUMenu
    Public WithEvents MENUTB_CRO As SUControls.SUMenu
    Public WithEvents MenuREGJUR_PELDEVEX As SUControls.SUMenu
    Public WithEvents MenuDPVRJ_CRO As SUControls.SUMenu
    Public WithEvents MenuSIT_PELDEVEX As SUControls.SUMenu
    Public WithEvents MenuDPSitF_CRO As SUControls.SUMenu
    Public WithEvents MenuFCH_CRO As SUControls.SUMenu
    Public WithEvents MenuUNIORC_CRO As SUControls.SUMenu
    Public WithEvents mnItemGrauInstrucao As SUControls.SUMenu
    Public WithEvents mnItemVerbasGPTCE As SUControls.SUMenu
    Public WithEvents mnItemSitContrato As SUControls.SUMenu
    Public WithEvents MnuParamterizacao As SUControls.SUMenu
    Public WithEvents MenuTG_CRO As SUControls.SUMenu
    Public WithEvents menuEsp_CRS As SUControls.SUMenu
    Public WithEvents MenuTT_CRS As SUControls.SUMenu
    Public WithEvents menuTP_CRS As SUControls.SUMenu
    Public WithEvents MenuTE_CRS As SUControls.SUMenu
    Public WithEvents MenuTI_CRS As SUControls.SUMenu
    Public WithEvents menuTO_CRS As SUControls.SUMenu
    Public WithEvents MenuTA_CRS As SUControls.SUMenu
    Public WithEvents MenuTX_CRS As SUControls.SUMenu
    Public WithEvents MenuTD_CRS As SUControls.SUMenu
    Public WithEvents MenuAE_CRS As SUControls.SUMenu
    Public WithEvents MenuTS_CRS As SUControls.SUMenu
    Public WithEvents MenuDP_CRS As SUControls.SUMenu
    Public WithEvents MenuCD_CRS As SUControls.SUMenu
    Public WithEvents MenuEZ_CRS As SUControls.SUMenu
    Public WithEvents MenuCE_CRS As SUControls.SUMenu
    Public WithEvents menuEsp4_CRS As SUControls.SUMenu
    Public WithEvents MenuTCRSA As SUControls.SUMenu
    Public WithEvents MenuTCRSAP As SUControls.SUMenu
    Public WithEvents MenuTCRSAPR As SUControls.SUMenu
End Class
