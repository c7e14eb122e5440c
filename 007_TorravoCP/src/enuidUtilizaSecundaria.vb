''' <summary>
''' Not used is 1 and used is 2. Compare against members, not against True.
''' </summary>
Public Enum enuidUtilizaSecundaria
    enuNaoUsaSecundaria = 1
    enuUsaSecundaria = 2
    ' RREO annex 14's name (the secondary expenses are on)
    sim = enuUsaSecundaria
End Enum
