' Declares the form's input controls and action buttons as event-raising fields of the partial
' controller class, along with two integer enums for movement type and process indicator.
Imports SUControls

Partial Public Class clrVerba
    Inherits SULibrary.SUControlador



    ''' <summary>
    ''' WithEvents lets methods in this partial class handle these controls' events through Handles
    ''' clauses.
    ''' </summary>
    Public WithEvents mskTipo As ISUMask
    Public WithEvents mskFator As ISUMask
    Public WithEvents chkCompoeTetoRemuneratorio As ISUCheckBox
    Public WithEvents cmdCancela As ISUCommandButton
    Public WithEvents cmdOk As ISUCommandButton
    Public WithEvents cmdTraduz As ISUCommandButton

    Friend Enum enuTipoMovimentoVerbaProcesso As Integer
        enuTipoMovimentoVerba_Nenhum = 0
        enuTipoMovimentoVerba_MovimentoVariavel = 1
        enuTipoMovimentoVerba_MovimentoFixo = 2
    End Enum

    ''' <summary>
    ''' Values are explicit and non-contiguous (1, 7, 8).
    ''' </summary>
    Friend Enum enuindMatProc As Integer
        enuideProcessoINSS_IRRF = 1
        enuideProcessoFGTS = 7
        enuideProcessoSIND = 8
    End Enum
End Class
