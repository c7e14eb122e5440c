''' <summary>
''' Zero is Pendente, so an unset status reads as pending.
''' </summary>
Public Enum StatusIntegracaoGDEnum
    Pendente = 0
    Integrado = 1
    Cancelado = 2
End Enum
