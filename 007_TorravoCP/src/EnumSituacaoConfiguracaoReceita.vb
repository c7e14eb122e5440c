''' <summary>
''' Revenue configuration status: 0 not applicable, 1 OK, 2 needs configuring, 3 no account.
''' </summary>
Public Enum EnumSituacaoConfiguracaoReceita
    enumSituacaoConfiguracaoReceita_NaoSeAplica = 0
    enumSituacaoConfiguracaoReceita_OK = 1
    enumSituacaoConfiguracaoReceita_NecessitaConfigurar = 2
    enumSituacaoConfiguracaoReceita_SemConta = 3
End Enum
