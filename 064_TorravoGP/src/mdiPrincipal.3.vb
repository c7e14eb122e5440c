' Adds thirty-eight public menu fields of type SUControls.SUMenu to the MDI main form, each
' declared WithEvents so that any method of the class with a Handles clause on one of them
' receives that menu's events. Each field is Nothing until something assigns it. Assigning a new
' instance to a field moves those Handles subscriptions from the old instance to the new one, so
' handlers follow the field rather than a particular object. Because the fields are Public, code
' outside the form can read or replace them, and doing so changes which menu object the form's
' handlers listen to.
Partial Class mdiPrincipal
    Inherits GPMdiForm

    Public WithEvents MenuTCRSEAGR As SUControls.SUMenu
    Public WithEvents MenuTCRSVERSIA As SUControls.SUMenu
    Public WithEvents MenuTCRSAPV As SUControls.SUMenu
    Public WithEvents MenuTCRSVT As SUControls.SUMenu
    Public WithEvents mnuItemCargoTipoOutros As SUControls.SUMenu
    Public WithEvents mnDeparaLocalTrabalho As SUControls.SUMenu
    Public WithEvents mnuTCESalarioInicial As SUControls.SUMenu
    Public WithEvents MenuTCRSAG As SUControls.SUMenu
    Public WithEvents menuEnvioTCE As SUControls.SUMenu
    Public WithEvents MenuEsp_CSC As SUControls.SUMenu
    Public WithEvents MenuTN_CSC As SUControls.SUMenu
    Public WithEvents mnuEsp12_CSC As SUControls.SUMenu
    Public WithEvents MenuTa_CSC As SUControls.SUMenu
    Public WithEvents MnuEspTJ_CSC As SUControls.SUMenu
    Public WithEvents menuTP_CSC As SUControls.SUMenu
    Public WithEvents mnuEsp21_CSC As SUControls.SUMenu
    Public WithEvents MenuTI_CSC As SUControls.SUMenu
    Public WithEvents MenuTG_CSC As SUControls.SUMenu
    Public WithEvents mnuCargos_CSC As SUControls.SUMenu
    Public WithEvents MenuAfast_CSC As SUControls.SUMenu
    Public WithEvents mnuEsp14_CSC As SUControls.SUMenu
    Public WithEvents mnuEsp16_CSC As SUControls.SUMenu
    Public WithEvents MenuVP_CSC As SUControls.SUMenu
    Public WithEvents mnuEsp18_CSC As SUControls.SUMenu
    Public WithEvents MenuManu_CSC As SUControls.SUMenu
    Public WithEvents MenuTR_CSC As SUControls.SUMenu
    Public WithEvents menuLocalTrabalhoUnidadeOrcamentaria_CSC As SUControls.SUMenu
    Public WithEvents menuEsp4_CSC As SUControls.SUMenu
    Public WithEvents menuEsp4_GA As SUControls.SUMenu
    Public WithEvents menuEsp4_GAWS As SUControls.SUMenu
    Public WithEvents menuanexosin20 As SUControls.SUMenu
    Public WithEvents menuT_CSP As SUControls.SUMenu
    Public WithEvents menuTP_CSP As SUControls.SUMenu
    Public WithEvents menuCR_CSP As SUControls.SUMenu
    Public WithEvents MenuTG_CSP As SUControls.SUMenu
    Public WithEvents menuC_CSP As SUControls.SUMenu
    Public WithEvents menuCP_CSP As SUControls.SUMenu
    Public WithEvents menuCM_CSP As SUControls.SUMenu

End Class
