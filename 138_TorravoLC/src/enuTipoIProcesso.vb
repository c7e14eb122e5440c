''' <summary>
''' Processo is 0 and Requisicao 1 here, while enuTipoFase numbers them 2 and 1.
''' </summary>
Public Enum enuTipoIProcesso
    Processo = 0
    Requisicao = 1
    ' The names the item entry gives the process (its budget sheet sequence and its split among
    ' bodies are a process's).
    ProcessoLicitatorio = Processo
    enuItem = Processo
    tipIProcessoOrcamentario = Processo
End Enum
