''' <summary>
''' Plain data holder that pairs a statement movement id with an entry number, plus the linking
''' user, time and multi-link flag.
''' </summary>
Public Class ConciliacaoExtratoBancarioViewModel

    Public Property Id As Int32
    Public Property IdMovimentacaoExtrato As Int32

    Public Property NumeroLancamento As Int32
    Public Property CodigoUnidadeGestora As Int16

    Public Property CodigoUsuario As Int32
    Public Property DataVinculacao As DateTime

    Public Property MultiVinculo As Boolean
End Class
