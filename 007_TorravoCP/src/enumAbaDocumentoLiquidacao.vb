''' <summary>
''' Tab order of the settlement document form, numbered implicitly from 0 to 4.
''' </summary>
Public Enum enumAbaDocumentoLiquidacao

    ABA_DADOS_DOCUMENTO
    ABA_REPASSE_ASSOCIACAO_DESPORTIVA
    ABA_RETENCOES_REINF
    ABA_AQUISICAO_PRODUCAO_RURAL
    ABA_DADOS_TCE_TCM

End Enum
