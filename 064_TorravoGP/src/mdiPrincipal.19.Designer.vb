Partial Class mdiPrincipal
    Inherits GPMdiForm

    Public WithEvents mnuTipDespPlaSa As SUControls.SUMenu
    Public WithEvents menuBenePlanSaude As SUControls.SUMenu
    Public WithEvents menuFichaFinPlanSau As SUControls.SUMenu
    Public WithEvents menuLancaDesp As SUControls.SUMenu
    Public WithEvents menuRelatoriosPS As SUControls.SUMenu
    Public WithEvents menuValeTrans As SUControls.SUMenu
    Public WithEvents menuValeTransporteTE As SUControls.SUMenu
    Public WithEvents menuValeTransporteTL As SUControls.SUMenu
    Public WithEvents menuValeTransporteTM As SUControls.SUMenu
    Public WithEvents menuValeTransporteTP As SUControls.SUMenu
    Public WithEvents menuValeTransporteTT As SUControls.SUMenu
    Public WithEvents menuValeTransporteTU As SUControls.SUMenu
    Public WithEvents menuValeTransporteTA As SUControls.SUMenu
    Public WithEvents menuValeTransporteU As SUControls.SUMenu
    Public WithEvents menuValeTransporteM As SUControls.SUMenu
    Public WithEvents menuValeTransporteME As SUControls.SUMenu
    Public WithEvents menuValeTransporteMS As SUControls.SUMenu
    Public WithEvents menuValeTransporteC As SUControls.SUMenu
    Public WithEvents menuValeTransporteR As SUControls.SUMenu
    Public WithEvents menuValeTransporteRD As SUControls.SUMenu
    Public WithEvents menuValeTransporteRp As SUControls.SUMenu
    Public WithEvents menuValeTransporteRO As SUControls.SUMenu
    Public WithEvents menuValeTransporteRL As SUControls.SUMenu
    Public WithEvents menuTransferencia As SUControls.SUMenu
    Public WithEvents menuTransferE As SUControls.SUMenu
    Public WithEvents menuTransferF As SUControls.SUMenu
    Public WithEvents menuTransferH As SUControls.SUMenu
    Public WithEvents menuTransferL As SUControls.SUMenu
    Public WithEvents mtraco2 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents menuMovimentoPRel As SUControls.SUMenu
    Public WithEvents menuMovimentoHistAlt As SUControls.SUMenu
    Public WithEvents MnuInstalacaoM As SUControls.SUMenu
    Public WithEvents mnuSaldoNegativoBloq As SUControls.SUMenu
    Public WithEvents menuMovimentoMT As SUControls.SUMenu
    Public WithEvents menuMovimentoMTCID As SUControls.SUMenu
    Public WithEvents menuMovimentoMA As SUControls.SUMenu
    Public WithEvents menuMovimentoMF As SUControls.SUMenu
    Public WithEvents menuMovimentoMV As SUControls.SUMenu
    Public WithEvents menuMovimentoMC As SUControls.SUMenu
End Class
