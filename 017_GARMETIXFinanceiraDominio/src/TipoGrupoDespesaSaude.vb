' Two health spending groups, 1 and 2, whose Descriptions carry each group's percentage.
Imports System.ComponentModel
Public Enum TipoGrupoDespesaSaude
    <Description("Despesas Vinculadas às Receitas de Impostos (15%)")>
    DespesasVinculadasImpostos15 = 1
    <Description("Despesas com Recursos Adicionais (100%)")>
    DespesasRecursosAdicionais100 = 2
End Enum
