''' <summary>
''' Whether quarterly quotas are used: no as 1, yes as 2.
''' </summary>
Public Enum enuidCotasTrimestrais
    enuCotasNaoUsa = 1
    enuCotasUsa = 2
End Enum
