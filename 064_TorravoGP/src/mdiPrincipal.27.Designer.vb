Partial Class mdiPrincipal
    Inherits GPMdiForm

    Public WithEvents mnuHifenLicencaUso As ToolStripSeparator
    Public WithEvents mnuLicencaUso As SUControls.SUMenu
    Public WithEvents tr2a As ToolStripSeparator
    Public WithEvents mnuDefinicaoRelatorios As SUControls.SUMenu
    Public WithEvents mnuEquivalenciaFontes As SUControls.SUMenu
    Public WithEvents mnuVisualizacaoRelatorios As SUControls.SUMenu
    Public WithEvents mnusupconfigimp As SUControls.SUMenu
    Public WithEvents mnuRelatoriosCustomizados As SUControls.SUMenu
    Public WithEvents mnuHifenSuporte01 As ToolStripSeparator
    Public WithEvents mnuSupPermissaoEmp As SUControls.SUMenu
    Public WithEvents mnuSupPermissaoLot As SUControls.SUMenu
    Public WithEvents mnuSupPermissaoLotIF As SUControls.SUMenu
    Public WithEvents traco1 As ToolStripSeparator
    Public WithEvents mnuConversao As SUControls.SUMenu
    Public WithEvents mnuConversaoD As SUControls.SUMenu
    Public WithEvents mnuEspecificos As SUControls.SUMenu
    Public WithEvents mnuGPES0001 As SUControls.SUMenu
    Public WithEvents mnuGPES0001a As SUControls.SUMenu
    Public WithEvents mnuGPES0005 As SUControls.SUMenu

    Public WithEvents mnuGPES0006 As SUControls.SUMenu
    Public WithEvents mnuGPES0006a As SUControls.SUMenu
    Public WithEvents mnuGPES0006b As SUControls.SUMenu
    Public WithEvents mnuGPES0006c As SUControls.SUMenu
    Public WithEvents mnuGPES0006d As SUControls.SUMenu
    Public WithEvents mnuAtualiza_FFH As SUControls.SUMenu
    Public WithEvents mnuLocaisNVinc As SUControls.SUMenu
    Public WithEvents mnuSalarioFaixaHeader As SUControls.SUMenu

    Public WithEvents mnuGPES0018 As SUControls.SUMenu
    Public WithEvents mnuGPES0018a As SUControls.SUMenu
    Public WithEvents mnuGPES0018b As SUControls.SUMenu
    Public WithEvents mnuGPES0019 As SUControls.SUMenu
    Public WithEvents mnuGPES0019a As SUControls.SUMenu
    Public WithEvents mnuGPES0020 As SUControls.SUMenu
    Public WithEvents mnuGPES0020a As SUControls.SUMenu
    Public WithEvents mnuBAC0023 As SUControls.SUMenu
    Public WithEvents mnuBAC0023a As SUControls.SUMenu
    Public WithEvents mnuBAC0023b As SUControls.SUMenu
    Public WithEvents mnuGPES0031 As SUControls.SUMenu
    Public WithEvents mnuGPES0031a As SUControls.SUMenu
    Public WithEvents mnuBAC0031 As SUControls.SUMenu
    Public WithEvents mnuBAC0031a As SUControls.SUMenu
    Public WithEvents mnuBAC0031b As SUControls.SUMenu
    Public WithEvents mnuBAC0031c As SUControls.SUMenu

End Class
