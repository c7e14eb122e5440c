''' <summary>
''' Numbers six kinds of public entity from 0, so an unset variable reads as Prefeitura.
''' </summary>
Public Enum enuTipoEntidade
    Prefeitura = 0
    Câmara = 1
    Fundação = 2
    Autarquia = 3
    Consórcio = 4
    Outros = 5
End Enum
