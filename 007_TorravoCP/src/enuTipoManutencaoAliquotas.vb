''' <summary>
''' Tells at which step rate upkeep applies: retention, settlement or issue.
''' </summary>
Public Enum enuTipoManutencaoAliquotas
    Retencao = 1
    Liquidacao = 2
    Emissao = 3
End Enum
