Partial Class frmFuPrVerbas
    Inherits frmBase
#Region "Windows Form Designer generated code "
    Public WithEvents picTabs As SUControls.SUTab
Public WithEvents picTabs_TabPage0 As System.Windows.Forms.TabPage
    Public WithEvents picRemuneracao As SUControls.SUPictureBox
	Public WithEvents optRemLiquido As SUControls.SUOptionButton
	Public WithEvents optRemBruto As SUControls.SUOptionButton
	Public WithEvents fraRemuneracao As SUControls.SUFrame
	Public WithEvents tgrRemuneracao As SUControls.SUGrid
Public WithEvents picTabs_TabPage1 As System.Windows.Forms.TabPage
    Public WithEvents PicAposentado As SUControls.SUPictureBox
	Public WithEvents fraAposentado As SUControls.SUFrame
	Public WithEvents tgrAposentadoria As SUControls.SUGrid
	Public WithEvents optApoLiquido As SUControls.SUOptionButton
	Public WithEvents optApoBruto As SUControls.SUOptionButton
Public WithEvents picTabs_TabPage2 As System.Windows.Forms.TabPage
    Public WithEvents picPensao As SUControls.SUPictureBox
	Public WithEvents optPenBruto As SUControls.SUOptionButton
	Public WithEvents optPenLiquido As SUControls.SUOptionButton
	Public WithEvents fraPensao As SUControls.SUFrame
	Public WithEvents TgrPensao As SUControls.SUGrid
Public WithEvents picTabs_TabPage3 As System.Windows.Forms.TabPage
    Public WithEvents picPessoal As SUControls.SUPictureBox
	Public WithEvents Frame2 As SUControls.SUFrame
	Public WithEvents tgrPessoal As SUControls.SUGrid
Public WithEvents picTabs_TabPage4 As System.Windows.Forms.TabPage
    Public WithEvents picPatronal As SUControls.SUPictureBox
	Public WithEvents Frame3 As SUControls.SUFrame
	Public WithEvents tgrPatronal As SUControls.SUGrid
Public WithEvents picTabs_TabPage5 As System.Windows.Forms.TabPage
    Public WithEvents PicBeneficio As SUControls.SUPictureBox
	Public WithEvents fraBeneficio As SUControls.SUFrame
	Public WithEvents tgrBeneficio As SUControls.SUGrid
Public WithEvents picTabs_TabPage6 As System.Windows.Forms.TabPage
#End Region 
End Class
