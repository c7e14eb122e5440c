''' <summary>
''' Phase codes are 1 to 4 and 63 to 65; every value between 4 and 63 is unnamed.
''' </summary>
Public Enum enuTipoFase
    Requisicao = 1
    Processo = 2
    Contrato = 3
    TermoAditivo = 4
    DocumentosComissao = 63
    AtoDesignacao = 64
    AtoDestruicao = 65
End Enum
