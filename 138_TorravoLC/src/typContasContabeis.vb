''' <summary>
''' An accounting account within a management unit, with its description and level.
''' </summary>
Public Structure typContasContabeis
    Dim cdUnidadeGestora As Short
    Dim cdContaContabil As Integer
    Dim dsContaContabil As String
    Dim cdNivelContabil As String

End Structure
