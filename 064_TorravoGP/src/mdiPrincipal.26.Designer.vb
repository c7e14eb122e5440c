Partial Class mdiPrincipal
    Inherits GPMdiForm

    Public WithEvents menu2_CP_C As SUControls.SUMenu
    Public WithEvents menu2_CP_F As SUControls.SUMenu
    Public WithEvents menu2_CP_I As SUControls.SUMenu
    Public WithEvents menueSocial As SUControls.SUMenu
    Public WithEvents mnueSocialParametros As SUControls.SUMenu
    Public WithEvents mnueSocialAgrupada As SUControls.SUMenu
    Public WithEvents mnueSocialResp As SUControls.SUMenu
    Public WithEvents mnueSocialRubricas As SUControls.SUMenu
    Public WithEvents mnueSocialBaseLegal As SUControls.SUMenu
    Public WithEvents mnueSocialCD As SUControls.SUMenu
    Public WithEvents mnueSocialAE As SUControls.SUMenu
    Public WithEvents mnueSocialQC As SUControls.SUMenu
    Public WithEvents mnueSocialQCGera As SUControls.SUMenu
    Public WithEvents mnueSocialQCRetorno As SUControls.SUMenu
    Public WithEvents mnuDiagnostico As SUControls.SUMenu
    Public WithEvents mnuDiagnostico12 As SUControls.SUMenu
    Public WithEvents mnuDiagnostico11 As SUControls.SUMenu
    Public WithEvents mnuEventos As SUControls.SUMenu
    Public WithEvents mnuDelEvtProdRest As SUControls.SUMenu
    Public WithEvents mnuEventoCarga As SUControls.SUMenu
    Public WithEvents mnuEventoRemTrab As SUControls.SUMenu
    Public WithEvents mnuExtrator As SUControls.SUMenu
    Public WithEvents mnuLogExtrator As SUControls.SUMenu
    Public WithEvents menuPortaldoServidor As SUControls.SUMenu
    Public WithEvents mnuPortalLoginPar As SUControls.SUMenu
    Public WithEvents mnuPortalCCparam As SUControls.SUMenu
    Public WithEvents mnuPortalAtuCadParam As SUControls.SUMenu
    Public WithEvents mnuPortalAtuCadEmail As SUControls.SUMenu
    Public WithEvents mnuPortalLoginRel As SUControls.SUMenu
    Public WithEvents mnuPortalCC As SUControls.SUMenu
    Public WithEvents mnuPortalCCmod As SUControls.SUMenu
    Public WithEvents mnuPortalCCLibera As SUControls.SUMenu
    Public WithEvents menuPortalAtuCadAtu As SUControls.SUMenu
    Public WithEvents menuPortalCtrlAcesso As SUControls.SUMenu
    Public WithEvents menuPortalSenha As SUControls.SUMenu
    Public WithEvents Menumodulotraco2 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents MenuCustomizado As SUControls.SUMenu
    Public WithEvents mnuSup As SUControls.SUMenu
    Public WithEvents mnuGruposUsuarios As SUControls.SUMenu
    Public WithEvents mnuTrocaUsuario As SUControls.SUMenu
    Public WithEvents mnuSupEventos As SUControls.SUMenu
End Class
