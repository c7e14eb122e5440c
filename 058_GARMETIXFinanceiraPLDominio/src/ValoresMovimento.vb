' Carries three Double amounts, serialized as vlCredito, vlReducao and vlReestimativa. EhValido
' accepts any values, including negative ones.
Imports System.Runtime.Serialization

Public Class ValoresMovimento
    Inherits GARMETIX.Financeira.Dominio.Core.EntidadeBase(Of ValoresMovimento)

    Public Sub New()

    End Sub

    ''' <summary>
    ''' The arguments are assigned by position, and all three are Double, so swapping two of them
    ''' compiles and silently swaps the amounts.
    ''' </summary>
    Public Sub New(ByVal vlCredito As Double, ByVal vlReducao As Double, ByVal vlReestimativa As Double)
        Me.ValorCredito = vlCredito
        Me.ValorReducao = vlReducao
        Me.ValorReestimativa = vlReestimativa
    End Sub

    <DataMember(Name:="vlCredito")>
    Public Property ValorCredito As Double
    <DataMember(Name:="vlReducao")>
    Public Property ValorReducao As Double
    <DataMember(Name:="vlReestimativa")>
    Public Property ValorReestimativa As Double

    Public Overrides Function EhValido() As Boolean
        Return True
    End Function
End Class
