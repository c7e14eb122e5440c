''' <summary>
''' TIPO_PRIORIDADE.CODIGO of a process's ME/EPP regional priority: no priority, the default of a
''' new process (5, the code clsProcessoPrioridadeRepository.RetornaIdNao takes outside AP).
''' </summary>
Public Enum enuPrioridadeCodigos
    Normal = 5
End Enum
