''' <summary>
''' Payment order numbers come automatically (1) or are entered by hand (2).
''' </summary>
Public Enum enuidSequenciaOrdemPagto
    enuSequenciaOrdemPagtoAutomatica = 1
    enuSequenciaOrdemPagtoNaoAutomatica = 2
End Enum
