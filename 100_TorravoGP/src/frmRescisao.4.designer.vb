Partial Class frmRescisao
    Inherits Torravo.GP.frmBase

    Public WithEvents cmd1 As SUControls.SUCommandButton
    Public WithEvents cmdP As SUControls.SUCommandButton
    Public WithEvents cmdV As SUControls.SUCommandButton
    Public WithEvents cmdE As SUControls.SUCommandButton
    Public WithEvents tabRescisao_TabPage0 As System.Windows.Forms.TabPage
End Class
