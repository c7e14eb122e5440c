Partial Class frmMANADVerbasBase
    Inherits Torravo.GP.frmBase

    Public WithEvents picTabs As SUControls.SUTab
    Public WithEvents picTabs_TabPage0 As System.Windows.Forms.TabPage
    Public WithEvents picVerbasBaseINSS As SUControls.SUPictureBox
    Public WithEvents ocxTabAssist1 As SUControls.SUTabAssist
    Public WithEvents trgVerbasBaseINSS As SUControls.SUGrid
    Public WithEvents picTabs_TabPage1 As System.Windows.Forms.TabPage
    Public WithEvents picVerbasBaseIRRF As SUControls.SUPictureBox
    Public WithEvents ocxTabAssist2 As SUControls.SUTabAssist
    Public WithEvents trgVerbasBaseIRRF As SUControls.SUGrid
    Public WithEvents picTabs_TabPage2 As System.Windows.Forms.TabPage
    Public WithEvents picVerbasBaseTerceiros As SUControls.SUPictureBox
    Public WithEvents ocxTabAssist3 As SUControls.SUTabAssist
    Public WithEvents trgVerbasBaseTerceiros As SUControls.SUGrid
    Public WithEvents picTabs_TabPage3 As System.Windows.Forms.TabPage
    Public WithEvents picProvDesc As SUControls.SUPictureBox
    Public WithEvents chkTodasVerbas As SUControls.SUCheckBox
    Public WithEvents trgProvDesc As SUControls.SUGrid
    Public WithEvents lstSituacao As SUControls.SUListBox
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents pnlAviso As SUControls.SUSSPanel
End Class
