''' <summary>
''' Nenhum = 0 is the default; later members count up, e.g. Finalizado = 4.
''' </summary>
Public Enum EnumStatusDocumentoDigital

    Nenhum = 0
    Processando
    AguardandoSignatarios
    AguardandoAssinaturas
    Finalizado
    Arquivado
    Cancelado

    ' The attachments screen's name for the signers' wait (its status text "Aguardando Assinantes").
    AguardandoAssinantes = AguardandoSignatarios

    ' No file gives the numbers of these two: a document removed from the list, and one signed in Sigedoc.
    Excluido = 7
    AssinadoSigedoc = 8

End Enum

''' <summary>
''' Nenhum = 0 is the default, meaning no provider is chosen.
''' </summary>
Public Enum EnumProvedorDocumentoDigital

    Nenhum = 0
    D4Sign
    OneDoc

End Enum
