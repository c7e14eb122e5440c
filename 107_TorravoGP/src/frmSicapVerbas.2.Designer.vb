Partial Class frmSicapVerbas
    Inherits Torravo.GP.frmBase

    Public WithEvents picTabs As SUControls.SUTab
    Public WithEvents picTabs_TabPage0 As System.Windows.Forms.TabPage
    Public WithEvents picRemuneracao As SUControls.SUPictureBox
    Public WithEvents Frame1 As SUControls.SUFrame
    Public WithEvents tgrSalario As SUControls.SUGrid
    Public WithEvents picTabs_TabPage1 As System.Windows.Forms.TabPage
    Public WithEvents picBeneficio As SUControls.SUPictureBox
    Public WithEvents frmEmpAgrupadas As SUControls.SUFrame
    Public WithEvents TgrEncargos As SUControls.SUGrid
    Public WithEvents picTabs_TabPage2 As System.Windows.Forms.TabPage
    Public WithEvents picPessoal As SUControls.SUPictureBox
    Public WithEvents Frame2 As SUControls.SUFrame
    Public WithEvents tgrContribuicao As SUControls.SUGrid
    Public WithEvents picTabs_TabPage3 As System.Windows.Forms.TabPage
    Public WithEvents picPatronal As SUControls.SUPictureBox
    Public WithEvents Frame3 As SUControls.SUFrame
    Public WithEvents tgrBaseCalculo As SUControls.SUGrid
    Public WithEvents picTabs_TabPage4 As System.Windows.Forms.TabPage
    Public WithEvents picBasePatronal As SUControls.SUPictureBox
    Public WithEvents Frame4 As SUControls.SUFrame
    Public WithEvents tgrBaseEncargos As SUControls.SUGrid
    Public WithEvents picTabs_TabPage5 As System.Windows.Forms.TabPage
    Public WithEvents picDevolucaoPreviServPens As SUControls.SUPictureBox
    Public WithEvents Frame5 As SUControls.SUFrame
    Public WithEvents trgDevContServPens As SUControls.SUGrid
    Public WithEvents picTabs_TabPage6 As System.Windows.Forms.TabPage
    Public WithEvents picDifContrib As SUControls.SUPictureBox
    Public WithEvents Frame6 As SUControls.SUFrame
End Class
