' The counters the thirteenth's months loop of the calculation (modCalculo.129.vb) runs on: from
' the month inIndice to modESCALA.nrLimite, the current one in modFOLHA.inMes.
Partial Public Module modCALCULO
    Public inIndice As Short

    ''' <summary>The retroactive employee calculation the run belongs to (InicioCalculo's
    ''' IdCalculoRetroFuncionario; 0 for none), handed on to the vacation-at-termination step.</summary>
    Private _IdCalculoRetroFuncionario As Integer
End Module

Partial Public Module modESCALA
    Public nrLimite As Short
End Module

Partial Public Module modFOLHA
    Public inMes As Short
End Module
