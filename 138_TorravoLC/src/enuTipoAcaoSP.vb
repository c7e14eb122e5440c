''' <summary>
''' Action codes with no member at 8; taTodos stands apart at 99.
''' </summary>
Public Enum enuTipoAcaoSP
    taLicitacao = 1
    taAjusteContrato = 2
    taTermoAditivo = 3
    taAjusteNotaEmpenho = 4
    taEmpenhoComplementarContrato = 5
    taExecucaoLiquidacao = 6
    taExecucaoPagamento = 7
    taExecucao = 9
    taExigenciaObras = 10
    taTodos = 99
    taDeclaracaoNegativa = 11
End Enum
