<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRescisao
    Inherits frmBase
    Implements SULibrary.ISUFormControlado(Of clrRescisao)

    Private glfControlador As clrRescisao
    Private components As System.ComponentModel.IContainer
    Friend WithEvents SuMaskGambiarraReceberFoco As SUControls.SUMask
    Friend WithEvents SuTabAssist3 As SUControls.SUTabAssist
    Friend WithEvents SuTabAssist1 As SUControls.SUTabAssist
    Friend WithEvents SuTabAssist2 As SUControls.SUTabAssist
    Friend WithEvents SuTabAssist4 As SUControls.SUTabAssist
    Friend WithEvents SuTabAssist5 As SUControls.SUTabAssist
End Class
