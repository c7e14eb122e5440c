' Immutable type of empenho justification, with a code and description plus the inherited Id, all
' set in the constructor; EhValido accepts every instance.
Imports GARMETIX.Financeira.Dominio

Public Class TipoJustificativaEmpenho
  Inherits Core.EntidadeBase(Of TipoJustificativaEmpenho)

  Private _Codigo As Integer
  Private _Descricao As String

  Public Sub New(id As Integer, codigo As Integer, descricao As String)
    _Codigo = codigo
    _Descricao = descricao
    ' Id is inherited from the base entity.
    Me.Id = id
  End Sub

  Public ReadOnly Property Codigo As Integer
    Get
      Return _Codigo
    End Get
  End Property

  Public ReadOnly Property Descricao As String
    Get
      Return _Descricao
    End Get
  End Property

  Public Overrides Function EhValido() As Boolean
    Return True
  End Function

End Class
