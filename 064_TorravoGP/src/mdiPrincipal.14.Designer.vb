Partial Class mdiPrincipal
    Inherits GPMdiForm

    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents stbMDI As SUControls.SUStatusBar
    Public WithEvents MenuStrip1 As SUControls.SUMainMenu

#Region "Empresa"
    Public WithEvents mnuEmpresa As SUControls.SUMenu
    Public WithEvents mnuEmpresaManutencao As SUControls.SUMenu
    Public WithEvents mnuEmpresaSelecao As SUControls.SUMenu
    Public WithEvents mnuEmpresaGeracao As SUControls.SUMenu
    Public WithEvents mnuEmpresaTraco1 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents mnuEmpresaSaida As SUControls.SUMenu
#End Region
#Region "Tabelas"
    Public WithEvents menuTabelasG As SUControls.SUMenu
    Public WithEvents menuTabelasGB As SUControls.SUMenu
    Public WithEvents menuTabelasGE As SUControls.SUMenu
    Public WithEvents menuTabelasGG As SUControls.SUMenu
    Public WithEvents menuTabelasGI As SUControls.SUMenu
    Public WithEvents menuTabelasGO As SUControls.SUMenu
    Public WithEvents menuTabelasGM As SUControls.SUMenu
    Public WithEvents menuTabelasGU As SUControls.SUMenu
    Public WithEvents menuTabelasGC As SUControls.SUMenu
    Public WithEvents menuTabelasGN As SUControls.SUMenu
    Public WithEvents menuTabelasGP As SUControls.SUMenu
    Public WithEvents menuTabelasGR As SUControls.SUMenu
    Public WithEvents menuTabelasGS As SUControls.SUMenu
    Public WithEvents menuTabelasGD As SUControls.SUMenu
    Public WithEvents menuTabelasGL As SUControls.SUMenu
    Public WithEvents menuTabelasGA As SUControls.SUMenu
    Public WithEvents menuTabelasGF As SUControls.SUMenu
    Public WithEvents menuTabelasGV As SUControls.SUMenu
    Public WithEvents menuTabelasGX As SUControls.SUMenu
    Public WithEvents MnuEspecieBeneficoEF As SUControls.SUMenu
    Public WithEvents mnuProcessoAdmJud As SUControls.SUMenu
#End Region
#Region "Parametrizacao"
    Public WithEvents menuParametrizacaoT As SUControls.SUMenu
    Public WithEvents menuParametrizacaoCC As SUControls.SUMenu
    Public WithEvents menuParametrizacaoTM As SUControls.SUMenu
    Public WithEvents menuParametrizacaoTR As SUControls.SUMenu
    Public WithEvents menuParametrizacaoTE As SUControls.SUMenu
    Public WithEvents menuParametrizacaoIF As SUControls.SUMenu
    Public WithEvents menuParametrizacaoC As SUControls.SUMenu
    Public WithEvents menuParPessoaObrig As SUControls.SUMenu
#End Region

#Region "Tabelas"
    Public WithEvents menuTabelasEB As SUControls.SUMenu
#End Region

End Class
