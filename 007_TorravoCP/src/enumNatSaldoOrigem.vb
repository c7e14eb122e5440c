''' <summary>
''' Source balance nature: unused 0, credit 1, debit 2, or the origin's 3.
''' </summary>
Public Enum enumNatSaldoOrigem

    enuNatSaldoOrigem_NaoUtiliza = 0
    enuNatSaldoOrigem_Credito = 1
    enuNatSaldoOrigem_Debito = 2
    enuNatSaldoOrigem_Origem = 3

End Enum
