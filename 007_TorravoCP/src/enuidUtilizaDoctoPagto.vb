''' <summary>
''' Payment documents: unused, or entered at settlement or at payment.
''' </summary>
Public Enum enuidUtilizaDoctoPagto
    enuDoctoPagtoNaoUsa = 1
    enuDoctoPagtoLiquidacao = 2
    enuDoctoPagtoPagamento = 3
End Enum
