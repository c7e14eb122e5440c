''' <summary>
''' Short-based codes 1 to 5: three PR_ answers first, then plain Sim and Nao at 4 and 5.
''' </summary>
Public Enum enuTipoPrioridadeRegionalMEEPP As Short
    PR_Sim = 1
    PR_Nao = 2
    PR_NaoSeAplica = 3
    Sim = 4
    Nao = 5
End Enum
