''' <summary>
''' Pairs a stoppage-reason enum code with its description; ToString shows the numeric code first.
''' </summary>
Public Class clsMotivoParalisacaoObraObj
    Public Sub New(codigo As clsTceMg.enuMotivoParalisacaoObra, descricao As String)
        Me.Codigo = codigo
        Me.Descricao = descricao
    End Sub

    Public Property Codigo As clsTceMg.enuMotivoParalisacaoObra
    Public Property Descricao As String

    Public Overrides Function ToString() As String
        Return CShort(Me.Codigo) & " - " & Me.Descricao
    End Function

    ''' <summary>
    ''' Equality rests on Codigo alone. Another object type throws InvalidCastException, and Nothing
    ''' throws NullReferenceException.
    ''' </summary>
    Public Overrides Function Equals(obj As Object) As Boolean
        Return Me.Codigo = DirectCast(obj, clsMotivoParalisacaoObraObj).Codigo
    End Function
End Class
