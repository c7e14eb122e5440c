Partial Public Class clrAtoLegal
    Inherits SULibrary.SUControlador

    Public WithEvents txtcdLotacao As SUControls.ISUMask
    Public WithEvents lblnmLotacao As SUControls.ISULabel
    Public WithEvents mskcdNaturezaDocto As SUControls.ISUMask
    Public WithEvents mskcdTipoPublicacao As SUControls.ISUMask
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
    Public WithEvents mskDtEmissao As SUControls.ISUMask
    Public WithEvents mskDtPublicacao As SUControls.ISUMask
    Public WithEvents mskDtAnoOficial As SUControls.ISUMask
    Public WithEvents txtnrOficial As SUControls.ISUMask
    Public WithEvents txtNrProtocolo As SUControls.ISUMask
    Public WithEvents txtNrResolucao As SUControls.ISUMask
    Public WithEvents cmdPrimeiroDocto As SUControls.ISUCommandButton
    Public WithEvents cmdDoctoAnterior As SUControls.ISUCommandButton
    Public WithEvents cmdProximoDocto As SUControls.ISUCommandButton
    Public WithEvents cmdUltimoDocto As SUControls.ISUCommandButton
End Class
