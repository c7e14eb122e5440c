Partial Class mdiPrincipal
    Inherits GPMdiForm

    Public WithEvents menuProgramacoesN As SUControls.SUMenu
    Public WithEvents menuProgramacoesI As SUControls.SUMenu
    Public WithEvents menuCalculosRFer As SUControls.SUMenu
    Public WithEvents menuRelatoriosFer As SUControls.SUMenu
    Public WithEvents menuRelatoriosMCFer As SUControls.SUMenu
    Public WithEvents menuRelatoriosED As SUControls.SUMenu
    Public WithEvents menuRelatoriosDEFO As SUControls.SUMenu
    Public WithEvents menuRelatoriosMX As SUControls.SUMenu
    Public WithEvents menuRelatoriosEFFer As SUControls.SUMenu
    Public WithEvents menuRelatoriosEM As SUControls.SUMenu
    Public WithEvents menuRelatoriosEP As SUControls.SUMenu
    Public WithEvents menuRelatoriosMR As SUControls.SUMenu
    Public WithEvents menuRelatoriosMS As SUControls.SUMenu
    Public WithEvents menuRelatoriosMI As SUControls.SUMenu
    Public WithEvents menuRelatoriosPF As SUControls.SUMenu
    Public WithEvents menuRelatoriosEFA As SUControls.SUMenu
    Public WithEvents menuRescisao As SUControls.SUMenu
    Public WithEvents mn As SUControls.SUMenu
    Public WithEvents MnuInstalacao As SUControls.SUMenu
    Public WithEvents ManuCausaAfastamento As SUControls.SUMenu
    Public WithEvents MnuVerbasHomolognet As SUControls.SUMenu
    Public WithEvents MnuDepara As SUControls.SUMenu
    Public WithEvents MnuDeparafastamento As SUControls.SUMenu
    Public WithEvents MnuDeparaVerbas As SUControls.SUMenu
    Public WithEvents menuParametrizacaoR As SUControls.SUMenu
    Public WithEvents menuAvisoPrevio As SUControls.SUMenu
    Public WithEvents menuCalculosRRes As SUControls.SUMenu
    Public WithEvents menuCalculosA As SUControls.SUMenu
    Public WithEvents menuCalculosRCom As SUControls.SUMenu
    Public WithEvents menuCalculoC As SUControls.SUMenu
    Public WithEvents menuRelatoriosRes As SUControls.SUMenu
    Public WithEvents menuRelatoriosA As SUControls.SUMenu
    Public WithEvents menuRelatoriosMORes As SUControls.SUMenu
    Public WithEvents menuRelatoriosEMWeb As SUControls.SUMenu
    Public WithEvents menuRelatoriosERes As SUControls.SUMenu
    Public WithEvents menuRelatoriosMCRes As SUControls.SUMenu
    Public WithEvents menuRelatoriosRRes As SUControls.SUMenu
    Public WithEvents menuRelatoriosRResHN As SUControls.SUMenu
    Public WithEvents menuFolha As SUControls.SUMenu
    Public WithEvents menuCustomizacoesF As SUControls.SUMenu
End Class
