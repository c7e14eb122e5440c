' Maps one approved candidate's result to JSON through Newtonsoft.Json attributes. The reservation
' fields are written only when the candidate has a reservation type above zero.
Imports Newtonsoft.Json

Public Class ConcursoProcessoSeletivoJSonResultadoConcursoDto

    <JsonProperty(PropertyName := "cpfAprovado")>
    Public Property CpfAprovado As String

    <JsonProperty(PropertyName := "nomeAprovado")>
    Public Property NomeAprovado As String

    <JsonProperty(PropertyName := "notaFinalAprovado")>
    Public Property NotaFinalAprovado As Decimal

    <JsonProperty(PropertyName := "numeroInscricao")>
    Public Property NumeroInscricao As Long

    <JsonProperty(PropertyName := "ordemClassificacaoGeral")>
    Public Property OrdemClassificacaoGeral As Integer

    <JsonProperty(PropertyName := "ordemClassificacaoReserva")>
    Public Property OrdemClassificacaoReserva As Integer

    ''' <summary>
    ''' Json.NET calls ShouldSerialize plus a property name before writing that property. With
    ''' TipoReservaVaga 0 the reservation order is omitted, while 2 keeps it.
    ''' </summary>
    Public Function ShouldSerializeOrdemClassificacaoReserva() As Boolean
        Return Me.TipoReservaVaga > 0
    End Function

    <JsonProperty(PropertyName := "tipoReservaVaga")>
    Public Property TipoReservaVaga As Integer

    ''' <summary>
    ''' This uses the same test as the method above, so type and order are written or omitted
    ''' together.
    ''' </summary>
    Public Function ShouldSerializeTipoReservaVaga() As Boolean
        Return Me.TipoReservaVaga > 0
    End Function

End Class
