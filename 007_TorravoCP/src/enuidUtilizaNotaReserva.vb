''' <summary>
''' Whether reserve notes are used: no as 1, yes as 2.
''' </summary>
Public Enum enuidUtilizaNotaReserva
    enuNaoUsaNotaReserva = 1
    enuUsaNotaReserva = 2
End Enum
