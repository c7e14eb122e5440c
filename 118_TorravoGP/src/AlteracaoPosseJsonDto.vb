' Defines the JSON payload for possession changes: a root per notice groups the alteration
' records, and ignored fields serve only for grouping and matching.
Imports Newtonsoft.Json
Public Class AlteracaoPosseJsonRootDto
    Inherits RootJSonDto
    <JsonProperty("alteracoes")>
    Public Property Alteracaoes As New List(Of AltercaoPosseJsonAlteracaoDto)
    <JsonProperty("numeroEdital")>
    Public Property NumeroEdital As String
    <JsonProperty("quantidadeRegistros")>
    Public Property QuantidadeRegistros As Integer
    ''' <summary>
    ''' Integer notice number used for grouping; NumeroEdital holds its formatted text for the JSON.
    ''' </summary>
    <JsonIgnore()>
    Public Property NroAno As Integer
End Class
Public Class AltercaoPosseJsonAlteracaoDto
    <JsonProperty("codigoCargo")>
    Public Property CodigoCargo As String
    <JsonProperty("dataInicioVigencia")>
    Public Property DataInicioVigencia As Date
    <JsonProperty("dataOcorrenciaAlteracao")>
    Public Property DataOcorrenciaAlteracao As Date
    <JsonProperty("dataPosse")>
    Public Property DataPosse As Date
    ''' <summary>
    ''' Newtonsoft calls this by naming convention, so dataPosse is written only when the change
    ''' type is 7 and is dropped for every other type.
    ''' </summary>
    Public Function ShouldSerializeDataPosse() As Boolean
        Return Me.TipoAlteracaoPosse = 7
    End Function
    <JsonProperty("numeroEspecialidade")>
    Public Property NumeroEspecialidade As Integer
    <JsonProperty("numeroInscricao")>
    Public Property NumeroInscricao As Integer
    <JsonProperty("tipoAlteracaoPosse")>
    Public Property TipoAlteracaoPosse As Integer
    <JsonProperty("tipoQuadro")>
    Public Property TipoQuadro As Integer

    ''' <summary>
    ''' Not serialized; links the record back to its event's classification id.
    ''' </summary>
    <JsonIgnore()>
    Public Property DORVOLIXTipoAlteracaoPosseConcursoClassificacaoId As Integer
    <JsonIgnore()>
    Public Property NumeroEdital As Integer
End Class
