''' <summary>
''' Write-off type codes; Venda is 1 and each later member takes the next integer, so
''' Alienacao_Bens_Imoveis_Permuta is 15.
''' </summary>
Public Enum Enum_TipoBaixa
    Venda = 1
    Doacao
    Permuta
    Roubo_Furto
    Morte_Sacrificio
    Sinistro
    Dacao_Pagamento
    Transferencia
    Desfazimento
    Devolucao
    Outras_Incorporacoes
    Estorno_Empenho_Bim_Seguinte
    Alienacao_Prog_Municipais
    Alienacao_Investidura
    Alienacao_Bens_Imoveis_Permuta
End Enum
