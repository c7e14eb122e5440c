''' <summary>
''' Classe para deserializar a resposta OData da relação de agências do Banco Central
''' </summary>
Public Class ODataAgencia
#Region "Propriedades"
    <Newtonsoft.Json.JsonProperty("@odata.context")>
    Public Property OdataContext As String
    Public Property Value As List(Of AgenciaBacenJSON)
#End Region

End Class
