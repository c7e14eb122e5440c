' Transfer sources (union, states, other municipalities, the rest), numbered 1 to 4. Every name
' starts with the name of TipoGrupoDespesaSaude's DespesasRecursosAdicionais100 group.
Imports System.ComponentModel

Public Enum TipoTransferenciaSUSDespesa
    <Description("Transferências da União")>
    DespesasRecursosAdicionais100_RecSUS_Uniao = 1
    <Description("Transferências dos Estados")>
    DespesasRecursosAdicionais100_RecSUS_Estados = 2
    <Description("Transferências de Outros Municípios")>
    DespesasRecursosAdicionais100_RecSUS_OutrosMunicipios = 3
    <Description("Demais Transferências")>
    DespesasRecursosAdicionais100_RecSUS_DemaisTransferencias = 4
End Enum
