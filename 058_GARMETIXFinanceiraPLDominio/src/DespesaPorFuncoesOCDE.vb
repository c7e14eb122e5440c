''' <summary>
''' Holds a code, a description and five Double amounts for a function-level expense. EhValido
''' always returns True, so any combination of values is accepted.
''' </summary>
Public Class DespesaPorFuncoesOCDE
    Inherits GARMETIX.Financeira.Dominio.Core.EntidadeBase(Of DespesaPorFuncoesOCDE)

    Public Sub New()

    End Sub

    Public Property Codigo As Int32
    Public Property Descricao As String

    Public Property DotacaoInicial As Double
    Public Property DotacaoAtualizada As Double
    Public Property Empenhado As Double
    Public Property Liquidado As Double
    Public Property Pago As Double

    Public Overrides Function EhValido() As Boolean
        Return True
    End Function
End Class
