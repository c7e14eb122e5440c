''' <summary>
''' Chooses SIOPS generation for revenue (0) or expense (1) data.
''' </summary>
Public Enum enuGeracaoSIOPS
    enumGeracaoReceitaSIOPS = 0
    enumGeracaoDespesaSIOPS = 1
End Enum
