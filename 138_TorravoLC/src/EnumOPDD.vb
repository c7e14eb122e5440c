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

End Enum

''' <summary>
''' Nenhum = 0 is the default, meaning no provider is chosen.
''' </summary>
Public Enum EnumProvedorDocumentoDigital

    Nenhum = 0
    D4Sign
    OneDoc

End Enum
