''' <summary>
''' Where a relationship came from: none 0, the source base 1, a user 2.
''' </summary>
Public Enum enuTipoRelacionamento
    Inexistente = 0
    BaseOrigem = 1
    Usuario = 2
End Enum
