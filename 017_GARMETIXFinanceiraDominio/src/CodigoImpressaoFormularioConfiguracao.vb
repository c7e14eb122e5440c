''' <summary>
''' Form print codes; values skip numbers, ending at 20 and 21.
''' </summary>
Public Enum CodigoImpressaoFormularioConfiguracao
    EmpenhoSubEmpenho = 1
    DocumentoExtraEmpenhoRestosSubEmpenhoRestos = 2
    NotaLiquidacao = 8
    PrestacaoContas = 20
    Recibo = 21
End Enum
