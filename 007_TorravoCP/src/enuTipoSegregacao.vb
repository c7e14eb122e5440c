''' <summary>
''' Mass segregation: social security 1, financial 2, and 99 when not applicable.
''' </summary>
Public Enum enuTipoSegregacao

    NaoAplicavel = 99
    Previdenciario = 1
    Financeiro = 2

End Enum
