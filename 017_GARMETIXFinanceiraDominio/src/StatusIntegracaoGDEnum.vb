''' <summary>
''' Zero is Pendente, so an unset status reads as pending.
''' </summary>
Public Enum StatusIntegracaoGDEnum
    Pendente = 0
    Integrado = 1
    Cancelado = 2
    ' Names used by the document management service: published is integrated, in processing is
    ' pending; a processing error continues from 3.
    Publicado = Integrado
    EmProcessamento = Pendente
    ErroProcessamento = 3
End Enum
