''' <summary>
''' The accounting facts (idFatoContabil) the TCE current-account queries test: 133 the balance
''' set-up, 137 the balance adjustment (the numbers the same queries give in clsContaCorrenteTCE.27).
''' </summary>
Public Enum enuFatoContabil
    FatoContábil133 = 133
    FatoContábil137 = 137
    ImplantacaoSaldo = FatoContábil133
    AjustesSaldoContabil = FatoContábil137
End Enum
