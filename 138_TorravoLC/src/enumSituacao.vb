''' <summary>
''' Send and import states 1 to 9. enumSituacaoArquivo reuses these names with other numbers.
''' </summary>
Public Enum enumSituacao
    enuAgEnvio = 1
    enuErroEnvio = 2
    enuEnviado = 3
    enuEnviando = 4
    enuBloqueado = 5
    enuEditalAlterado = 6
    enuAptoImportar = 7
    enuImportado = 8
    enuErroImportacao = 9
End Enum
