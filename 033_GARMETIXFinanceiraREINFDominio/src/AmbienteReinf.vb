' Lists the two environments, coded 1 and 2, each with a display description.
Imports System.ComponentModel

Public Enum AmbienteReinf
    <Description("1 - Produção")> Producao = 1I
    <Description("2 - Produção Restrita")> ProducaoRestrita = 2I
End Enum
