''' <summary>
''' Health report annex to produce: 1B as 1, 2B as 2.
''' </summary>
Public Enum enuTipoRelatorioSaude
    trsAnexo1B = 1
    trsAnexo2B = 2
End Enum
