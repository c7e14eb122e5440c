''' <summary>
''' Chooses whether expense natures use the system's own coding (0) or the SIOPS coding (1).
''' </summary>
Public Enum enuOpcaoGeracaoSIOPS
    enumGeracaoNaturezaDespesaTORRAVO = 0
    enumGeracaoNaturezaDespesaSIOPS = 1
End Enum
