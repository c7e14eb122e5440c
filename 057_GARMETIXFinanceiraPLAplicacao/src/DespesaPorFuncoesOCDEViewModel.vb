' Holds one row of expense figures: a Codigo, a Descricao, and five Double amounts, each paired
' with a Percentual property.
Imports System

Public Class DespesaPorFuncoesOCDEViewModel

    Public Property Codigo As Integer
    Public Property Descricao As String
    Public Property DotacaoInicial As Double
    ''' <summary>
    ''' Percentages are only stored. Callers must keep each pair consistent with its amount.
    ''' </summary>
    Public Property PercentualDotacaoInicial As Double
    Public Property DotacaoAtualizada As Double
    Public Property PercentualDotacaoAtualizada As Double
    Public Property Empenhado As Double
    Public Property PercentualEmpenhado As Double
    Public Property Liquidado As Double
    Public Property PercentualLiquidado As Double
    Public Property Pago As Double
    Public Property PercentualPago As Double


End Class
