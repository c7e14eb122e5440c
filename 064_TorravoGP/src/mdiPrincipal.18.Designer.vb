Partial Class mdiPrincipal
    Inherits GPMdiForm
#Region "Windows Form Designer generated code "
    Public WithEvents menuEntidadeExteE As SUControls.SUMenu
    Public WithEvents menuEntidadeExteP As SUControls.SUMenu
    Public WithEvents menuRelatoriosEE As SUControls.SUMenu
    Public WithEvents menuEntidadeExteM As SUControls.SUMenu
    Public WithEvents menuEntidadeExtRPA As SUControls.SUMenu

    Public WithEvents menuCadastroVariavel As SUControls.SUMenu
    Public WithEvents menuVariavel_01001 As SUControls.SUMenu
    Public WithEvents menuVariavel_01002 As SUControls.SUMenu
    Public WithEvents menuVariavel_01004 As SUControls.SUMenu
    Public WithEvents menuVariavel_01005 As SUControls.SUMenu
    Public WithEvents menuVariavel_01003 As SUControls.SUMenu
    Public WithEvents menuVariavel_01006 As SUControls.SUMenu
    Public WithEvents menuVariavel_01007 As SUControls.SUMenu
    Public WithEvents menuVariavel_01008 As SUControls.SUMenu
    Public WithEvents menuVariavel_01009 As SUControls.SUMenu
    Public WithEvents menuVariavel_01010 As SUControls.SUMenu
    Public WithEvents menuVariavel_01011 As SUControls.SUMenu
    Public WithEvents MenuTempoServico As SUControls.SUMenu
    Public WithEvents menuTempoServico1F As SUControls.SUMenu
    Public WithEvents menuTempoServicoCTCp As SUControls.SUMenu
    Public WithEvents menuTempoServico2T As SUControls.SUMenu
    Public WithEvents menuTempoServReducao As SUControls.SUMenu
    Public WithEvents menuTempoServicoGer As SUControls.SUMenu
    Public WithEvents menuTempoServico3M As SUControls.SUMenu
    Public WithEvents menuTempoServico3A As SUControls.SUMenu
    Public WithEvents menuParcelasPecunia As SUControls.SUMenu
    Public WithEvents menuTempoServico4 As SUControls.SUMenu
    Public WithEvents menuTempoServicoC As SUControls.SUMenu
    Public WithEvents menuTempoServicoB As SUControls.SUMenu
    Public WithEvents menuTempoServicoR As SUControls.SUMenu
    Public WithEvents menuTempoServicoCTCe As SUControls.SUMenu
    Public WithEvents menuTempoServicoD As SUControls.SUMenu
    Public WithEvents MenuTempoServicoE As SUControls.SUMenu
    Public WithEvents MenuTempoServicoA As SUControls.SUMenu
    Public WithEvents menuTempoServicoP As SUControls.SUMenu
    Public WithEvents MenuTempoServicoLP As SUControls.SUMenu
    Public WithEvents MenuTempoServicoEFA As SUControls.SUMenu

    Public WithEvents MenuPlanoSaude As SUControls.SUMenu
    Public WithEvents menuOpePlanoSaude As SUControls.SUMenu

#End Region
End Class
