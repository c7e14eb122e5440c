' Declares five command buttons and the lblTotal label as WithEvents fields of this SUControlador
' subclass, so methods of the partial class can handle their events through Handles clauses.
Partial Public Class clrLiquidoParcelamento
    Inherits SULibrary.SUControlador

    Public WithEvents cmdCancela As SUControls.ISUCommandButton
    Public WithEvents cmdDataLiquidoAte As SUControls.ISUCommandButton
    Public WithEvents cmdLiquidoAte As SUControls.ISUCommandButton
    Public WithEvents cmdLiquidoDe As SUControls.ISUCommandButton
    Public WithEvents cmdOK As SUControls.ISUCommandButton
    Public WithEvents lblTotal As SUControls.ISULabel
End Class
