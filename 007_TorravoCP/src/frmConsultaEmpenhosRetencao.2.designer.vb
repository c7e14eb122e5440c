Partial Class frmConsultaEmpenhosretencao
    Inherits SUControls.SUForm

    Public WithEvents trgEmpenhos As SUControls.SUGrid
    Public WithEvents FraResumo As SUControls.SUFrame
    Public WithEvents lblVlAPagar As SUControls.SULabel
    Public WithEvents lblVlRetencoes As SUControls.SULabel
    Public WithEvents lblVlPagamento As SUControls.SULabel
    Public WithEvents lblAPagar As SUControls.SULabel
    Public WithEvents lblRetencoes As SUControls.SULabel
    Public WithEvents lblPagamento As SUControls.SULabel
    Public WithEvents FraPeriodo As SUControls.SUFrame
    Public WithEvents mskdtFinal As SUControls.SUMask
    Public WithEvents mskdtInicial As SUControls.SUMask
    Public WithEvents mskdtPosicaoAte As SUControls.SUMask
    Public WithEvents Frame3D3 As SUControls.SUFrame
    Public WithEvents optListar_002 As SUControls.SUOptionButton
    Public WithEvents optListar_001 As SUControls.SUOptionButton
    Public WithEvents optListar_000 As SUControls.SUOptionButton
    Public WithEvents datEmpenhos As SUControls.SUData
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents Frame3D As SUControls.SUFrame
    Public WithEvents mskcdUG As SUControls.SUMask
    Public WithEvents FraRetencao As SUControls.SUFrame
    Public WithEvents mskcdConta As SUControls.SUMask
    Public WithEvents FraCredor As SUControls.SUFrame
    Public WithEvents mskcdCredor As SUControls.SUMask
    Public WithEvents FraFonteRecursos As SUControls.SUFrame
    Public WithEvents mskCdFonteRecurso As SUControls.SUMask
    Public WithEvents lbldsUnidadeGestora As SUControls.SULabel

    Private WithEvents glfGridEmpenhos As SULibrary.clsGridData

End Class
