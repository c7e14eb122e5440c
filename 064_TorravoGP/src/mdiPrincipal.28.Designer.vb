Partial Class mdiPrincipal
    Inherits GPMdiForm
    Public WithEvents mnuBAC0031d As SUControls.SUMenu
    Public WithEvents mnuBAC0031e As SUControls.SUMenu
    Public WithEvents mnuBAC0031f As SUControls.SUMenu
    Public WithEvents mnuBAC0031g As SUControls.SUMenu
    Public WithEvents mnuBAC0031h As SUControls.SUMenu
    Public WithEvents mnuGPES0035 As SUControls.SUMenu
    Public WithEvents mnuGPES0035a As SUControls.SUMenu
    Public WithEvents mnuGPES0041 As SUControls.SUMenu
    Public WithEvents mnuGPES0041a As SUControls.SUMenu
    Public WithEvents mnuGPES0049 As SUControls.SUMenu
    Public WithEvents mnuGPES0049a As SUControls.SUMenu
    Public WithEvents mnuGPCARGA As SUControls.SUMenu
    Public WithEvents mnuGPCARGAa As SUControls.SUMenu
    Public WithEvents mnuGPEXPIMP As SUControls.SUMenu
    Public WithEvents mnuGPEXPIMPa As SUControls.SUMenu
    Public WithEvents mnuGPPMSS As SUControls.SUMenu
    Public WithEvents mnuGPDtReferenciaFolha As SUControls.SUMenu
    Public WithEvents mnuConversaoLogradouro As SUControls.SUMenu
    Public WithEvents mnuConversaoPais As SUControls.SUMenu
    Public WithEvents mnuConversaoAdmissao As SUControls.SUMenu
    Public WithEvents menuInicializaICN As SUControls.SUMenu
    Public WithEvents mnuSupPrograma As SUControls.SUMenu
    Public WithEvents tr2 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents mnuConexaoServidorDados As SUControls.SUMenu
    Public WithEvents tr3 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents mnusupanexa As SUControls.SUMenu
    Public WithEvents mnuReverba As SUControls.SUMenu
    Public WithEvents tr4 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents mnuParametros As SUControls.SUMenu
    Public WithEvents mnuActiveDirectory As SUControls.SUMenu
    Public WithEvents mnusobre As SUControls.SUMenu
    Public WithEvents mnusobreAjuda As SUControls.SUMenu
    Public WithEvents mnuNovidades As SUControls.SUMenu
    Public WithEvents mnusobretrs As System.Windows.Forms.ToolStripSeparator
    Public WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents mnusobresobre As SUControls.SUMenu
    Public WithEvents menuCadastro As SUControls.SUMenu
    Public WithEvents MenuBeneficios As SUControls.SUMenu
    Public WithEvents menuMovimentosPr As SUControls.SUMenu
    Public WithEvents menuCalcPagto As SUControls.SUMenu
    Public WithEvents menuRotinasMesAno As SUControls.SUMenu
    Public WithEvents menuOpcionais As SUControls.SUMenu
    Public WithEvents mnuRelatoriosP As SUControls.SUMenu
    Public WithEvents menuEventos3 As SUControls.SUMenu
    Public WithEvents mnuRelPessoasContratos As SUControls.SUMenu
    Public WithEvents SuMenuSeparator8 As SUControls.SUMenuSeparator

    Public WithEvents mnuTituloRelCadastros As System.Windows.Forms.ToolStripMenuItem

    Public WithEvents mnuTituloRelBeneficios As System.Windows.Forms.ToolStripMenuItem
End Class
