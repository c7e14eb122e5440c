''' <summary>
''' Representative document kinds: physical and legal persons at 1 and 2, and their _EST forms at 3
''' and 4.
''' </summary>
Public Enum enumTipoDocumentoRepresentante
    FISICA = 1
    JURIDICA = 2
    FISICA_EST = 3
    JURIDICA_EST = 4
End Enum
