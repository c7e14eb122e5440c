' Lazily creates and caches the two clsMenuAutorizacao objects for the requisição screens: one for
' the requisição itself and one for its formalização.
Imports [AS].Comum

Public Class clsMenuRequisicaoRepository

  ''' <summary>
  ''' Built on first read and reused afterwards; the tag suffixes FI01 and FI07 tell the two menus
  ''' apart.
  ''' </summary>
  Private Shared _requisicao As clsMenuAutorizacao
  Public Shared ReadOnly Property Requisicao() As clsMenuAutorizacao
    Get
      If _requisicao Is Nothing Then
        _requisicao = New clsMenuAutorizacao("Requisição de Contratação", "mnuRequisicao_FI01")
      End If
      Return _requisicao
    End Get
  End Property

  Private Shared _formalizacao As clsMenuAutorizacao
  Public Shared ReadOnly Property Formalizacao() As clsMenuAutorizacao
    Get
      If _formalizacao Is Nothing Then
        _formalizacao = New clsMenuAutorizacao("Formalização da Requisição", "mnuRequisicao_FI07")
      End If
      Return _formalizacao
    End Get
  End Property

End Class
