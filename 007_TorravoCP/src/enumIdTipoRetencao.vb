''' <summary>
''' Retention link: origin without write-off, write-off without origin, or linked.
''' </summary>
Public Enum enumIdTipoRetencao
    enuidTipo_OrigemSemBaixa = 1
    enuidTipo_BaixaSemOrigem = 2
    enuidTipo_Vinculado = 3
End Enum
