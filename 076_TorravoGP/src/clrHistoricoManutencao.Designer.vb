Partial Class clrHistoricoManutencao
    Inherits SULibrary.SUControlador

    Public WithEvents trgSalarioLOG As SUControls.ISUGrid
    Public WithEvents trgSalario As SUControls.ISUGrid
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
    Public WithEvents txtCdMatricula As SUControls.ISUMask
    Public WithEvents mskSqContrato As SUControls.ISUMask
    Public WithEvents SSTab1 As SUControls.ISUSSTab
    Public WithEvents txtNmFuncionario As SUControls.ISUMask
End Class
