' Tracks whether a suspension process was sent (1) or not (0).
Imports System.ComponentModel

Public Enum StatusProcessoReinfSuspensao
    <Description("Não Enviado")> NaoEnviado = 0I
    <Description("Enviado")> Enviado = 1I
End Enum
