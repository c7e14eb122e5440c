''' <summary>
''' Filters by journal entry (1) or by accounting account (2).
''' </summary>
Public Enum enuTipoFiltro
    enuTipoFiltroPorLancamento = 1
    enuTipoFiltroPorContaContabil = 2
End Enum
