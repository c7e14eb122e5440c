Partial Class frmMotivoAfastamento
    Inherits Global.Torravo.GP.frmBase

    Friend WithEvents Label4 As SUControls.SULabel
    Friend WithEvents SSTab1_TabPage0 As System.Windows.Forms.TabPage
    Friend WithEvents FraGeral As SUControls.SUFrame
    Friend WithEvents SSTab1_TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents FraVerbas As SUControls.SUFrame
    Friend WithEvents fraVerba0 As SUControls.SUFrame
End Class
