''' <summary>
''' The kind of an empenho row (idEmpenho) as the retention screens test it: 1 the empenho itself,
''' 2 its reinforcement (a subempenho), the numbers enumTipoEmpenho gives them.
''' </summary>
Public Enum enumIdEmpenho
    enuEmpenho = enumTipoEmpenho.enuOrcamentario
    enuReforco = enumTipoEmpenho.enuSubempenho
End Enum
