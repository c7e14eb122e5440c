Partial Class frmRescisao
    Inherits Torravo.GP.frmBase

    Public WithEvents Label_016 As SUControls.SULabel
    Public WithEvents Label1_000 As SUControls.SULabel
    Public WithEvents Label_023 As SUControls.SULabel
    Public WithEvents Label_007 As SUControls.SULabel
    Public WithEvents Label_039 As SUControls.SULabel
    Public WithEvents Label1_001 As SUControls.SULabel
    Public WithEvents Label_004 As SUControls.SULabel
    Public WithEvents tabRescisao_TabPage1 As System.Windows.Forms.TabPage
    Public WithEvents lblTotalDiasVencidos_000 As SUControls.SULabel
    Public WithEvents Label_012 As SUControls.SULabel
    Public WithEvents Label_008 As SUControls.SULabel
    Public WithEvents Label_011 As SUControls.SULabel
    Public WithEvents Label_020 As SUControls.SULabel
    Public WithEvents Label_021 As SUControls.SULabel
    Public WithEvents Label_033 As SUControls.SULabel
    Public WithEvents Label_034 As SUControls.SULabel
    Public WithEvents Label_010 As SUControls.SULabel
    Public WithEvents Label_025 As SUControls.SULabel
    Public WithEvents Label_026 As SUControls.SULabel
    Public WithEvents Label_027 As SUControls.SULabel
    Public WithEvents Label_031 As SUControls.SULabel
    Public WithEvents Label_032 As SUControls.SULabel
End Class
