''' <summary>
''' The tables that the paged look-up (sugConsultaTabelaPaginada) can open, by the number its
''' callers pass: 4 the materials, 10 the works and services, 41 the permanent assets.
''' </summary>
Public Enum enmTabelaAS
    Produto = 1
    MaterialRequisitado = 2
    ProdutoAutorizacaoFornecimento = 3
    Material = 4
    ProdutoInstrumentoContratual = 5
    ProdutoNota = 6
    ProdutoTodos = 7
    ProdutoTodosAutorizacaoFornecimento = 8
    ProdutoServicos = 9
    OrcamentoMaterial = 10
    ProdutoBens = 11
    MaterialNaoBloqueado = 12
    BensPatrimoniais = 41
End Enum
