Imports Newtonsoft.Json

''' <summary>
''' Full trace of one external call: request body, header, endpoint, query and the response
''' received.
''' </summary>
Public Class Retorno

    ''' <summary>
    ''' Body da chamada....
    ''' </summary>
    ''' <value>String com o json do body.</value>
    <JsonProperty("bodyChamada")>
    Public Property BodyChamada As String

    ''' <summary>
    ''' Response body is kept as raw text, unlike RetornoSimplificadoBodyResponseObject.
    ''' </summary>
    <JsonProperty("bodyResponse")>
    Public Property BodyResponse As String

    <JsonProperty("codigoStatusResponse")>
    Public Property CodigoStatusResponse As String

    ''' <summary>
    ''' Date cannot be Nothing; when the field is absent, it stays Date.MinValue.
    ''' </summary>
    <JsonProperty("dataDisparoEnvio")>
    Public Property DataDisparoEnvio As Date

    <JsonProperty("descricaoStatusResponse")>
    Public Property DescricaoStatusResponse As String

    ''' <summary>
    ''' Endpoint da chamada do envio.
    ''' </summary>
    ''' <value>URL do sistema externo. Ex: "relatorios/recebimento-lotacao-inicial/"</value>
    <JsonProperty("endpointChamada")>
    Public Property EndpointChamada As String

    <JsonProperty("headerChamada")>
    Public Property HeaderChamada As String

    ''' <summary>
    ''' Free text id, separate from IdRetorno, which must parse as a Guid.
    ''' </summary>
    <JsonProperty("id")>
    Public Property Id As String

    ''' <summary>
    ''' Id da tabela GP_AUTENTICACAO do GP.
    ''' </summary>
    ''' <value>String.</value>
    <JsonProperty("idAutenticacao")>
    Public Property IdAutenticacao As String

    ''' <summary>
    ''' Guid de identificação do retorno do registro enviado.
    ''' O Guid é gerado no momento da emissão do arquivo JSon e para cada registro (cada bloco de retorno).
    ''' </summary>
    ''' <value>Guid.</value>
    <JsonProperty("idRetorno")>
    Public Property IdRetorno As Guid

    ''' <summary>
    ''' Querystring da chamada.
    ''' </summary>
    ''' <value>Querystring da chamada.</value>
    <JsonProperty("queryChamada")>
    Public Property QueryChamada As String

    ''' <summary>
    ''' The queue status arrives as plain text and is not checked against any list here.
    ''' </summary>
    <JsonProperty("statusFila")>
    Public Property StatusFila As String

    ''' <summary>
    ''' Tipo de chamada (GET, PUT etc).
    ''' </summary>
    ''' <value>Tipo de chamada no sistema externo. Ex: "POST".</value>
    <JsonProperty("tipoChamada")>
    Public Property TipoChamada As String

    ''' <summary>
    ''' Token de autenticação retornado.
    ''' </summary>
    ''' <value>String</value>
    <JsonProperty("tokenAutenticacao")>
    Public Property TokenAutenticacao As String

End Class
