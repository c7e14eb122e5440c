Partial Class frmGeradorCampo : Inherits Torravo.GP.frmBase

    Public WithEvents tgrVerba As SUControls.SUGrid
    Public WithEvents lblComum_011 As SUControls.SULabel
    Public WithEvents lblComum_010 As SUControls.SULabel
    Public WithEvents picTabs_TabPage4 As System.Windows.Forms.TabPage
    Public WithEvents pic5 As SUControls.SUPictureBox
    Public WithEvents trgNiveis As SUControls.SUGrid
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents txtdsCampo As SUControls.SUMask
    Public WithEvents lblComum_000 As SUControls.SULabel

    Friend Structure typOrdemCampos
        Public campo As Object
        Public tabIndex As Short
    End Structure
End Class
