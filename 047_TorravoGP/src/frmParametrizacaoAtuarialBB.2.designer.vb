Partial Class frmParametrizacaoAtuarialBB
    Inherits Torravo.GP.frmBase

    Public WithEvents picTabs As SUControls.SUTab
    Public WithEvents picTabs_TabPage0 As System.Windows.Forms.TabPage
    Public WithEvents PicGeral As SUControls.SUPictureBox
    Public WithEvents ocxTabAssist1 As SUControls.SUTabAssist
    Public WithEvents cboMeses As SUControls.SUComboBox
    Public WithEvents Label4 As SUControls.SULabel
    Public WithEvents picTabs_TabPage1 As System.Windows.Forms.TabPage
    Public WithEvents picInativo As SUControls.SUPictureBox
    Public WithEvents ocxTabAssist2 As SUControls.SUTabAssist
    Public WithEvents frmEmpAgrupadas As SUControls.SUFrame
    Public WithEvents TgrInativo As SUControls.SUGrid
    Public WithEvents picTabs_TabPage2 As System.Windows.Forms.TabPage
    Public WithEvents picAtivo As SUControls.SUPictureBox
    Public WithEvents ocxTabAssist3 As SUControls.SUTabAssist
    Public WithEvents fraCargoPRO As SUControls.SUFrame
    Public WithEvents tgrPRO As SUControls.SUGrid
    Public WithEvents fraCargoNOR As SUControls.SUFrame
    Public WithEvents tgrNOR As SUControls.SUGrid
    Public WithEvents optCargoPRO As SUControls.SUOptionButton
    Public WithEvents optCargoNOR As SUControls.SUOptionButton
    Public WithEvents optVerba As SUControls.SUOptionButton
    Public WithEvents fraVerba As SUControls.SUFrame
    Public WithEvents tgrAtivo As SUControls.SUGrid
    Public WithEvents picTabs_TabPage3 As System.Windows.Forms.TabPage
    Public WithEvents PicPensionista As SUControls.SUPictureBox
    Public WithEvents Frame1 As SUControls.SUFrame
    Public WithEvents tgrPensionista As SUControls.SUGrid
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
End Class
