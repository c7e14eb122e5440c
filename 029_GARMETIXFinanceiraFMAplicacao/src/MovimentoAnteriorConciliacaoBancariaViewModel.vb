''' <summary>
''' Plain data holder for an earlier reconciliation movement: unit code, four sequence-number
''' fields, a user code and a date, with no behaviour of its own.
''' </summary>
Public Class MovimentoAnteriorConciliacaoBancariaViewModel

    Public Property CodigoUnidadeGestora As Short
    Public Property NumeroSequenciaSistemaAnterior As Integer
    Public Property NumeroSequenciaAnterior As Integer
    Public Property NumeroSequencia As Integer
    Public Property NumeroSequenciaOriginal As Integer
    Public Property CodigoUsuario As Integer
    Public Property DataAtual As Date


End Class
