''' <summary>
''' Kind of chart of accounts: non-standard 1, standard 2, or PCASP 3.
''' </summary>
Public Enum enuTipoPlanoConta
    enuTPCNaoPadrao = 1
    enuTPCPadrao = 2
    enuTPCPCASP = 3
End Enum
