' Serializable data holder for a code, a description and a TipoAtividade value, plus a
' FluentValidation result and cascade mode that callers set.
Imports GARMETIX.Financeira.Dominio
Imports FluentValidation

<Serializable()>
Public Class PPAAtividadeFornecedorViewModel

#Region " Propriedades "

    Public Property Codigo() As Short
    Public Property Descricao() As String
    Public Property TipoAtividade() As TipoAtividadeFornecedor

    Public Property ValidationResult() As FluentValidation.Results.ValidationResult
    Public Property CascadeMode() As FluentValidation.CascadeMode

#End Region

End Class
