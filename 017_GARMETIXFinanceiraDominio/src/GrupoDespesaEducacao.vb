Imports System.ComponentModel

''' <summary>
''' Six groups numbered 1 to 6, in the same order as the name prefixes in SubgrupoDespesaEducacao;
''' zero is not defined.
''' </summary>
Public Enum GrupoDespesaEducacao As Integer

    ' Despesas Vinculadas às Receitas de Impostos (25%)
    <Description("Despesas Vinculadas às Receitas de Impostos (25%)")> DespesasVinculadasImpostos25 = 1

    ' Despesas Vinculadas às Receitas de Impostos (Exceto 25%)
    <Description("Despesas Vinculadas às Receitas de Impostos (Exceto 25%)")> DespesasVinculadasImpostosExceto25 = 2

    ' Despesas com Recursos Adicionais (100%)
    <Description("Despesas com Recursos Adicionais (100%)")> DespesasRecursosAdicionais100 = 3

    ' FUNDEB
    <Description("FUNDEB")> FUNDEB = 4

    ' FUNDEB Complementação da União VAAF
    <Description("FUNDEB Complementação da União VAAF")> FUNDEB_VAAF = 5

    ' FUNDEB Complementação da União VAAT
    <Description("FUNDEB Complementação da União VAAT")> FUNDEB_VAAT = 6

End Enum
