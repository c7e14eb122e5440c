''' <summary>
''' Judgement level from 0 to 2, with MenorPrecoGlobal as the unset default.
''' </summary>
Public Enum enuTP_NIVEL_JULGAMENTO
    MenorPrecoGlobal = 0
    MenorPrecoLote = 1
    MenorPrecoUnitario = 2
End Enum
