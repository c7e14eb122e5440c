''' <summary>
''' Log operation kind: Grava is 0, and so the default, and Exclui is 1.
''' </summary>
Public Enum enuTipoLog
    Grava = 0
    Exclui = 1
End Enum
