''' <summary>
''' Whether a financial transfer is granted (1) or received (2).
''' </summary>
Public Enum enuTipoTransferenciaConcedidaRecebida
    enuTipoTransferencia_Concedida = 1
    enuTipoTransferencia_Recebida = 2
End Enum
