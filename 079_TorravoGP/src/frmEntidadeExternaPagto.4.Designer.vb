Partial Class frmEntidadeExternaPagto
    Inherits frmBase

    Public WithEvents mskvlAliquotaOutrasEntidades As SUControls.SUMask
    Public WithEvents picTabs_TabPage5 As System.Windows.Forms.TabPage
    Public WithEvents picFrete As SUControls.SUPictureBox
    Public WithEvents txtvlLiqCalculo As SUControls.SUMask
    Public WithEvents txtvlDeducoesMateriais As SUControls.SUMask
    Public WithEvents txtvlDeducoesFrete As SUControls.SUMask
    Public WithEvents lblnmEntidade As SUControls.SULabel
End Class
