''' <summary>
''' Action kind: reversal (0) or note printing (1).
''' </summary>
Public Enum enuTipoAcao
    enuTipoAcaoEstorno = 0
    enuTipoAcaoImpressaoNotas = 1
End Enum
