''' <summary>
''' Note print codes; NotaLiquidacao is 12 here but 8 in the form codes, so the two enums' values
''' cannot be swapped.
''' </summary>
Public Enum CodigoImpressaoNotaImprimir
    EmpenhoSubEmpenho = 1
    DocumentoExtra = 2
    OrdemPagamento = 3
    ReservaSaldo = 4
    GuiaRecolhimento = 5
    OrdemPagamentoTransferencia = 7
    AnulacaoEmpenho = 8
    AnulacaoDoctoExtra = 9
    EmpenhoSubEmpenhoRestos = 10
    CancelamentoRestos = 11
    NotaLiquidacao = 12
    NotaLancamentoContabil = 13
    PrestacaoContas = 20
    Recibo = 21
End Enum
