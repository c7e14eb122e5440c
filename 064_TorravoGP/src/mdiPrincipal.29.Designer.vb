Imports SUControls

Partial Class mdiPrincipal
    Inherits GPMdiForm

    Public WithEvents mnuTituloRelMovimentos As ToolStripMenuItem
    Public WithEvents mnuTituloRelCalculosPagtos As ToolStripMenuItem
    Public WithEvents mnuTituloRelRotMensaisAnuais As ToolStripMenuItem
    Public WithEvents mnuTituloRelOpcionais As ToolStripMenuItem
    Public WithEvents SuMenuSeparator2 As SUMenuSeparator
    Public WithEvents SuMenuSeparator3 As SUMenuSeparator
    Public WithEvents SuMenuSeparator4 As SUMenuSeparator
    Public WithEvents mnuTabEnderecamento As SUMenu
    Public WithEvents mnuTabContratos As SUMenu
    Public WithEvents mnuTabPessoas As SUMenu
    Public WithEvents mnuTabEscalas As SUMenu
    Public WithEvents mnuCadIndicadorFuncional As SUMenu
    Public WithEvents MenuRelacaoObitos As SUMenu
    Public WithEvents SuMenuSeparator1 As SUMenuSeparator
    Public WithEvents SuMenuSeparator5 As SUMenuSeparator
    Public WithEvents SuMenuSeparator6 As SUMenuSeparator
    Public WithEvents SuMenuSeparator7 As SUMenuSeparator
    Public WithEvents menuTCEMG As SUMenu
    Public WithEvents menuTCEPA As SUMenu
    Public WithEvents menuTCEPE As SUMenu
    Public WithEvents menuTCEPR As SUMenu
    Public WithEvents menuTCERJ As SUMenu
    Public WithEvents menuTCERO As SUMenu
    Public WithEvents menuTCERS As SUMenu
    Public WithEvents menuFENRETEC As SUMenu
    Public WithEvents menuTCESP As SUMenu
    Public WithEvents mnuParamSicom As SUMenu
    Public WithEvents mnuOrgaoSicom As SUMenu
    Public WithEvents mnuEmpAgrupadasSicom As SUMenu
    Public WithEvents mnuSicomResponsavel As SUMenu
    Public WithEvents mnuVerbaSicom As SUMenu
    Public WithEvents mnuGeraArquivosSicom As SUMenu
    Public WithEvents mnuCEnvioSicom As SUMenu
    Public WithEvents MenuPP_CPA As SUMenu
    Public WithEvents MenuEspecifico_CPA As SUMenu
    Public WithEvents MenuEspecifico1_CPA As SUMenu
    Public WithEvents MenuEspecifico3_CPA As SUMenu
    Public WithEvents menuTL_CPA As SUMenu
    Public WithEvents MenuEspecifico2_CPA As SUMenu
    Public WithEvents MenuEspecifico5_CPA As SUMenu
    Public WithEvents MenuEspecifico6_CPA As SUMenu
    Public WithEvents MenuEspecifico6_CPG As SUMenu
    Public WithEvents MenuEspecifico6_CPR As SUMenu
    Public WithEvents MenuEsp7_CPA As SUMenu
    Public WithEvents MenuEsp8_CPA As SUMenu
    Public WithEvents MenuEsp9_CPA As SUMenu
    Public WithEvents MenuTM_CPA As SUMenu
    Public WithEvents MenuTD_CPA As SUMenu
    Public WithEvents menuEsp4_CPA As SUMenu
End Class
