''' <summary>
''' Pairs an operation type with the id of the record it applies to; the constructor sets both.
''' </summary>
Public Class Justificativa
    Public Property TipoOperacao As ESfingeConstantes.enuTipoOperacao
    Public Property IdRegistroOcorre As Integer

    Public Sub New(tipoOperacao As ESfingeConstantes.enuTipoOperacao, idRegistroOcorre As Integer)
        Me.TipoOperacao = tipoOperacao
        Me.IdRegistroOcorre = idRegistroOcorre
    End Sub


End Class
