Partial Class mdiPrincipal
    Inherits GPMdiForm
#Region "Windows Form Designer generated code "
    Public WithEvents menuContabeisTabE As SUControls.SUMenu
    Public WithEvents menuDespesaCategoria As SUControls.SUMenu
    Public WithEvents menuContabeisVerb As SUControls.SUMenu
    Public WithEvents menuContabeisVerbI As SUControls.SUMenu
    Public WithEvents menuContabeisVerbV As SUControls.SUMenu
    Public WithEvents menuIntegracaoMov As SUControls.SUMenu
    Public WithEvents menuIntegracaoMovI As SUControls.SUMenu
    Public WithEvents mnuEncerraMesExerc As SUControls.SUMenu
    Public WithEvents menuContabilRel As SUControls.SUMenu
    Public WithEvents menuContabilRelD As SUControls.SUMenu
    Public WithEvents menuContabilRelDP As SUControls.SUMenu
    Public WithEvents mnuRelPrevES As SUControls.SUMenu
    Public WithEvents menuRotinasMensais As SUControls.SUMenu
    Public WithEvents MenuGuias As SUControls.SUMenu
    Public WithEvents menuGuiasG As SUControls.SUMenu
    Public WithEvents menuGuiasFR As SUControls.SUMenu
    Public WithEvents menuGuiasGG As SUControls.SUMenu
    Public WithEvents MenuGuisaM As SUControls.SUMenu
    Public WithEvents MenuGuisaMZ As SUControls.SUMenu
    Public WithEvents MenuGuiasMM As SUControls.SUMenu
    Public WithEvents mnuSEFIP As SUControls.SUMenu
    Public WithEvents menuGps As SUControls.SUMenu
    Public WithEvents menuGPSI As SUControls.SUMenu
    Public WithEvents menuGpsE As SUControls.SUMenu
    Public WithEvents menuGpsV As SUControls.SUMenu
    Public WithEvents menuGpsF As SUControls.SUMenu
    Public WithEvents menuGpsC As SUControls.SUMenu
    Public WithEvents menuGpsM As SUControls.SUMenu
    Public WithEvents menuSefip As SUControls.SUMenu
    Public WithEvents menuSefipI As SUControls.SUMenu
    Public WithEvents menuSefipE As SUControls.SUMenu
    Public WithEvents menuSefipO As SUControls.SUMenu
    Public WithEvents menuSefipG As SUControls.SUMenu
    Public WithEvents menuSefipT As SUControls.SUMenu
    Public WithEvents menuCaged As SUControls.SUMenu
    Public WithEvents menuCagedP As SUControls.SUMenu
    Public WithEvents menuCagedG As SUControls.SUMenu
    Public WithEvents menuCagedL As SUControls.SUMenu
    Public WithEvents menuCagedR As SUControls.SUMenu
    Public WithEvents mnuPF As SUControls.SUMenu
    Public WithEvents mnuPT As SUControls.SUMenu
    Public WithEvents mnuSIOPE As SUControls.SUMenu
    Public WithEvents menuSIOPE_PC As SUControls.SUMenu
    Public WithEvents menuSIOPE_C As SUControls.SUMenu
#End Region 
End Class
