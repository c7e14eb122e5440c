Public Class ODataPostoAtendimento
#Region "Propriedades"
    <Newtonsoft.Json.JsonProperty("@odata.context")>
    Public Property OdataContext As String
    ''' <summary>
    ''' Stays Nothing when the response carries no value array.
    ''' </summary>
    Public Property Value As List(Of PostoAtendimentoBacenJson)
#End Region

End Class
