' Payload for one prorrogação. Only the four JsonProperty fields are serialized. The JsonIgnore
' fields carry query columns that CarregarProrrogacaoConcursoDto uses to build
' NumeroAtoProrrogacao.
Imports Newtonsoft.Json
Public Class ProrrogacaoConcursoPublicoJSonRootDto
  Inherits RootJSonDto

  <JsonProperty("numeroEdital")>
  Public Property NumeroEdital As String

  <JsonProperty("numeroAtoProrrogacao")>
  Public Property NumeroAtoProrrogacao As String

  <JsonProperty("dataProrrogacao")>
  Public Property DataProrrogacao As Date

  <JsonProperty("dataValidade")>
  Public Property DataValidade As Date


  <JsonIgnore>
  Public Property IdConcurso As Integer

  <JsonIgnore>
  Public Property NumeroDocumentoLegal As String

  <JsonIgnore>
  Public Property AnoDocumentoLegal As Integer
End Class
