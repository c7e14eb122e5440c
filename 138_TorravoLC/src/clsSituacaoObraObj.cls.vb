''' <summary>
''' Pairs a situation enum code with its description. ToString renders the code as a Short followed
''' by the description; code 2 with "Desc" would give "2 - Desc". Equals casts the argument and
''' compares only codes, ignoring descriptions.
''' </summary>
Public Class clsSituacaoObraObj

    Public Sub New(codigo As clsTceMg.enuSituacaoObra, descricao As String)
        Me.Codigo = codigo
        Me.Descricao = descricao
    End Sub
    Public Sub New()

    End Sub
    ''' <summary>
    ''' Código
    ''' </summary>
    Public Property Codigo As clsTceMg.enuSituacaoObra
    ''' <summary>
    ''' Descrição
    ''' </summary>
    Public Property Descricao As String
    Public Overrides Function ToString() As String
        Return (CType(Me.Codigo, Short)).ToString + " - " + Me.Descricao
    End Function
    Public Overrides Function Equals(pObj As Object) As Boolean
        Dim item As clsSituacaoObraObj = CType(pObj, clsSituacaoObraObj)

        Equals = Me.Codigo = item.Codigo

    End Function

End Class
