''' <summary>
''' Execution modes, zero-based: Normal first, then two account-list modes.
''' </summary>
Public Enum enumTipoExecucao_DLL
    enuTipoExecucao_Normal = 0
    enuTipoExecucao_MontaListaContas = 1
    enuTipoExecucao_GravaListaContas = 2
End Enum
