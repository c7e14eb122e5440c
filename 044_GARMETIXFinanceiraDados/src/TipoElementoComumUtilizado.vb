''' <summary>
''' Elementos comuns (idElementoComum) tratados à parte pelos DAOs; continua a numeração de
''' enumElementoComum.
''' </summary>
Public Enum TipoElementoComumUtilizado As Integer
    Departamento = 148
End Enum
