Partial Class mdiPrincipal
    Inherits Torravo.GP.GPMdiForm

    Public WithEvents menuEventos3E As SUControls.SUMenu
    Public WithEvents menuPessoas As SUControls.SUMenu
    Public WithEvents menuPessoasP As SUControls.SUMenu
    Public WithEvents menuPessoasD As SUControls.SUMenu
    Public WithEvents menuContratosMod As SUControls.SUMenu
    Public WithEvents menuContratosR As SUControls.SUMenu
    Public WithEvents menuReintegra As SUControls.SUMenu
    Public WithEvents menuContratosM As SUControls.SUMenu
    Public WithEvents menuContratosA As SUControls.SUMenu
    Public WithEvents menuContratosD As SUControls.SUMenu
    Public WithEvents menuContratosB As SUControls.SUMenu
    Public WithEvents menuContratosF As SUControls.SUMenu
    Public WithEvents menuHistoricos As SUControls.SUMenu
    Public WithEvents menuContratosH As SUControls.SUMenu
    Public WithEvents menuContratosHM As SUControls.SUMenu
    Public WithEvents menuContratosHMM As SUControls.SUMenu
    Public WithEvents menuContratosHL As SUControls.SUMenu
    Public WithEvents menuContratosHCF As SUControls.SUMenu
    Public WithEvents menuContratosHDA As SUControls.SUMenu
    Public WithEvents menuRelatoriosLeg As SUControls.SUMenu
    Public WithEvents menuRelatoriosLegQ As SUControls.SUMenu
    Public WithEvents menuRelatoriosLegT As SUControls.SUMenu
    Public WithEvents menuRelatoriosCad As SUControls.SUMenu
    Public WithEvents MenuRelatorioE As SUControls.SUMenu
    Public WithEvents menuRelatorioD As SUControls.SUMenu
    Public WithEvents menuRelatorioA As SUControls.SUMenu
    Public WithEvents MenuRelatorioF As SUControls.SUMenu
    Public WithEvents menuRelatoriosCadC As SUControls.SUMenu
    Public WithEvents menuRelatoriosCadD As SUControls.SUMenu
    Public WithEvents menuRelatoriosCadE As SUControls.SUMenu
    Public WithEvents menuRelatoriosCadP As SUControls.SUMenu
    Public WithEvents menuRelatoriosCadM As SUControls.SUMenu
    Public WithEvents menuRelatoriosCCDupl As SUControls.SUMenu
    Public WithEvents menuRelatorioMolGrav As SUControls.SUMenu
    Public WithEvents menuEntidade As SUControls.SUMenu
    Public WithEvents menuParametros As SUControls.SUMenu
    Public WithEvents menuTextoRPA As SUControls.SUMenu
    Public WithEvents menuVVPagamentos As SUControls.SUMenu
    Public WithEvents traco As ToolStripSeparator
    Public WithEvents TabelasE As SUControls.SUMenu
    Public WithEvents MenuEntidadTabelaIR As SUControls.SUMenu
    Public WithEvents menuEntidadeExteF As SUControls.SUMenu
End Class
