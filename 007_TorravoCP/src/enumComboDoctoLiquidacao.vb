''' <summary>
''' Index of each settlement document combo: operation, document type, invoice series type, object.
''' </summary>
Public Enum enumComboDoctoLiquidacao
    enuComboOperacao = 0
    enuComboTipoDocumento = 1
    enuComboTipoSerieNF = 2
    enuComboObjeto = 3
End Enum
