''' <summary>
''' Dotation types; only the first value is explicit, so the members run from 1 to 7 in order.
''' </summary>
Public Enum TipoDotacaoEnum
    Orcamentaria = 1
    Especial
    Extraordinaria
    EspecialReaberta
    ExtraordinariaReaberta
    Provisoria
    EstornoProvisoria
End Enum
