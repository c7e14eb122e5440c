' Plain mutable record of a cost-centre movement: auto-implemented properties settable in any
' order through the default constructor, including vlMovimento as a Decimal amount and the empenho
' and sequence identifiers.
Imports GARMETIX.Financeira.Dominio

Public Class MovimentoCentrodeCusto
    Inherits Core.EntidadeBase(Of MovimentoCentrodeCusto)

    Public Property cdUnidadeGestora() As Short
    Public Property nrSequencia() As Integer
    Public Property dtAnoEmissao() As Short
    Public Property nrEmpenho() As String
    Public Property IdEmpenho() As Short
    Public Property nrSequenciaSistema() As Integer
    Public Property cdCentroCusto() As Integer
    Public Property nrSequenciaSubEMpenho() As Short
    Public Property tpLancamento() As Short
    Public Property idEstorno() As Short
    Public Property vlMovimento() As Decimal

    Public Overrides Function EhValido() As Boolean
        Throw New NotImplementedException()
    End Function

End Class
