''' <summary>
''' Whether a date field holds a full date (0) or only a year (1).
''' </summary>
Public Enum enuTipoData
    Data = 0
    ano = 1
End Enum
