Partial Class mdiPrincipal
    Inherits GPMdiForm

    Public WithEvents menuSIOPE_Cargo As SUControls.SUMenu

    Public WithEvents menuSIOPE_LE As SUControls.SUMenu

    Public WithEvents menuSIOPE_Local As SUControls.SUMenu

    Public WithEvents menuSIOPE_CM As SUControls.SUMenu

    Public WithEvents menuSIOPE_Gera As SUControls.SUMenu

    Public WithEvents MenuRR As SUControls.SUMenu

    Public WithEvents MenuRRExc As SUControls.SUMenu

    Public WithEvents MenuRRExcP As SUControls.SUMenu

    Public WithEvents MenuRRExcE As SUControls.SUMenu

    Public WithEvents MenuRRD As SUControls.SUMenu

    Public WithEvents MenuRRF As SUControls.SUMenu

    Public WithEvents menuRotinasAnuais As SUControls.SUMenu

    Public WithEvents menuRais As SUControls.SUMenu

    Public WithEvents menuRaisI As SUControls.SUMenu

    Public WithEvents menuRaisV As SUControls.SUMenu

    Public WithEvents menuRaisC As SUControls.SUMenu

    Public WithEvents menuRaisU As SUControls.SUMenu

    Public WithEvents menuRaisT As SUControls.SUMenu

    Public WithEvents menuRaisA As SUControls.SUMenu

    Public WithEvents menuRaisG As SUControls.SUMenu

    Public WithEvents menuDirf As SUControls.SUMenu

    Public WithEvents menuDirfP As SUControls.SUMenu

    Public WithEvents menuDirfD As SUControls.SUMenu

    Public WithEvents menuDirfF As SUControls.SUMenu

    Public WithEvents menuDirfT As SUControls.SUMenu

    Public WithEvents menuDirfA As SUControls.SUMenu

    Public WithEvents menuDirfG As SUControls.SUMenu

    Public WithEvents menuDirfOO As SUControls.SUMenu

    Public WithEvents menuDirfL As SUControls.SUMenu

    Public WithEvents menuDirfW As SUControls.SUMenu

    Public WithEvents menuDirfO As SUControls.SUMenu

    Public WithEvents menuDirfEl As SUControls.SUMenu

    Public WithEvents menuImpTerc As SUControls.SUMenu

    Public WithEvents menuPagTerc As SUControls.SUMenu

    Public WithEvents menuRelaTerc As SUControls.SUMenu

    Public WithEvents menuRotinasPisPasep As SUControls.SUMenu

    Public WithEvents menuRotinasPC As SUControls.SUMenu

    Public WithEvents menuRotinasPG As SUControls.SUMenu

    Public WithEvents menuRotinasPP As SUControls.SUMenu

    Public WithEvents menuGerador As SUControls.SUMenu

    Public WithEvents menuEspecificoF As SUControls.SUMenu
    Public WithEvents menuEspecificoFR As SUControls.SUMenu

End Class
