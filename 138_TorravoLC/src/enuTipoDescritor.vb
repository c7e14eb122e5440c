''' <summary>
''' Descriptor kinds coded 1 to 11. Codes 1 to 4 are licitation variants by RP and international or
''' direct cases, and 5 to 11 run from EMPENHO to PAGAMENTO.
''' </summary>
Public Enum enuTipoDescritor

    enuTipoDescritor_LIC_RP_SIM = 1
    enuTipoDescritor_LIC_RP_NAO_MENOS_INTERNACIONAL = 2
    enuTipoDescritor_LIC_RP_NAO_INTERNACIONAL = 3
    enuTipoDescritor_LIC_RP_NAO_CONTRATACAO_DIRETA = 4
    enuTipoDescritor_EMPENHO = 5
    enuTipoDescritor_EXECUCAO = 6
    enuTipoDescritor_TERMOADITIVO = 7
    enuTipoDescritor_AJUSTE = 8
    enuTipoDescritor_DOCUMENTO_FISCAL = 9
    enuTipoDescritor_EXIGENCIA_OBRAS = 10
	enuTipoDescritor_PAGAMENTO = 11

End Enum
