' Marks a record as the original (1) or a rectification (2).
Imports System.ComponentModel

Public Enum IndicativoRetificacao
    <Description("Original")> Original = 1I
    <Description("Retificação")> Retificacao = 2I
End Enum
