' Carries one record of codes, dates, process numbers and decimal amounts as independent
' properties, each bound through DataMember to a short serialized name. It inherits its entity
' behaviour from EntidadeBase and adds no rules or methods, so nothing here checks a value or
' derives one amount from another.
Imports System.Runtime.Serialization
Imports GARMETIX.Financeira.Dominio.Core

Public Class ValoresEmpenho
    Inherits EntidadeBase(Of ValoresEmpenho)

#Region " Propriedades "

    ''' <summary>
    ''' Integer here, while BloqueioFornecedor holds its code of the same name as Short, so values
    ''' above 32767 fit only this side.
    ''' </summary>
    <DataMember(Name:="cdUnidadeGestora")>
    Public Property CodigoUnidadeGestora As Integer


    <DataMember(Name:="dtAnoEmissao")>
    Public Property AnoEmissao As Integer


    ''' <summary>
    ''' Date is a value type, so an unset date reads as Date.MinValue rather than Nothing;
    ''' BloqueioFornecedor treats that value as not informed.
    ''' </summary>
    <DataMember(Name:="dtConcessao")>
    Public Property DataConcessao As Date


    <DataMember(Name:="dtLimitePrestacaoContas")>
    Public Property DataLimitePrestacaoContas As Date


    <DataMember(Name:="dtPrestacaoContas")>
    Public Property DataPrestacaoContas As Date


    ''' <summary>
    ''' Int16 caps this count at 32767.
    ''' </summary>
    <DataMember(Name:="qtDiasAplicacao")>
    Public Property QuantidadeDiasAplicacao As Int16


    ''' <summary>
    ''' Unlike the strings in BloqueioFornecedor, these have no initialiser, so they stay Nothing
    ''' until set.
    ''' </summary>
    <DataMember(Name:="nrEmpenho")>
    Public Property NumeroEmpenho As String


    <DataMember(Name:="nrSequenciaSubEmpenho")>
    Public Property NumeroSequenciaSubEmpenho As Int16


    <DataMember(Name:="nrProcessoRecursosAntecipados")>
    Public Property NumeroProcessoRecursosAntecipados As String

    <DataMember(Name:="nrProcessoPrestacaoContas")>
    Public Property NumeroProcessoPrestacaoContas As String


    ''' <summary>
    ''' Amounts default to zero when unset; no balance among them is computed here.
    ''' </summary>
    <DataMember(Name:="vlEmpenhado")>
    Public Property ValorEmpenhado As Decimal


    <DataMember(Name:="vlAnulado")>
    Public Property ValorAnulado As Decimal


    <DataMember(Name:="vlLiquidado")>
    Public Property ValorLiquidado As Decimal


    <DataMember(Name:="vlPago")>
    Public Property ValorPago As Decimal


    <DataMember(Name:="vlSaldoDotacao")>
    Public Property ValorSaldoDotacao As Decimal


    <DataMember(Name:="vlDesconto")>
    Public Property ValorDesconto As Decimal


    <DataMember(Name:="vlReserva")>
    Public Property ValorReserva As Decimal

    <DataMember(Name:="vlRestituicao")>
    Public Property ValorRestituicao As Decimal


    <DataMember(Name:="vlComprovado")>
    Public Property ValorComprovado As Decimal
    <DataMember(Name:="vlEmissaoCheque")>
    Public Property ValorEmissaoCheque As Decimal

    <DataMember(Name:="vlRestosAPrestar")>
    Public Property ValorRestosAPrestar As Decimal

    <DataMember(Name:="vlEmissaoOP")>
    Public Property ValorEmissaoOP As Decimal

    <DataMember(Name:="vlInicialProcessado")>
    Public Property ValorInicialProcessado As Decimal

    <DataMember(Name:="vlInicialNaoProcessado")>
    Public Property ValorInicialNaoProcessado As Decimal

    <DataMember(Name:="vlCanceladoProcessado")>
    Public Property ValorCanceladoProcessado As Decimal

    <DataMember(Name:="vlCanceladoNaoProcessado")>
    Public Property ValorCanceladoNaoProcessado As Decimal

#End Region

End Class
