' Fetches JSON from a fixed base address and deserializes it with Json.NET into the requested
' type. It uses one WebClient per instance, which carries an API-key header, a JSON content type
' and UTF-8 encoding.
Imports System.Net
Imports System.Text
Imports Newtonsoft.Json
Imports SULibrary

Public Class ImportacaoDadosCorporativo

   Private ReadOnly Property EnderecoCorporativo() As String
      Get
         Return "http://dados-central.example"
      End Get
   End Property
   Private webClientImportacao As WebClient

   Public Sub New()
      Try
         webClientImportacao = supCriaWebClient()
         webClientImportacao.Headers.Add("corporativo-api-key", "YOUR_API_KEY")
         webClientImportacao.Headers(HttpRequestHeader.ContentType) = "application/json"
         webClientImportacao.Encoding = Encoding.UTF8
      Catch ex As Exception
         webClientImportacao.Dispose()
         Throw
      End Try
   End Sub

   Public Function ObterJSON(Of T)(parURL As String) As T
      Try
         ' parURL is appended to the base address, so it must be a relative path. If the exception
         ' reporter returns, the function ends with the default value of T.
         Dim vcResultado As String = webClientImportacao.DownloadString(EnderecoCorporativo & parURL)
         Return JsonConvert.DeserializeObject(Of T)(vcResultado)
      Catch ex As WebException
         sugRepassaMensagemExcecao("Não foi possível conectar ao webservice: " & ex.Message)
      Catch ex As Exception
         sugRepassaMensagemExcecao(ex)
      End Try
   End Function
End Class
