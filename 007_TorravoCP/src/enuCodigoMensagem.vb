''' <summary>
''' Message codes from 10000 up, for a configuration check and for transaction begin and commit
''' errors.
''' </summary>
Public Enum enuCodigoMensagem
    enuCodigoMensagem_ConfiguracaoNaturezaContaContabil = 10000
    enuCodigoMensagem_ErroBeginTrans = 10001
    enuCodigoMensagem_ErroCommitTrans = 10002
End Enum
