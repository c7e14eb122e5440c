''' <summary>
''' Annex 13 layout: the PCASP model (1) or the TCE-ES model (2).
''' </summary>
Public Enum enumModeloAnexo13

    enuModeloPCASP = 1
    enuModeloTCEES = 2

End Enum
