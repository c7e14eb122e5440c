''' <summary>
''' Revenue annex amount: original forecast (1), updated forecast (2) or collected amount (3).
''' </summary>
Public Enum enuItemReceitaAnexo
    enuReceitaOriginal = 1
    enuReceitaAtualizada = 2
    enuReceitaArrecadada = 3
End Enum
