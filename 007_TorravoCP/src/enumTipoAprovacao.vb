''' <summary>
''' What is being approved: budget 1, schedule 2, or financial programming 3.
''' </summary>
Public Enum enumTipoAprovacao

    enuTipoAprovacaoOrcamento = 1
    enuTipoAprovacaoCronograma = 2
    enuTipoAprovacaoProgramacaoFinanceira = 3

End Enum
