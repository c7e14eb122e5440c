''' <summary>
''' Collection slip numbers come automatically (1) or are entered by hand (2).
''' </summary>
Public Enum enuidSequenciaGuiaRecolhimento
    enuSequenciaGuiaRecolhimentoAutomatica = 1
    enuSequenciaGuiaRecolhimentoNaoAutomatica = 2
End Enum
