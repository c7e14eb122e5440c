''' <summary>
''' Attachment kinds, coded 1 to 6 in sequence.
''' </summary>
Public Enum enuFuncTipoAnexo
    PUBLICACAO = 1
    HOMOLOGACAO = 2
    DeliberacaoSup = 3
    Contrato = 4
    TermoAditivo = 5
    Edital = 6
End Enum
