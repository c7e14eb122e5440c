' Holds only a description for a creditor institution type.
Imports GARMETIX.Financeira.Dominio.Core

Public Class TipoInstituicaoCredora
    Inherits EntidadeBase(Of TipoInstituicaoCredora)

    Public Property Descricao As String

End Class
