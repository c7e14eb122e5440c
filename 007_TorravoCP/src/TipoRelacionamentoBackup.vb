' Numbers the kinds of backup relationship from 1 upward and tags each with a
' System.ComponentModel Description attribute that code can read by reflection for display text.
Imports System.ComponentModel
Public Enum TipoRelacionamentoBackup
    <Description("Plano conta SICONFI")> PlanoConta = 1
    <Description("Natureza Despesa SICONFI")> NaturezaDespesa_Siconfi
    <Description("Natureza Receita SICONFI")> NaturezaReceita_Siconfi
    <Description("Natureza Despesa SIOPE")> NaturezaDespesa_Siope
    <Description("Natureza Receita SIOPE")> NaturezaReceita_Siope
    <Description("Natureza Despesa SIOPS")> NaturezaDespesa_Siops
    <Description("Natureza Receita SIOPS")> NaturezaReceita_Siops
    <Description("Natureza Despesa SIGFIS")> NaturezaDespesa_Sigfis
    <Description("Natureza Despesa SIGFIS")> NaturezaReceita_Sigfis
    <Description("Fonte Destinação SICONFI")> FonteDestinacao_Siconfi
    ''' <summary>
    ''' Values follow declaration order, so FonteDestinacao_Sigfis is 11, and reordering the members
    ''' changes every later value.
    ''' </summary>
    <Description("Fonte Destinação SIGFIS")> FonteDestinacao_Sigfis
End Enum
