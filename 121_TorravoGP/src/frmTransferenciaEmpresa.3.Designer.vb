Partial Class frmTransferenciaEmpresa
    Inherits frmBase

    Public WithEvents picTabs_TabPage2 As System.Windows.Forms.TabPage
    Public WithEvents FraDestinoCorr As SUControls.SUFrame
    Public WithEvents FramOrigemCorr As SUControls.SUFrame
    Public WithEvents Label5 As SUControls.SULabel
    Public WithEvents picTabs_TabPage3 As System.Windows.Forms.TabPage
    Public WithEvents Label12 As SUControls.SULabel
    Public WithEvents Label10 As SUControls.SULabel
End Class
