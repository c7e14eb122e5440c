' Credit reversal kinds 1 to 5, each Description starting with its value. Values 1 to 3 match
' TipoCreditoEnum's same-named members.
Imports System.ComponentModel

Public Enum TipoEstornoCreditoEnum

    <Description("1 - Suplementar")>
    Suplementar = 1
    <Description("2 - Especial")>
    Especial = 2
    <Description("3 - Extraordinário")>
    ExtraOrdinario = 3
    <Description("4 - Estorno Transposição")>
    EstornoTransposicao = 4
    <Description("5 - Estorno Anulação")>
    EstornoAnulacao = 5

End Enum
