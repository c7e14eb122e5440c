Imports System.ComponentModel

''' <summary>
''' No member is zero; an unset field holds 0, naming no mode.
''' </summary>
Public Enum FormaEnvioConsolidacaoReinf
    <Description("Prefeitura/Consolidado")> ContribuintePrefeitura = 1I
    <Description("Contribuinte Individual")> ContribuinteIndividual = 2I
    ' Names used by the contributor service: consolidated by the municipality, or per managing unit.
    Consolidada = ContribuintePrefeitura
    PorUnidadeGestora = ContribuinteIndividual
End Enum
