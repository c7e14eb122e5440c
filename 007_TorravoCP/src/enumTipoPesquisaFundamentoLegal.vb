Public Enum enumTipoPesquisaFundamentoLegal

    Lei = 1
    Decreto = 2
    AtoConcessaoDocumentoViagem = 3
    ProjetoLei = 4
    AlteracaoFundamento = 5
    DecretoeLei = 6
    SuplementacaoGeral = 7
    TransferenciaFinanceira = 8
    AlteracaoOrcamentaria = 9
    OrdemCronologica = 10
    Todos = 99

End Enum
