''' <summary>
''' The digital document management's statuses of an attachment that block its removal, read from
''' the same STATUS column as EnumStatusDocumentoDigital.
''' </summary>
Public Enum enuStatusDocumento
    ' No file gives their numbers: the next after EnumStatusDocumentoDigital's 0 to 8, on the same column.
    RascunhoAguardandoAnexacaoDeArquivo = 9
    Reprovado = 10
    CancelamentoReprovado = 11
    CancelamentoAguardandoAprovacao = 12
End Enum
