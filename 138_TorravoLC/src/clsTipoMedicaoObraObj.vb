''' <summary>
''' Pairs a measurement-type enum code with its description for display and comparison; ToString
''' turns code 2 into "2 - " followed by the description.
''' </summary>
Public Class clsTipoMedicaoObraObj
    Public Sub New(codigo As clsTceMg.enuTipoMedicaoObra, descricao As String)
        Me.Codigo = codigo
        Me.Descricao = descricao
    End Sub

    Public Property Codigo As clsTceMg.enuTipoMedicaoObra
    Public Property Descricao As String

    Public Overrides Function ToString() As String
        Return CShort(Me.Codigo) & " - " & Me.Descricao
    End Function

    ''' <summary>
    ''' Compares Codigo only, so an object of any other type throws InvalidCastException instead of
    ''' returning False.
    ''' </summary>
    Public Overrides Function Equals(pObj As Object) As Boolean
        Return Me.Codigo = DirectCast(pObj, clsTipoMedicaoObraObj).Codigo
    End Function
End Class
