' Describes one person's entry in the payroll JSON: identity, bank data, orçamentária unit and the
' list of lancamentos, written under the camelCase names set by JsonProperty. Through Newtonsoft's
' ShouldSerialize convention, the bank fields are emitted only when IndicativoContaBancaria is
' "S". The JsonIgnore properties stay out of the output but carry the keys the controller filters
' on.
Imports System.ComponentModel.DataAnnotations
Imports Newtonsoft.Json
Imports System.Collections.Generic
Imports FluentValidation.Attributes

Public Class FolhaPagamentoJSonItemDto

    <JsonProperty("numeroCPF")>
    Public Property NumeroCPF As String

    <JsonProperty("numeroMatricula")>
    Public Property NumeroMatricula As String

    <JsonProperty("indicativoContaBancaria")>
    Public Property IndicativoContaBancaria As String

    <JsonProperty("codigoBanco")>
    Public Property CodigoBanco As Integer

    <JsonProperty("codigoAgencia")>
    Public Property CodigoAgencia As Integer

    <JsonProperty("codigoConta")>
    Public Property CodigoConta As String

    <JsonProperty("codigoUnidadeOrcamentaria")>
    Public Property CodigoUnidadeOrcamentaria As String

    <JsonProperty("lancamentos")>
    Public Property Lancamentos As List(Of FolhaPagamentoLancamentoJSonDto)


    'This ensures that the code is only serialized when the IndicativoContaBancaria is "S":
    Public Function ShouldSerializeCodigoConta() As Boolean
        Return String.Equals(IndicativoContaBancaria, "S", StringComparison.InvariantCultureIgnoreCase)
    End Function

    ''' <summary>
    ''' This uses the same test as for the account. String.Equals ignores case here, so "s" also
    ''' passes, while Nothing or any other value, such as "N", drops the agency and, below, the bank
    ''' code.
    ''' </summary>
    Public Function ShouldSerializeCodigoAgencia() As Boolean
        Return String.Equals(IndicativoContaBancaria, "S", StringComparison.InvariantCultureIgnoreCase)
    End Function

    Public Function ShouldSerializeCodigoBanco() As Boolean
        Return String.Equals(IndicativoContaBancaria, "S", StringComparison.InvariantCultureIgnoreCase)
    End Function

    <JsonIgnore>
    Public Property CdMatricula As Integer

    <JsonIgnore>
    Public Property SqContrato As Integer

    ''' <summary>
    ''' TipoCalculo, TipoCalculoTce, SequenciaCalculo and AnoMes are compared with an event's keys
    ''' to assign this item to a root DTO. A mismatch in any one of them leaves the item out.
    ''' </summary>
    <JsonIgnore>
    Public Property TipoCalculo As TipoCalculo

    <JsonIgnore>
    Public Property TipoCalculoTce As Integer

    <JsonIgnore>
    Public Property SituacaoFuncional As Integer

    <JsonIgnore>
    Public Property SequenciaCalculo As Integer

    <JsonIgnore>
    Public Property AnoMes As Integer

    <JsonIgnore>
    Public Property Competencia As DateTime

    ''' <summary>
    ''' Lancamentos starts empty so the controller's sums over Lancamentos.Count get zero for an
    ''' item without entries instead of failing.
    ''' </summary>
    Public Sub New()
        Lancamentos = New List(Of FolhaPagamentoLancamentoJSonDto)
    End Sub

End Class
