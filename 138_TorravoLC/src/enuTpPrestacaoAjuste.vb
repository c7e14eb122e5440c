''' <summary>
''' Ajuste kind: 1 is tpContrato and 2 is tpEmpenho; zero names neither.
''' </summary>
Public Enum enuTpPrestacaoAjuste
    tpContrato = 1
    tpEmpenho = 2
End Enum
