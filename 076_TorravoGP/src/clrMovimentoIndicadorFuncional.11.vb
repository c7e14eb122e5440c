' Declares a command button and a check box as WithEvents fields, so Handles clauses can receive
' their events.
#Region "Imports"

Imports GP.Dominio

#End Region

Partial Public Class clrMovimentoIndicadorFuncional
    Inherits SULibrary.SUControlador

    Public WithEvents cmdOK As SUControls.ISUCommandButton
    Public WithEvents chkSemMovimento As SUControls.ISUCheckBox
End Class
