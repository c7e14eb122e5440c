''' <summary>
''' Balance nature of an account: debit, credit or mixed, and -1 when not given.
''' </summary>
Public Enum enuTipoNaturezaSaldo
    enuTNSNaoInformada = -1
    enuTNSDevedora = 1
    enuTNSCredora = 2
    enuTNSMista = 3
End Enum
