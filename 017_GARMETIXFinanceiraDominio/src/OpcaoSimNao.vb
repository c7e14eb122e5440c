' Plain code-and-description pair with no validation or external field names of its own.
Imports GARMETIX.Financeira.Dominio.Core

Public Class OpcaoSimNao
    Inherits EntidadeBase(Of OpcaoSimNao)

    Public Property Codigo As String
    Public Property Descricao As String
    Public Sub New()

    End Sub
End Class
