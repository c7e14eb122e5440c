''' <summary>
''' Enumera os tipos de documento.
''' </summary>
Public Enum enuTipoDocumento As Short

    'Pessoas físicas
    FISICA = 1
    'Pessoas juridicas
    JURIDICA = 2
    ''' <summary>
    ''' Stored as Short; FISICA_EST and JURIDICA_EST follow the base kinds at 3 and 4.
    ''' </summary>
    FISICA_EST = 3
    JURIDICA_EST = 4

    ' The documents they carry, as the Audesp adjustments name them.
    CPF = FISICA
    CNPJ = JURIDICA
    DocEstrangeiroCPF = FISICA_EST
    DocEstrangeiroCNPJ = JURIDICA_EST
End Enum
