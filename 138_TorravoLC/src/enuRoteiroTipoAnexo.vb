''' <summary>
''' Attachment script groups, coded 1 to 5.
''' </summary>
Public Enum enuRoteiroTipoAnexo
    Licitatorio = 1
    Dispensavel = 2
    PREGAO = 3
    PregaoRP = 4
    InstrumentoContratual = 5
End Enum
