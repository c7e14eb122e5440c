''' <summary>
''' Resource kind: ordinary (1) or linked (2).
''' </summary>
Public Enum enumRecurso

    Ordinario = 1
    Vinculado = 2

End Enum
