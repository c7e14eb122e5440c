''' <summary>
''' Explicit values fix Analitico at 1 and Sintetico at 2, despite declaration order.
''' </summary>
Public Enum EnumModeloAnx15
    Sintetico = 2
    Analitico = 1
End Enum
