Public Enum enuConsultasCP
    ''' <summary>
    ''' Starts at 1; zero names no consultation kind.
    ''' </summary>
    enuConsultaPrazos = 1
    enuConsultaGeracao = 2
    enuConsultaExecucao = 3
    ' No consultation kind chosen (the zero above), as modCPLIBINT tests it.
    enuNenhumaSelecao = 0
End Enum
