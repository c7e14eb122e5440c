' Plain RPPS expense-type pair of a string code and a description.
Imports GARMETIX.Financeira.Dominio.Core

Public Class TipodeDespesaRPPS
    Inherits EntidadeBase(Of TipodeDespesaRPPS)

    Public Property Codigo As String
    Public Property Descricao As String

    Public Sub New()

    End Sub
End Class
