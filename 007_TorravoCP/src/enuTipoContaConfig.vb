''' <summary>
''' Configured account slots: credits receivable for the year and for active debt, short and long
''' term (1 to 4), VPA revenue (5) and seven VPA deductions (6 to 12).
''' </summary>
Public Enum enuTipoContaConfig
    enuCreditosReceberAnoCurtoPrazo = 1
    enuCreditosReceberAnoLongoPrazo = 2
    enuCreditosReceberDividaAtivaCurtoPrazo = 3
    enuCreditosReceberDividaAtivaLongoPrazo = 4
    enuVPAReceita = 5

    enuVPADeducaoRenuncia = 6
    enuVPADeducaoRestituicoes = 7
    enuVPADeducaoDescontosConcedidos = 8
    enuVPADeducaoFUNDEB = 9
    enuVPADeducaoCompensacoes = 10
    enuVPADeducaoRetificacoes = 11
    enuVPADeducaoOutras = 12

End Enum
