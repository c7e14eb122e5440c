''' <summary>
''' The justification of one commitment as the screens edit it: the entity's fields, plus what the
''' commitment tells the validator (whether its expense nature demands a justification, its tender
''' and contract numbers, and whether "other cases" was chosen).
''' </summary>
Public Class JustificativaEmpenhoViewModel

    Public Property CodigoUnidadeGestora As Integer
    Public Property AnoEmissao As Integer
    Public Property NumeroEmpenho As String
    ''' <summary>
    ''' 1 with a contract, 2 with a tender.
    ''' </summary>
    Public Property Indicador As Integer
    Public Property IdTipoJustificativa As Integer
    Public Property Justificativa As String

    Public Property NaturezaDespesaObrigaJustificativa As Boolean
    Public Property nrLicitacao As String = ""
    Public Property nrContrato As String = ""
    Public Property OutrosCasos As Boolean

End Class
