''' <summary>
''' Two TCE-PR operation codes, 9 and 10; no other value is named.
''' </summary>
Public Enum enuTipoOperacaoInexecucao_RescisaoTCEPR
    INEXECUCAO = 9
    RESCISAO = 10
End Enum
