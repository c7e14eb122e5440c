Imports System.ComponentModel

''' <summary>
''' Starts at 1; zero is not a defined agency type.
''' </summary>
Public Enum TipoAgenciaBancaria As Integer

    <Description("Agência")>
    Agencia = 1

    <Description("Posto de Atendimento")>
    PostoAtendimento = 2

    ' Names used by the agency service: a common agency, and an agency made from a service point.
    Comum = Agencia
    TC = PostoAtendimento
End Enum
