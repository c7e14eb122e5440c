''' <summary>
''' Commitment numbers come automatically (1) or are entered by hand (2).
''' </summary>
Public Enum enuidSequenciaEmpenho
    enuSequenciaEmpenhoAutomatica = 1
    enuSequenciaEmpenhoNaoAutomatica = 2
End Enum
