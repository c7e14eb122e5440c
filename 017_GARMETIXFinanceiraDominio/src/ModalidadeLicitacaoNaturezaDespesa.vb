''' <summary>
''' Emitting an empenho either blocks (1) or only warns (2).
''' </summary>
Public Enum ModalidadeLicitacaoNaturezaDespesa

    EMISSAO_EMPENHO_BLOQUEIA = 1
    EMISSAO_EMPENHO_AVISA = 2

End Enum
