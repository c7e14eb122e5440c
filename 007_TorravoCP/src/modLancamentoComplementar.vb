''' <summary>
''' The shared instance stays Nothing until something assigns it.
''' </summary>
Public Module modLancamentoComplementar
 
    ''' <summary>
    ''' Intervalos Lançamentos Complementares
    ''' </summary>
    Public glbLancamentoComplementar As clsLancContabilCompl

End Module
