' Commitment kinds 1 to 5. Each Description is prefixed with its own value, so the two must change
' together.
Imports System.ComponentModel

Public Enum TipoEmpenhoEnum
    <Description("1 - Orçamentário")>
    Orcamentario = 1
    <Description("2 - Subempenho")>
    SubEmpenho = 2
    <Description("3 - Extraorçamentário")>
    ExtraOrcamentario = 3
    <Description("4 - Restos")>
    RestosPagar = 4
    <Description("5 - Subempenho Restos")>
    SubEmpenhoRestos = 5
End Enum
