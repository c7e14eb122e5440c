''' <summary>
''' Event direction: 1 is a send and 2 is a return; zero names neither.
''' </summary>
Public Enum enumTipoEvento
    enuEnvio = 1
    enuRetorno = 2
End Enum
