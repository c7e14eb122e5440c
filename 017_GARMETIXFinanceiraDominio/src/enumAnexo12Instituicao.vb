''' <summary>
''' Whom the Anexo 12 of Lei 4.320 covers: one management unit, or the whole jurisdiction (every
''' unit, with the balance-sheet figures of the indirect administration).
''' </summary>
Public Enum enumAnexo12Instituicao As Short
    enumAnexo12Instituicao_UnidadeGestora = 1
    enumAnexo12Instituicao_Jurisdicional = 2
End Enum
