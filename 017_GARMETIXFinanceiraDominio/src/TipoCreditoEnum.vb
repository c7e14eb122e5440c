Imports System.ComponentModel

Public Enum TipoCreditoEnum
    ''' <summary>
    ''' The number at the start of each description equals the member value, so change both
    ''' together. 9 and 15 to 19 are unused.
    ''' </summary>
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
    <Description("10 - Redução Crédito")>
    ReducaoCredito = 10
    ''' <summary>
    ''' Codes 11 to 13 and 20 are their base codes plus 10. EstornoDotacaoProvisoria is 14, not 8
    ''' plus 10.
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
End Enum
