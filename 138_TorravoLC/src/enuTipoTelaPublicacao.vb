''' <summary>
''' Processo is 0 here, though enuTipoPublicacao numbers Processo 1 and Contrato 2.
''' </summary>
Public Enum enuTipoTelaPublicacao
    Processo = 0
    Contrato = 1
End Enum
