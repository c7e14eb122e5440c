' Plain document-type pair of an Integer code and a description, with no validation.
Imports GARMETIX.Financeira.Dominio.Core

Public Class TipoDocumento
    Inherits EntidadeBase(Of TipoDocumento)

    Public Property Codigo As Integer
    Public Property Descricao As String

    Public Sub New()

    End Sub
End Class
