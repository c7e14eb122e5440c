''' <summary>
''' An item executes either by quantity (1) or at a fixed value (2). Zero, the default of the
''' TP_EXECUCAO fields, names neither.
''' </summary>
Public Enum enuTipoExecucaoItem
    Quantidade = 1
    ValorFixo = 2
End Enum
