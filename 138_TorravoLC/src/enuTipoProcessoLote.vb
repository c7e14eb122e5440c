''' <summary>
''' Whether a process is handled by lot (1) or by item (2); zero names neither.
''' </summary>
Public Enum enuTipoProcessoLote
    enuPorLote = 1
    enuPorItem = 2
End Enum
