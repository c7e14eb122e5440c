Partial Class frmRescisao
	Inherits frmBase

    Public WithEvents tabRescisao_TabPage2 As TabPage
    Public WithEvents Label_043 As SUControls.SULabel
    Public WithEvents Label_044 As SUControls.SULabel
    Public WithEvents Label_046 As SUControls.SULabel
    Public WithEvents Label_047 As SUControls.SULabel
    Public WithEvents Label_049 As SUControls.SULabel
    Public WithEvents Label_050 As SUControls.SULabel
    Public WithEvents Label_051 As SUControls.SULabel
    Public WithEvents Label_052 As SUControls.SULabel
    Public WithEvents Label_053 As SUControls.SULabel
    Public WithEvents Label_054 As SUControls.SULabel
    Public WithEvents Label_055 As SUControls.SULabel
    Public WithEvents lblTotalDiasVencidos_001 As SUControls.SULabel
    Public WithEvents tabRescisao_TabPage3 As TabPage
    Public WithEvents Label_037 As SUControls.SULabel
    Public WithEvents Label_048 As SUControls.SULabel
    Public WithEvents Label_040 As SUControls.SULabel
    Public WithEvents Label_038 As SUControls.SULabel
    Public WithEvents Label_036 As SUControls.SULabel
    Public WithEvents Label_013 As SUControls.SULabel
    Public WithEvents Label_014 As SUControls.SULabel
    Public WithEvents tabRescisao_TabPage4 As TabPage
    Public WithEvents Label_030 As SUControls.SULabel
    Public WithEvents Label_029 As SUControls.SULabel
End Class
