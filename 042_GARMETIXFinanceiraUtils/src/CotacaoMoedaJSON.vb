''' <summary>
''' Classe para deserializar o JSON retornado pelas APIs de cotação de moedas do Banco Central
''' </summary>
Public Class CotacaoMoedaJSON
#Region "Propriedades"
    Public Property cotacaoCompra As Double
    Public Property cotacaoVenda As Double
    ''' <summary>
    ''' Kept as text, so callers must parse it before comparing or sorting quotes by time.
    ''' </summary>
    Public Property dataHoraCotacao As String
    Public Property tipoBoletim As String
#End Region

End Class
''' <summary>
''' Envelope of the OData response; the quotes themselves arrive in Value.
''' </summary>
Public Class ODataCotacaoMoeda
#Region "Propriedades"
    ''' <summary>
    ''' The JSON key is not a valid identifier, so the attribute maps it explicitly.
    ''' </summary>
    <Newtonsoft.Json.JsonProperty("@odata.context")>
    Public Property OdataContext As String
    Public Property Value As List(Of CotacaoMoedaJSON)
#End Region

End Class
