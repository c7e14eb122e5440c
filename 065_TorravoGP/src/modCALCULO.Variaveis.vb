' The counters the thirteenth's months loop of the calculation (modCalculo.129.vb) runs on: from
' the month inIndice to modESCALA.nrLimite, the current one in modFOLHA.inMes.
Partial Public Module modCALCULO
    Public inIndice As Short
End Module

Partial Public Module modESCALA
    Public nrLimite As Short
End Module

Partial Public Module modFOLHA
    Public inMes As Short
End Module
