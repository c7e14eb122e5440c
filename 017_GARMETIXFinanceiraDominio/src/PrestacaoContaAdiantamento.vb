' Holds an advance's accounting figures: commitment number and date, committed, total,
' outstanding, refunded, paid and granted amounts, expense code, receipt and accounting dates,
' provider and management unit, each tagged with its external field name.
Imports GARMETIX.Financeira.Dominio.Core
Imports FluentValidation
Imports System.Runtime.Serialization

Public Class PrestacaoContaAdiantamento
    Inherits EntidadeBase(Of PrestacaoContaAdiantamento)

    <DataMember(Name:="numeroEmpenho")>
    Public Property NumeroEmpenho As Int32
    ''' <summary>
    ''' Dates in this class are kept as String, so no date parsing or format check happens here.
    ''' </summary>
    <DataMember(Name:="dataEmpenho")>
    Public Property DataEmpenho As String
    <DataMember(Name:="vlempenhado")>
    Public Property Vlempenhado As Double
    <DataMember(Name:="vlTotal")>
    Public Property VlTotal As Double
    <DataMember(Name:="vlRestosAPrestar")>
    Public Property VlRestosAPrestar As Double
    <DataMember(Name:="cdDespesa")>
    Public Property CdDespesa As Int32
    <DataMember(Name:="vlRestituicao")>
    Public Property VlRestituicao As Double
    <DataMember(Name:="vlPago")>
    Public Property VlPago As Double
    <DataMember(Name:="dataRecebimento")>
    Public Property DataRecebimento As String
    <DataMember(Name:="dataPrestConta")>
    Public Property DataPrestConta As String
    <DataMember(Name:="prestador")>
    Public Property Prestador As String
    <DataMember(Name:="naturezaItemDespesa")>
    Public Property NaturezaItemDespesa As String
    <DataMember(Name:="valorEmpenho")>
    Public Property ValorEmpenho As Double
    <DataMember(Name:="valorConcedidoEmpenho")>
    Public Property ValorConcedidoEmpenho As Double
    <DataMember(Name:="cdUnidadeGestora")>
    Public Property UnidadeGestora As Int32
    Public Sub New()
    End Sub

    ''' <summary>
    ''' Adds no rules of its own; it runs Validate on this instance and keeps the result in
    ''' ValidationResult, which EhValido then reads.
    ''' </summary>
    Private Sub Validar()
        ValidationResult = Validate(Me)
    End Sub

    Public Overrides Function EhValido() As Boolean
        Validar()
        Return ValidationResult.IsValid
    End Function
End Class
