Imports System.ComponentModel

''' <summary>
''' Zero is Inativa, so an unset status reads as inactive.
''' </summary>
Public Enum StatusIntegracaoContrato

    <Description("Inativa")> Inativa = 0
    <Description("Ativa")> Ativa = 1

    ' Names used by the data and application layers.
    Ativo = Ativa
    Inativo = Inativa
End Enum
