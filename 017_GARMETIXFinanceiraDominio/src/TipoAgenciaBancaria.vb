Imports System.ComponentModel

''' <summary>
''' Starts at 1; zero is not a defined agency type.
''' </summary>
Public Enum TipoAgenciaBancaria As Integer

    <Description("Agência")>
    Agencia = 1

    <Description("Posto de Atendimento")>
    PostoAtendimento = 2

End Enum
