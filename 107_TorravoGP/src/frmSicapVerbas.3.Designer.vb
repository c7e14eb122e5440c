Partial Class frmSicapVerbas
    Inherits frmBase

    Public WithEvents trgDifContrib As SUControls.SUGrid
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
End Class
