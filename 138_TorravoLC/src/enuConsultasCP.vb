Public Enum enuConsultasCP
    ''' <summary>
    ''' Starts at 1; zero names no consultation kind.
    ''' </summary>
    enuConsultaPrazos = 1
    enuConsultaGeracao = 2
    enuConsultaExecucao = 3
End Enum
