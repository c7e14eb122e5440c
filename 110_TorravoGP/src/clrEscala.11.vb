' Adds three command buttons and a label to the clrEscala controller, declared WithEvents so their
' events can be handled through Handles clauses.
Imports SULibrary
Partial Public Class clrEscala
    Inherits SUControlador

    Public WithEvents cmdImpressaoCancel As SUControls.ISUCommandButton
    Public WithEvents cmdImpressaoOK As SUControls.ISUCommandButton
    Public WithEvents cmdProximo As SUControls.ISUCommandButton
    Public WithEvents lblEscalaImp As SUControls.ISULabel

End Class
