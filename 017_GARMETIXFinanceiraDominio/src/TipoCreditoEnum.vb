' Budget credit movement kinds. Each Description starts with the member's own value, so the code
' and the name must change together. The codes run 1 to 31 and 99, skipping 9 and 15 to 19.
Imports System.ComponentModel

Public Enum TipoCreditoEnum
    <Description("1 - Suplementar")>
    Suplementar = 1
    <Description("2 - Especial")>
    Especial = 2
    <Description("3 - Extraordinário")>
    Extraordinario = 3
    <Description("4 - Bloqueio de Crédito")>
    BloqueioCredito = 4
    <Description("5 - Desbloqueio Crédito")>
    DesbloqueioCredito = 5
    <Description("6 - Anulação Externa")>
    Anulacao = 6
    <Description("7 - Transposição")>
    Transposicao = 7
    <Description("8 - Dotação Provisória")>
    DotacaoProvisoria = 8
    ''' <summary>
    ''' ReducaoCredito (10) and EstornoReducaoCredito (20) sit ten apart, and no member takes 9 or
    ''' 15 to 19.
    ''' </summary>
    <Description("10 - Redução Crédito")>
    ReducaoCredito = 10
    ''' <summary>
    ''' Codes 11 to 14 reverse kinds 1, 2, 3 and 8, in that order.
    ''' </summary>
    <Description("11 - Estorno Suplementar")>
    EstornoSuplementar = 11
    <Description("12 - Estorno Especial")>
    EstornoEspecial = 12
    <Description("13 - Estorno Extraordinário")>
    EstornoExtraordinario = 13
    <Description("14 - Estorno de Dotação Provisória")>
    EstornoDotacaoProvisoria = 14
    <Description("20 - Estorno Redução Crédito")>
    EstornoReducaoCredito = 20
    ''' <summary>
    ''' Orcamentaria is the supplementary credit of the budget dotação, so it shares 1 with
    ''' Suplementar. Codes 21 to 31 follow on from 20.
    ''' </summary>
    <Description("1 - Suplementar")>
    Orcamentaria = Suplementar
    ''' <summary>
    ''' The Remanejamento group runs 21 to 25, and the Suplementacao group runs 26 to 31.
    ''' </summary>
    <Description("21 - Remanejamento - Redistribuição Interna")>
    Remanejamento_Redistribuicao_Interno = 21
    <Description("22 - Remanejamento - Redistribuição Externa")>
    Remanejamento_Redistribuicao_Externo = 22
    <Description("23 - Remanejamento - Redistribuição Não Compensada na Esfera")>
    Remanejamento_Redistribuicao_Nao_Compensado_Esfera = 23
    <Description("24 - Remanejamento - Fontes de Recursos")>
    Remanejamento_FontesRecursos = 24
    <Description("25 - Remanejamento - Cancelamento de Investimentos (Calamidade)")>
    Remanejamento_Cancelamento_Investimentos_Calamidade = 25
    <Description("26 - Suplementação por Superávit")>
    Suplementacao_por_Superavit = 26
    <Description("27 - Suplementação por Excesso de Arrecadação")>
    Suplementacao_por_Excesso_de_Arrecadacao = 27
    <Description("28 - Suplementação por Anulação/Cancelamento de Dotações")>
    Suplementacao_Anulacao_Cancelamento_Dotacoes = 28
    <Description("29 - Suplementação por Anulação de Dotação (Recursos)")>
    Suplementacao_Anulacao_Dotacao_Recursos = 29
    <Description("30 - Suplementação por Reserva de Contingência")>
    Suplementacao_Reserva_Contingencia = 30
    <Description("31 - Suplementação - Outros")>
    Suplementacao_Outros = 31
    ''' <summary>
    ''' Outros stays at 99, well apart from the 1-to-31 range, so new codes can be added below it
    ''' without clashing.
    ''' </summary>
    <Description("99 - Outros")>
    Outros = 99
End Enum
