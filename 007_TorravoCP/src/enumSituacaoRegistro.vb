''' <summary>
''' Record state: active 0, disabled 1.
''' </summary>
Public Enum enumSituacaoRegistro
    enuSituacaoRegistro_Ativo = 0
    enuSituacaoRegistro_Desativado = 1
End Enum
