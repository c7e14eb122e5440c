''' <summary>
''' Origin of a chart-of-accounts entry: PCASP (1), TCE/TCM (2) or detailed (3).
''' </summary>
Public Enum enuOrigemContaPlano
    enuOCPPCASP = 1
    enuOCPTCETCM = 2
    enuOCPDetalhada = 3
End Enum
