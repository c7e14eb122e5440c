''' <summary>
''' Accreditation occurrence kinds: 1 is accreditation and 2 is its withdrawal; zero is unnamed.
''' </summary>
Public Enum enuTipoOcorrenciaCredenciamento
    CREDENCIAMENTO = 1
    DESCREDENCIAMENTO = 2
End Enum
