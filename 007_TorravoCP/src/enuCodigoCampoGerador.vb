''' <summary>
''' Names three generator field codes by their fixed numbers: 26, 29 and 295.
''' </summary>
Public Enum enuCodigoCampoGerador
    ItemQuantidade = 26
    ItemValorUnitario = 29
    ValorDosItensDoEmpenho = 295
End Enum
