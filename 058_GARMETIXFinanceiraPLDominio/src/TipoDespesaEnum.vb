' Enumerates expense types 1 to 5, each with a Description that starts with its single-digit code.
Imports System.ComponentModel

''' <summary>
''' The values and order match the first five members of TipoDotacaoEnum.
''' </summary>
Public Enum TipoDespesaEnum
    <Description("1 - Orçamentária")>
    Orcamentaria = 1
    <Description("2 - Especial")>
    Especial = 2
    <Description("3 - Extraordinária")>
    Extraordinaria = 3
    <Description("4 - Especial Reaberta")>
    EspecialReaberta = 4
    <Description("5 - Extraordinária Reaberta")>
    ExtraordiariaReaberta = 5
End Enum
