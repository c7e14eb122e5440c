''' <summary>
''' File states 1 to 8. The import states are numbered 6 to 8 here but 7 to 9 in enumSituacao.
''' </summary>
Public Enum enumSituacaoArquivo
    enuAgEnvio = 1
    enuErroEnvio = 2
    enuEnviado = 3
    enuEnviando = 4
    enuBloqueado = 5
    enuImportado = 6
    enuErroImportacao = 7
    enuAptoImportar = 8
End Enum
