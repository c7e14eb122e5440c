Partial Friend Class mdiPrincipal
    Inherits SUControls.SUMdiForm

    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents stbMDI As SUControls.SUStatusBar
    Public WithEvents MenuStrip1 As SUControls.SUMainMenu
    Public WithEvents MenuP_RMP As SUControls.SUMenu
    Public WithEvents MenuPV_rmip As SUControls.SUMenu
    Public WithEvents MenuPR_RMP As SUControls.SUMenu
    Public WithEvents MenuPR_TIDE As SUControls.SUMenu
    Public WithEvents MenuTB_RMP As SUControls.SUMenu
    Public WithEvents mnuNE_RMIP As SUControls.SUMenu
    Public WithEvents mnuNED_RMIP As SUControls.SUMenu
    Public WithEvents mnuRC_RMIP As SUControls.SUMenu
    Public WithEvents mnuRCD_RMIP As SUControls.SUMenu
    Public WithEvents mnuSIT_RMIP As SUControls.SUMenu
    Public WithEvents mnuSITG_RMIP As SUControls.SUMenu
    Public WithEvents mnuTIT_RMIP As SUControls.SUMenu
    Public WithEvents mnuTITG_RMIP As SUControls.SUMenu
    Public WithEvents MenuSTESCI_RMP As SUControls.SUMenu
    Public WithEvents MenuES_RMP As SUControls.SUMenu
    Public WithEvents MenuST_RMP As SUControls.SUMenu
    Public WithEvents MenuSFC_RMP As SUControls.SUMenu
    Public WithEvents MenuVIC_RMP As SUControls.SUMenu
    Public WithEvents MenuVI_RMP As SUControls.SUMenu
    Public WithEvents MenuGRIN_RMP As SUControls.SUMenu
    Public WithEvents MenuCCF_RMP As SUControls.SUMenu
    Public WithEvents MenuPTQ_rmip As SUControls.SUMenu
    Public WithEvents MenuPTQQ_remip As SUControls.SUMenu
    Public WithEvents mnuRmipCadastro_RMP As SUControls.SUMenu
    Public WithEvents mnuRmipLocal_RMP As SUControls.SUMenu
    Public WithEvents mnuRmipFundo_RMP As SUControls.SUMenu
    Public WithEvents MenuG_RMP As SUControls.SUMenu
    Public WithEvents menuGG_RMP As SUControls.SUMenu
    Public WithEvents mnuSup As SUControls.SUMenu
    Public WithEvents mnuEventos_RMP As SUControls.SUMenu
    Public WithEvents mnuSupGrupo As System.Windows.Forms.ToolStripSeparator
    Public WithEvents mnuSupVisualiza_RMP As SUControls.SUMenu
    Public WithEvents mnusobre As SUControls.SUMenu
    Public WithEvents mnusobreajuda_RMP As SUControls.SUMenu
    Public WithEvents mnusobretrs As System.Windows.Forms.ToolStripSeparator
    Public WithEvents mnusobresobre_RMP As SUControls.SUMenu
End Class
