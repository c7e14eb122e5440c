''' <summary>
''' The constructor copies Codigo into the inherited Id, so both identifiers start out equal.
''' EhValido always returns True.
''' </summary>
Public Class TipoFundamentoLegal
    Inherits GARMETIX.Financeira.Dominio.Core.EntidadeBase(Of TipoFundamentoLegal)

    Public Sub New(Codigo As Int32, Descricao As String)
        Me.Codigo = Codigo
        Me.Descricao = Descricao
        Me.Id = Codigo

    End Sub

    Public Property Codigo As Int32
    Public Property Descricao As String

    Public Overrides Function EhValido() As Boolean
        Return True
    End Function

End Class
