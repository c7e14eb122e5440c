''' <summary>
''' Current account kind: control 0, TCE 1, MSC 2.
''' </summary>
Public Enum enumContaCorrente

    Controle = 0
    TCE = 1
    MSC = 2

End Enum
