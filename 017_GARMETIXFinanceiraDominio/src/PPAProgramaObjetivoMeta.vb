''' <summary>
''' Pairs an ID_PPAPROGRAMA integer with an ID_META_DESENVOLVIMENTO_SUSTENTAVEL string key as plain
''' properties without data-member names.
''' </summary>
Public Class PPAProgramaObjetivoMeta
    Inherits Core.EntidadeBase(Of PPAProgramaObjetivoMeta)

    Public Property ID_PPAPROGRAMA As Integer 'int
    Public Property ID_META_DESENVOLVIMENTO_SUSTENTAVEL As String 'varchar 50

    Public Overrides Function EhValido() As Boolean
        Throw New NotImplementedException()
    End Function

End Class
