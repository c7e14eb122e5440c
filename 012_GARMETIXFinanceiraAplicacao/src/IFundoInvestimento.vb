''' <summary>
''' Declares a disposable check of whether filling is mandatory for a financial application type
''' code.
''' </summary>
Public Interface IFundoInvestimento
    Inherits IDisposable

    Function PreencherObrigatorio(ByVal parTipoAplicacaoFinanceira As Short) As Boolean

End Interface
