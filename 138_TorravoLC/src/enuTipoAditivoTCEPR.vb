''' <summary>
''' Amendment kinds coded 1 to 6, with OUTROS at 99.
''' </summary>
Public Enum enuTipoAditivoTCEPR
    Prazo = 1
    CESSAO_CONTRATUAL = 2
    SUBCONTRATACAO = 3
    VALOR = 4
    INEXECUCAO_RESCISAO = 5
    Apostilamento = 6
    OUTROS = 99
End Enum
