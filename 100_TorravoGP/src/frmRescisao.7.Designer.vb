Partial Class frmRescisao
    Inherits frmBase

    Public WithEvents Label_024 As SUControls.SULabel
    Public WithEvents Label_018 As SUControls.SULabel
    Public WithEvents Label_017 As SUControls.SULabel
    Public WithEvents tabRescisao_TabPage5 As System.Windows.Forms.TabPage
    Public WithEvents LabelMatricula_000 As SUControls.SULabel
    Public WithEvents Label_022 As SUControls.SULabel
    Public WithEvents Label_002 As SUControls.SULabel
    Public WithEvents Label_003 As SUControls.SULabel
End Class
