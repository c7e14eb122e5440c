''' <summary>
''' Processo is 0 and Requisicao 1 here, while enuTipoFase numbers them 2 and 1.
''' </summary>
Public Enum enuTipoIProcesso
    Processo = 0
    Requisicao = 1
End Enum
