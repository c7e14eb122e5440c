' Reports whether a type code falls in the range for which filling is required.
Imports GARMETIX.Financeira.Dominio

Public Class FundoInvestimentoServico
    Implements IFundoInvestimento

    Public Sub Dispose() Implements IDisposable.Dispose
        GC.SuppressFinalize(Me)
    End Sub

    Public Function PreencherObrigatorio(ByVal parTipoAplicacaoFinanceira As Short) As Boolean Implements IFundoInvestimento.PreencherObrigatorio
        ' The range is inclusive: 1 and 14 give True, while 0 and 15 give False.
        Return parTipoAplicacaoFinanceira >= 1 And parTipoAplicacaoFinanceira <= 14
    End Function

End Class
